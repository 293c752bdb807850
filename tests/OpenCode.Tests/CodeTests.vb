''' <summary>
''' Drives the coding features through the Driver helpers. Each test makes a fresh TestProject,
''' imports text documents through the import dialogs, selects grid rows and calls the private
''' handlers a click would. It then checks the result in the main window's line table or grid and in
''' the DB layer. The code list, Manage Categories and search forms stay open alongside and are
''' checked as they follow changes made in the main window. Dialog and message box answers are
''' queued with WhenShown or AnswerNextMessageBox before the call that opens them, because the Idle
''' handler answers while that call is still running.
''' </summary>
Public Class CodeTests

    <Fact>
    Public Sub RemovingACodeFromTwoBlocksLeavesTheLinesOtherCodes()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            ImportDocument(p.ProjectPath, "Interview", "a", "b", "c", "d", "e")
            ShowFirstDocument(form, p.ProjectPath)
            SelectRows(form, 0, 1, 2, 3, 4)
            ' An empty code is refused.
            AnswerNextMessageBox(DialogResult.OK)
            ' A text of a single space counts as empty. The message box it raises is closed by the
            ' answer queued above, and the next assertion shows no code was stored.
            AssignCode(form, " ")
            Assert.Equal(0, DB.GetCodes(p.ProjectPath).Rows.Count)
            AssignCode(form, "Other")
            SelectRows(form, 0, 1, 3)
            AssignCode(form, "Care")
            ' Codes on a line are listed by name, not in order of assignment. Care was added after
            ' Other, yet it comes first on rows 0, 1 and 3, while rows 2 and 4 keep Other alone.
            Assert.Equal({"Care, Other", "Care, Other", "Other", "Care, Other", "Other"}, Column(form, "Codes"))

            ' The toolbar at the window's default width shows the assigned codes and Remove.
            CallPrivate(form, "MainForm_Resize", Nothing, EventArgs.Empty)
            ' Placement is settled by a layout pass, so the strip is laid out after the resize
            ' handler and before the two items are checked.
            CType(GetPrivate(form, "ToolStrip2"), ToolStrip).PerformLayout()
            Dim assigned As ToolStripComboBox = GetPrivate(form, "SelectedCodesToolStripComboBox")
            Dim remove As ToolStripButton = GetPrivate(form, "RemoveCodeToolStripButton")
            ' Main means both items sit on the strip itself rather than in its overflow menu.
            Assert.Equal({ToolStripItemPlacement.Main, ToolStripItemPlacement.Main}, {assigned.Placement, remove.Placement})
            assigned.ComboBox.SelectedItem = "Care"
            ' The selection is still rows 0, 1 and 3 from the last SelectRows, which are two
            ' separate blocks, and Care leaves each of them.
            CallPrivate(form, "RemoveCodeToolStripButton_Click", Nothing, EventArgs.Empty)
            Assert.Equal({"Other", "Other", "Other", "Other", "Other"}, Column(form, "Codes"))
            ' GetCodeIdByName gives 0 for a missing name: once no line carries Care, the code
            ' itself is gone from the project.
            Assert.Equal(0, DB.GetCodeIdByName(p.ProjectPath, "Care"))
        End Using
    End Sub

    <Fact>
    Public Sub TheRightClickMenuAddsAndRemovesACodeOnEverySelectedLine()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            ImportDocument(p.ProjectPath, "Interview", "a", "b", "c", "d")
            ' Care is made in the category Quality, which is in the core category Experience, so
            ' the grid has derived columns to show.
            CodeInQualityAndExperience(p.ProjectPath, "Care")
            ShowFirstDocument(form, p.ProjectPath)
            Dim grid As DocumentDGV = GetPrivate(form, "DocumentDGV")
            SelectRows(form, 0, 2, 3)

            ' The right-click lands on row 2, inside the selection. RightClick walks the menu from
            ' the entry text to the Care item in its submenu.
            RightClick(form, 2, DocumentDGV.CodeColIndex, "Assign code to selected lines", "Care").PerformClick()
            ' The right-click must not collapse the selection to the clicked row.
            Assert.Equal(3, grid.SelectedRows.Count)
            Assert.Equal({"Care", "", "Care", "Care"}, GridColumn(grid, "Codes"))
            ' The core category is derived through Care's category Quality; unselected row 1 gets
            ' neither.
            Assert.Equal({"Experience", "", "Experience", "Experience"}, GridColumn(grid, "CoreCategories"))

            ' This time the click is on row 0, also in the selection, so the removal reaches rows
            ' 0, 2 and 3.
            RightClick(form, 0, DocumentDGV.CodeColIndex, "Remove code from selected lines", "Care").PerformClick()
            Assert.Equal({"", "", "", ""}, GridColumn(grid, "Codes"))
            Assert.Equal({"", "", "", ""}, GridColumn(grid, "Categories"))
            Assert.Equal({"", "", "", ""}, GridColumn(grid, "CoreCategories"))
        End Using
    End Sub

    <Fact>
    Public Sub TheCodeListCountsPassagesAndFollowsCodeAndCategoryChanges()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            ImportDocument(p.ProjectPath, "One", "a", "b", "c", "d")
            ImportDocument(p.ProjectPath, "Two", "e")
            DB.NewCategory(p.ProjectPath, "Quality")
            ShowFirstDocument(form, p.ProjectPath)
            SelectRows(form, 0, 1, 3)
            AssignCode(form, "Care")
            ' Both windows stay open from here on, so the later checks see them refresh after
            ' changes made in the main window.
            form.OpenCodeList()
            form.OpenManageCategories()
            Dim list As CodeListForm = GetPrivate(form, "CodeListForm")
            Dim grid As DataGridView = GetPrivate(list, "ResultDGV")
            Assert.Equal({"Care"}, GridColumn(grid, "Code"))
            ' Rows 0 and 1 are adjacent and form one passage, and row 3 forms another, so three
            ' coded lines give a count of 2.
            Assert.Equal({"2"}, GridColumn(grid, "Count"))

            SelectRows(form, 2)
            AssignCode(form, "Wait")
            ' The open list picks up the new code without being reopened.
            Assert.Equal({"Care", "Wait"}, GridColumn(grid, "Code"))

            Dim manage As ManageCategoriesForm = GetPrivate(form, "ManageCategoriesForm")
            CType(GetPrivate(manage, "CategoriesListBox"), ListBox).SelectedIndex = 0
            CType(GetPrivate(manage, "CodesNotInCatListBox"), ListBox).SelectedIndex = 0
            CallPrivate(manage, "AddCodeToCategoryButton_Click", Nothing, EventArgs.Empty)
            ' Index 0 in both list boxes put Care into Quality; Wait still has no category.
            Assert.Equal({"Quality", ""}, GridColumn(grid, "Categories"))

            ' Only the ticked document: "One" is listed first.
            CType(GetPrivate(list, "DocumentRadioButton"), RadioButton).Checked = True
            Dim documents As CheckedListBox = GetPrivate(list, "DocumentCheckedListBox")
            documents.SetItemChecked(1, True)
            documents.SelectedIndex = 1
            ' Ticking "Two" and moving the selection to it narrows the list to that document,
            ' which has no coded line.
            Assert.Equal(0, grid.Rows.Count)
            ' None ticked: the list stays empty after a code change and a category change.
            documents.SetItemChecked(1, False)
            documents.SelectedIndex = 0
            AssignCode(form, "Later")
            ' Later goes on row 2 of "One", which is still selected, yet with nothing ticked no
            ' row appears.
            Assert.Equal(0, grid.Rows.Count)
            CType(GetPrivate(manage, "CodesNotInCatListBox"), ListBox).SelectedIndex = 0
            CallPrivate(manage, "AddCodeToCategoryButton_Click", Nothing, EventArgs.Empty)
            Assert.Equal(0, grid.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TheCodeListCountsLinesInTwoDocumentsAsTwoPassages()
        Using p As New TestProject()
            Dim one As Integer = ImportDocument(p.ProjectPath, "One", "a", "b")
            Dim two As Integer = ImportDocument(p.ProjectPath, "Two", "c", "d", "e")
            DB.NewCode(p.ProjectPath, "Care")
            DB.AddCodeToDocLine(p.ProjectPath, DB.GetDocLineIdByDocIdAndLineNo(p.ProjectPath, one, 2), DB.GetCodeIdByName(p.ProjectPath, "Care"))
            DB.AddCodeToDocLine(p.ProjectPath, DB.GetDocLineIdByDocIdAndLineNo(p.ProjectPath, two, 3), DB.GetCodeIdByName(p.ProjectPath, "Care"))
            Dim list As New CodeListForm(NewMainForm())
            list.InitProject(p.ProjectPath)
            Assert.Equal({"2"}, GridColumn(GetPrivate(list, "ResultDGV"), "Count"))
        End Using
    End Sub

    <Fact>
    Public Sub RenameCodeRenamesAndMergesKeepingEachLinesCodesAndCategories()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            ImportDocument(p.ProjectPath, "Interview", "a", "b", "c")
            CodeInQualityAndExperience(p.ProjectPath, "New")
            ShowFirstDocument(form, p.ProjectPath)
            SelectRows(form, 0, 1)
            AssignCode(form, "Old")
            SelectRows(form, 1)
            AssignCode(form, "New")
            SelectRows(form, 2)
            AssignCode(form, "Other")

            ' Code > Rename Code, with the code picked and the new name typed in its window.
            Dim refused As Boolean
            ' The Validating handler runs before the new name is typed, so refused records how the
            ' dialog treats an empty name box. The rename itself goes ahead once the name is typed
            ' and OK is clicked.
            Dim rename = Sub(oldName As String, newName As String)
                             WhenShown("RenameCodeForm", Sub(dialog)
                                                             Dim codes As ListBox = GetPrivate(dialog, "CodesListBox")
                                                             codes.SelectedIndex = codes.Items.Cast(Of Code).ToList().FindIndex(Function(c) c.Name = oldName)
                                                             Dim e As New CancelEventArgs()
                                                             CallPrivate(dialog, "NewCodeTextBox_Validating", Nothing, e)
                                                             refused = e.Cancel
                                                             CType(GetPrivate(dialog, "NewCodeTextBox"), TextBox).Text = newName
                                                             ClickButton(dialog, "OKButton")
                                                         End Sub)
                             CallPrivate(form, "RenameCodeMenuItem_Click", Nothing, EventArgs.Empty)
                         End Sub
            rename("Other", "Renamed")
            ' The empty box was refused, yet Other still becomes Renamed, as the final assertions
            ' show.
            Assert.True(refused)
            AnswerNextMessageBox(DialogResult.Yes)
            ' The new name differs from the existing New only by case, and the queued Yes accepts
            ' merging into it.
            rename("Old", "new")

            Dim grid As DataGridView = GetPrivate(form, "DocumentDGV")
            ' Row 0 swaps Old for New and gains New's core category. Row 1, which had both Old and
            ' New, keeps a single New.
            Assert.Equal({"New", "New", "Renamed"}, GridColumn(grid, "Codes"))
            Assert.Equal({"Experience", "Experience", ""}, GridColumn(grid, "CoreCategories"))
            ' Old is gone after the merge, and the lowercase name did not create a second code.
            Assert.Equal({"New", "Renamed"}, DB.GetCodes(p.ProjectPath).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Code"))).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub SearchByCodeCombinesCodesWithOrAndAnd()
        Using p As New TestProject()
            ImportDocument(p.ProjectPath, "One", "a", "b", "c")
            ImportDocument(p.ProjectPath, "Two", "d")
            Dim one As Integer = DB.GetDocumentIdByName(p.ProjectPath, "One")
            Dim two As Integer = DB.GetDocumentIdByName(p.ProjectPath, "Two")
            For Each name As String In {"A", "B"}
                DB.NewCode(p.ProjectPath, name)
            Next
            Dim assign = Sub(doc As Integer, n As Integer, name As String) DB.AddCodeToDocLine(p.ProjectPath, DB.GetDocLineIdByDocIdAndLineNo(p.ProjectPath, doc, n), DB.GetCodeIdByName(p.ProjectPath, name))
            assign(one, 1, "A")
            assign(one, 2, "A")
            assign(one, 2, "B")
            assign(one, 3, "B")
            assign(two, 1, "A")
            GlobalOpC.CurrentProject = New Project()

            Using form As New SearchByCodeForm()
                form.Show()
                form.SetProject(p.ProjectPath)
                Dim codes As ListBox = GetPrivate(form, "CodesListBox")
                Dim operators As ComboBox = GetPrivate(form, "OperatorComboBox")
                Dim grid As DataGridView = GetPrivate(form, "ResultDGV")
                ' Each search clears, picks a code, sets the operator and picks again at index 0.
                ' The results equal A OR B and A AND B, so the second pick reaches B.
                Dim search = Function(op As String) As String()
                                 CallPrivate(form, "ClearButton_Click", Nothing, EventArgs.Empty)
                                 codes.SelectedIndex = 0
                                 operators.SelectedItem = op
                                 codes.SelectedIndex = 0
                                 ' Rows with blank text are dropped; each document starts with a
                                 ' "Document: name" row.
                                 Return GridColumn(grid, "Text").Where(Function(t) t <> "").ToArray()
                             End Function
                ' With OR, every line holding A or B shows: a, b and c of One, and d of Two.
                Assert.Equal({"Document: One", "a", "b", "c", "Document: Two", "d"}, search("OR"))
                ' With AND, only b remains, the one line holding both, and Two drops out entirely.
                Assert.Equal({"Document: One", "b"}, search("AND"))

                ' Only the ticked documents: "One" is listed first.
                CType(GetPrivate(form, "DocumentsRadioButton"), RadioButton).Checked = True
                Dim documents As CheckedListBox = GetPrivate(form, "DocumentCheckedListBox")
                documents.SetItemChecked(0, True)
                documents.SelectedIndex = 0
                ' With only One ticked, Two's line d drops out of the OR result.
                Assert.Equal({"Document: One", "a", "b", "c"}, search("OR"))
            End Using
        End Using
    End Sub

End Class
