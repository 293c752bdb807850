''' <summary>
''' Collects a name for a new core category in a dialog. Init must run before the dialog is shown:
''' it stores the project path, empties the box and sets the title. The Validating handler keeps
''' focus in the box while CoreCategory.CategoryNotOK rejects the trimmed text, and shows its
''' message. On OK, a name already in the database keeps the dialog open with an error. Otherwise
''' the result is set to OK, the core category is created and its id is read back into
''' NewCoreCategoryId.
''' </summary>
Public Class NewCoreCategory
    Private ProjectPath As String
    Public NewCoreCategoryId As Integer

    Public Sub Init(ByVal ProjectPath As String)
        Me.ProjectPath = ProjectPath

        Me.NewCoreCategoryTextBox.Text = ""

        Me.Text = CurrentProject.CoreCategoryHeader
    End Sub

    Private Sub NewcategoryTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NewCoreCategoryTextBox.Validating, NewCategoryTextBox.Validating
        Dim ErrorMessage As String = ""
        If CoreCategory.CategoryNotOK(Me.NewCoreCategoryTextBox.Text.Trim, ErrorMessage) Then
            Me.ErrorMessageLabel.Text = ErrorMessage
            e.Cancel = True
        Else
            Return
        End If
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' An id of 0 means no match. The trimmed text is used for the check, the insert and the
        ' lookup, so " A " and "A" are one name.
        Dim ExistingId As Integer = DB.GetCoreCategoryIdByName(ProjectPath, Me.NewCoreCategoryTextBox.Text.Trim)
        If ExistingId <> 0 Then
            Me.ErrorMessageLabel.Text = "Core Category """ & Me.NewCoreCategoryTextBox.Text.Trim & """ already exists."
        Else
            ' The OK button has no DialogResult of its own: Mono closes the dialog as soon as such a
            ' button is clicked, before this handler could keep it open for the message above.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Try
                DB.NewCoreCategory(Me.ProjectPath, Me.NewCoreCategoryTextBox.Text.Trim)
            Catch ex As Exception
                MessageBox.Show("Could not create Core Category." & vbCrLf & ex.Message, _
                                "Could not create Core Category", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End Try

            ' The new id is found by name after the insert.
            Me.NewCoreCategoryId = DB.GetCoreCategoryIdByName(Me.ProjectPath, Me.NewCoreCategoryTextBox.Text.Trim)
        End If
    End Sub
End Class
