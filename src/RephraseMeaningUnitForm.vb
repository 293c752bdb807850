' Lets the user pick one meaning unit of the project and rewrite its text, fold it into another
' unit that already has the new text, or remove it when the new text is left blank. Init must run
' before the form loads, because Load reads the stored project path to fill the list from
' DB.GetMeaningUnits. Picking an item copies its text into both boxes and records its id.
' OKButton_Click checks the new text again, decides among the three outcomes and passes that id to
' DB.RephraseMeaningUnit or DB.ChangeMeaningUnit.
Imports System.ComponentModel

Public Class RephraseMeaningUnitForm
    Private ProjectPath As String
    Private MeaningUnitId As Integer

    ''' <summary>
    ''' Reads GlobalOpC.CurrentProject for the caption and label text, so a current project must
    ''' already be set.
    ''' </summary>
    Public Sub Init(ByVal ProjectPath As String)
        Me.ProjectPath = ProjectPath
        Me.Text = "Rephrase " + GlobalOpC.CurrentProject.MeaningUnitHeader
        SelectLabel.Text = "Select " + GlobalOpC.CurrentProject.MeaningUnitHeader
    End Sub

    Private Sub RephraseMeaningUnitForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim MeaningUnitTable As DataTable = DB.GetMeaningUnits(ProjectPath)
        Dim MeaningUnit As MeaningUnit
        For Each MeaningUnitTableRow As DataRow In MeaningUnitTable.Rows
            ' The list holds whole MeaningUnit objects, not strings, so the selection handler can
            ' read both Id and Text back from the chosen item.
            MeaningUnit = New MeaningUnit(CInt(MeaningUnitTableRow("MeaningUnitId")), CStr(MeaningUnitTableRow("MeaningUnitText")))
            MeaningUnitsListBox.Items.Add(MeaningUnit)
        Next
    End Sub

    Private Sub MeaningUnitsListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MeaningUnitsListBox.SelectedIndexChanged
        ' SelectedItem is Nothing when the selection is cleared; the boxes, the stored id and the
        ' OK button then keep their earlier state.
        If Not MeaningUnitsListBox.SelectedItem Is Nothing Then
            OldMUTextBox.Text = CType(MeaningUnitsListBox.SelectedItem, MeaningUnit).Text
            NewMUTextBox.Text = CType(MeaningUnitsListBox.SelectedItem, MeaningUnit).Text
            MeaningUnitId = CType(MeaningUnitsListBox.SelectedItem, MeaningUnit).Id
            NewMUTextBox.Focus()
            OKButton.Enabled = True
        End If
    End Sub

    Private Sub NewCodeTextBox_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles NewMUTextBox.Validating
        ' Unchanged text cancels validation, which keeps focus in the box. The comparison is
        ' untrimmed, so "red " passes against "red". Blank text is accepted because OK treats it
        ' as removal.
        If NewMUTextBox.Text = OldMUTextBox.Text Then
            ErrorMessageLabel.Text = "Rephrase to the same text?"
            e.Cancel = True
        ElseIf NewMUTextBox.Text.Trim.Length > 0 Then
            Dim ErrMessage As String = ""
            If MeaningUnit.MeaningUnitNotOK(NewMUTextBox.Text, ErrMessage) Then
                ErrorMessageLabel.Text = ErrMessage
                e.Cancel = True
            Else
                ErrorMessageLabel.Text = ""
            End If
        Else
            ErrorMessageLabel.Text = ""
        End If
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' Zero stands for "no other unit has this text".
        Dim ExistingMeaningUnitId As Integer = 0
        Dim Message As String
        Dim DoDelete As Boolean = False

        ' Blank text skips both the check and the lookup, leaving the id at 0 so the removal
        ' branch below is reached.
        If NewMUTextBox.Text.Trim.Length > 0 Then
            ' Is valid meaning unit?
            Message = ""
            If MeaningUnit.MeaningUnitNotOK(NewMUTextBox.Text, Message) Then
                MessageBox.Show(Message, GlobalOpC.CurrentProject.MeaningUnitHeader + " Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                NewMUTextBox.Focus()
                Exit Sub
            End If

            ' Check if meaning unit already exists
            ExistingMeaningUnitId = DB.GetMeaningUnitIdByText(ProjectPath, NewMUTextBox.Text.Trim)
        End If

        ' Does already exist? Then is the old meaning unit? (Same selected?)
        If ExistingMeaningUnitId <> 0 AndAlso ExistingMeaningUnitId = MeaningUnitId Then
            ' Then set it back to zero
            ExistingMeaningUnitId = 0
        End If

        ' Example: unit 5 "red" renamed to "blue", which exists as unit 9, gives
        ' ExistingMeaningUnitId 9 and asks whether to merge.
        If ExistingMeaningUnitId <> 0 Then
            ' Already exist!
            Message = "The " & GlobalOpC.CurrentProject.MeaningUnitHeader & _
                                " """ & NewMUTextBox.Text & """ does already exist." & Environment.NewLine & _
                                "Do you want to change """ & OldMUTextBox.Text & """ to """ & NewMUTextBox.Text & """?"
            If MessageBox.Show(Message, "Rephrase to existing " + GlobalOpC.CurrentProject.MeaningUnitHeader + "?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If
        ElseIf NewMUTextBox.Text.Trim.Length = 0 Then
            Message = "Do you want to remove " & GlobalOpC.CurrentProject.MeaningUnitHeader & _
                                " """ & OldMUTextBox.Text & """ from the whole project?"
            If MessageBox.Show(Message, "Remove existing " + GlobalOpC.CurrentProject.MeaningUnitHeader + "?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            Else
                DoDelete = True
            End If
        End If

        ' Execute
        If ExistingMeaningUnitId = 0 AndAlso Not DoDelete Then
            ' Covers a plain rename and also "red " matching unit 5 itself, which was reset to 0
            ' above. The unit keeps its own id.
            DB.RephraseMeaningUnit(ProjectPath, MeaningUnitId, NewMUTextBox.Text.Trim)
        Else
            ' Merge passes (path, 5, 9). Removal passes the selected id with 0, because the blank
            ' text skipped the lookup.
            DB.ChangeMeaningUnit(ProjectPath, MeaningUnitId, ExistingMeaningUnitId)
        End If
        ' The OK button has no DialogResult of its own: after No or a refused wording the dialog
        ' stays open.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub CancButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancButton.Click
        ' Closes without writing anything to the database.
        Me.Close()
    End Sub
End Class
