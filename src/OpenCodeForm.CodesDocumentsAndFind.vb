' Handles coding work on the open document: assigning and removing codes and comments on lines,
' renaming and deleting documents, switching documents, setting the document font, and finding
' text. Every edit follows the same path: write to the project database through DB, reload the
' affected columns into the current document's line table, then copy those values into the
' matching DocumentDGV cells. The handlers rely on grid row i and line-table row i being the same
' line. Selection decides whether an action applies to the right-clicked line or to every selected
' range. After a code change, the CodeChange event is raised so that listeners can refresh.
Partial Public Class OpenCodeForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The clicked item's text is the comment name, so the id is looked up by name. If the
    ''' right-clicked line is outside the selection, only that line gets the comment and only its
    ''' column 8 is reloaded. Otherwise every line id from StartId to EndId of each range gets it,
    ''' and all comments are reloaded.
    ''' </summary>
    Private Sub AddExistingCommentMenuItem_Click(sender As Object, e As EventArgs)
        Dim commentId As Integer
        Dim commentName As String
        Dim inSelection As Boolean
        Dim menuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        commentName = menuItem.Text
        commentId = DB.GetCommentIDByName(GlobalOpC.CurrentProject.ProjectPath, commentName)
        inSelection = Selection.Contains(DocumentDGV.ClickedLineNo)
        If Not inSelection Then
            Dim docLineId As Integer = CInt(CurrentDocument.Rows(DocumentDGV.ClickedCell.RowIndex)(0))
            DB.AddCommentToDocLine(GlobalOpC.CurrentProject.ProjectPath, docLineId, commentId)
            CurrentDocument.Rows(DocumentDGV.ClickedCell.RowIndex)(8) = DB.GetLineCommentsList(GlobalOpC.CurrentProject.ProjectPath, docLineId)
        Else
            For i As Integer = 0 To Selection.Count - 1
                For lineId As Integer = Selection(i).StartId To Selection(i).EndId
                    DB.AddCommentToDocLine(GlobalOpC.CurrentProject.ProjectPath, lineId, commentId)
                Next
            Next
            GlobalOpC.CurrentProject.CurrentDocument.UpdateDocumentComments()
        End If
        ' Column 8 holds each line's comment list. Every grid row is rewritten, because the
        ' selection branch may have changed rows anywhere in the document.
        For rowIndex As Integer = 0 To DocumentDGV.Rows.Count - 1
            DocumentDGV.Rows(rowIndex).Cells(DocumentDGV.MemoColIndex).Value = CStr(CurrentDocument.Rows(rowIndex)(8))
        Next
    End Sub

    ''' <summary>
    ''' Unlike the add handler, this always works on the selected ranges. It removes the named
    ''' comment from each line id in them, reloads all comments and repaints the memo column.
    ''' </summary>
    Private Sub DeleteCommentByNameMenuItem_Click(sender As Object, e As EventArgs)
        Dim commentId As Integer
        Dim commentName As String
        Dim menuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        commentName = menuItem.Text
        commentId = DB.GetCommentIDByName(GlobalOpC.CurrentProject.ProjectPath, commentName)
        For i As Integer = 0 To Selection.Count - 1
            For lineId As Integer = Selection(i).StartId To Selection(i).EndId
                DB.DeleteCommentFromDocLine(GlobalOpC.CurrentProject.ProjectPath, lineId, commentId)
            Next
        Next
        GlobalOpC.CurrentProject.CurrentDocument.UpdateDocumentComments()
        For rowIndex As Integer = 0 To DocumentDGV.Rows.Count - 1
            DocumentDGV.Rows(rowIndex).Cells(DocumentDGV.MemoColIndex).Value = CStr(CurrentDocument.Rows(rowIndex)(8))
        Next
    End Sub

    ''' <summary>
    ''' Creates the popup the first time, owned by this form. It positions the popup only while it
    ''' is hidden, so a popup that is already open stays where it is.
    ''' </summary>
    Public Sub InitMemoPopUp()
        If MemoPopUpForm Is Nothing Then
            MemoPopUpForm = New MemoPopUpForm()
            MemoPopUpForm.Owner = Me
        End If
        If Not MemoPopUpForm.Visible Then
            MemoPopUpForm.StartPosition = FormStartPosition.Manual
            ' The popup goes 30 px right of the hit point and sits just above it. A hit at screen
            ' point (400, 300) with a 120 px popup gives (430, 180). A 350 px popup would give Y =
            ' -50, which is clamped to 2 so the popup stays on screen.
            Dim popUpLocation As Point = DocumentDGV.PointToScreen(DocumentDGV.HitPoint)
            popUpLocation.X = popUpLocation.X + 30
            popUpLocation.Y = popUpLocation.Y - MemoPopUpForm.Height
            If popUpLocation.Y < 0 Then
                popUpLocation.Y = 2
            End If
            MemoPopUpForm.Location = popUpLocation
        End If
    End Sub

    ''' <summary>
    ''' Adds two items to the document context menu. The "assign" item has a submenu with every code
    ''' in the project. The "remove" item has a submenu with only the codes already on the clicked
    ''' line, or on the selection. Each submenu item carries just the code name, which its click
    ''' handler resolves back to an id.
    ''' </summary>
    Private Sub CreateCodeMenus()
        Dim assignMenuItem As ToolStripMenuItem
        Dim removeText As String
        Dim removeMenuItem As ToolStripMenuItem
        Dim codes As DataTable
        Dim inSelection As Boolean = Selection.Contains(DocumentDGV.ClickedLineNo)
        Dim lineCodes As DataSet
        ' A right-click outside the selection reads the codes of that one line, by its DocLineId.
        ' Inside the selection, the codes of all selected lines are read through the selection's
        ' SQL string.
        If Not inSelection Then
            lineCodes = DB.GetDocLineCodes(GlobalOpC.CurrentProject.ProjectPath, CInt(GlobalOpC.CurrentProject.CurrentDocument.Lines.Rows(DocumentDGV.ClickedCell.RowIndex)("DocLineId")))
        Else
            lineCodes = DB.GetSelectedCodes(GlobalOpC.CurrentProject.ProjectPath, Selection.GetSQLString())
        End If
        Dim assignLineText As String
        Dim assignSelectionText As String
        If Not inSelection Then
            assignLineText = "Assign code to line " & CStr(DocumentDGV.ClickedLineNo)
            assignMenuItem = New ToolStripMenuItem(assignLineText)
            DocumentContextMenuStrip.Items.Add(assignMenuItem)
        Else
            assignSelectionText = "Assign code to selected lines"
            assignMenuItem = New ToolStripMenuItem(assignSelectionText)
            DocumentContextMenuStrip.Items.Add(assignMenuItem)
        End If
        codes = DB.GetCodes(GlobalOpC.CurrentProject.ProjectPath)
        ' With no codes in the project there is nothing to assign, so the item stays visible but
        ' disabled.
        If codes.Rows.Count = 0 Then
            assignMenuItem.Enabled = False
        Else
            For Each codeRow As DataRow In codes.Rows
                Dim codeMenuItem As New ToolStripMenuItem(CStr(codeRow("Code")), Nothing, AddressOf AddExistingCodeMenuItem_Click)
                assignMenuItem.DropDownItems.Add(codeMenuItem)
            Next
        End If
        removeText = "Remove code"
        If inSelection Then
            removeText &= " from selected lines"
        Else
            removeText = removeText & " from line " & CStr(DocumentDGV.Rows(DocumentDGV.ClickedCell.RowIndex).Cells(DocumentDGV.LineNoColIndex).Value)
        End If
        removeMenuItem = New ToolStripMenuItem(removeText)
        ' Disabled when the line or selection has no codes; the loop below then adds nothing.
        If lineCodes.Tables(0).Rows.Count = 0 Then
            removeMenuItem.Enabled = False
        End If
        If lineCodes.Tables(0).Rows.Count >= 1 Then
            For Each lineCodeRow As DataRow In lineCodes.Tables(0).Rows
                Dim lineCodeMenuItem As New ToolStripMenuItem(CStr(lineCodeRow("Code")), Nothing, AddressOf RemoveCodeByNameMenuItem_Click)
                removeMenuItem.DropDownItems.Add(lineCodeMenuItem)
            Next
        End If
        DocumentContextMenuStrip.Items.Add(removeMenuItem)
    End Sub

    ''' <summary>
    ''' Mirrors the comment handler, but a code also affects columns 6 and 7 (category and core
    ''' category). For one line, the three lists are fetched for that DocLineId and copied to its
    ''' grid row. For a selection, the database adds the code to every range at once, the whole
    ''' document's codes and categories are reloaded, and only the selected rows are repainted.
    ''' </summary>
    Private Sub AddExistingCodeMenuItem_Click(sender As Object, e As EventArgs)
        Dim codeId As Integer
        Dim codeName As String
        Dim inSelection As Boolean
        Dim menuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        codeName = menuItem.Text
        codeId = DB.GetCodeIdByName(GlobalOpC.CurrentProject.ProjectPath, codeName)
        inSelection = Selection.Contains(DocumentDGV.ClickedLineNo)
        If Not inSelection Then
            Dim docLineId As Integer = CInt(GlobalOpC.CurrentProject.CurrentDocument.Lines.Rows(DocumentDGV.ClickedCell.RowIndex)("DocLineId"))
            DB.AddCodeToDocLine(GlobalOpC.CurrentProject.ProjectPath, docLineId, codeId)
            ' CurrentDocument is the same table as CurrentDocument.Lines once a document is
            ' loaded, so UpdateCodeAndCategoryForLineNo reads these fresh values.
            CurrentDocument.Rows(DocumentDGV.ClickedCell.RowIndex)(5) = DB.GetLineCodeList(GlobalOpC.CurrentProject.ProjectPath, docLineId)
            CurrentDocument.Rows(DocumentDGV.ClickedCell.RowIndex)(6) = DB.GetLineCategoryList(GlobalOpC.CurrentProject.ProjectPath, docLineId)
            CurrentDocument.Rows(DocumentDGV.ClickedCell.RowIndex)(7) = DB.GetLineCoreCategoryList(GlobalOpC.CurrentProject.ProjectPath, docLineId)
            UpdateCodeAndCategoryForLineNo(DocumentDGV.ClickedLineNo)
        Else
            DB.AddCodeToSelection(GlobalOpC.CurrentProject.ProjectPath, codeId, Selection)
            GlobalOpC.CurrentProject.CurrentDocument.UpdateDocumentCodes()
            GlobalOpC.CurrentProject.CurrentDocument.UpdateDocumentCategories()
            UpdateCodeAndCategoryForSelection()
            ' Refreshes the list of codes present in the selection so that the new code appears
            ' there.
            ShowSelectedCodes()
        End If
        ToolStripStatusLabel1.Text = "Code assigned."
        RaiseEvent CodeChange()
    End Sub

    ''' <summary>
    ''' Same path as the assign handler, with a removal in place of an insert. It also calls
    ''' ShowCodes, so the project code list is redrawn after a code is taken off.
    ''' </summary>
    Private Sub RemoveCodeByNameMenuItem_Click(sender As Object, e As EventArgs)
        Dim codeId As Integer
        Dim codeName As String
        Dim inSelection As Boolean
        Dim menuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        codeName = menuItem.Text
        codeId = DB.GetCodeIdByName(GlobalOpC.CurrentProject.ProjectPath, codeName)
        inSelection = Selection.Contains(DocumentDGV.ClickedLineNo)
        If Not inSelection Then
            Dim docLineId As Integer = CInt(GlobalOpC.CurrentProject.CurrentDocument.Lines.Rows(DocumentDGV.ClickedCell.RowIndex)("DocLineId"))
            DB.RemoveCodeFromDocLineCode(GlobalOpC.CurrentProject.ProjectPath, docLineId, codeId)
            CurrentDocument.Rows(DocumentDGV.ClickedCell.RowIndex)(5) = DB.GetLineCodeList(GlobalOpC.CurrentProject.ProjectPath, docLineId)
            CurrentDocument.Rows(DocumentDGV.ClickedCell.RowIndex)(6) = DB.GetLineCategoryList(GlobalOpC.CurrentProject.ProjectPath, docLineId)
            CurrentDocument.Rows(DocumentDGV.ClickedCell.RowIndex)(7) = DB.GetLineCoreCategoryList(GlobalOpC.CurrentProject.ProjectPath, docLineId)
            UpdateCodeAndCategoryForLineNo(DocumentDGV.ClickedLineNo)
        Else
            DB.RemoveCodeFromSelection(GlobalOpC.CurrentProject.ProjectPath, Selection.GetSQLString(), codeId)
            GlobalOpC.CurrentProject.CurrentDocument.UpdateDocumentCodes()
            GlobalOpC.CurrentProject.CurrentDocument.UpdateDocumentCategories()
            UpdateCodeAndCategoryForSelection()
            ShowSelectedCodes()
        End If
        ToolStripStatusLabel1.Text = "Code removed."
        ShowCodes()
        RaiseEvent CodeChange()
    End Sub

    ''' <summary>
    ''' A renamed comment changes the text on every line that carries it, so all comments are
    ''' reloaded and every memo cell is rewritten. CheckMemosMenu then refreshes the memo menu.
    ''' </summary>
    Private Sub MemoPopUpForm_CommentNameChange() Handles MemoPopUpForm.CommentNameChange
        GlobalOpC.CurrentProject.CurrentDocument.UpdateDocumentComments()
        For rowIndex As Integer = 0 To DocumentDGV.Rows.Count - 1
            DocumentDGV.Rows(rowIndex).Cells(DocumentDGV.MemoColIndex).Value = CStr(CurrentDocument.Rows(rowIndex)(8))
        Next
        CheckMemosMenu()
    End Sub

    ''' <summary>
    ''' Does nothing without a project. Document columns are refreshed only when a document is open,
    ''' because a rename alters the code text shown on its lines. The code lists are redrawn in any
    ''' case.
    ''' </summary>
    Private Sub OpenRenameCode()
        If GlobalOpC.CurrentProject IsNot Nothing Then
            Dim renameForm As New RenameCodeForm()
            renameForm.Init(GlobalOpC.CurrentProject.ProjectPath)
            If renameForm.ShowDialog() = DialogResult.OK Then
                If CurrentDocument IsNot Nothing Then
                    GlobalOpC.CurrentProject.CurrentDocument.UpdateDocumentCodes()
                    GlobalOpC.CurrentProject.CurrentDocument.UpdateDocumentCategories()
                    UpdateCodeAndCategory()
                End If
                ShowCodes()
                ShowSelectedCodes()
                ToolStripStatusLabel1.Text = "Code renamed."
                RaiseEvent CodeChange()
            End If
        End If
    End Sub

    Private Sub DocumentDisplayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DocumentDisplayToolStripMenuItem.Click
        Dim fontDlg As New FontDialog()
        fontDlg.Font = DocumentDGV.Font
        If fontDlg.ShowDialog() <> DialogResult.Cancel Then
            ' The row height is the font height plus 5 px, so a font 16 px high gives rows 21 px
            ' high. RowTemplate affects only new rows, so the loop below resizes existing ones.
            DocumentDGV.RowTemplate.Height = fontDlg.Font.Height + 5
            DocumentDGV.Font = fontDlg.Font
            ' Mono's grid draws its cells in the cell style's own font, not the grid's.
            DocumentDGV.DefaultCellStyle.Font = fontDlg.Font
            DocumentTitleLabel.Font.Dispose()
            ' The title label gets a bold font of the chosen family and size, replacing the font
            ' disposed just above.
            DocumentTitleLabel.Font = New Font(fontDlg.Font, FontStyle.Bold)
            For Each row As DataGridViewRow In DocumentDGV.Rows
                row.Height = DocumentDGV.RowTemplate.Height
            Next
        End If
    End Sub

    ''' <summary>
    ''' The info form is created once and reused. Init runs on every open, so it always shows the
    ''' current document.
    ''' </summary>
    Private Sub DocumentInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DocumentInformationToolStripMenuItem.Click
        If DocumentInfoForm Is Nothing Then
            DocumentInfoForm = New DocumentInfoForm()
            DocumentInfoForm.Owner = Me
        End If
        DocumentInfoForm.Init(GlobalOpC.CurrentProject.ProjectPath, GlobalOpC.CurrentProject.CurrentDocument.Id)
        DocumentInfoForm.Show()
    End Sub

    ''' <summary>
    ''' While SELECTDOCSTRING sits at index 0, combo indexes are one higher than Documents row
    ''' indexes. Example: picking item 3 loads Documents row 2. Picking the placeholder gives -1 and
    ''' returns. Re-picking the open document also returns, without reloading.
    ''' </summary>
    Private Sub DocumentToolStripComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DocumentToolStripComboBox.SelectedIndexChanged
        If DocumentToolStripComboBox.SelectedIndex <> -1 Then
            Dim documentId As Integer
            Dim documentName As String
            Dim documentIndex As Integer = DocumentToolStripComboBox.SelectedIndex
            If DocumentToolStripComboBox.Items(0).ToString() = SELECTDOCSTRING Then
                documentIndex = documentIndex - 1
            End If
            If documentIndex = -1 Then
                Exit Sub
            End If
            documentName = GlobalOpC.CurrentProject.Documents.Rows(documentIndex)("DocumentName").ToString()
            documentId = CInt(GlobalOpC.CurrentProject.Documents.Rows(documentIndex)("DocumentId"))
            If documentId = GlobalOpC.CurrentProject.CurrentDocument.Id Then
                Exit Sub
            End If
            ' The grid is emptied before the document switch so that ShowDocument fills it with
            ' the new lines only. CurrentDocument is then pointed at the new line table that all
            ' other handlers read.
            DocumentDGV.Rows.Clear()
            GlobalOpC.CurrentProject.SetCurrentDocument(documentId, documentName)
            CurrentDocument = GlobalOpC.CurrentProject.CurrentDocument.Lines
            ShowDocument()
            ' Removed only after a successful load, so the placeholder cannot be chosen again.
            ' Mono's combo moves its selected index while the item is removed and raises this
            ' handler again, which would load the document before the one picked.
            If DocumentToolStripComboBox.Items(0).ToString() = SELECTDOCSTRING Then
                RemoveHandler DocumentToolStripComboBox.SelectedIndexChanged, AddressOf DocumentToolStripComboBox_SelectedIndexChanged
                DocumentToolStripComboBox.Items.RemoveAt(0)
                AddHandler DocumentToolStripComboBox.SelectedIndexChanged, AddressOf DocumentToolStripComboBox_SelectedIndexChanged
            End If
            ToolStripStatusLabel1.Text = "Document loaded. Ready for coding."
        End If
    End Sub

    ''' <summary>
    ''' Add and assign are enabled only when the combo holds non-blank text and at least one line is
    ''' selected, the same two conditions AddCodeToSelectedLines checks.
    ''' </summary>
    Private Sub CodeToolStripComboBox_TextChanged(sender As Object, e As EventArgs) Handles CodeToolStripComboBox.TextChanged
        If CodeToolStripComboBox.Text.Trim().Length > 0 And Selection.Count > 0 Then
            AddCodeToolStripButton.Enabled = True
            AssignCodeToolStripMenuItem.Enabled = True
        Else
            AddCodeToolStripButton.Enabled = False
            AssignCodeToolStripMenuItem.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Copies column 4 (the meaning unit) of every line into the grid.
    ''' </summary>
    Private Sub UpdateMeaningUnit()
        For rowIndex As Integer = 0 To GlobalOpC.CurrentProject.CurrentDocument.Lines.Rows.Count - 1
            DocumentDGV.Rows(rowIndex).Cells(DocumentDGV.MeaningUnitColIndex).Value = GlobalOpC.CurrentProject.CurrentDocument.Lines.Rows(rowIndex)(4)
        Next
    End Sub

    ''' <summary>
    ''' Copies columns 5–7 (codes, categories, core categories) of every line into the grid. Used
    ''' after changes that can touch any line, such as a code rename.
    ''' </summary>
    Private Sub UpdateCodeAndCategory()
        For rowIndex As Integer = 0 To GlobalOpC.CurrentProject.CurrentDocument.Lines.Rows.Count - 1
            DocumentDGV.Rows(rowIndex).Cells(DocumentDGV.CodeColIndex).Value = GlobalOpC.CurrentProject.CurrentDocument.Lines.Rows(rowIndex)(5)
            DocumentDGV.Rows(rowIndex).Cells(DocumentDGV.CategoryColIndex).Value = GlobalOpC.CurrentProject.CurrentDocument.Lines.Rows(rowIndex)(6)
            DocumentDGV.Rows(rowIndex).Cells(DocumentDGV.CoreCategoryColIndex).Value = GlobalOpC.CurrentProject.CurrentDocument.Lines.Rows(rowIndex)(7)
        Next
    End Sub

    ''' <summary>
    ''' StartPos and EndPos are 1-based line numbers, so a range 3..5 updates grid rows 2, 3 and 4.
    ''' </summary>
    Private Sub UpdateCodeAndCategoryForSelection()
        For i As Integer = 0 To Selection.Count - 1
            For lineNo As Integer = Selection(i).StartPos To Selection(i).EndPos
                DocumentDGV.Rows(lineNo - 1).Cells(DocumentDGV.CodeColIndex).Value = GlobalOpC.CurrentProject.CurrentDocument.Lines.Rows(lineNo - 1)(5)
                DocumentDGV.Rows(lineNo - 1).Cells(DocumentDGV.CategoryColIndex).Value = GlobalOpC.CurrentProject.CurrentDocument.Lines.Rows(lineNo - 1)(6)
                DocumentDGV.Rows(lineNo - 1).Cells(DocumentDGV.CoreCategoryColIndex).Value = GlobalOpC.CurrentProject.CurrentDocument.Lines.Rows(lineNo - 1)(7)
            Next
        Next
    End Sub

    ''' <summary>
    ''' LineNo is 1-based, as in DocumentDGV.ClickedLineNo.
    ''' </summary>
    Private Sub UpdateCodeAndCategoryForLineNo(LineNo As Integer)
        DocumentDGV.Rows(LineNo - 1).Cells(DocumentDGV.CodeColIndex).Value = GlobalOpC.CurrentProject.CurrentDocument.Lines.Rows(LineNo - 1)(5)
        DocumentDGV.Rows(LineNo - 1).Cells(DocumentDGV.CategoryColIndex).Value = GlobalOpC.CurrentProject.CurrentDocument.Lines.Rows(LineNo - 1)(6)
        DocumentDGV.Rows(LineNo - 1).Cells(DocumentDGV.CoreCategoryColIndex).Value = GlobalOpC.CurrentProject.CurrentDocument.Lines.Rows(LineNo - 1)(7)
    End Sub

    Private Sub AssignCodeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AssignCodeToolStripMenuItem.Click
        AddCodeToSelectedLines()
    End Sub

    Private Sub AddCodeToolStripButton_Click(sender As Object, e As EventArgs) Handles AddCodeToolStripButton.Click
        AddCodeToSelectedLines()
    End Sub

    ''' <summary>
    ''' Assigns the code typed in the combo to all selected lines. It creates the code first if it
    ''' is new.
    ''' </summary>
    Private Sub AddCodeToSelectedLines()
        If Selection.Count = 0 Then
            MsgBox("No line selected.", MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If Len(CodeToolStripComboBox.Text.Trim()) = 0 Then
            MsgBox("No code to assign.", MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        ToolStripStatusLabel1.Text = "Adding code ..."
        Dim codeId As Integer
        Dim isNewCode As Boolean = False
        codeId = DB.GetCodeIdByName(GlobalOpC.CurrentProject.ProjectPath, CodeToolStripComboBox.Text.Trim())
        Dim errorMessage As String
        ' GetCodeIdByName returns 0 for an unknown name, which is taken to mean a new code. The
        ' name must pass Code.CodeNotOK first. On failure, the text in errorMessage is shown and
        ' the caret is left at the end of the combo text for editing.
        If codeId = 0 Then
            isNewCode = True
            errorMessage = ""
            If Code.CodeNotOK(CodeToolStripComboBox.Text.Trim(), errorMessage) Then
                MessageBox.Show(errorMessage, "Code Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                CodeToolStripComboBox.Focus()
                CodeToolStripComboBox.SelectionStart = CodeToolStripComboBox.Text.Length
                CodeToolStripComboBox.SelectionLength = 0
                Exit Sub
            End If
            DB.NewCode(GlobalOpC.CurrentProject.ProjectPath, CodeToolStripComboBox.Text.Trim())
            ' The id is looked up again by name, because DB.NewCode's result is not used here.
            codeId = DB.GetCodeIdByName(GlobalOpC.CurrentProject.ProjectPath, CodeToolStripComboBox.Text.Trim())
        End If
        DB.AddCodeToSelection(GlobalOpC.CurrentProject.ProjectPath, codeId, Selection)
        GlobalOpC.CurrentProject.CurrentDocument.UpdateDocumentCodes()
        GlobalOpC.CurrentProject.CurrentDocument.UpdateDocumentCategories()
        UpdateCodeAndCategoryForSelection()
        ' The project code list only changes when a code was created, so ShowCodes runs only then.
        If isNewCode Then
            ShowCodes()
        End If
        ShowSelectedCodes()
        ToolStripStatusLabel1.Text = "Code added."
        RaiseEvent CodeChange()
    End Sub

    ''' <summary>
    ''' Acts only when a code is chosen in the selected-codes combo. Its text is resolved to an id
    ''' and removed from every selected range.
    ''' </summary>
    Private Sub RemoveCodeToolStripButton_Click(sender As Object, e As EventArgs) Handles RemoveCodeToolStripButton.Click
        If SelectedCodesToolStripComboBox.SelectedIndex <> -1 Then
            ToolStripStatusLabel1.Text = "Removing code ..."
            Dim codeId As Integer = DB.GetCodeIdByName(GlobalOpC.CurrentProject.ProjectPath, SelectedCodesToolStripComboBox.Text)
            DB.RemoveCodeFromSelection(GlobalOpC.CurrentProject.ProjectPath, Selection.GetSQLString(), codeId)
            GlobalOpC.CurrentProject.CurrentDocument.UpdateDocumentCodes()
            GlobalOpC.CurrentProject.CurrentDocument.UpdateDocumentCategories()
            UpdateCodeAndCategoryForSelection()
            ShowCodes()
            ShowSelectedCodes()
            ToolStripStatusLabel1.Text = "Code removed."
            RaiseEvent CodeChange()
        End If
    End Sub

    Private Sub RenameDocumentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RenameDocumentToolStripMenuItem.Click
        RenameCurrentDocument()
    End Sub

    ''' <summary>
    ''' Asks for confirmation first. If DB.DeleteDocument throws, the message is shown and the
    ''' refresh below still runs. CurrentDocument is set to Nothing, so later handlers, such as
    ''' Find, treat the form as having no document. The category and code-list forms are
    ''' re-initialized only if they are open.
    ''' </summary>
    Private Sub ShowDeleteDocument()
        If CurrentDocument IsNot Nothing Then
            Dim message As String
            message = "Do you want to delete the document """ & GlobalOpC.CurrentProject.CurrentDocument.Name & """" & Environment.NewLine & "from the project?"
            If MessageBox.Show(message, "Delete Document", MessageBoxButtons.OKCancel) = DialogResult.OK Then
                Try
                    DB.DeleteDocument(GlobalOpC.CurrentProject.ProjectPath, GlobalOpC.CurrentProject.CurrentDocument.Id)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
                GlobalOpC.CurrentProject.GetDocuments()
                CurrentDocument = Nothing
                ShowDocuments()
                ShowCodes()
                ShowNoDocument()
                If OpenMUToolStripButton.Checked Then
                    ShowMeaningUnits()
                End If
                If ManageCategoriesForm IsNot Nothing Then
                    ManageCategoriesForm.SetProject(GlobalOpC.CurrentProject.ProjectPath)
                End If
                If CodeListForm IsNot Nothing Then
                    CodeListForm.InitProject(GlobalOpC.CurrentProject.ProjectPath)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' After an OK from the dialog, the document list is reloaded for the combo. The in-memory name
    ''' is taken from the dialog's NewName, and the title and status bar show it.
    ''' </summary>
    Private Sub RenameCurrentDocument()
        If CurrentDocument IsNot Nothing Then
            Dim renameForm As New RenameDocumentForm()
            renameForm.Init(GlobalOpC.CurrentProject.ProjectPath, GlobalOpC.CurrentProject.CurrentDocument.Id, GlobalOpC.CurrentProject.CurrentDocument.Name)
            If renameForm.ShowDialog() = DialogResult.OK Then
                GlobalOpC.CurrentProject.GetDocuments()
                GlobalOpC.CurrentProject.CurrentDocument.Name = renameForm.NewName
                ShowDocuments()
                SetDocumentTitle("Document: " & GlobalOpC.CurrentProject.CurrentDocument.Name)
                ToolStripStatusLabel1.Text = "Document renamed to """ & GlobalOpC.CurrentProject.CurrentDocument.Name & """"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter in the find box runs Find Next. Setting Handled keeps the key from reaching the text
    ''' box.
    ''' </summary>
    Private Sub FindTextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles FindTextBox.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
            FindButton_Click(FindButton, New EventArgs())
        End If
    End Sub

    Private Sub FindButton_Click(sender As Object, e As EventArgs) Handles FindButton.Click
        If CurrentDocument Is Nothing Then
            If GlobalOpC.CurrentProject Is Nothing Then
                FindMessageLabel.Text = "No project loaded."
                Exit Sub
            End If
            FindMessageLabel.Text = "No document loaded."
            Exit Sub
        End If
        FindMessageLabel.Text = ""
        Dim findText As String = FindTextBox.Text.ToLower()
        If findText.Length = 0 Then
            FindMessageLabel.Text = "No string to find."
            FindTextBox.Focus()
            Exit Sub
        End If
        ToolStripStatusLabel1.Text = "Find ..."
        Dim foundPos As Integer = -1
        Dim rowIndex As Integer = 0
        Dim lastSelectedRow As Integer = Selection.LastSelectedRow()
        Dim lineText As String
        ' With nothing selected, lastSelectedRow is -1 and the search starts at row 0. That is
        ' also why the messages below tell "not found after line" apart from "not found".
        For rowIndex = lastSelectedRow + 1 To CurrentDocument.Rows.Count - 1
            lineText = CStr(CurrentDocument.Rows(rowIndex)("text")).ToLower()
            foundPos = lineText.IndexOf(findText)
            If foundPos >= 0 Then
                Exit For
            End If
        Next
        ' On a match, only that row is selected and made current, which scrolls it into view. With
        ' no match, the grid selection is left as it was.
        If foundPos >= 0 Then
            DocumentDGV.ClearSelection()
            DocumentDGV.Rows(rowIndex).Selected = True
            DocumentDGV.CurrentCell = DocumentDGV.Rows(rowIndex).Cells(DocumentDGV.LineNoColIndex)
        End If
        ' Selection is rebuilt from the grid in both cases, and SelectionChanged refreshes the
        ' views that depend on it.
        Selection.SetSelection(DocumentDGV)
        SelectionChanged()
        If foundPos >= 0 Then
            ToolStripStatusLabel1.Text = String.Format("Find {0}. Found in line {1}.", findText, rowIndex + 1)
        ElseIf lastSelectedRow > -1 Then
            FindMessageLabel.Text = "Not found after line " & CStr(lastSelectedRow + 1) & "."
            ToolStripStatusLabel1.Text = String.Format("Find ({0}. Not found after line {1}.", findText, lastSelectedRow + 1)
        Else
            FindMessageLabel.Text = "Not found."
            ToolStripStatusLabel1.Text = String.Format("Find ({0}. Not found in the document.", findText)
        End If
    End Sub

    ''' <summary>
    ''' Selects every line whose column 2 contains the text, ignoring case, and scrolls the first
    ''' match to the top. The count in the status bar comes from the rebuilt Selection.
    ''' </summary>
    Private Sub FindAllButton_Click(sender As Object, e As EventArgs) Handles FindAllButton.Click
        If CurrentDocument Is Nothing Then
            If GlobalOpC.CurrentProject Is Nothing Then
                FindMessageLabel.Text = "No project loaded."
                Exit Sub
            End If
            FindMessageLabel.Text = "No document loaded."
            Exit Sub
        End If
        FindMessageLabel.Text = ""
        Dim findText As String = FindTextBox.Text.ToLower()
        If findText.Length = 0 Then
            FindMessageLabel.Text = "No string to find."
            FindTextBox.Focus()
            Exit Sub
        End If
        ToolStripStatusLabel1.Text = "Find All ..."
        ' Lets the status label repaint before the loop.
        Application.DoEvents()
        DocumentDGV.ClearSelection()
        Dim firstFoundRow As Integer
        Dim foundPos As Integer = -1
        firstFoundRow = -1
        ' SelectionChangeByCode stays set while the loop selects rows one by one. It is cleared
        ' before Selection is rebuilt once from the grid.
        DocumentDGV.SelectionChangeByCode = True
        For rowIndex As Integer = 0 To CurrentDocument.Rows.Count - 1
            Dim row As DataRow = CurrentDocument.Rows(rowIndex)
            foundPos = CStr(row(2)).IndexOf(findText, StringComparison.CurrentCultureIgnoreCase)
            If foundPos >= 0 Then
                DocumentDGV.Rows(rowIndex).Selected = True
                If firstFoundRow = -1 Then
                    firstFoundRow = rowIndex
                End If
            End If
        Next
        DocumentDGV.SelectionChangeByCode = False
        Selection.SetSelection(DocumentDGV)
        SelectionChanged()
        ' FirstDisplayedScrollingRowIndex puts the first match at the top of the visible area.
        ' With no match, the cleared grid gives an empty selection.
        If firstFoundRow >= 0 Then
            DocumentDGV.FirstDisplayedScrollingRowIndex = firstFoundRow
            ToolStripStatusLabel1.Text = String.Format("Find All {0}. Found in {1} lines.", findText, Selection.NumberOfRows())
        Else
            FindMessageLabel.Text = "Not found."
            ToolStripStatusLabel1.Text = String.Format("Find All {0}. Not found.", findText)
        End If
    End Sub
End Class
