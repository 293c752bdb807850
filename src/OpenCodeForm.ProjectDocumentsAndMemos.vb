' Drives the main form's project lifecycle and document view: it creates a project by copying a
' template file, opens it, imports a text file as a new document, and keeps toolbar, menu and memo
' state in step with the grid selection. OpenProject and ShowDocument each end by clearing
' Selection and calling SelectionChanged. SelectionChanged refreshes the assigned-code list, the
' Find button label and the memo menus from the current selection. The shared state is
' CurrentProject, CurrentDocument and Selection, and the context menus refuse to open while
' CurrentDocument is Nothing. Memo menus are rebuilt from DB queries each time they open and carry
' only the memo name as their text.
Imports System.IO

Partial Public Class OpenCodeForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the project file at ProjectPath into the form. Reading the version acts as a probe: if
    ''' DB.GetProjectVersion throws, the method returns before CurrentProject or any control is
    ''' touched, so a project that is already open stays displayed. An existing Project object is
    ''' reused and reopened rather than replaced.
    ''' </summary>
    Private Sub OpenProject(ByVal ProjectPath As String)

        Dim VersionDate As Date
        Dim DBVersionMajor, DBVersionMinor As Integer

        ToolStripStatusLabel1.Text = "Loading project ..."

        Try
            DB.GetProjectVersion(ProjectPath, DBVersionMajor, DBVersionMinor, VersionDate)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Cannot open file", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return
        End Try

        If CurrentProject Is Nothing Then
            CurrentProject = New Project()
        End If

        CurrentProject.Open(ProjectPath)
        ' CurrentDocument is cleared after opening, so the context menus treat the new project as
        ' having no document shown until one is chosen.
        CurrentDocument = Nothing

        Me.Text = "OpenCode - Project " + CurrentProject.ProjectName

        ' These refill the document and code combo boxes from the newly opened project;
        ' ShowNoDocument below then empties the grid and picks the title by whether the project
        ' has any documents.
        ShowDocuments()
        ShowCodes()

        OpenMUToolStripButton.Enabled = True
        CodeToolStripComboBox.Text = ""
        CodeToolStripComboBox.Enabled = True
        SelectedCodesToolStripComboBox.Enabled = True
        ' Resetting the selection before SelectionChanged makes the add-code controls, the
        ' assigned-code list and the memo menus start out disabled or empty for the new project.
        Selection.Clear()
        SelectionChanged()
        ShowNoDocument()
        CopyProjectBackupToolStripMenuItem.Enabled = True
        ImportTextfileToolStripMenuItem.Enabled = True
        RephraseMeaningUnitToolStripMenuItem.Enabled = True
        MeaningUnitAndTextListToolStripMenuItem.Enabled = True
        MeaningUnitAndCodeListToolStripMenuItem.Enabled = True
        RenameCodeToolStripMenuItem.Enabled = True
        CodeListToolStripMenuItem.Enabled = True
        SearchByCodeToolStripMenuItem.Enabled = True
        ManageCategoriesToolStripMenuItem.Enabled = True
        CategoryListToolStripMenuItem.Enabled = True
        SearchByCategoryToolStripMenuItem.Enabled = True
        ManageCoreCategoriesToolStripMenuItem.Enabled = True
        CoreCategoryListToolStripMenuItem.Enabled = True
        CoreCatTreeViewToolStripMenuItem.Enabled = True

        ' Child forms that stay open across projects are pointed at the new file; forms that were
        ' never created are Nothing and are skipped.
        If ManageCategoriesForm IsNot Nothing Then
            ManageCategoriesForm.SetProject(ProjectPath)
        End If

        If ManageCoreCategories IsNot Nothing Then
            ManageCoreCategories.SetProject(ProjectPath)
        End If

        If CodeListForm IsNot Nothing Then
            CodeListForm.InitProject(CurrentProject.ProjectPath)
        End If

        If CurrentProject.Documents.Rows.Count > 0 Then
            ToolStripStatusLabel1.Text = "Project loaded. Ready to select document."
        Else
            ToolStripStatusLabel1.Text = "Project loaded. Ready to import textfile."
        End If

    End Sub

    ''' <summary>
    ''' Asks for a file name for a new .opcx project, starting in the OpenCode folder under My
    ''' Documents, which is created first if absent. The chosen path goes to NewProject; cancelling
    ''' the dialog does nothing.
    ''' </summary>
    Public Sub NewProjectFileDialog()

        Dim dlg As New SaveFileDialog
        Dim OpenCodeDocumentsFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + OPENCODEFOLDER

        'Check if OpenCode folder exists, if not, create the folder
        CreateFolderIfNotExist(OpenCodeDocumentsFolder)
        dlg.Title = "New project"
        dlg.InitialDirectory = OpenCodeDocumentsFolder

        dlg.Filter = "OpenCode (*.opcx)|*.opcx"
        dlg.FilterIndex = 1

        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            NewProject(dlg.FileName)
        End If

    End Sub

    ''' <summary>
    ''' Creates a project in three ordered steps: copy the template file to ProjectFilename, stamp
    ''' its creation date, then open it. A failed copy shows the message and stops, so no date is
    ''' written and the current project stays open.
    ''' </summary>
    Private Sub NewProject(ByVal ProjectFilename As String)

        ToolStripStatusLabel1.Text = "Creating new project ..."

        Try
            CopyTemplate(ProjectFilename)
        Catch ex As Exception
            MessageBox.Show("Can not create new project " & Environment.NewLine & ex.Message)
            Return
        End Try

        ' The date is written through the file path before OpenProject, so the project is opened
        ' with the date already set.
        DB.SetProjectCreationDate(ProjectFilename, Now())
        OpenProject(ProjectFilename)

        ' This replaces the status text that OpenProject has just set.
        ToolStripStatusLabel1.Text = "New project created. Ready to import textfile. "

    End Sub

    ''' <summary>
    ''' The template is read from the application's start-up folder; if it is missing, File.Copy
    ''' throws, and NewProject reports the error.
    ''' </summary>
    Private Sub CopyTemplate(ByVal NewProjectPath As String)

        Dim fileOpC_Template As String
        Dim overwrite As Boolean

        ' Copy OpenCode.tpl to the new folder
        fileOpC_Template = Application.StartupPath + "\OpenCode.tpl"

        ' The save dialog has already asked whether an existing file may be replaced.
        overwrite = True
        System.IO.File.Copy(fileOpC_Template, NewProjectPath, overwrite)

    End Sub

    ''' <summary>
    ''' Copies the open project's file to NewProjectPath; any exception, including the one from the
    ''' self-copy guard, goes to the caller.
    ''' </summary>
    Private Sub CopyCurrentProject(ByVal NewProjectPath As String)

        Dim overwrite As Boolean = True

        ' overwrite is True, so an existing file at NewProjectPath is replaced without warning.
        ' Mono empties a file copied onto itself before it fails; Windows fails and leaves it.
        If System.IO.Path.GetFullPath(NewProjectPath) = System.IO.Path.GetFullPath(CurrentProject.ProjectPath) Then Throw New System.IO.IOException("The project cannot be copied onto itself.")
        ' The guard above compares resolved full paths, so a relative name and an absolute name
        ' for the open project's file count as the same file.
        System.IO.File.Copy(CurrentProject.ProjectPath, NewProjectPath, overwrite)

    End Sub

    ''' <summary>
    ''' Rebuilds the document combo box from the project's Documents table in row order, so item
    ''' index r matches row r until a placeholder is inserted. If no row names the current document,
    ''' SELECTDOCSTRING is inserted at index 0 and selected, which shifts every document down by
    ''' one. With no documents the box gets no items and is not enabled here.
    ''' </summary>
    Private Sub ShowDocuments()

        Dim r As Integer

        DocumentToolStripComboBox.Items.Clear()
        ' Resetting SelectedIndex first means that when no document matches, the index stays -1,
        ' and that triggers the placeholder below.
        DocumentToolStripComboBox.SelectedIndex = -1
        For r = 0 To CurrentProject.Documents.Rows.Count - 1
            DocumentToolStripComboBox.Items.Add(CurrentProject.Documents.Rows(r)("DocumentName"))
            If CStr(CurrentProject.Documents.Rows(r)("DocumentName")) = CurrentProject.CurrentDocument.Name Then
                DocumentToolStripComboBox.SelectedIndex = r
            End If
        Next r

        If DocumentToolStripComboBox.SelectedIndex = -1 And CurrentProject.Documents.Rows.Count > 0 Then
            'When new document is loaded, insert at index 0 "Select document"
            DocumentToolStripComboBox.Items.Insert(0, SELECTDOCSTRING)
            DocumentToolStripComboBox.SelectedIndex = 0
        End If

        If CurrentProject.Documents.Rows.Count > 0 Then
            DocumentToolStripComboBox.Enabled = True
            DocumentToolStripComboBox.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Refills the code combo box with Code objects built from each row's CodeId and Code values.
    ''' Text is saved before Items.Clear and restored after SelectedIndex is set to -1, so a partly
    ''' typed code survives the refresh instead of being replaced by a list item.
    ''' </summary>
    Private Sub ShowCodes()

        Dim Codes As DataTable = DB.GetCodes(CurrentProject.ProjectPath)
        Dim ACode As Code
        Dim txt As String

        txt = CodeToolStripComboBox.Text

        CodeToolStripComboBox.Items.Clear()
        For Each CodeRow As DataRow In Codes.Rows
            ACode = New Code(CodeRow("CodeId"), CodeRow("Code"))
            CodeToolStripComboBox.Items.Add(ACode)
        Next

        CodeToolStripComboBox.SelectedIndex = -1
        CodeToolStripComboBox.Text = txt

    End Sub


    ''' <summary>
    ''' Lists the codes assigned to the selected lines, using Selection.GetSQLString as the query
    ''' fragment; with no selected rows the list stays empty and the remove button stays disabled. A
    ''' code equal to the text in the code box is preselected, otherwise the first code is. For
    ''' example, codes "A" and "B" with box text "B" select "B", while box text "C" selects "A".
    ''' </summary>
    Public Sub ShowSelectedCodes()

        Dim QueryCodes As DataSet = Nothing
        Dim NumCodes As Integer = 0
        Dim sql As String
        Dim lastcodeexists As Boolean = False

        SelectedCodesToolStripComboBox.Items.Clear()
        SelectedCodesToolStripComboBox.Text = ""
        RemoveCodeToolStripButton.Enabled = False

        If Selection.NumberOfRows > 0 Then
            sql = Selection.GetSQLString()

            Try
                QueryCodes = DB.GetSelectedCodes(CurrentProject.ProjectPath, sql)
                NumCodes = QueryCodes.Tables(0).Rows.Count
            Catch ex As Exception
                ' A query failure leaves the list empty and the remove button off, then returns
                ' without touching the rest.
                MessageBox.Show("Can not load assigned codes." & vbNewLine & ex.Message, "Error loading assigned codes", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                RemoveCodeToolStripButton.Enabled = False
                Return
            End Try

            If NumCodes > 0 Then
                For Each SelCodeRow As DataRow In QueryCodes.Tables(0).Rows
                    SelectedCodesToolStripComboBox.Items.Add(SelCodeRow("Code"))
                    If CodeToolStripComboBox.Text = CStr(SelCodeRow("Code")) Then
                        lastcodeexists = True
                    End If
                Next
                RemoveCodeToolStripButton.Enabled = True
                If lastcodeexists Then
                    SelectedCodesToolStripComboBox.SelectedItem = CodeToolStripComboBox.Text
                Else
                    SelectedCodesToolStripComboBox.SelectedItem = SelectedCodesToolStripComboBox.Items.Item(0)
                End If
            Else
                RemoveCodeToolStripButton.Enabled = False
            End If
        End If


    End Sub

    ''' <summary>
    ''' Central refresh after any change to Selection. The add-code controls need both a non-blank
    ''' code text and at least one selected line. The assigned-code list is reloaded, and the Find
    ''' button label and the memo menus are updated.
    ''' </summary>
    Private Sub SelectionChanged()

        If CodeToolStripComboBox.Text.Trim.Length > 0 And Selection.Count > 0 Then
            AddCodeToolStripButton.Enabled = True
            AssignCodeToolStripMenuItem.Enabled = True
        Else
            AddCodeToolStripButton.Enabled = False
            AssignCodeToolStripMenuItem.Enabled = False
        End If

        ShowSelectedCodes()

        If Selection.LastSelectedRow = -1 Then
            FindButton.Text = "Find from line 1"
        Else
            FindButton.Text = "Find after line " & CStr(Selection.LastSelectedRow + 1)
        End If

        FindMessageLabel.Text = ""

        CheckMemosMenu()

    End Sub

    ''' <summary>
    ''' Empties the grid and sets a title that explains why no document is shown: no project open, a
    ''' project with no documents, or none chosen. It also resets DocumentInfoForm with -1 as the
    ''' document id, hides the memo popup if it is showing, and disables the print and document
    ''' commands.
    ''' </summary>
    Private Sub ShowNoDocument()

        DocumentDGV.Rows.Clear()
        If Not CurrentProject.IsOpen Then
            SetDocumentTitle("Document: (No project loaded)")
        Else
            If CurrentProject.Documents.Rows.Count = 0 Then
                SetDocumentTitle("Document: (No document in the project)")
            Else
                SetDocumentTitle("Document: (Not selected)")
            End If
        End If

        ' The inactive caption colour marks the "no document" state, against the ActiveCaption
        ' colour that ShowDocument sets.
        DocumentTitlePanel.BackColor = System.Drawing.SystemColors.InactiveCaption

        If Not DocumentInfoForm Is Nothing Then
            DocumentInfoForm.Init(CurrentProject.ProjectPath, -1)
        End If

        If Not MemoPopUpForm Is Nothing Then
            If MemoPopUpForm.Visible Then
                MemoPopUpForm.Visible = False
            End If
        End If

        PrintToolStripMenuItem.Enabled = False
        PrintPreviewToolStripMenuItem.Enabled = False
        DocumentInformationToolStripMenuItem.Enabled = False
        RenameDocumentToolStripMenuItem.Enabled = False
        DeleteDocumentToolStripMenuItem.Enabled = False
        PrintToolStripButton.Enabled = False
        PrintPreviewToolStripButton.Enabled = False

    End Sub

    ''' <summary>
    ''' Fills the grid from CurrentProject.CurrentDocument.Lines and enables the print and document
    ''' commands. Each DataRow's ItemArray becomes a grid row as-is, so the Lines column order must
    ''' match the grid columns, and grid row i then corresponds to Lines row i, which
    ''' CreateMemoMenus relies on. The grid is not cleared here; ImportTextFile empties it first
    ''' through ShowNoDocument.
    ''' </summary>
    Private Sub ShowDocument()

        SetDocumentTitle("Document: " + CurrentProject.CurrentDocument.Name)
        DocumentTitlePanel.BackColor = System.Drawing.SystemColors.ActiveCaption

        'display lines
        For Each aLine As DataRow In CurrentProject.CurrentDocument.Lines.Rows
            DocumentDGV.Rows.Add(aLine.ItemArray)
        Next

        If DocumentDGV.Rows.Count > 0 Then
            ' Clears any selection the grid gives its first row once rows are added, so the
            ' document opens with no line selected, in line with the Selection.Clear below.
            DocumentDGV.Rows(0).Selected = False
            DocumentDGV.Focus()
        End If

        DocumentDGV.ContextMenuStrip = DocumentContextMenuStrip
        DocumentDGV.AutoResizeColumns()
        Selection.Clear()
        SelectionChanged()

        If Not DocumentInfoForm Is Nothing Then
            DocumentInfoForm.Init(CurrentProject.ProjectPath, CurrentProject.CurrentDocument.Id)
        End If

        PrintToolStripMenuItem.Enabled = True
        PrintPreviewToolStripMenuItem.Enabled = True
        PrintToolStripButton.Enabled = True
        PrintPreviewToolStripButton.Enabled = True

        DocumentInformationToolStripMenuItem.Enabled = True
        RenameDocumentToolStripMenuItem.Enabled = True
        DeleteDocumentToolStripMenuItem.Enabled = True

    End Sub

    Private Sub SetDocumentTitle(ByVal Title As String)

        DocumentTitleLabel.Text = Title

    End Sub

    ''' <summary>
    ''' Imports a text file as a new document in stages: pick the file, confirm the name and
    ''' description in NewDocumentForm, read all lines, create the document record, split each line
    ''' with DB.splitLine, then insert the pieces. A failure while reading stops before the database
    ''' is touched, and a failure while creating the record stops before any lines are inserted. A
    ''' failure while inserting deletes the new document. On success the document list is reloaded
    ''' and the new document is displayed.
    ''' </summary>
    Private Sub ImportTextFile()

        Dim ofd As New OpenFileDialog
        Dim docname As String
        Dim docfilename As String
        Dim newdocform As NewDocumentForm
        Dim importlines As Integer
        Dim inline As String
        Dim lines As List(Of String)
        Dim reader As StreamReader

        ofd.Title = "Import Text File"
        ofd.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
        ofd.FilterIndex = 1
        ofd.RestoreDirectory = True

        If ofd.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        docfilename = ofd.FileName
        docname = Path.GetFileName(docfilename)

        newdocform = New NewDocumentForm(CurrentProject.ProjectPath)

        'Remove any extension from docname
        If docname.LastIndexOf(".") > 0 Then
            ' Only a dot after the first character counts as an extension: "interview.2.txt"
            ' becomes "interview.2", while ".notes" keeps its whole name.
            docname = docname.Substring(0, docname.LastIndexOf("."))
        End If
        newdocform.DocumentName = docname

        ' Cancelling this form ends the import with nothing read or created.
        If newdocform.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            ToolStripStatusLabel1.Text = "Import textfile ..."

            'READ IMPORTED FILE
            lines = New List(Of String)
            importlines = 0
            Try
                ' The file is decoded with the system default encoding, and each line is trimmed
                ' at both ends below, so leading indentation is not kept.
                reader = New StreamReader(docfilename, System.Text.Encoding.Default)
                ' Peek returns -1 at end of file; importlines ends equal to lines.Count.
                While reader.Peek >= 0
                    inline = reader.ReadLine.Trim()
                    lines.Add(inline)
                    importlines = importlines + 1
                End While
                reader.Close()
            Catch ex As Exception
                MessageBox.Show("Error in reading file: " & ex.Message)
                Exit Sub
            End Try

            'CREATE NEW DOCUMENT
            Try
                DB.NewDocument(CurrentProject.ProjectPath, newdocform.DocumentName, docfilename, newdocform.DocumentDescription)
            Catch ex As Exception
                MessageBox.Show("Error in creating document: " & ex.Message)
                Exit Sub
            End Try

            Try

                CurrentDocument = Nothing
                ' The previous document is removed from view before its replacement is built, so
                ' the grid shows no stale lines during the import.
                ShowNoDocument()
                Dim DocumentId As Integer
                ' The new document's id is looked up by name, so this relies on the name entered
                ' in NewDocumentForm identifying a single document.
                DocumentId = DB.GetDocumentIdByName(CurrentProject.ProjectPath, newdocform.DocumentName)

                Dim p As ProgressBarForm

                p = New ProgressBarForm()
                ' The progress maximum is one step per source line; the same form is passed on to
                ' NewDocumentLines below.
                p.Maximum = lines.Count
                p.TitleText = "Import progress"
                p.Message = "Splitting lines (" & importlines & ") ..."
                p.Show()

                ToolStripStatusLabel1.Text = "Inserting lines ..."


                'CREATE NUMBER OF LINES
                Dim newlines As Integer = 0
                Dim countlines As Integer = 0
                Dim importline As String
                Const MaxLineLen As Integer = 60
                Dim l As New List(Of String)

                For Each inline In lines

                    ' Do...Loop Until runs the body at least once, so an empty source line still
                    ' adds one entry to l. The loop ends only when inline has become empty, and
                    ' newlines ends equal to l.Count.
                    Do
                        importline = DB.splitLine(inline, MaxLineLen)
                        newlines = newlines + 1
                        l.Add(importline)
                    Loop Until Len(inline) = 0

                    countlines = countlines + 1
                    p.Value = countlines
                    p.PerformStep()
                    ' DoEvents lets the progress form repaint while this loop runs on the UI
                    ' thread.
                    Application.DoEvents()

                Next inline

                Try
                    DB.NewDocumentLines(CurrentProject.ProjectPath, DocumentId, l, p)
                Catch ex As Exception
                    MessageBox.Show("Error in import: " & ex.Message)
                    p.Close()
                    ' Removing the record created above means a failed insert does not leave the
                    ' new document in the project.
                    DB.DeleteDocument(CurrentProject.ProjectPath, DocumentId)
                    Exit Sub
                End Try

                p.Close()
                ' Documents is reloaded before SetCurrentDocument and ShowDocuments, so the new
                ' name is in the list and ShowDocuments selects it rather than inserting the
                ' placeholder.
                CurrentProject.GetDocuments()
                CurrentProject.SetCurrentDocument(DocumentId, newdocform.DocumentName)
                CurrentDocument = CurrentProject.CurrentDocument.Lines
                ShowDocument()
                ShowDocuments()
                ToolStripStatusLabel1.Text = "Document imported. Ready for coding."

            Catch ex As Exception

                MessageBox.Show("Error importing." & vbNewLine & ex.Message, "Import", MessageBoxButtons.OK)

                ' CurrentDocument was set to Nothing above; it is reset from the project's current
                ' document here so that the context menus can open again.
                CurrentDocument = CurrentProject.CurrentDocument.Lines
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Reacts to the grid's own selection event. The result of Selection.CheckSelection, which
    ''' checks Selection against the grid, gates the refresh, so SelectionChanged and the status
    ''' text run only when it returns True.
    ''' </summary>
    Private Sub DocumentDGV_SelectionChanged() Handles DocumentDGV.DocumentDGVSelectionChanged

        ' Call a function in selection that check equality of selected cells
        ' and the DataGridView based on rowindex
        ' Mono clears the grid's selection while the window is disposed, after the status strip's items.
        If Disposing Then Exit Sub
        If Selection.CheckSelection(DocumentDGV) Then
            SelectionChanged()
            StatusStrip1.Items(0).Text = Selection.ToString
        End If

    End Sub

    ''' <summary>
    ''' Enables the memo menu items from the selection. A new memo needs at least one selected line;
    ''' show/edit and delete also need at least one memo attached to the selected lines. A failed
    ''' memo query counts as zero memos rather than raising an error.
    ''' </summary>
    Private Sub CheckMemosMenu()

        Dim HasSelection As Boolean

        ' Figure out if any lines are selected
        HasSelection = False
        ' With no project open, Selection is not consulted and every memo item is disabled.
        If Not CurrentProject Is Nothing Then
            HasSelection = (Selection.Count > 0)
        End If

        If HasSelection Then
            Dim ds As DataSet
            Dim NumComments As Integer = 0

            Try
                ds = DB.GetSelectedComments(CurrentProject.ProjectPath, Selection.GetSQLString())
                NumComments = ds.Tables(0).Rows.Count
            Catch ex As Exception
                NumComments = 0
            End Try

            ShowEditMemoToolStripMenuItem.Enabled = True
            NewMemoToSelectedLinesToolStripMenuItem.Enabled = True
            DeleteMemoToolStripMenuItem.Enabled = True

            ' If no memos exist, disable the menus for edit and delete
            If NumComments = 0 Then
                ShowEditMemoToolStripMenuItem.Enabled = False
                DeleteMemoToolStripMenuItem.Enabled = False
            End If
        Else
            ShowEditMemoToolStripMenuItem.Enabled = False
            NewMemoToSelectedLinesToolStripMenuItem.Enabled = False
            DeleteMemoToolStripMenuItem.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Rebuilt each time the submenu opens, so it always reflects the current selection; every item
    ''' shows a memo name and is wired to DeleteCommentByNameMenuItem_Click.
    ''' </summary>
    Private Sub DeleteMemoToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteMemoToolStripMenuItem.DropDownOpening

        Dim ds As DataSet
        Dim m As ToolStripMenuItem

        ds = DB.GetSelectedComments(CurrentProject.ProjectPath, Selection.GetSQLString())

        ' Loop through memos and add it to the item list
        DeleteMemoToolStripMenuItem.DropDownItems.Clear()

        For Each r As DataRow In ds.Tables(0).Rows
            m = New ToolStripMenuItem(CStr(r("CommentName")), Nothing, AddressOf DeleteCommentByNameMenuItem_Click)
            DeleteMemoToolStripMenuItem.DropDownItems.Add(m)
        Next

    End Sub

    ''' <summary>
    ''' Forwards to NewCommentMenuItem_Click, which uses neither sender nor e and creates a memo for
    ''' the whole Selection.
    ''' </summary>
    Private Sub NewMemoToSelectedLinesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewMemoToSelectedLinesToolStripMenuItem.Click

        NewCommentMenuItem_Click(Me, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Same rebuild as the delete submenu, but wired to ShowCommentByNameMenuItem_Click, which
    ''' turns the item's text back into a memo id by name, so the text must be exactly the memo
    ''' name.
    ''' </summary>
    Private Sub ShowEditMemoToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowEditMemoToolStripMenuItem.DropDownOpening

        Dim ds As DataSet
        Dim m As ToolStripMenuItem

        ds = DB.GetSelectedComments(CurrentProject.ProjectPath, Selection.GetSQLString())

        ' Loop through memos and add it to the item list
        ShowEditMemoToolStripMenuItem.DropDownItems.Clear()

        For Each r As DataRow In ds.Tables(0).Rows
            m = New ToolStripMenuItem(CStr(r("CommentName")), Nothing, AddressOf ShowCommentByNameMenuItem_Click)
            ShowEditMemoToolStripMenuItem.DropDownItems.Add(m)
        Next


    End Sub

    ''' <summary>
    ''' Builds the grid's context menu afresh on each opening and cancels it when no document is
    ''' shown. Memo or code commands appear only when the clicked cell is in the memo or code column
    ''' and its line is in Selection; a click in the category column or anywhere else adds nothing
    ''' there. The document commands are appended in every case that gets this far.
    ''' </summary>
    Private Sub DocumentContextMenuStrip_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles DocumentContextMenuStrip.Opening

        If CurrentDocument Is Nothing Then
            e.Cancel = True
            Exit Sub
        End If

        DocumentContextMenuStrip.Items.Clear()

        If DocumentDGV.ClickedCell IsNot Nothing Then

            If DocumentDGV.ClickedCell.ColumnIndex = DocumentDGV.MemoColIndex And Selection.Contains(DocumentDGV.ClickedLineNo) Then

                CreateMemoMenus()

            ElseIf DocumentDGV.ClickedCell.ColumnIndex = DocumentDGV.CodeColIndex And Selection.Contains(DocumentDGV.ClickedLineNo) Then

                CreateCodeMenus()

            ElseIf DocumentDGV.ClickedCell.ColumnIndex = DocumentDGV.CategoryColIndex Then
            End If

        End If

        AddDocumentContextDocumentMenus(DocumentContextMenuStrip)
        e.Cancel = False

    End Sub

    Private Sub DocumentTitleContextMenuStrip_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles DocumentTitleContextMenuStrip.Opening

        If CurrentDocument Is Nothing Then
            e.Cancel = True
            Exit Sub
        End If

        DocumentTitleContextMenuStrip.Items.Clear()

        AddDocumentContextDocumentMenus(DocumentTitleContextMenuStrip)

        e.Cancel = False

    End Sub

    ''' <summary>
    ''' Appends the document commands, preceded by a separator only when the menu already holds
    ''' items; the title menu is cleared first, so it starts without one.
    ''' </summary>
    Private Sub AddDocumentContextDocumentMenus(ByVal TheContextMenustrip As ContextMenuStrip)

        If CurrentDocument IsNot Nothing Then
            If TheContextMenustrip.Items.Count > 0 Then
                TheContextMenustrip.Items.Add("-")
            End If
            TheContextMenustrip.Items.Add("Document Information", Nothing, AddressOf DocumentInformationToolStripMenuItem_Click)
            TheContextMenustrip.Items.Add("Rename Document", Nothing, AddressOf RenameDocumentToolStripMenuItem_Click)
            TheContextMenustrip.Items.Add("Delete Document", My.Resources.DeleteHS, AddressOf DeleteDocumentToolStripMenuItem_Click)
            TheContextMenustrip.Items.Add("Document Display Font", Nothing, AddressOf DocumentDisplayToolStripMenuItem_Click)
        End If

    End Sub

    ''' <summary>
    ''' Builds the memo part of the grid's context menu. The show/edit and delete submenus list the
    ''' memos on the clicked line or on the selection, while the add submenu lists every memo in the
    ''' project. When reached from DocumentContextMenuStrip_Opening, the clicked line is already in
    ''' Selection, so HasSelection is True there.
    ''' </summary>
    Private Sub CreateMemoMenus()

        Dim ds As DataSet

        Dim ShowCommentsMenuitem As ToolStripMenuItem
        Dim DeleteCommentsMenuitem As ToolStripMenuItem
        Dim AddcommentsMenuitem As ToolStripMenuItem

        Dim AddNewCommentsMenuitem, addnewselectedcommentsmenuitem As ToolStripMenuItem

        Dim txt As String

        Dim HasSelection As Boolean

        Dim dt As DataTable

        HasSelection = Selection.Contains(DocumentDGV.ClickedLineNo)

        If Not HasSelection Then
            ' For a single line, the memo query uses the DocLineId of the Lines row at the clicked
            ' grid row index; this matches because ShowDocument adds grid rows in Lines order.
            ds = DB.GetDocLineComments(CurrentProject.ProjectPath,
                                                 CurrentProject.CurrentDocument.Lines.Rows(DocumentDGV.ClickedCell.RowIndex)("DocLineId"))
        Else
            ds = DB.GetSelectedComments(CurrentProject.ProjectPath, Selection.GetSQLString())
        End If

        ' iterate menu item text for showcomments 

        ShowCommentsMenuitem = New ToolStripMenuItem("Show (Edit) Memo", My.Resources.NoteHS)

        If ds.Tables(0).Rows.Count = 0 Then
            ShowCommentsMenuitem.Enabled = False
        End If

        If ds.Tables(0).Rows.Count >= 1 Then
            For Each r As DataRow In ds.Tables(0).Rows
                Dim tmp As New ToolStripMenuItem(CStr(r("CommentName")), Nothing, New EventHandler(AddressOf ShowCommentByNameMenuItem_Click))
                ShowCommentsMenuitem.DropDownItems.Add(tmp)
            Next
        End If

        DocumentContextMenuStrip.Items.Add(ShowCommentsMenuitem)

        ' Create add new memo menu
        If Not HasSelection Then
            ' The label uses the value in the grid's line-number column, not the zero-based row
            ' index.
            txt = "New Memo to line " & CStr(DocumentDGV.Rows(DocumentDGV.ClickedCell.RowIndex).Cells(DocumentDGV.LineNoColIndex).Value)
            AddNewCommentsMenuitem = New ToolStripMenuItem(txt, Nothing, New EventHandler(AddressOf NewCommentMenuItem_Click))
            DocumentContextMenuStrip.Items().Add(AddNewCommentsMenuitem)
        Else
            txt = "New Memo to selected lines"
            addnewselectedcommentsmenuitem = New ToolStripMenuItem(txt, Nothing, New EventHandler(AddressOf NewCommentMenuItem_Click))
            DocumentContextMenuStrip.Items().Add(addnewselectedcommentsmenuitem)
        End If

        ' create add existing memo menu
        If Not HasSelection Then
            txt = "Add Memo to line " & CStr(DocumentDGV.Rows(DocumentDGV.ClickedCell.RowIndex).Cells(DocumentDGV.LineNoColIndex).Value)
            AddcommentsMenuitem = New ToolStripMenuItem(txt)
            DocumentContextMenuStrip.Items().Add(AddcommentsMenuitem)
        Else
            txt = "Add Memo to selected lines"
            AddcommentsMenuitem = New ToolStripMenuItem(txt)
            DocumentContextMenuStrip.Items().Add(AddcommentsMenuitem)
        End If

        ' This submenu lists all project memos, not only attached ones, and it is disabled when
        ' the project has none.
        dt = DB.GetProjectComments(CurrentProject.ProjectPath)

        If dt.Rows.Count = 0 Then
            AddcommentsMenuitem.Enabled = False
        Else
            For Each r As DataRow In dt.Rows
                Dim tmp As New ToolStripMenuItem(CStr(r("CommentName")), Nothing, New EventHandler(AddressOf AddExistingCommentMenuItem_Click))
                AddcommentsMenuitem.DropDownItems.Add(tmp)
            Next
        End If

        ' Create remove menu item 
        txt = "Delete Memo"
        If HasSelection Then
            txt = txt & " from selected lines"
        Else
            txt = txt & " from line " & CStr(DocumentDGV.Rows(DocumentDGV.ClickedCell.RowIndex).Cells(DocumentDGV.LineNoColIndex).Value)
        End If
        DeleteCommentsMenuitem = New ToolStripMenuItem(txt)

        If ds.Tables(0).Rows.Count = 0 Then
            DeleteCommentsMenuitem.Enabled = False
        End If

        ' iterate menu item text for removing comments
        If ds.Tables(0).Rows.Count >= 1 Then
            For Each r As DataRow In ds.Tables(0).Rows
                Dim tmp As New ToolStripMenuItem(CStr(r("CommentName")), Nothing, New EventHandler(AddressOf DeleteCommentByNameMenuItem_Click))
                DeleteCommentsMenuitem.DropDownItems.Add(tmp)
            Next
        End If

        DocumentContextMenuStrip.Items().Add(DeleteCommentsMenuitem)

    End Sub

    ''' <summary>
    ''' Opens the memo popup for the clicked memo. The item's text is looked up by name to get the
    ''' memo id, and the row of the grid's current cell supplies the line id and line number passed
    ''' to LoadComment. InitMemoPopUp runs first because MemoPopUpForm is used right after it.
    ''' </summary>
    Private Sub ShowCommentByNameMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim commentname As String
        Dim commentid As Integer
        Dim myToolStripMI As ToolStripMenuItem
        Dim docLineId As Integer
        Dim lineNo As Integer

        ' Use the sender part to find out which menu item was clicked
        myToolStripMI = CType(sender, ToolStripMenuItem)

        ' Get the menu item text
        commentname = myToolStripMI.Text

        ' Use the name to get commentId
        commentid = DB.GetCommentIDByName(CurrentProject.ProjectPath, commentname)

        InitMemoPopUp()

        docLineId = CInt(DocumentDGV.Rows(DocumentDGV.CurrentCell.RowIndex).Cells(DocumentDGV.IdColIndex).Value)
        lineNo = CInt(DocumentDGV.Rows(DocumentDGV.CurrentCell.RowIndex).Cells(DocumentDGV.LineNoColIndex).Value)

        ' Use LoadComment to load the comment (and attached lines) and populate the popup screen
        MemoPopUpForm.LoadComment(CurrentProject.ProjectPath, lineNo, docLineId, commentid)

        MemoPopUpForm.Show()

    End Sub

    ''' <summary>
    ''' Prepares the memo popup with InitMemoPopUp, starts a new memo for the whole Selection, and
    ''' shows the popup modelessly, so the main form stays usable.
    ''' </summary>
    Private Sub NewCommentMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Initialize the pop up (clear list and picturebox text)
        InitMemoPopUp()

        ' Check if we have a single selection or multiple
        Dim HasSelection As Boolean = Selection.Contains(DocumentDGV.ClickedLineNo)

        ' Call NewComment with the selection
        MemoPopUpForm.NewComment(CurrentProject.ProjectPath, Selection)

        MemoPopUpForm.Show()


    End Sub

End Class
