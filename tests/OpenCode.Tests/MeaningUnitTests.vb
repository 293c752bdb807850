''' <summary>
''' Covers meaning units, the Text 2 column: assignment, validation, rephrasing, merging, removal
''' and the two list windows that report them. Assignments go through the main window's Add handler
''' on the selected rows. The checks read the current document's line table, the grid and the DB
''' layer. Dialogs are answered through WhenShown, queued before the call that opens them.
''' </summary>
Public Class MeaningUnitTests

    <Fact>
    Public Sub AMeaningUnitGivenToLinesShowsWithItsContinuationMark()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            ImportDocument(p.ProjectPath, "Interview", "a", "b", "c")
            ShowFirstDocument(form, p.ProjectPath)
            SelectRows(form, 0, 1)
            AssignMeaningUnit(form, " Long wait ")
            ' The text is trimmed and set on the first selected line. The next selected line shows
            ' "|" as its continuation, and unselected row 2 stays empty.
            Assert.Equal({"Long wait", "|", ""}, Column(form, "MeaningUnit"))
            Assert.Equal({"Long wait", "|", ""}, GridColumn(GetPrivate(form, "DocumentDGV"), "MeaningUnit"))
            ' The window's own table is the reloaded one, which memo refreshes and printing read.
            Assert.Same(GlobalOpC.CurrentProject.CurrentDocument.Lines, GetPrivate(form, "CurrentDocument"))

            ' A unit that no line keeps any more leaves the project.
            AssignMeaningUnit(form, "Short")
            ' Rows 0 and 1 are still selected, so Short replaces Long wait on both. Long wait, now
            ' on no line, is deleted.
            Assert.Equal({"Short"}, DB.GetMeaningUnits(p.ProjectPath).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("MeaningUnitText"))).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub MeaningUnitNotOKRefusesAnEmptyOrTooLongText()
        Dim message As String = ""
        ' MeaningUnitNotOK returns True when the text is refused, with the reason in its ByRef
        ' message. Spaces alone count as empty.
        Assert.True(MeaningUnit.MeaningUnitNotOK("  ", message))
        Assert.Equal("The Meaning Unit is empty.", message)
        Assert.False(MeaningUnit.MeaningUnitNotOK(New String("x"c, 200), message))
        ' 200 characters are accepted and 201 refused, and the message gives the actual length.
        Assert.True(MeaningUnit.MeaningUnitNotOK(New String("x"c, 201), message))
        Assert.Equal("The Meaning Unit is too long (201), maximum length is 200.", message)
    End Sub

    <Fact>
    Public Sub RephraseMergeAndRemoveAMeaningUnit()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            ImportDocument(p.ProjectPath, "Interview", "a", "b", "c")
            ShowFirstDocument(form, p.ProjectPath)
            For n As Integer = 0 To 2
                SelectRows(form, n)
                AssignMeaningUnit(form, {"First", "Second", "Third"}(n))
            Next

            ' Text 2 > Rephrase: rephrase, then merge into the rephrased one and remove, each answered
            ' as the user does; after No to the merge the dialog stays open.
            Dim afterNo As DialogResult
            ' First gets a new text whose trailing space is trimmed. Second then takes the same
            ' text, which needs a merge. Third gets an empty text, which removes it.
            For Each change As String() In {({"First", "Rephrased "}), ({"Second", "Rephrased"}), ({"Third", ""})}
                WhenShown("RephraseMeaningUnitForm", Sub(dialog)
                                                         Dim units As ListBox = GetPrivate(dialog, "MeaningUnitsListBox")
                                                         units.SelectedIndex = units.Items.Cast(Of MeaningUnit).ToList().FindIndex(Function(u) u.Text = change(0))
                                                         CType(GetPrivate(dialog, "NewMUTextBox"), TextBox).Text = change(1)
                                                         If change(0) = "Second" Then
                                                             AnswerNextMessageBox(DialogResult.No)
                                                             ClickButton(dialog, "OKButton")
                                                             afterNo = dialog.DialogResult
                                                             ' After No, the dialog's result stays None, so the
                                                             ' handler goes on to queue Yes and click OK again. A
                                                             ' closed dialog ends here.
                                                             If afterNo <> DialogResult.None Then Return
                                                         End If
                                                         ' Renaming First raises no message box; the merge
                                                         ' and the removal each need a Yes.
                                                         If change(0) <> "First" Then AnswerNextMessageBox(DialogResult.Yes)
                                                         ClickButton(dialog, "OKButton")
                                                     End Sub)
                CallPrivate(form, "RephraseMeaningUnitToolStripMenuItem_Click", Nothing, EventArgs.Empty)
            Next

            Assert.Equal(DialogResult.None, afterNo)
            ' Second merged into Rephrased, so rows 0 and 1 form one unit with row 1 as its
            ' continuation. Row 2 lost Third.
            Assert.Equal({"Rephrased", "|", ""}, GridColumn(GetPrivate(form, "DocumentDGV"), "MeaningUnit"))
            ' The window still holds the same table instance after the dialog's changes.
            Assert.Same(GlobalOpC.CurrentProject.CurrentDocument.Lines, GetPrivate(form, "CurrentDocument"))
            Assert.Equal({"Rephrased"}, DB.GetMeaningUnits(p.ProjectPath).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("MeaningUnitText"))).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub TheTwoListsShowEachMeaningUnitWithItsTextAndItsCodes()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            ImportDocument(p.ProjectPath, "One", "a", "b")
            ImportDocument(p.ProjectPath, "Two", "c")
            DB.NewCategory(p.ProjectPath, "Quality")
            DB.NewCode(p.ProjectPath, "Care")
            DB.AddCodeToCategory(p.ProjectPath, DB.GetCodeIdByName(p.ProjectPath, "Care"), DB.GetCategoryIdByName(p.ProjectPath, "Quality"))
            ShowFirstDocument(form, p.ProjectPath)
            SelectRows(form, 0, 1)
            AssignMeaningUnit(form, "Unit")
            SelectRows(form, 1)
            AssignCode(form, "Care")

            Using list As New MeaningUnitAndTextForm()
                list.InitProject(p.ProjectPath)
                Dim grid As DataGridView = GetPrivate(list, "ResultDGV")
                ' Only the lines of "One" that carry the unit are listed; the continuation line b
                ' shows a blank unit.
                Assert.Equal({"Unit", ""}, GridColumn(grid, "MeaningUnit"))
                Assert.Equal({"a", "b"}, GridColumn(grid, "Text"))
            End Using
            Using list As New MeaningUnitAndCodeForm()
                list.InitProject(p.ProjectPath)
                Dim grid As DataGridView = GetPrivate(list, "ResultDGV")
                ' Care sits on row 1 in Quality, and both show in the list.
                Assert.Contains("Care", GridColumn(grid, "Code"))
                Assert.Contains("Quality", GridColumn(grid, "Category"))

                ' Only the ticked document "Two", which has no meaning unit.
                CType(GetPrivate(list, "DocumentCheckedListBox"), CheckedListBox).SetItemChecked(1, True)
                CType(GetPrivate(list, "DocumentRadioButton"), RadioButton).Checked = True
                ' Two's only line has no unit, so nothing is listed.
                Assert.Equal(0, grid.Rows.Count)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ClosingAListLeavesTheWindowBehindItUsable()
        Using p As New TestProject(), behind As New Form()
            Dim form As OpenCodeForm = NewMainForm()
            CallPrivate(form, "OpenProject", p.ProjectPath)
            behind.Show()
            ' Closes the list as soon as it is up, as the user's click on its close box does.
            Dim closer As EventHandler = Sub()
                                             Dim list As MeaningUnitAndTextForm = Application.OpenForms.OfType(Of MeaningUnitAndTextForm).SingleOrDefault()
                                             If list IsNot Nothing AndAlso list.Visible Then list.Close()
                                         End Sub
            ' Idle fires only while a message loop runs, so the closer can act only during the
            ' call below. It is removed once that call returns.
            AddHandler Application.Idle, closer
            form.OpenMeaningUnitAndTextList()
            RemoveHandler Application.Idle, closer
            ' Once the list is closed, the window behind it must be enabled again.
            Assert.True(behind.Enabled)
        End Using
    End Sub

End Class
