''' <summary>
''' Lets the user manage a project's core categories: create and rename them through dialog forms,
''' delete them, and move categories into and out of the selected one, with each change sent
''' straight to DB. The core category list is rebuilt from DB, and selecting an entry sets
''' CurrentCoreCategoryId, which both category lists are then queried by. Selecting in either
''' category list reloads the other, so only one side holds a selection and only its move button is
''' enabled. SetProject supplies the path every DB call uses, CoreCategoryChange tells listeners of
''' changes, and CodeChange from the OpenCodeForm given to the constructor reloads the lists.
''' </summary>
Public Class ManageCoreCategories
    ''' <summary>
    ''' Declared WithEvents so the CodeChange handler below is wired as soon as the constructor
    ''' assigns it.
    ''' </summary>
    Private WithEvents OpenCodeForm As OpenCodeForm
    ''' <summary>
    ''' Raised after a delete, a rename dialog, or adding or removing categories, so a listening
    ''' form can refresh.
    ''' </summary>
    Public Event CoreCategoryChange()

    Dim ProjectPath As String = ""
    ''' <summary>
    ''' Row i of its first table is item i of CoreCategoriesListBox, since both are filled in one
    ''' loop; the list index is used as the row index when deleting and on selection.
    ''' </summary>
    Dim CoreCategoriesDS As DataSet
    ''' <summary>
    ''' -1 means no core category is selected; otherwise it is the id read from the selected row,
    ''' and it is what the category queries and DB changes use.
    ''' </summary>
    Dim CurrentCoreCategoryId As Integer = -1
    Dim CategoriesInCoreCategoryDT As DataTable
    Dim CategoriesNotInCoreCategoryDT As DataTable

    Public Sub SetProject(ProjectPath As String)
        Me.ProjectPath = ProjectPath
        ' The title shows only the project file's name, so a path such as C:\Data\Study.db gives
        ' "Project Study".
        Me.Text = "Manage " & CurrentProject.CoreCategoryHeader & " - Project " & System.IO.Path.GetFileNameWithoutExtension(Me.ProjectPath)
        CoreCategoriesLabel.Text = CurrentProject.CoreCategoryHeader
        NewCoreCategoryButton.Text = "New " & CurrentProject.CoreCategoryHeader
        RenameCoreCategoryButton.Text = "Rename " & CurrentProject.CoreCategoryHeader
        DeleteCoreCategoryButton.Text = "Delete " & CurrentProject.CoreCategoryHeader
        AddCategoryToCoreCategoryButton.Text = "Add" & " to " & CurrentProject.CoreCategoryHeader
        DeleteCategoryFromCoreCategoryButton.Text = "Delete" & " from " & CurrentProject.CoreCategoryHeader

        ' Any id left from an earlier project is dropped, and the buttons stay off until the
        ' selection handler enables them.
        CurrentCoreCategoryId = -1
        DeleteCoreCategoryButton.Enabled = False
        RenameCoreCategoryButton.Enabled = False

        ' With -1 nothing is selected unless a row has that id, so the category lists stay empty
        ' as ClearCategories leaves them.
        ShowCoreCategories(CurrentCoreCategoryId)
        ClearCategories()
    End Sub

    Private Sub ClearCategories()
        CodesInLabel.Text = CurrentProject.CategoryHeader & " in selected " & CurrentProject.CoreCategoryHeader
        CodesNotInLabel.Text = CurrentProject.CategoryHeader & " not in any " & CurrentProject.CoreCategoryHeader
        CategoriesInCatListBox.Items.Clear()
        CategoriesNotInCatListBox.Items.Clear()
        AddCategoryToCoreCategoryButton.Enabled = False
        DeleteCategoryFromCoreCategoryButton.Enabled = False

    End Sub

    Private Sub ManageCoreCategories_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ShowCoreCategories(CurrentCoreCategoryId)

    End Sub

    ''' <summary>
    ''' Setting SelectedIndex inside the loop raises the selection handler, which loads both
    ''' category lists for that entry. For example, if SetCategoryId is 7 and the third row has id
    ''' 7, index 2 is selected.
    ''' </summary>
    Private Sub ShowCoreCategories(SetCategoryId As Integer)
        Dim i As Integer

        CoreCategoriesDS = DB.GetCoreCategories(ProjectPath)

        CoreCategoriesListBox.Items.Clear()
        ' The selection handler exits on -1, so clearing does not read a row that is no longer
        ' listed.
        CoreCategoriesListBox.SelectedIndex = -1
        For i = 0 To CoreCategoriesDS.Tables(0).Rows.Count - 1
            CoreCategoriesListBox.Items.Add(CoreCategoriesDS.Tables(0).Rows(i).Item("CoreCategory"))
            If CoreCategoriesDS.Tables(0).Rows(i).Item("CoreCategoryId") = SetCategoryId Then
                CoreCategoriesListBox.SelectedIndex = i
            End If
        Next
        CoreCategoriesListBox.Focus()

    End Sub

    ''' <summary>
    ''' SelectCategoryIds names the categories to select after the reload, or Nothing to select
    ''' none. Each selection made raises this list's handler, which reloads the other list without a
    ''' selection.
    ''' </summary>
    Private Sub ShowCategoriesInCoreCategory(SelectCategoryIds As List(Of Integer))
        Dim i As Integer
        Dim CatText As String

        CategoriesInCoreCategoryDT = DB.GetCategoriesInCoreCategory(ProjectPath, CurrentCoreCategoryId)

        CategoriesInCatListBox.Items.Clear()
        CategoriesInCatListBox.SelectedIndex = -1
        For i = 0 To CategoriesInCoreCategoryDT.Rows.Count - 1
            CatText = CategoriesInCoreCategoryDT.Rows(i).Item("Category")
            ' The item carries the id as well as the text, so the move methods can read the id
            ' back from the selected item.
            CategoriesInCatListBox.Items.Add(New Category(CategoriesInCoreCategoryDT.Rows(i).Item("CategoryId"), CatText))
            If SelectCategoryIds IsNot Nothing Then
                If SelectCategoryIds.Contains(CategoriesInCoreCategoryDT.Rows(i).Item("CategoryId")) Then
                    CategoriesInCatListBox.SelectedIndices.Add(i)
                End If
            End If
        Next

        ' SelectedIndex is -1 only when nothing is selected, so the button is on if any category
        ' is selected.
        DeleteCategoryFromCoreCategoryButton.Enabled = (CategoriesInCatListBox.SelectedIndex <> -1)

    End Sub

    ''' <summary>
    ''' Mirrors ShowCategoriesInCoreCategory for the other list, with the Add button in place of
    ''' Delete.
    ''' </summary>
    Private Sub ShowCategoriesNotInCoreCategory(SelectCategoryIds As List(Of Integer))
        Dim i As Integer
        Dim CatText As String

        CategoriesNotInCoreCategoryDT = DB.GetCategoriesNotInCoreCategory(ProjectPath, CurrentCoreCategoryId)

        CategoriesNotInCatListBox.Items.Clear()
        CategoriesNotInCatListBox.SelectedIndex = -1
        For i = 0 To CategoriesNotInCoreCategoryDT.Rows.Count - 1
            CatText = CategoriesNotInCoreCategoryDT.Rows(i).Item("Category")
            CategoriesNotInCatListBox.Items.Add(New Category(CategoriesNotInCoreCategoryDT.Rows(i).Item("CategoryId"), CatText))
            If SelectCategoryIds IsNot Nothing Then
                If SelectCategoryIds.Contains(CategoriesNotInCoreCategoryDT.Rows(i).Item("CategoryId")) Then
                    CategoriesNotInCatListBox.SelectedIndices.Add(i)
                End If
            End If
        Next

        AddCategoryToCoreCategoryButton.Enabled = (CategoriesNotInCatListBox.SelectedIndex <> -1)

    End Sub

    Private Sub NewCoreCategoryButton_Click(sender As System.Object, e As System.EventArgs) Handles NewCoreCategoryButton.Click
        Dim NewForm As New NewCoreCategory
        NewForm.Init(ProjectPath)

        ' The new entry is selected through ShowCoreCategories, which also loads its category
        ' lists.
        If NewForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            CurrentCoreCategoryId = NewForm.NewCoreCategoryId
            ShowCoreCategories(CurrentCoreCategoryId)
        End If

    End Sub

    Private Sub DeleteCoreCategoryButton_Click(sender As System.Object, e As System.EventArgs) Handles DeleteCoreCategoryButton.Click
        Dim Message As String

        If CoreCategoriesListBox.SelectedIndex = -1 Then Exit Sub
        ' The name comes from the data row at the list index, which matches the selected entry.
        Message = "Delete " & CurrentProject.CoreCategoryHeader & " """ & CoreCategoriesDS.Tables(0).Rows(CoreCategoriesListBox.SelectedIndex).Item("CoreCategory").ToString & """" & vbCrLf
        Message = Message & "Are you sure?"
        If MessageBox.Show(Message, "Delete " & CurrentProject.CoreCategoryHeader, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            ' CurrentCoreCategoryId was set when this entry was selected, so it is the id shown in
            ' the message.
            DB.DeleteCoreCategory(ProjectPath, CurrentCoreCategoryId)
            CurrentCoreCategoryId = -1
            ShowCoreCategories(CurrentCoreCategoryId)
            DeleteCoreCategoryButton.Enabled = False
            ClearCategories()
            RaiseEvent CoreCategoryChange()
        End If
    End Sub

    Private Sub AddCategoryToCoreCategoryButton_Click(sender As System.Object, e As System.EventArgs) Handles AddCategoryToCoreCategoryButton.Click
        AddCategoryToCoreCategory()
    End Sub

    ''' <summary>
    ''' Moves every selected category into the current core category with one DB call each, then
    ''' shows them selected in the "in" list. For example, moving ids 5 and 9 leaves both selected
    ''' there, with nothing selected in the "not in" list, Add disabled and Delete enabled.
    ''' </summary>
    Private Sub AddCategoryToCoreCategory()
        Dim CategoryId As Integer
        Dim SelectCategoryIds As List(Of Integer)
        Dim TopIndex As Integer
        Dim i As Integer

        If CategoriesNotInCatListBox.SelectedIndices.Count > 0 Then
            SelectCategoryIds = New List(Of Integer)
            For i = 0 To CategoriesNotInCatListBox.SelectedItems.Count - 1
                CategoryId = DirectCast(CategoriesNotInCatListBox.SelectedItems(i), Category).Id
                DB.AddCategoryToCoreCategory(ProjectPath, CategoryId, CurrentCoreCategoryId)
                SelectCategoryIds.Add(CategoryId)
            Next
            ' The scroll position is saved before either list is reloaded (selecting in the other
            ' list reloads this one) and restored after, so the list does not jump back to the top.
            TopIndex = CategoriesNotInCatListBox.TopIndex
            ShowCategoriesInCoreCategory(SelectCategoryIds)
            ' The reselection already reloaded this list through its selection handler; this call
            ' reloads it once more with no selection.
            ShowCategoriesNotInCoreCategory(Nothing)
            CategoriesNotInCatListBox.TopIndex = TopIndex
            RaiseEvent CoreCategoryChange()
        End If
    End Sub

    Private Sub DeleteCategoryFromCoreCategoryButton_Click(sender As System.Object, e As System.EventArgs) Handles DeleteCategoryFromCoreCategoryButton.Click
        DeleteCategoryFromCoreCategory()
    End Sub

    ''' <summary>
    ''' Reverse of AddCategoryToCoreCategory: removes each selected category from the current core
    ''' category and selects the removed ones in the "not in" list.
    ''' </summary>
    Private Sub DeleteCategoryFromCoreCategory()
        Dim CategoryId As Integer
        Dim SelectCategoryIds As List(Of Integer)
        Dim TopIndex As Integer
        Dim i As Integer

        If CategoriesInCatListBox.SelectedIndices.Count > 0 Then
            SelectCategoryIds = New List(Of Integer)
            For i = 0 To CategoriesInCatListBox.SelectedItems.Count - 1
                CategoryId = DirectCast(CategoriesInCatListBox.SelectedItems(i), Category).Id
                DB.RemoveCategoryFromCoreCategory(ProjectPath, CategoryId, CurrentCoreCategoryId)
                SelectCategoryIds.Add(CategoryId)
            Next
            TopIndex = CategoriesInCatListBox.TopIndex
            ShowCategoriesInCoreCategory(Nothing)
            ' The removed categories are reselected in the "not in" list, so the user can see
            ' where they went. That selection reloads this list, so the scroll is restored after.
            ShowCategoriesNotInCoreCategory(SelectCategoryIds)
            CategoriesInCatListBox.TopIndex = TopIndex
            RaiseEvent CoreCategoryChange()
        End If
    End Sub

    Private Sub CoreCategoriesListBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CoreCategoriesListBox.SelectedIndexChanged
        If CoreCategoriesListBox.SelectedIndex = -1 Then Exit Sub

        ' The selection is known to be valid here, so its row gives the name and id.
        CodesInLabel.Text = CurrentProject.CategoryHeader & " in " & CoreCategoriesDS.Tables(0).Rows(CoreCategoriesListBox.SelectedIndex).Item("CoreCategory").ToString
        CodesNotInLabel.Text = CurrentProject.CategoryHeader & " not in any " & CurrentProject.CoreCategoryHeader
        CurrentCoreCategoryId = CoreCategoriesDS.Tables(0).Rows(CoreCategoriesListBox.SelectedIndex).Item("CoreCategoryId")
        DeleteCoreCategoryButton.Enabled = True
        RenameCoreCategoryButton.Enabled = True
        ' Both lists load with no selection, so both move buttons end up disabled until a category
        ' is picked.
        ShowCategoriesInCoreCategory(Nothing)
        ShowCategoriesNotInCoreCategory(Nothing)
    End Sub

    Private Sub RenameCoreCategoryButton_Click(sender As System.Object, e As System.EventArgs) Handles RenameCoreCategoryButton.Click
        Dim RenameForm As RenameCoreCategoryForm
        If CoreCategoriesListBox.SelectedIndex <> -1 Then
            RenameForm = New RenameCoreCategoryForm
            ' The selected list item is the core category name, as added from the data row.
            RenameForm.Init(ProjectPath, CurrentCoreCategoryId, CoreCategoriesListBox.SelectedItem)
            If RenameForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' CurrentCoreCategoryId is unchanged, so the renamed entry is selected again after
                ' the reload; after a merge it is gone: nothing is selected, as after Delete.
                ShowCoreCategories(CurrentCoreCategoryId)
                If CoreCategoriesListBox.SelectedIndex = -1 Then CurrentCoreCategoryId = -1 : ClearCategories()
            End If
        End If
        ' Raised once the button is clicked, whether the dialog was confirmed or cancelled.
        RaiseEvent CoreCategoryChange()
    End Sub

    Protected Overrides Sub OnClosing(e As System.ComponentModel.CancelEventArgs)
        ' A dialog closes as usual; Mono leaves the owner disabled after a hidden dialog.
        If Modal Then Return
        ' Hiding and cancelling the close keeps this instance, its selection and its OpenCodeForm
        ' subscription for the next time it is shown.
        Me.Visible = False
        e.Cancel = True
    End Sub

    Private Sub OpenCodeForm_CodeChange() Handles OpenCodeForm.CodeChange
        ' Categories may have changed in the main form, so both lists are reloaded and any
        ' selection is dropped. With no core category selected they stay empty.
        If CurrentCoreCategoryId = -1 Then Exit Sub
        ShowCategoriesInCoreCategory(Nothing)
        ShowCategoriesNotInCoreCategory(Nothing)
    End Sub

    ''' <summary>
    ''' mf is the form whose CodeChange event reloads the category lists.
    ''' </summary>
    Public Sub New(ByVal mf As OpenCodeForm)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.OpenCodeForm = mf

    End Sub
    Private Sub CategoriesInCatListBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CategoriesInCatListBox.SelectedIndexChanged
        DeleteCategoryFromCoreCategoryButton.Enabled = (CategoriesInCatListBox.SelectedItems.Count > 0)
        ' Reloading the other list clears its selection, so only one side has a selection at a
        ' time and only one move button is enabled. A list left without a selection, as by its
        ' own reload, reloads nothing: the other list keeps the selection just made there.
        If CategoriesInCatListBox.SelectedItems.Count > 0 Then ShowCategoriesNotInCoreCategory(Nothing)
    End Sub

    ''' <summary>
    ''' Mirror of the handler above: a selection here reloads the "in" list without a selection,
    ''' which disables Delete.
    ''' </summary>
    Private Sub CategoriesNotInCatListBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CategoriesNotInCatListBox.SelectedIndexChanged
        AddCategoryToCoreCategoryButton.Enabled = (CategoriesNotInCatListBox.SelectedItems.Count > 0)
        If CategoriesNotInCatListBox.SelectedItems.Count > 0 Then ShowCategoriesInCoreCategory(Nothing)
    End Sub
End Class
