''' <summary>
''' Dialog that renames one category of a project, or merges it into an existing category that
''' already has the new name. Init must be called first to store the project path and category id
''' and to prefill both name boxes with the old name. Validating on the new-name box rejects an
''' unchanged name or one that Category.CategoryNotOK refuses, and keeps focus there. On OK the
''' trimmed name is looked up in the database. If no other category has it, the category is renamed.
''' Otherwise, once the user confirms, its codes are copied into that category and the old one is
''' deleted.
''' </summary>
Public Class RenameCategoryForm
    Inherits System.Windows.Forms.Form

    Private ProjectPath As String
    Private categoryId As Integer

    Public Sub Init(ByVal ProjectPath As String, ByVal CategoryId As Integer, ByVal OldCategoryName As String)
        Me.ProjectPath = ProjectPath
        Me.categoryId = CategoryId

        OldCategoryTextBox.Text = OldCategoryName
        NewcategoryTextBox.Text = OldCategoryName
        Me.Text = "Rename " & CurrentProject.CategoryHeader
    End Sub

    Private Sub NewcategoryTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NewcategoryTextBox.Validating
        ' The trimmed new name is compared with the untrimmed old text, so adding only leading or
        ' trailing spaces still counts as the same name.
        If NewcategoryTextBox.Text.Trim() = OldCategoryTextBox.Text Then
            ErrorMessageLabel.Text = "Rename to the same name?"
            e.Cancel = True
        Else

            Dim Errormessage As String = ""
            ' Errormessage is passed to CategoryNotOK and then shown, so the call supplies the
            ' text for a rejected name.
            If Category.CategoryNotOK(NewcategoryTextBox.Text.Trim(), Errormessage) Then
                ErrorMessageLabel.Text = Errormessage
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Dim newCategoryId As Integer = DB.GetCategoryIdByName(ProjectPath, NewcategoryTextBox.Text.Trim())
        ' Finding the category's own id means no other category holds the name, so this is handled
        ' as a plain rename; 0 is treated as no match.
        If newCategoryId <> 0 AndAlso newCategoryId = categoryId Then
            newCategoryId = 0
        End If
        If newCategoryId <> 0 Then
            If MessageBox.Show("The category " & NewcategoryTextBox.Text & " does already exists." & Environment.NewLine & _
            "Do you want to merge " & OldCategoryTextBox.Text & " and " & NewcategoryTextBox.Text.Trim() & " ?", "Merge categories?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If
        End If

        If newCategoryId = 0 Then
            DB.RenameCategory(ProjectPath, categoryId, NewcategoryTextBox.Text.Trim())
        Else
            Dim codesInCategory As DataTable = DB.GetCodesInCategory(ProjectPath, categoryId)
            For Each sourceRow As DataRow In codesInCategory.Rows
                ' A code already in the target category is skipped, so a code in both categories
                ' ends up there once.
                If Not DB.CodeExistsInCategory(ProjectPath, CInt(sourceRow("CodeId")), newCategoryId) Then
                    DB.AddCodeToCategory(ProjectPath, CInt(sourceRow("CodeId")), newCategoryId)
                End If
            Next
            ' The old category is deleted only after all its codes have been added to the target.
            DB.DeleteCategory(ProjectPath, categoryId)
        End If
        ' The OK button has no DialogResult of its own: after No the dialog stays open.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

End Class
