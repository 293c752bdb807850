' Manages the categories of a project's codes: it lists the categories, creates, renames and
' deletes them, and moves codes between an "in category" list and a "not in category" list.
' SetProject supplies the project path and resets the form. CurrentCategoryId (-1 for none) is the
' shared state that every database call and both code lists depend on. Each edit reloads the
' affected lists from DB and raises CategoryChange. A CodeChange event from the main form
' refreshes the code lists, and closing only hides the form so the same instance can be shown
' again.
Option Explicit On

Public Class ManageCategoriesForm

    ''' <summary>
    ''' Declared WithEvents so that MainForm_CodeChange receives the main form's CodeChange event;
    ''' it is assigned in the constructor.
    ''' </summary>
    Private WithEvents MainForm As OpenCodeForm
    ''' <summary>
    ''' Raised after deletes, renames and code moves so that listeners can reload their category
    ''' data.
    ''' </summary>
    Public Event CategoryChange()

    Private ProjectPath As String = ""
    ''' <summary>
    ''' Row order matches the order of CategoriesListBox items, so a list index is used directly as
    ''' a row index by the selection, delete and rename code.
    ''' </summary>
    Private CategoriesDS As DataSet
    Private CurrentCategoryId As Integer = -1
    ''' <summary>
    ''' These hold the latest query results; the list items are Code objects built from their CodeId
    ''' and Code columns.
    ''' </summary>
    Private CodesInCategoryDT, CodesNotInCategoryDT As DataTable

    ''' <summary>
    ''' Call this before the form is shown. Every caption is built from the project's
    ''' CategoryHeader, and the title uses the project file name without its extension.
    ''' </summary>
    Public Sub SetProject(ProjectPath As String)
        Me.ProjectPath = ProjectPath
        Me.Text = "Manage " & GlobalOpC.CurrentProject.CategoryHeader & " - Project " & IO.Path.GetFileNameWithoutExtension(Me.ProjectPath)
        CategoriesLabel.Text = GlobalOpC.CurrentProject.CategoryHeader
        NewCategoryButton.Text = "New " & GlobalOpC.CurrentProject.CategoryHeader
        RenameCategoryButton.Text = "Rename " & GlobalOpC.CurrentProject.CategoryHeader
        DeleteCategoryButton.Text = "Delete " & GlobalOpC.CurrentProject.CategoryHeader
        AddCodeToCategoryButton.Text = "Add to " & GlobalOpC.CurrentProject.CategoryHeader
        DeleteCodeFromCategoryButton.Text = "Delete from " & GlobalOpC.CurrentProject.CategoryHeader
        ' With -1 no category is selected, so the lists left over from a previous project are
        ' emptied by ClearCodes below.
        CurrentCategoryId = -1
        DeleteCategoryButton.Enabled = False
        RenameCategoryButton.Enabled = False
        ShowCategories(CurrentCategoryId)
        ClearCodes()
    End Sub

    Private Sub ClearCodes()
        CodesInLabel.Text = "Codes in selected " & GlobalOpC.CurrentProject.CategoryHeader
        CodesNotInLabel.Text = "Codes not in selected " & GlobalOpC.CurrentProject.CategoryHeader
        CodesInCatListBox.Items.Clear()
        CodesNotInCatListBox.Items.Clear()
        AddCodeToCategoryButton.Enabled = False
        DeleteCodeFromCategoryButton.Enabled = False
    End Sub

    Private Sub CategoriesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ShowCategories(CurrentCategoryId)
    End Sub

    ''' <summary>
    ''' Reloads the categories and selects the row whose CategoryId equals SetCategoryId. That
    ''' selection fires CategoriesListBox_SelectedIndexChanged, which loads both code lists. When no
    ''' row matches, nothing is selected and the code lists keep their contents, so callers clear
    ''' them themselves.
    ''' </summary>
    Private Sub ShowCategories(SetCategoryId As Integer)
        CategoriesDS = DB.GetCategories(ProjectPath)
        CategoriesListBox.Items.Clear()
        CategoriesListBox.SelectedIndex = -1
        For i As Integer = 0 To CategoriesDS.Tables(0).Rows.Count - 1
            CategoriesListBox.Items.Add(CategoriesDS.Tables(0).Rows(i).Item("Category"))
            If CategoriesDS.Tables(0).Rows(i).Item("CategoryId") = SetCategoryId Then
                CategoriesListBox.SelectedIndex = i
            End If
        Next
        CategoriesListBox.Focus()
    End Sub

    ''' <summary>
    ''' Reloads the codes of CurrentCategoryId and reselects those whose ids are in SelectCodeIds.
    ''' For example, after codes 4 and 9 are added, both are highlighted here. Adding a selected
    ''' index fires this list's SelectedIndexChanged, which rebuilds the other list with no
    ''' selection.
    ''' </summary>
    Private Sub ShowCodesInCategory(SelectCodeIds As List(Of Integer))
        Dim Code As String
        CodesInCategoryDT = DB.GetCodesInCategory(ProjectPath, CurrentCategoryId)
        CodesInCatListBox.Items.Clear()
        CodesInCatListBox.SelectedIndex = -1
        For i As Integer = 0 To CodesInCategoryDT.Rows.Count - 1
            Code = CType(CodesInCategoryDT.Rows(i).Item("Code"), String)
            CodesInCatListBox.Items.Add(New Code(CType(CodesInCategoryDT.Rows(i).Item("CodeId"), Integer), Code))
            If SelectCodeIds IsNot Nothing AndAlso _
               SelectCodeIds.Contains(CType(CodesInCategoryDT.Rows(i).Item("CodeId"), Integer)) Then
                CodesInCatListBox.SelectedIndices.Add(i)
            End If
        Next
        DeleteCodeFromCategoryButton.Enabled = (CodesInCatListBox.SelectedIndex <> -1)
    End Sub

    ''' <summary>
    ''' Mirror of ShowCodesInCategory for the codes outside the current category; the Add button
    ''' follows whether anything ended up selected.
    ''' </summary>
    Private Sub ShowCodesNotInCategory(SelectCodeIds As List(Of Integer))
        Dim Code As String
        CodesNotInCategoryDT = DB.GetCodesNotInCategory(ProjectPath, CurrentCategoryId)
        CodesNotInCatListBox.Items.Clear()
        CodesNotInCatListBox.SelectedIndex = -1
        For i As Integer = 0 To CodesNotInCategoryDT.Rows.Count - 1
            Code = CType(CodesNotInCategoryDT.Rows(i).Item("Code"), String)
            CodesNotInCatListBox.Items.Add(New Code(CType(CodesNotInCategoryDT.Rows(i).Item("CodeId"), Integer), Code))
            If SelectCodeIds IsNot Nothing AndAlso _
               SelectCodeIds.Contains(CType(CodesNotInCategoryDT.Rows(i).Item("CodeId"), Integer)) Then
                CodesNotInCatListBox.SelectedIndices.Add(i)
            End If
        Next
        AddCodeToCategoryButton.Enabled = (CodesNotInCatListBox.SelectedIndex <> -1)
    End Sub

    Private Sub NewCategoryButton_Click(sender As Object, e As EventArgs) Handles NewCategoryButton.Click
        Dim NewCatFrm As NewCategoryForm = New NewCategoryForm
        NewCatFrm.Init(ProjectPath)
        ' Selecting the new id in ShowCategories triggers the selection handler, which loads the
        ' new category's (empty) code lists.
        If NewCatFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            CurrentCategoryId = NewCatFrm.NewCategoryId
            ShowCategories(CurrentCategoryId)
        End If
    End Sub

    ''' <summary>
    ''' The prompt names the selected row. The delete itself uses CurrentCategoryId, which the
    ''' selection handler keeps in step with that row.
    ''' </summary>
    Private Sub DeleteCategoryButton_Click(sender As Object, e As EventArgs) Handles DeleteCategoryButton.Click
        Dim msg As String
        If CategoriesListBox.SelectedIndex <> -1 Then
            msg = "Delete " & GlobalOpC.CurrentProject.CategoryHeader & " """ & CategoriesDS.Tables(0).Rows(CategoriesListBox.SelectedIndex).Item("Category").ToString & """" & vbCrLf
            msg &= "Are you sure?"
            If MessageBox.Show(msg, "Delete " & GlobalOpC.CurrentProject.CategoryHeader, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                DB.DeleteCategory(ProjectPath, CurrentCategoryId)
                CurrentCategoryId = -1
                ShowCategories(CurrentCategoryId) 'select no category
                DeleteCategoryButton.Enabled = False
                ClearCodes()
                RaiseEvent CategoryChange()
            End If
        End If
    End Sub

    Private Sub AddCodeToCategoryButton_Click(sender As Object, e As EventArgs) Handles AddCodeToCategoryButton.Click
        AddCodeToCategory()
    End Sub

    ''' <summary>
    ''' Writes each selected code into the current category, then rebuilds the lists so the moved
    ''' codes appear selected in the "in" list. The order of the rebuilds matters: the "not in" list
    ''' is rebuilt last, with no selection, so neither list still shows the moved codes as selected
    ''' on the wrong side.
    ''' </summary>
    Private Sub AddCodeToCategory()
        Dim CodeId As Integer
        Dim CodeIds As New List(Of Integer)
        Dim TopIndex As Integer
        If CodesNotInCatListBox.SelectedIndices.Count > 0 Then
            ' The ids are collected before any rebuild, because rebuilding a list clears its
            ' SelectedItems.
            For i As Integer = 0 To CodesNotInCatListBox.SelectedItems.Count - 1
                CodeId = (DirectCast(CodesNotInCatListBox.SelectedItems(i), Code)).Id
                DB.AddCodeToCategory(ProjectPath, CodeId, CurrentCategoryId)
                CodeIds.Add(CodeId)
            Next
            ' The scroll position is saved before either list is rebuilt (selecting in the other
            ' list rebuilds this one) and restored so the list doesn't jump back to the top.
            TopIndex = CodesNotInCatListBox.TopIndex
            ShowCodesInCategory(CodeIds)
            ShowCodesNotInCategory(Nothing)
            CodesNotInCatListBox.TopIndex = TopIndex
            RaiseEvent CategoryChange()
        End If
    End Sub

    Private Sub DeleteCodeFromCategoryButton_Click(sender As Object, e As EventArgs) Handles DeleteCodeFromCategoryButton.Click
        DeleteCodeFromCategory()
    End Sub

    ''' <summary>
    ''' Reverse of AddCodeToCategory: removes each selected code from the category and leaves the
    ''' removed codes selected in the "not in" list.
    ''' </summary>
    Private Sub DeleteCodeFromCategory()
        Dim CodeId As Integer
        Dim TopIndex As Integer
        Dim CodeIds As New List(Of Integer)
        If CodesInCatListBox.SelectedIndices.Count > 0 Then
            For i As Integer = 0 To CodesInCatListBox.SelectedItems.Count - 1
                CodeId = (DirectCast(CodesInCatListBox.SelectedItems(i), Code)).Id
                DB.RemoveCodeFromCategory(ProjectPath, CodeId, CurrentCategoryId)
                CodeIds.Add(CodeId)
            Next
            ' Same scroll-position handling as in AddCodeToCategory, applied here to the "in"
            ' list.
            TopIndex = CodesInCatListBox.TopIndex
            ShowCodesInCategory(Nothing)
            ShowCodesNotInCategory(CodeIds)
            CodesInCatListBox.TopIndex = TopIndex
            RaiseEvent CategoryChange()
        End If
    End Sub

    ''' <summary>
    ''' Index -1 is ignored because clearing the list also fires this event. CurrentCategoryId is
    ''' set before both code queries run, since they read it.
    ''' </summary>
    Private Sub CategoriesListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CategoriesListBox.SelectedIndexChanged
        If CategoriesListBox.SelectedIndex <> -1 Then
            CodesInLabel.Text = "Codes in " & GlobalOpC.CurrentProject.CategoryHeader & " " & CategoriesDS.Tables(0).Rows(CategoriesListBox.SelectedIndex).Item("Category").ToString
            CodesNotInLabel.Text = "Codes not in " & GlobalOpC.CurrentProject.CategoryHeader & " " & CategoriesDS.Tables(0).Rows(CategoriesListBox.SelectedIndex).Item("Category").ToString
            ' The list shows only names, so the id is taken from the matching row of CategoriesDS.
            CurrentCategoryId = CType(CategoriesDS.Tables(0).Rows(CategoriesListBox.SelectedIndex).Item("CategoryId"), Integer)
            DeleteCategoryButton.Enabled = True
            RenameCategoryButton.Enabled = True
            ShowCodesInCategory(Nothing)
            ShowCodesNotInCategory(Nothing)
        End If
    End Sub

    Private Sub RenameCategoryButton_Click(sender As Object, e As EventArgs) Handles RenameCategoryButton.Click
        If CategoriesListBox.SelectedIndex <> -1 Then
            Dim RC As New RenameCategoryForm
            ' The selected item is the category name string, which the dialog receives as the
            ' current name.
            RC.Init(ProjectPath, CurrentCategoryId, CType(CategoriesListBox.SelectedItem, String))
            If RC.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Reselects the renamed category by its id, which also reloads its code lists.
                ShowCategories(CurrentCategoryId)
                ' After a merge the category is gone: nothing is selected, as after Delete.
                If CategoriesListBox.SelectedIndex = -1 Then CurrentCategoryId = -1 : ClearCodes()
            End If
        End If
        ' This event is raised whether the dialog was confirmed or cancelled, and even when no
        ' category was selected.
        RaiseEvent CategoryChange()
    End Sub

    ''' <summary>
    ''' Cancelling the close keeps this instance alive with its MainForm subscription; SetProject
    ''' then resets it before it is shown again.
    ''' </summary>
    Protected Overrides Sub OnClosing(e As System.ComponentModel.CancelEventArgs)
        'this is necessary so that the class can be reloaded
        Me.Visible = False
        e.Cancel = True
    End Sub

    Private Sub MainForm_CodeChange() Handles MainForm.CodeChange
        'when the codes change, refresh both code lists for the active category; with none the
        'lists stay empty
        If CurrentCategoryId = -1 Then Exit Sub
        ShowCodesInCategory(Nothing)
        ShowCodesNotInCategory(Nothing)
    End Sub

    ''' <summary>
    ''' The main form is stored in the WithEvents field, which wires up MainForm_CodeChange.
    ''' </summary>
    Public Sub New(mf As OpenCodeForm)
        InitializeComponent()
        Me.MainForm = mf
    End Sub

    Private Sub CodesInCatListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CodesInCatListBox.SelectedIndexChanged
        ' Rebuilding the other list with Nothing drops its selection, so only one side has a
        ' selection at a time. A list left without a selection, as by its own rebuild, rebuilds
        ' nothing: the other list keeps the selection just made there.
        DeleteCodeFromCategoryButton.Enabled = (CodesInCatListBox.SelectedItems.Count > 0)
        If CodesInCatListBox.SelectedItems.Count > 0 Then ShowCodesNotInCategory(Nothing)
    End Sub

    ''' <summary>
    ''' Mirror of CodesInCatListBox_SelectedIndexChanged: a selection here clears the selection in
    ''' the "in" list by rebuilding that list.
    ''' </summary>
    Private Sub CodesNotInCatListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CodesNotInCatListBox.SelectedIndexChanged
        AddCodeToCategoryButton.Enabled = (CodesNotInCatListBox.SelectedItems.Count > 0)
        If CodesNotInCatListBox.SelectedItems.Count > 0 Then ShowCodesInCategory(Nothing)
    End Sub

End Class
