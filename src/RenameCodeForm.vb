''' <summary>
''' Dialog that renames a code of a project chosen from a list, or folds it into an existing code
''' that already has the new name. Init must run before the form loads, because Load reads every
''' code for ProjectPath from the database into the list box as Code objects. Picking an item fills
''' both name boxes, records its id in codeId and enables OK. Validating rejects an unchanged name
''' or one that Code.CodeNotOK refuses. OK then renames the code, or after confirmation calls
''' DB.ChangeCode and deletes the old code.
''' </summary>
Public Class RenameCodeForm

    Private ProjectPath As String
    Private codeId As Integer

    Public Sub Init(ByVal ProjectPath As String)
        Me.ProjectPath = ProjectPath

    End Sub

    Private Sub RenameCodeForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim allCodes As DataTable = DB.GetCodes(ProjectPath)
        For Each row As DataRow In allCodes.Rows
            Dim code As New Code(CInt(row("CodeId")), CStr(row("Code")))
            CodesListBox.Items.Add(code)
        Next
    End Sub

    Private Sub CodesListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodesListBox.SelectedIndexChanged
        ' SelectedIndexChanged also fires when the selection is cleared, so a Nothing item is
        ' ignored and the earlier values stay.
        If CodesListBox.SelectedItem IsNot Nothing Then
            OldCodeTextBox.Text = DirectCast(CodesListBox.SelectedItem, Code).Name
            NewCodeTextBox.Text = DirectCast(CodesListBox.SelectedItem, Code).Name
            codeId = DirectCast(CodesListBox.SelectedItem, Code).Id
            NewCodeTextBox.Focus()
            OKButton.Enabled = True
        End If
    End Sub

    Private Sub NewCodeTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NewCodeTextBox.Validating
        If NewCodeTextBox.Text.Trim() = OldCodeTextBox.Text Then
            ErrorMessageLabel.Text = "Rename to the same name?"
            e.Cancel = True
        Else
            Dim message As String = ""
            If Code.CodeNotOK(NewCodeTextBox.Text.Trim(), message) Then
                ErrorMessageLabel.Text = message
                e.Cancel = True
            Else
                ' Clearing the label removes a message left by an earlier failed validation.
                ErrorMessageLabel.Text = ""
            End If
        End If
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Dim newCodeId As Integer = DB.GetCodeIdByName(ProjectPath, NewCodeTextBox.Text.Trim())
        ' A match on the selected code's own id is treated like no match, so the code is simply
        ' renamed.
        If newCodeId <> 0 AndAlso newCodeId = codeId Then
            newCodeId = 0
        End If
        If newCodeId <> 0 Then
            If MessageBox.Show("The code " & NewCodeTextBox.Text & " does already exists." & Environment.NewLine & _
            "Do you want to change " & OldCodeTextBox.Text & " to " & NewCodeTextBox.Text.Trim() & " ?", "Rename to existing code?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If
        End If

        If newCodeId = 0 Then
            DB.RenameCode(ProjectPath, codeId, NewCodeTextBox.Text.Trim())
        Else
            ' ChangeCode is called with both ids while the old code still exists, and only then is
            ' the old code deleted.
            DB.ChangeCode(ProjectPath, codeId, newCodeId)
            DB.DeleteCode(ProjectPath, codeId)
        End If
        ' The OK button has no DialogResult of its own: after No the dialog stays open.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub CancButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CancButton.Click
        ' Closing a dialog shown with ShowDialog leaves DialogResult as Cancel, so the caller sees
        ' no change.
        Me.Close()
    End Sub

End Class
