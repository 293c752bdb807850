' Renames one core category, or merges it into another that already has the new name. Init must
' run first: it stores the project path and category id that the OK handler uses, and fills both
' name boxes. The Validating handler blocks an unchanged name or one that Category.CategoryNotOK
' rejects, keeping focus in the box. On OK the trimmed new name is looked up; if no other category
' has it, the category is renamed, otherwise the user confirms a merge.
Option Explicit On

Public Class RenameCoreCategoryForm
    Dim ProjectPath As String
    Dim CorecategoryId As Integer

    Public Sub Init(ByVal ProjectPath As String, ByVal CategoryId As Integer, ByVal OldCategoryName As String)
        Me.ProjectPath = ProjectPath
        CorecategoryId = CategoryId
        OldCoreCategoryTextBox.Text = OldCategoryName
        NewCorecategoryTextBox.Text = OldCategoryName
        ' The title comes from the current project's CoreCategoryHeader, so it follows that
        ' header's wording.
        Me.Text = "Rename " + GlobalOpC.CurrentProject.CoreCategoryHeader
    End Sub

    Private Sub NewcategoryTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NewCorecategoryTextBox.Validating
        ' Setting e.Cancel keeps focus in the text box, so the user must change the name or leave
        ' through another path; the label shows the reason.
        If NewCorecategoryTextBox.Text = OldCoreCategoryTextBox.Text.Trim Then
            ErrorMessageLabel.Text = "Rename to the same name?"
            e.Cancel = True
            Exit Sub
        End If
        Dim ErrMess As String = ""
        If Category.CategoryNotOK(NewCorecategoryTextBox.Text.Trim, ErrMess) Then
            ErrorMessageLabel.Text = ErrMess
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Dim ExistingCoreCategoryId As Integer
        ExistingCoreCategoryId = DB.GetCoreCategoryIdByName(ProjectPath, NewCorecategoryTextBox.Text.Trim)
        ' A lookup that finds this same category, for example after only spaces around the name
        ' changed, counts as no conflict and takes the plain rename path; the code treats 0 as no
        ' other category found.
        If ExistingCoreCategoryId = CorecategoryId Then ExistingCoreCategoryId = 0
        If ExistingCoreCategoryId <> 0 Then
            Dim questionString As String = "The core category " + NewCorecategoryTextBox.Text.Trim _
                    + " does already exists." + System.Environment.NewLine _
                    + "Do you want to merge " + OldCoreCategoryTextBox.Text + " and " + NewCorecategoryTextBox.Text.Trim + " ?"
            Dim Result As DialogResult = MessageBox.Show(questionString, "Merge core categories?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Result = DialogResult.No Then Exit Sub
        End If
        If ExistingCoreCategoryId = 0 Then
            DB.RenameCoreCategory(ProjectPath, CorecategoryId, NewCorecategoryTextBox.Text.Trim)
        Else
            ' The merge points this category's references at the existing id before deleting it.
            DB.ChangeCoreCategory(ProjectPath, CorecategoryId, ExistingCoreCategoryId)
            DB.DeleteCoreCategory(ProjectPath, CorecategoryId)
        End If
        ' The OK button has no DialogResult of its own: after No the dialog stays open.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
