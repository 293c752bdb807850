''' <summary>
''' Tests category and core-category management across the forms and the database. The first two
''' tests drive the real windows by filling their private controls and calling their private
''' handlers, then check the database through DB and the main window's DocumentDGV columns. A dialog
''' that a handler opens is answered by a callback queued with WhenShown, and a message box by
''' AnswerNextMessageBox, so both must be set up before the call that shows them. ProjectWithCodes
''' gives a fixed layout, with line n carrying code Cn, and the expected lists depend on it.
''' </summary>
Public Class CategoryTests

    ''' <summary>
    ''' Reads one column of every row as strings, in row order; CStr throws on a DBNull cell, so use
    ''' it only on columns that always hold a value.
    ''' </summary>
    Private Shared Function Names(ByVal table As DataTable, ByVal column As String) As String()
        Return table.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(column))).ToArray()
    End Function

    ''' <summary>One line a code: line n carries code Cn, which is in no category yet.</summary>
    Private Shared Function ProjectWithCodes(ByVal p As TestProject, ByVal count As Integer) As Integer
        ' The returned document id is needed below to find each line's id by its number.
        Dim id As Integer = ImportDocument(p.ProjectPath, "Interview", Enumerable.Range(1, count).Select(Function(n) "line " & n).ToArray())
        For n As Integer = 1 To count
            DB.NewCode(p.ProjectPath, "C" & n)
            DB.AddCodeToDocLine(p.ProjectPath, DB.GetDocLineIdByDocIdAndLineNo(p.ProjectPath, id, n), DB.GetCodeIdByName(p.ProjectPath, "C" & n))
        Next
        Return id
    End Function

    <Fact>
    Public Sub NewRenameMergeAndDeleteOfCategoriesKeepTheirCodesRight()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            ProjectWithCodes(p, 3)
            ' Shows the document's lines in DocumentDGV, whose Categories column the assertions
            ' below read one value per line.
            ShowFirstDocument(form, p.ProjectPath)
            form.OpenManageCategories()
            ' These are the window's own list boxes, so the references stay in use after each
            ' SetProject below.
            Dim manage As ManageCategoriesForm = GetPrivate(form, "ManageCategoriesForm")
            Dim categories As ListBox = GetPrivate(manage, "CategoriesListBox")
            Dim notIn As ListBox = GetPrivate(manage, "CodesNotInCatListBox")
            Dim inCategory As ListBox = GetPrivate(manage, "CodesInCatListBox")

            ' Creates Quality through the dialog directly, outside the manage window.
            Using newForm As New NewCategoryForm()
                newForm.Init(p.ProjectPath)
                CType(GetPrivate(newForm, "NewCategoryTextBox"), TextBox).Text = "Quality"
                CallPrivate(newForm, "OKButton_Click", Nothing, EventArgs.Empty)
            End Using
            ' An empty name is refused on leaving the box, an existing one on OK with the dialog kept
            ' open, and a new one is made.
            Dim messages As New List(Of String)
            ' The callback first checks that a still-empty name is refused, then types "quality "
            ' and presses OK. That name differs from Quality only in case and a trailing blank and
            ' is refused, so the dialog comes back; the inner callback is queued before that click
            ' so it can answer the second showing with "Staff".
            WhenShown("NewCategoryForm", Sub(f)
                                             Dim name As TextBox = GetPrivate(f, "NewCategoryTextBox")
                                             Dim e As New CancelEventArgs()
                                             CallPrivate(f, "NewcategoryTextBox_Validating", name, e)
                                             ' Records an empty string when validation passes, so
                                             ' a missing refusal shows up as a wrong list entry
                                             ' rather than a missing one.
                                             messages.Add(If(e.Cancel, CType(GetPrivate(f, "ErrorMessageLabel"), Label).Text, ""))
                                             name.Text = "quality "
                                             ClickButton(f, "OKButton")
                                             WhenShown("NewCategoryForm", Sub(g)
                                                                              messages.Add(CType(GetPrivate(g, "ErrorMessageLabel"), Label).Text)
                                                                              name.Text = "Staff"
                                                                              ClickButton(g, "OKButton")
                                                                          End Sub)
                                         End Sub)
            ' The handler that opens the dialog runs the queued callbacks.
            CallPrivate(manage, "NewCategoryButton_Click", Nothing, EventArgs.Empty)
            Assert.Equal({"The name is empty.", "Category ""quality"" already exists."}, messages)
            ' A newly made category ends up selected.
            Assert.Equal("Staff", categories.SelectedItem)
            manage.SetProject(p.ProjectPath)

            ' C1 and C2 into Quality, C2 and C3 into Staff: several codes at once.
            categories.SelectedIndex = 0
            ' With Quality selected (index 0), notIn holds all three codes, so indices 0 and 1
            ' pick C1 and C2.
            notIn.SelectedIndices.Add(0)
            notIn.SelectedIndices.Add(1)
            CallPrivate(manage, "AddCodeToCategoryButton_Click", Nothing, EventArgs.Empty)
            categories.SelectedIndex = 1
            ' With Staff selected, all three codes are again outside it, so indices 1 and 2 pick
            ' C2 and C3.
            notIn.SelectedIndices.Add(1)
            notIn.SelectedIndices.Add(2)
            CallPrivate(manage, "AddCodeToCategoryButton_Click", Nothing, EventArgs.Empty)
            Assert.Equal({"Quality", "Quality, Staff", "Staff"}, GridColumn(GetPrivate(form, "DocumentDGV"), "Categories"))

            inCategory.ClearSelected()
            inCategory.SelectedIndex = inCategory.Items.Cast(Of Code).ToList().FindIndex(Function(c) c.Name = "C3")
            CallPrivate(manage, "DeleteCodeFromCategoryButton_Click", Nothing, EventArgs.Empty)
            Assert.Equal({"Quality", "Quality, Staff", ""}, GridColumn(GetPrivate(form, "DocumentDGV"), "Categories"))

            Using rename As New RenameCategoryForm()
                rename.Init(p.ProjectPath, DB.GetCategoryIdByName(p.ProjectPath, "Staff"), "Staff")
                Dim newName As TextBox = GetPrivate(rename, "NewcategoryTextBox")
                Dim e As New CancelEventArgs()
                ' Init was given the current name, so validating it before any edit must be
                ' cancelled.
                CallPrivate(rename, "NewcategoryTextBox_Validating", newName, e)
                Assert.True(e.Cancel)
                newName.Text = "People"
                CallPrivate(rename, "OKButton_Click", Nothing, EventArgs.Empty)
            End Using
            ' Staff is now People, which holds only C2, since C3 was removed above.
            Assert.Equal({"People", "Quality"}, Names(DB.GetCategories(p.ProjectPath).Tables(0), "Category"))

            ' Merged in the window, which then acts on no category.
            manage.SetProject(p.ProjectPath)
            ' Looked up by name, because the rename changed the list order.
            categories.SelectedIndex = categories.Items.IndexOf("Quality")
            WhenShown("RenameCategoryForm", Sub(f)
                                                CType(GetPrivate(f, "NewcategoryTextBox"), TextBox).Text = "People"
                                                ' Renaming Quality to the existing People asks for
                                                ' confirmation, so the answer is queued before OK is
                                                ' pressed.
                                                AnswerNextMessageBox(DialogResult.Yes)
                                                ClickButton(f, "OKButton")
                                            End Sub)
            CallPrivate(manage, "RenameCategoryButton_Click", Nothing, EventArgs.Empty)
            Assert.Equal({"People"}, Names(DB.GetCategories(p.ProjectPath).Tables(0), "Category"))
            ' The merged category holds C1 from Quality and C2 from both, with C2 listed only
            ' once.
            Assert.Equal({"C1", "C2"}, Names(DB.GetCodesInCategory(p.ProjectPath, DB.GetCategoryIdByName(p.ProjectPath, "People")), "Code"))
            ' After the merge the window has no category selected and both code lists are empty.
            Assert.Equal({-1, 0, 0}, {categories.SelectedIndex, notIn.Items.Count, inCategory.Items.Count})
            ' Adding with no category selected must leave everything unchanged without an error.
            CallPrivate(manage, "AddCodeToCategoryButton_Click", Nothing, EventArgs.Empty)

            manage.SetProject(p.ProjectPath)
            categories.SelectedIndex = 0
            AnswerNextMessageBox(DialogResult.Yes)
            ' Deleting the only category asks for confirmation, which the queued Yes answers.
            CallPrivate(manage, "DeleteCategoryButton_Click", Nothing, EventArgs.Empty)
            Assert.Equal(0, DB.GetCategories(p.ProjectPath).Tables(0).Rows.Count)
            ' Deleting the category removes it from every line, yet all three codes remain.
            Assert.Equal({"", "", ""}, GridColumn(GetPrivate(form, "DocumentDGV"), "Categories"))
            Assert.Equal(3, DB.GetCodes(p.ProjectPath).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub CoreCategoriesAreMadeRenamedMergedAndDeletedKeepingTheirCategories()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            ProjectWithCodes(p, 2)
            For n As Integer = 1 To 2
                DB.NewCategory(p.ProjectPath, "Cat" & n)
                DB.AddCodeToCategory(p.ProjectPath, DB.GetCodeIdByName(p.ProjectPath, "C" & n), DB.GetCategoryIdByName(p.ProjectPath, "Cat" & n))
            Next
            ShowFirstDocument(form, p.ProjectPath)
            Dim manage As New ManageCoreCategories(form)
            manage.SetProject(p.ProjectPath)
            Dim cores As ListBox = GetPrivate(manage, "CoreCategoriesListBox")
            Dim notIn As ListBox = GetPrivate(manage, "CategoriesNotInCatListBox")
            Dim inCore As ListBox = GetPrivate(manage, "CategoriesInCatListBox")
            ' Links the window's event to the main form's refresh handler, so changes show in the
            ' grid's CoreCategories column.
            AddHandler manage.CoreCategoryChange, Sub() CallPrivate(form, "CoreCategoryForm_CoreCategoryChange")

            For Each name As String In {"Experience", "Setting"}
                ' The callback is queued before the button that opens the dialog, once for each
                ' name.
                WhenShown("NewCoreCategory", Sub(dialog)
                                                 CType(GetPrivate(dialog, "NewCoreCategoryTextBox"), TextBox).Text = name
                                                 ClickButton(dialog, "OKButton")
                                             End Sub)
                CallPrivate(manage, "NewCoreCategoryButton_Click", Nothing, EventArgs.Empty)
            Next
            ' The last core category made is selected.
            Assert.Equal("Setting", cores.SelectedItem)
            manage.SetProject(p.ProjectPath)
            cores.SelectedIndex = 0
            ' With Experience selected at index 0, indices 0 and 1 are Cat1 and Cat2, so both
            ' lines show Experience.
            notIn.SelectedIndices.Add(0)
            notIn.SelectedIndices.Add(1)
            CallPrivate(manage, "AddCategoryToCoreCategoryButton_Click", Nothing, EventArgs.Empty)
            Assert.Equal({"Experience", "Experience"}, GridColumn(GetPrivate(form, "DocumentDGV"), "CoreCategories"))
            inCore.ClearSelected()
            inCore.SelectedIndex = 1
            CallPrivate(manage, "DeleteCategoryFromCoreCategoryButton_Click", Nothing, EventArgs.Empty)
            Assert.Equal({"Experience", ""}, GridColumn(GetPrivate(form, "DocumentDGV"), "CoreCategories"))

            Using rename As New RenameCoreCategoryForm()
                rename.Init(p.ProjectPath, DB.GetCoreCategoryIdByName(p.ProjectPath, "Setting"), "Setting")
                CType(GetPrivate(rename, "NewCorecategoryTextBox"), TextBox).Text = "Place"
                CallPrivate(rename, "OKButton_Click", Nothing, EventArgs.Empty)
            End Using
            ' Merged in the window, by a name that differs in case and blanks around it.
            manage.SetProject(p.ProjectPath)
            cores.SelectedIndex = cores.Items.IndexOf("Experience")
            WhenShown("RenameCoreCategoryForm", Sub(f)
                                                    ' The name is neither trimmed nor in the same case,
                                                    ' yet it still matches Place and triggers the merge
                                                    ' prompt.
                                                    CType(GetPrivate(f, "NewCorecategoryTextBox"), TextBox).Text = " place "
                                                    AnswerNextMessageBox(DialogResult.Yes)
                                                    ClickButton(f, "OKButton")
                                                End Sub)
            CallPrivate(manage, "RenameCoreCategoryButton_Click", Nothing, EventArgs.Empty)
            Assert.Equal({-1, 0, 0}, {cores.SelectedIndex, notIn.Items.Count, inCore.Items.Count})
            Dim place As Integer = DB.GetCoreCategoryIdByName(p.ProjectPath, "Place")
            Assert.Equal({"Place"}, Names(DB.GetCoreCategories(p.ProjectPath).Tables(0), "CoreCategory"))
            ' Place came from Setting, which held nothing, and gained Cat1 from Experience.
            Assert.Equal({"Cat1"}, Names(DB.GetCategoriesInCoreCategory(p.ProjectPath, place), "Category"))
            ' A code change in the main window leaves the lists of no core category empty.
            SelectRows(form, 0)
            AssignCode(form, "C3")
            Assert.Equal({0, 0}, {notIn.Items.Count, inCore.Items.Count})

            manage.SetProject(p.ProjectPath)
            cores.SelectedIndex = 0
            AnswerNextMessageBox(DialogResult.Yes)
            ' Deleting the core category keeps its categories, as the next assertion checks.
            CallPrivate(manage, "DeleteCoreCategoryButton_Click", Nothing, EventArgs.Empty)
            Assert.Equal(0, DB.GetCoreCategories(p.ProjectPath).Tables(0).Rows.Count)
            Assert.Equal({"Cat1", "Cat2"}, Names(DB.GetCategories(p.ProjectPath).Tables(0), "Category"))
            Assert.Equal({"", ""}, GridColumn(GetPrivate(form, "DocumentDGV"), "CoreCategories"))
        End Using
    End Sub

    <Fact>
    Public Sub TheListsTheSearchAndTheTreeShowWhatIsInTheCategories()
        Using p As New TestProject()
            ProjectWithCodes(p, 3)
            ' A second document with no codes must not appear in any category view.
            ImportDocument(p.ProjectPath, "Second", "other")
            DB.NewCategory(p.ProjectPath, "Quality")
            ' A category with no codes, which the category list leaves out.
            DB.NewCategory(p.ProjectPath, "Empty")
            DB.NewCoreCategory(p.ProjectPath, "Experience")
            Dim quality As Integer = DB.GetCategoryIdByName(p.ProjectPath, "Quality")
            DB.AddCodeToCategory(p.ProjectPath, DB.GetCodeIdByName(p.ProjectPath, "C1"), quality)
            DB.AddCodeToCategory(p.ProjectPath, DB.GetCodeIdByName(p.ProjectPath, "C3"), quality)
            DB.AddCategoryToCoreCategory(p.ProjectPath, quality, DB.GetCoreCategoryIdByName(p.ProjectPath, "Experience"))
            GlobalOpC.CurrentProject = New Project()

            Using list As New CategoryListForm()
                list.SetProject(p.ProjectPath)
                list.Show()
                Dim grid As DataGridView = GetPrivate(list, "ResultDGV")
                ' The category name appears only on its first row; Empty, having no codes, adds no
                ' row.
                Assert.Equal({"Quality", ""}, GridColumn(grid, "Category"))
                Assert.Equal({"C1", "C3"}, GridColumn(grid, "Codes"))
            End Using

            Using search As New SeachByCategoryForm()
                search.Show()
                search.SetProject(p.ProjectPath)
                Dim categories As ListBox = GetPrivate(search, "CategoriesListBox")
                categories.SelectedIndex = categories.Items.IndexOf("Quality")
                Dim grid As DataGridView = GetPrivate(search, "ResultDGV")
                Assert.Equal({"Document: Interview", "", "line 1", "", "line 3"}, GridColumn(grid, "Text"))
            End Using

            Using list As New CoreCategoryList()
                list.SetProject(p.ProjectPath)
                list.Show()
                Dim grid As DataGridView = GetPrivate(list, "ResultDGV")
                ' Each row is one code, with the core category and category names shown only on
                ' the first row.
                Assert.Equal({"Experience", ""}, GridColumn(grid, "CoreCategory"))
                Assert.Equal({"Quality", ""}, GridColumn(grid, "Category"))
                Assert.Equal({"C1", "C3"}, GridColumn(grid, "Code"))
            End Using

            Using tree As New CoreCatTreeForm()
                tree.SetProject(p.ProjectPath)
                tree.Show()
                ' Single fails unless the tree has exactly one root, the one core category.
                Dim root As TreeNode = CType(GetPrivate(tree, "CodeTreeView"), TreeView).Nodes.Cast(Of TreeNode).Single()
                Assert.Equal("Experience", root.Text)
                Assert.Equal("Quality", root.Nodes(0).Text)
                ' The codes hang under the category node, which hangs under the core category.
                Assert.Equal({"C1", "C3"}, root.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
            End Using
        End Using
    End Sub

End Class
