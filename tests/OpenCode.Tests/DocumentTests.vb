''' <summary>
''' Exercises the document features: importing and wrapping lines, switching documents in the
''' toolbar combo, document information and statistics, renaming, deleting, finding text and the
''' display font. Each test works in its own TestProject through the Driver helpers, and several
''' check both the main window and the DB layer. DB.splitLine is checked directly as a plain
''' function.
''' </summary>
Public Class DocumentTests

    <Fact>
    Public Sub ImportedLinesShowInTheDocument()
        Using p As New TestProject()
            Dim id As Integer = ImportDocument(p.ProjectPath, "Interview", "  First line  ", "", New String("x"c, 70))
            Dim lines As DataTable = LoadLines(p.ProjectPath, id)
            ' Import trims each line and keeps blank lines. It breaks a 70-character run with no
            ' break character into 60 and 10.
            Assert.Equal({"First line", "", New String("x"c, 60), New String("x"c, 10)}, lines.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Text"))).ToArray())
            Assert.Equal(4, CInt(lines.Rows(3)("LineNo")))
        End Using
    End Sub

    <Fact>
    Public Sub PickingTheSecondDocumentFirstShowsItsLines()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            ImportDocument(p.ProjectPath, "One", "a")
            ImportDocument(p.ProjectPath, "Two", "b", "c")
            CallPrivate(form, "OpenProject", p.ProjectPath)
            Dim combo As ToolStripComboBox = GetPrivate(form, "DocumentToolStripComboBox")
            ' Right after opening, index 2 reaches "Two". The next assertion shows that only the
            ' two names remain once a document is picked, so index 0 then reaches "One".
            combo.ComboBox.SelectedIndex = 2
            Assert.Equal({"b", "c"}, GridColumn(GetPrivate(form, "DocumentDGV"), "Text"))
            Assert.Equal({"One", "Two"}, combo.Items.Cast(Of Object).Select(Function(i) i.ToString()).ToArray())
            Assert.Equal("Two", combo.Text)
            combo.ComboBox.SelectedIndex = 0
            Assert.Equal({"a"}, GridColumn(GetPrivate(form, "DocumentDGV"), "Text"))
            ' File > Exit with a line selected closes the window quietly.
            SelectRows(form, 0)
            ' No message box answer is queued, so any prompt on closing would hold the test up.
            form.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub SplitLineBreaksAfterTheLastBreakCharacterWithinTheWidth()
        Dim line As String = "hello world again"
        ' splitLine cuts the head off the ByRef line. Within width 10 ("hello worl"), the last
        ' space follows "hello", which is returned, and the line keeps "world again" without the
        ' space.
        Assert.Equal("hello", DB.splitLine(line, 10))
        Assert.Equal("world again", line)
    End Sub

    <Fact>
    Public Sub DocumentInformationKeepsTheDescriptionAndCountsTheLines()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            Dim id As Integer = ImportDocument(p.ProjectPath, "Interview", "coded", "", "not coded")
            ShowFirstDocument(form, p.ProjectPath)
            SelectRows(form, 0)
            AssignCode(form, "Care")
            ' Opens the information window, which the main form then keeps in a private field.
            CallPrivate(form, "DocumentInformationToolStripMenuItem_Click", Nothing, EventArgs.Empty)
            Dim info As DocumentInfoForm = GetPrivate(form, "DocumentInfoForm")
            info.DocInfoRichTextBox.Text = "about care"
            ' The description is saved when its box loses focus, so the Leave handler is called
            ' after the text is set.
            CallPrivate(info, "DocCommentsTextBox_Leave", Nothing, EventArgs.Empty)

            Dim name As String = "", file As String = "", comments As String = ""
            Dim created As Date
            ' The values come back through ByRef arguments.
            DB.GetDocumentInfo(p.ProjectPath, id, name, file, created, comments)
            ' The file recorded is the text file written next to the project.
            Assert.Equal({"Interview", Path.Combine(p.Folder, "Interview.txt"), "about care"}, {name, file, comments})
            Assert.Equal(Today, created.Date)

            Dim lines, notBlank, coded, codes As Integer
            DB.GetDocumentStat(p.ProjectPath, id, lines, notBlank, coded, codes)
            ' Three lines, of which two are not blank and one is coded, with one distinct code
            ' used.
            Assert.Equal({3, 2, 1, 1}, {lines, notBlank, coded, codes})

            ' A document whose information can't be read, picked with the window open, keeps its
            ' stored description.
            Dim unread As Integer = ImportDocument(p.ProjectPath, "Unread", "x")
            DB.UpdateDocumentComments(p.ProjectPath, unread, "kept")
            Using conn As New SqlServerCe.SqlCeConnection(DB.GetProjectConnectionString(p.ProjectPath))
                conn.Open()
                ' A NULL CreatedFromFile is what makes this document's information unreadable.
                Call New SqlServerCe.SqlCeCommand("Update Document Set CreatedFromFile=NULL Where DocumentName='Unread'", conn).ExecuteNonQuery()
            End Using
            ' Reopening the project puts the new document in the combo, with index 1 again the
            ' first document.
            CallPrivate(form, "OpenProject", p.ProjectPath)
            CType(GetPrivate(form, "DocumentToolStripComboBox"), ToolStripComboBox).ComboBox.SelectedIndex = 1
            CallPrivate(form, "DocumentInformationToolStripMenuItem_Click", Nothing, EventArgs.Empty)
            ' The answer is queued before the pick of "Unread" that raises the message.
            AnswerNextMessageBox(DialogResult.OK)
            CType(GetPrivate(form, "DocumentToolStripComboBox"), ToolStripComboBox).ComboBox.SelectedIndex = 1
            Assert.False(info.DocInfoRichTextBox.Enabled)
            CallPrivate(info, "DocumentInfoForm_Deactivate", Nothing, EventArgs.Empty)
            ' The disabled box is not written back on Deactivate, so the stored "kept" survives.
            Assert.Equal("kept", DB.GetDocumentDescription(p.ProjectPath, unread))
        End Using
    End Sub

    <Fact>
    Public Sub RenameRefusesAnEmptyOrExistingNameAndRenames()
        Using p As New TestProject()
            Dim id As Integer = ImportDocument(p.ProjectPath, "One", "a")
            ImportDocument(p.ProjectPath, "Two", "b")
            Using form As New RenameDocumentForm()
                form.Init(p.ProjectPath, id, "One")
                Dim newName As TextBox = GetPrivate(form, "NewNameTextBox")
                ' An empty name, another document's name and the document's own current name are
                ' each refused.
                For Each refused As String In {"", "Two", "One"}
                    newName.Text = refused
                    Dim e As New CancelEventArgs()
                    CallPrivate(form, "NewNameTextBox_Validating", newName, e)
                    Assert.True(e.Cancel, refused)
                Next
                newName.Text = "Three"
                CallPrivate(form, "OKButton_Click", Nothing, EventArgs.Empty)
            End Using
            ' Renaming keeps the document's id; the old name no longer resolves and gives 0.
            Assert.Equal(id, DB.GetDocumentIdByName(p.ProjectPath, "Three"))
            Assert.Equal(0, DB.GetDocumentIdByName(p.ProjectPath, "One"))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteDocumentRemovesTheDocumentAndWhatOnlyItUsed()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            Dim gone As Integer = ImportDocument(p.ProjectPath, "Gone", "a", "b")
            Dim kept As Integer = ImportDocument(p.ProjectPath, "Kept", "c")
            DB.NewCategory(p.ProjectPath, "Quality")
            ShowFirstDocument(form, p.ProjectPath)
            SelectRows(form, 0)
            AssignCode(form, "Only")
            AssignCode(form, "Shared")
            DB.AddCodeToDocLine(p.ProjectPath, DB.GetDocLineIdByDocIdAndLineNo(p.ProjectPath, kept, 1), DB.GetCodeIdByName(p.ProjectPath, "Shared"))
            ' A memo on Gone's first line, to show that comments leave with the document.
            DB.AddCommentToDocLine(p.ProjectPath, DB.GetDocLineIdByDocIdAndLineNo(p.ProjectPath, gone, 1), DB.NewComment(p.ProjectPath, "Memo", "text"))
            form.OpenManageCategories()

            AnswerNextMessageBox(DialogResult.OK)
            ' The document shown, Gone, is deleted after the queued OK confirms.
            CallPrivate(form, "DeleteDocumentToolStripMenuItem_Click", Nothing, EventArgs.Empty)

            Assert.Equal({"Kept"}, DB.GetDocuments(p.ProjectPath).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("DocumentName"))).ToArray())
            Assert.Equal(0, DB.GetDocLineIdByDocIdAndLineNo(p.ProjectPath, gone, 1))
            ' Only, used by Gone alone, goes; Shared stays because Kept still uses it.
            Assert.Equal({"Shared"}, DB.GetCodes(p.ProjectPath).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Code"))).ToArray())
            Assert.Equal(0, DB.GetProjectComments(p.ProjectPath).Rows.Count)
            Assert.Equal("c", CStr(LoadLines(p.ProjectPath, kept).Rows(0)("Text")))
            Dim manage As ManageCategoriesForm = GetPrivate(form, "ManageCategoriesForm")
            ' Categories are not removed with the document: the open Manage Categories window
            ' still lists the now empty Quality.
            Assert.Equal({"Quality"}, CType(GetPrivate(manage, "CategoriesListBox"), ListBox).Items.Cast(Of String).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub FindSelectsTheNextLineHoldingTheTextAndFindAllSelectsEach()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            ImportDocument(p.ProjectPath, "Interview", "The care was good", "nothing", "Care again", "more care")
            CallPrivate(form, "OpenProject", p.ProjectPath)
            Dim combo As ToolStripComboBox = GetPrivate(form, "DocumentToolStripComboBox")
            combo.ComboBox.SelectedIndex = 1
            Dim grid As DataGridView = GetPrivate(form, "DocumentDGV")
            Dim selected = Function() grid.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) r.Index).OrderBy(Function(i) i).ToArray()
            Dim findBox As TextBox = GetPrivate(form, "FindTextBox")
            ' The search ignores case, so CARE matches both care and Care.
            findBox.Text = "CARE"

            CallPrivate(form, "FindButton_Click", Nothing, EventArgs.Empty)
            Assert.Equal({0}, selected())
            ' Enter in the find box searches on from the last hit, skipping row 1, which has no
            ' match.
            CallPrivate(findBox, "OnKeyPress", New KeyPressEventArgs(ControlChars.Cr))
            Assert.Equal({2}, selected())
            CallPrivate(form, "FindAllButton_Click", Nothing, EventArgs.Empty)
            ' Find All selects every matching row at once.
            Assert.Equal({0, 2, 3}, selected())

            ' A click on the document's title clears the selection.
            CallPrivate(GetPrivate(form, "DocumentTitleLabel"), "OnClick", EventArgs.Empty)
            Assert.Empty(selected())

            findBox.Text = "absent"
            CallPrivate(form, "FindAllButton_Click", Nothing, EventArgs.Empty)
            Assert.Equal("Not found.", CType(GetPrivate(form, "FindMessageLabel"), Label).Text)

            ' Document Display Font: the font chosen in the font dialog.
            WhenShown("DialogForm", Sub(box)
                                        ' DialogForm is the window the font dialog shows; its
                                        ' owner field leads back to the FontDialog.
                                        Dim dialog As FontDialog = GetPrivate(box, "owner")
                                        dialog.Font = New Font("DejaVu Sans", 14)
                                        CType(GetPrivate(dialog, "okButton"), Button).PerformClick()
                                    End Sub)
            CallPrivate(form, "DocumentDisplayToolStripMenuItem_Click", Nothing, EventArgs.Empty)
            Assert.Equal(14, grid.DefaultCellStyle.Font.Size)
            ' Rows are sized to the new font: its height plus 5 pixels.
            Assert.Equal(grid.DefaultCellStyle.Font.Height + 5, grid.Rows(0).Height)
        End Using
    End Sub

End Class
