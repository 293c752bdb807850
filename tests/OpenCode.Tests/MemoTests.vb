''' <summary>
''' Drives the main form and its memo pop-up through private handlers to check how a memo is made,
''' renamed, given text, put on more lines and removed, and that its name must be unique. Each test
''' builds a throwaway project, imports a short document, shows it and selects grid rows before
''' calling a menu handler, because the handlers act on the selected lines. Results are read back
''' both from the grid's Memo column and from the stored comment names.
''' </summary>
Public Class MemoTests

    Private Shared Function Memos(ByVal p As TestProject) As String()
        ' Collects the CommentName of each row that DB.GetProjectComments returns, in row order,
        ' so a test can compare the stored memo names with a plain array.
        Return DB.GetProjectComments(p.ProjectPath).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("CommentName"))).ToArray()
    End Function

    ''' <summary>New Memo to selected lines, with the name typed and the name box left.</summary>
    Private Shared Function NewMemo(ByVal form As OpenCodeForm, ByVal name As String) As MemoPopUpForm
        CallPrivate(form, "NewMemoToSelectedLinesToolStripMenuItem_Click", Nothing, EventArgs.Empty)
        Dim popUp As MemoPopUpForm = GetPrivate(form, "MemoPopUpForm")
        popUp.CommentNameTextBox.Text = name
        ' The Leave handler is fired after the text is set, as leaving the box would, so the name
        ' is taken up before the grid or the project is read.
        CallPrivate(popUp, "CommentNameTextBox_Leave", Nothing, EventArgs.Empty)
        Return popUp
    End Function

    <Fact>
    Public Sub AMemoIsMadeShownEditedAddedToAnotherLineAndDeleted()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            ImportDocument(p.ProjectPath, "Interview", "a", "b", "c")
            ShowFirstDocument(form, p.ProjectPath)
            Dim grid As DocumentDGV = GetPrivate(form, "DocumentDGV")
            ' Rebuilt on each call so every assertion reads the current Enabled state, in the
            ' order Show/Edit, New, Delete.
            Dim menus = Function() {"ShowEditMemoToolStripMenuItem", "NewMemoToSelectedLinesToolStripMenuItem", "DeleteMemoToolStripMenuItem"}.Select(Function(n) CType(GetPrivate(form, n), ToolStripMenuItem).Enabled).ToArray()
            Assert.Equal({False, False, False}, menus())

            SelectRows(form, 0, 1)
            ' With lines selected but no memo on them yet, only the item that makes a new memo is
            ' enabled.
            Assert.Equal({False, True, False}, menus())
            Dim popUp As MemoPopUpForm = NewMemo(form, "Waiting")
            Assert.Equal({"Waiting", "Waiting", ""}, GridColumn(grid, "Memo"))
            Assert.Equal({True, True, True}, menus())

            ' Show (Edit) Memo, then a new name and text.
            grid.CurrentCell = grid.Rows(0).Cells(DocumentDGV.TextColIndex)
            CallPrivate(form, "ShowCommentByNameMenuItem_Click", New ToolStripMenuItem("Waiting"), EventArgs.Empty)
            Assert.Equal("Waiting", popUp.CommentNameTextBox.Text)
            popUp.CommentNameTextBox.Text = "Long wait"
            CallPrivate(popUp, "CommentNameTextBox_Leave", Nothing, EventArgs.Empty)
            popUp.CommentRichTextBox.Text = "Said twice."
            CallPrivate(popUp, "CommentTextBox_Leave", Nothing, EventArgs.Empty)
            Dim name As String = "", text As String = ""
            DB.GetComment(p.ProjectPath, DB.GetCommentIDByName(p.ProjectPath, "Long wait"), name, text)
            Assert.Equal({"Long wait", "Said twice."}, {name, text})
            ' The rename reaches both lines that share the memo.
            Assert.Equal({"Long wait", "Long wait", ""}, GridColumn(grid, "Memo"))

            ' Add Memo to selected lines, from the right-click menu on line 3.
            SelectRows(form, 2)
            RightClick(form, 2, DocumentDGV.MemoColIndex, "Add Memo to selected lines", "Long wait").PerformClick()
            Assert.Equal({"Long wait", "Long wait", "Long wait"}, GridColumn(grid, "Memo"))

            SelectRows(form, 0, 1)
            CallPrivate(form, "DeleteCommentByNameMenuItem_Click", New ToolStripMenuItem("Long wait"), EventArgs.Empty)
            Assert.Equal({"", "", "Long wait"}, GridColumn(grid, "Memo"))
            Assert.Equal({"Long wait"}, Memos(p))
            SelectRows(form, 2)
            CallPrivate(form, "DeleteCommentByNameMenuItem_Click", New ToolStripMenuItem("Long wait"), EventArgs.Empty)
            Assert.Empty(Memos(p))
        End Using
    End Sub

    <Fact>
    Public Sub AMemoNeedsANameThatNoOtherMemoHas()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            ImportDocument(p.ProjectPath, "Interview", "a", "b")
            ShowFirstDocument(form, p.ProjectPath)
            SelectRows(form, 0)
            NewMemo(form, "Waiting")
            SelectRows(form, 1)
            Dim popUp As MemoPopUpForm = NewMemo(form, "")
            ' An empty name is refused, with the error label shown.
            Assert.True(popUp.NameErrorLabel.Visible)
            ' Differs from the existing name only in case, and is still refused.
            popUp.CommentNameTextBox.Text = "waiting"
            CallPrivate(popUp, "CommentNameTextBox_Leave", Nothing, EventArgs.Empty)
            Assert.True(popUp.NameErrorLabel.Visible)
            Assert.Equal({"Waiting"}, Memos(p))
            Assert.Equal({"Waiting", ""}, GridColumn(GetPrivate(form, "DocumentDGV"), "Memo"))
        End Using
    End Sub

End Class
