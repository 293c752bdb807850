''' <summary>
''' Adds one category; NewCategoryId holds its id after OK.
''' </summary>
Public Class NewCategoryForm
    Private ProjectPath As String
    Public NewCategoryId As Integer

    Public Sub Init(ByVal ProjectPath As String)
        Me.ProjectPath = ProjectPath

        Me.NewCategoryTextBox.Text = ""

        Me.Text = CurrentProject.CategoryHeader
    End Sub

    ''' <summary>
    ''' Keeps focus here; Cancel skips this check via CausesValidation False.
    ''' </summary>
    Private Sub NewcategoryTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NewCategoryTextBox.Validating
        Dim ErrorMessage As String = ""
        If Category.CategoryNotOK(Me.NewCategoryTextBox.Text.Trim, ErrorMessage) Then
            Me.ErrorMessageLabel.Text = ErrorMessage
            e.Cancel = True
        Else
            Return
        End If
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Dim ExistingId As Integer = DB.GetCategoryIdByName(ProjectPath, Me.NewCategoryTextBox.Text.Trim)
        If ExistingId <> 0 Then
            Me.ErrorMessageLabel.Text = "Category """ & Me.NewCategoryTextBox.Text.Trim & """ already exists."
        Else
            ' The OK button has no DialogResult of its own: Mono closes the dialog as soon as such a
            ' button is clicked, before this handler could keep it open for the message above.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            DB.NewCategory(Me.ProjectPath, Me.NewCategoryTextBox.Text.Trim)

            ' Id is read back by the trimmed name.
            Me.NewCategoryId = DB.GetCategoryIdByName(Me.ProjectPath, Me.NewCategoryTextBox.Text.Trim)
        End If
    End Sub
End Class
