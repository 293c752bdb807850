' Opens the project's list, category and search windows, sets up page settings, preview and
' printing for the current document, and attaches meaning units to the selected lines. Most helper
' windows are created on each call and shown modally with the project path. The code list,
' category manager and core category manager are kept in fields and reused, and the code list is
' given the same category manager instance. Printing shares storedPageSettings: ShowPrintSettings
' writes it only when its dialog returns OK, and the preview and print paths copy it into each new
' print document. Meaning-unit edits go to the database first; then the document is reloaded and
' grid cells are copied from its Lines table.
Imports System.Drawing.Printing

Partial Public Class OpenCodeForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Signature with no arguments, so a handler learns only that a change happened and must
    ''' re-read whatever it shows.
    ''' </summary>
    Public Delegate Sub CodeChangeEventHandler()

    Private Sub ShowAbout()
        Dim AboutBox As New AboutBox

        AboutBox.AppMoreInfo &= "%product% %copyright%"
        AboutBox.AppMoreInfo &= vbLf + vbLf + _
        "OpenCode is a freely distributable, copyrighted program, known as ""freeware"", " + _
        "for handling Qualitative Information."

        AboutBox.AppMoreInfo &= vbNewLine & vbNewLine
        AboutBox.AppMoreInfo &= "http://www.riverton-college.example/open-code/?languageId=1" & vbNewLine & vbNewLine
        AboutBox.AppMoreInfo &= "mailto:opencode@riverton-college.example"

        AboutBox.AppMoreInfo &= vbNewLine & vbNewLine
        AboutBox.AppMoreInfo &= "Suggested Citation (Harvard style):" & vbNewLine
        AboutBox.AppMoreInfo &= "Harbor Lane Research Group (2011). " & _
            "OpenCode 4.0. Riverton: Riverton College, Freedonia. Viewed yyyy-mm-dd, " & _
            "http://www.riverton-college.example/open-code/"

        AboutBox.AppMoreInfo &= vbNewLine & vbNewLine
        AboutBox.AppMoreInfo &= "Suggested Citation (Vancouver style):" & vbNewLine
        AboutBox.AppMoreInfo &= "Harbor Lane Research Group. " & _
            "OpenCode 4.0. Riverton: Riverton College, Freedonia, " & _
            "2011 [cited yyyy-mm-dd]. Available from: " & _
            "http://www.riverton-college.example/open-code/"

        ' Modal with this form as owner, so the method returns only after the box is closed; the
        ' reference is then dropped.
        AboutBox.ShowDialog(Me)
        AboutBox = Nothing
    End Sub

    Public Sub OpenCodeList()
        ' Created once and reused, so InitProject runs only on first creation and later calls just
        ' show the same window again.
        If CodeListForm Is Nothing Then
            CodeListForm = New OpenCode.CodeListForm(Me)
            CodeListForm.Owner = Me
            ' This may still be Nothing if the category manager has not been opened yet;
            ' OpenManageCategories patches the reference later, so the two forms share one
            ' instance whichever opens first.
            CodeListForm.ManageCategoriesForm = ManageCategoriesForm
            CodeListForm.InitProject(CurrentProject.ProjectPath)
        End If
        CodeListForm.Show()
    End Sub

    Public Sub OpenManageCategories()
        ' Same single-instance pattern as the code list; SetProject runs only when the form is
        ' first built.
        If ManageCategoriesForm Is Nothing Then
            ManageCategoriesForm = New OpenCode.ManageCategoriesForm(Me)
            ManageCategoriesForm.SetProject(CurrentProject.ProjectPath)
            If CodeListForm IsNot Nothing Then CodeListForm.ManageCategoriesForm = ManageCategoriesForm
        End If
        ManageCategoriesForm.Show()
    End Sub

    Private Sub OpenSearchByCode()
        ' Opening this search form requires a loaded project; without one the call does nothing.
        ' The methods below read CurrentProject.ProjectPath directly, so their callers must ensure
        ' a project is open.
        If CurrentProject IsNot Nothing Then
            Dim SearchByCodeForm As New OpenCode.SearchByCodeForm
            SearchByCodeForm.SetProject(CurrentProject.ProjectPath)
            SearchByCodeForm.ShowDialog()
        End If
    End Sub

    Public Sub OpenCategoryList()
        Dim CategoryListForm As New OpenCode.CategoryListForm
        CategoryListForm.SetProject(CurrentProject.ProjectPath)
        CategoryListForm.ShowDialog()
    End Sub

    Public Sub OpenSearchByCategory()
        Dim SeachByCategoryForm As New OpenCode.SeachByCategoryForm()
        SeachByCategoryForm.SetProject(CurrentProject.ProjectPath)
        SeachByCategoryForm.ShowDialog()
    End Sub

    Public Sub OpenManageCoreCategories()
        ' Kept in a field yet shown modally, so each reopening reuses the same instance and
        ' whatever state it kept from the last time.
        If ManageCoreCategories Is Nothing Then
            ManageCoreCategories = New OpenCode.ManageCoreCategories(Me)
            ManageCoreCategories.SetProject(CurrentProject.ProjectPath)
        End If
        ManageCoreCategories.ShowDialog()
    End Sub

    Public Sub OpenCoreCategoryList()
        Dim CoreCategoryListForm As New OpenCode.CoreCategoryList
        CoreCategoryListForm.SetProject(CurrentProject.ProjectPath)
        CoreCategoryListForm.ShowDialog()
    End Sub

    Private Sub ShowPrintSettings()
        ' The dialog edits a throwaway PrintDocument, so Cancel leaves storedPageSettings
        ' unchanged; only OK copies the dialog's settings back.
        Try

            ' Change page settings
            Dim doc As New PrintDocument()
            doc.DefaultPageSettings = storedPageSettings
            Dim dlg As New System.Windows.Forms.PageSetupDialog()
            dlg.Document = doc
            Dim result As DialogResult = PageSetupDialogHelper.ShowDialog(dlg, Me)
            ' After its Printer... button Mono's dialog keeps the changes in page settings of its own.
            If result = DialogResult.OK Then storedPageSettings = dlg.PageSettings
        Catch ex As System.Exception
            ' The full exception goes to the trace output, while the user sees only its message.
            Trace.WriteLine(ex.ToString())
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub ShowPrintPreview()
        'Set Print Preview size
        PrintPreviewDialog1.PrintPreviewControl.AutoZoom = False
        PrintPreviewDialog1.PrintPreviewControl.Zoom = 1
        ' Mono keeps the page last shown, also past the next document's last page.
        PrintPreviewDialog1.PrintPreviewControl.StartPage = 0
        ' The dialog is resized on every call, so any size the user set last time is reset.
        PrintPreviewDialog1.Height = 750
        PrintPreviewDialog1.Width = 650

        'Select Columns to print 
        PrintColumns.Clear()
        ' PrintColumns is rebuilt before the options dialog opens. Memo, code and category columns
        ' are added only when the document has at least one of them, so empty columns take no page
        ' width. The table document later takes its columns from
        ' PrintDocumentDialog.GetPrintColumns.
        PrintColumns.Add(New PrintColumn("LineNo", "LineNo", PrintColumn.Alignment.Right))
        PrintColumns.Add(New PrintColumn("Text"))
        If CurrentProject.CurrentDocument.NumberOfMemos > 0 Then PrintColumns.Add(New PrintColumn("CommentId"))
        If CurrentProject.CurrentDocument.NumberOfCodes > 0 Then PrintColumns.Add(New PrintColumn("Codes"))
        If CurrentProject.CurrentDocument.NumberOfCategories > 0 Then PrintColumns.Add(New PrintColumn("Categories"))

        'Select what to print: Doc, Memos, Description
        PrintDocumentDialog.ShowDialog()

        'Check result
        If PrintDocumentDialog.DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' If none of the three options is checked, printDoc is never assigned and the preview
        ' keeps the Document it was last given.
        Dim printDoc As PrintDocument

        If PrintDocumentDialog.MemosRadioButton.Checked Then
            'Format Memos
            Dim memos As MemoList = CurrentProject.CurrentDocument.GetDocumentMemos()
            Dim memoDocHeader As String = "Memos - " & CurrentProject.CurrentDocument.Name
            printDoc = New MemoPrintDocument(CurrentProject.ProjectName, memoDocHeader, memos)
            PrintPreviewDialog1.Document = printDoc
            ' Stored settings are applied only when present; otherwise the new document keeps its
            ' own default page settings. They are set before the preview renders.
            If storedPageSettings IsNot Nothing Then printDoc.DefaultPageSettings = storedPageSettings

        ElseIf PrintDocumentDialog.DocumentRadioButton.Checked Then
            'Format Document
            Dim DocumentHeader As String = "Document: " & CurrentProject.CurrentDocument.Name

            ' The table document receives both the Lines data and the grid, plus the chosen
            ' columns and line spacing.
            printDoc = New TablePrintDocument(CurrentProject.ProjectName, DocumentHeader, _
                CurrentDocument, DocumentDGV, _
                PrintDocumentDialog.GetPrintColumns, PrintDocumentDialog.LineSpacing)

            PrintPreviewDialog1.Document = printDoc
            If storedPageSettings IsNot Nothing Then printDoc.DefaultPageSettings = storedPageSettings

        ElseIf PrintDocumentDialog.DescriptionRadioButton.Checked Then
            'Format Description
            Dim DescriptionHeader As String = "Description - " & CurrentProject.CurrentDocument.Name
            Dim Description As String = CurrentProject.CurrentDocument.Description

            printDoc = New SingleTextPrintDocument(CurrentProject.ProjectName, DescriptionHeader, _
                Description)
            PrintPreviewDialog1.Document = printDoc
            If storedPageSettings IsNot Nothing Then printDoc.DefaultPageSettings = storedPageSettings

        End If


        PrintPreviewDialog1.Icon = Icon
        ' If PrintFromPreview throws, the preview dialog is not shown and only the exception
        ' message is displayed.
        Try
            PrintFromPreview(PrintPreviewDialog1)
            PrintPreviewDialog1.ShowDialog()

        Catch exc As Exception
            MessageBox.Show(exc.Message)
        End Try
    End Sub

    Private Sub ShowPrint()
        'Select Columns to print 
        PrintColumns.Clear()
        ' Same column choice as the preview, except that LineNo keeps the default alignment here
        ' instead of right alignment.
        PrintColumns.Add(New PrintColumn("LineNo"))
        PrintColumns.Add(New PrintColumn("Text"))
        If CurrentProject.CurrentDocument.NumberOfMemos > 0 Then PrintColumns.Add(New PrintColumn("CommentId"))
        If CurrentProject.CurrentDocument.NumberOfCodes > 0 Then PrintColumns.Add(New PrintColumn("Codes"))
        If CurrentProject.CurrentDocument.NumberOfCategories > 0 Then PrintColumns.Add(New PrintColumn("Categories"))

        'Select what to print: Doc, Memos, Description
        PrintDocumentDialog.ShowDialog()

        'Check result
        If PrintDocumentDialog.DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' Three typed variables are used instead of one, and the branch at Print time re-checks
        ' the radio buttons in the same order. Both checks must stay in step, or Print would be
        ' called on Nothing.
        Dim MemoPrintDocument As MemoPrintDocument = Nothing
        Dim TablePrintDocument As TablePrintDocument = Nothing
        Dim TextPrintDocument As SingleTextPrintDocument = Nothing

        If PrintDocumentDialog.MemosRadioButton.Checked Then
            'Format Memos
            Dim memos As MemoList = CurrentProject.CurrentDocument.GetDocumentMemos()
            Dim DocumentHeader As String = "Memos - " & CurrentProject.CurrentDocument.Name
            MemoPrintDocument = New MemoPrintDocument(CurrentProject.ProjectName, DocumentHeader, memos)
            PrintDialog1.Document = MemoPrintDocument          'print setup
            If storedPageSettings IsNot Nothing Then MemoPrintDocument.DefaultPageSettings = storedPageSettings
            ' Printing only the selection is offered just for the document table, and only when
            ' some grid rows are selected.
            PrintDialog1.AllowSelection = False

        ElseIf PrintDocumentDialog.DocumentRadioButton.Checked Then
            'Format Document
            Dim DocumentHeader As String = "Document: " & CurrentProject.CurrentDocument.Name
            TablePrintDocument = New TablePrintDocument(CurrentProject.ProjectName, DocumentHeader, _
                CurrentDocument, DocumentDGV, _
                PrintDocumentDialog.GetPrintColumns, PrintDocumentDialog.LineSpacing)

            PrintDialog1.Document = TablePrintDocument        'print setup
            If storedPageSettings IsNot Nothing Then TablePrintDocument.DefaultPageSettings = storedPageSettings
            PrintDialog1.AllowSelection = Selection.NumberOfRows > 0

        ElseIf PrintDocumentDialog.DescriptionRadioButton.Checked Then
            'Format Description
            Dim DescriptionHeader As String = "Description - " & CurrentProject.CurrentDocument.Name
            Dim Description As String = CurrentProject.CurrentDocument.Description

            TextPrintDocument = New SingleTextPrintDocument(CurrentProject.ProjectName, DescriptionHeader, _
                Description)
            PrintDialog1.Document = TextPrintDocument           'print setup
            If storedPageSettings IsNot Nothing Then TextPrintDocument.DefaultPageSettings = storedPageSettings
            PrintDialog1.AllowSelection = False
        End If

        ' The page range is enabled and pre-filled as 1 to 1; the printer settings belong to
        ' PrintDialog1, so this reset happens on every call.
        PrintDialog1.AllowSomePages = True
        PrintDialog1.PrinterSettings.FromPage = 1
        PrintDialog1.PrinterSettings.ToPage = 1
        Try
            ' Nothing is printed unless the printer dialog returns OK; failures from Print are
            ' reported as a message.
            If PrintDialog1.ShowDialog() = DialogResult.OK Then

                If PrintDocumentDialog.MemosRadioButton.Checked Then
                    MemoPrintDocument.Print()
                ElseIf PrintDocumentDialog.DocumentRadioButton.Checked Then
                    TablePrintDocument.Print()        ' print doc
                ElseIf PrintDocumentDialog.DescriptionRadioButton.Checked Then
                    TextPrintDocument.Print()
                End If
            End If

        Catch exc As Exception
            MessageBox.Show(exc.Message)
        End Try

    End Sub

    Private Sub DocumentTitlePanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocumentTitlePanel.Click, DocumentTitleLabel.Click
        ' Clicking the title panel or its label deselects all grid lines.
        DocumentDGV.ClearSelection()
    End Sub

    Private Sub categoryForm_CategoryChange() Handles ManageCategoriesForm.CategoryChange
        ' The guard tests the form's CurrentDocument, the Lines table, but the reload goes through
        ' CurrentProject.CurrentDocument. Categories are reloaded from the project before the grid
        ' is refreshed.
        If Not CurrentDocument Is Nothing Then
            CurrentProject.CurrentDocument.UpdateDocumentCategories()
            UpdateCategory()
        End If
    End Sub

    ''' <summary>
    ''' Copies Lines column 6 into each row's category cell and column 7 into its core category
    ''' cell. Grid row i must match Lines row i, and the grid needs at least as many rows as Lines.
    ''' </summary>
    Private Sub UpdateCategory()
        Dim i As Integer
        For i = 0 To CurrentProject.CurrentDocument.Lines.Rows.Count - 1
            DocumentDGV.Rows(i).Cells(DocumentDGV.CategoryColIndex).Value = CurrentProject.CurrentDocument.Lines.Rows(i).Item(6)
            DocumentDGV.Rows(i).Cells(DocumentDGV.CoreCategoryColIndex).Value = CurrentProject.CurrentDocument.Lines.Rows(i).Item(7)
        Next
    End Sub

    ''' <summary>
    ''' Same reload as the category handler, but only the core category column is refreshed
    ''' afterwards.
    ''' </summary>
    Private Sub CoreCategoryForm_CoreCategoryChange() Handles ManageCoreCategories.CoreCategoryChange
        If Not CurrentDocument Is Nothing Then

            CurrentProject.CurrentDocument.UpdateDocumentCategories()
            UpdateCoreCategory()
        End If
    End Sub

    ''' <summary>
    ''' Refreshes only the core category cells from Lines column 7, using the same row-by-row
    ''' matching as UpdateCategory.
    ''' </summary>
    Private Sub UpdateCoreCategory()
        Dim i As Integer
        For i = 0 To CurrentProject.CurrentDocument.Lines.Rows.Count - 1
            DocumentDGV.Rows(i).Cells(DocumentDGV.CoreCategoryColIndex).Value = CurrentProject.CurrentDocument.Lines.Rows(i).Item(7)
        Next
    End Sub

    Private Sub MainForm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim RemainingWidth As Integer
        Dim fixedDocWidth As Integer
        Dim fixedCodeWidth As Integer


        ' Width beyond 1000 px is shared equally by the three boxes. Example: width 1300 gives 300
        ' spare, so the document box is 220+100=320 and each code box is 160+100=260.
        ' Mono's fonts make the labels and buttons wider than the 460 px left to them, so the
        ' 1000 px are the boxes' 540 px, 2 px for rounding the thirds, the border and the others.
        Dim fixedWidth As Integer = 542 + Me.Width - Me.ClientSize.Width + ToolStrip2.Padding.Horizontal + ToolStrip2.Items.Cast(Of ToolStripItem).Sum(Function(i) If(TypeOf i Is ToolStripComboBox, 0, i.Width) + i.Margin.Horizontal)

        fixedDocWidth = 220
        fixedCodeWidth = 160


        ' Negative when the form is narrower than fixedWidth, which shrinks all three boxes below
        ' their base widths; for example, 300 px too narrow takes 100 from each.
        RemainingWidth = Me.Width - fixedWidth

        ' The division is floating point and CInt rounds to nearest, ties to even, so a spare of
        ' 301 gives each box 100 (from 100.33).
        DocumentToolStripComboBox.ComboBox.Width = fixedDocWidth + CInt(RemainingWidth / 3)
        CodeToolStripComboBox.ComboBox.Width = fixedCodeWidth + CInt(RemainingWidth / 3)
        SelectedCodesToolStripComboBox.ComboBox.Width = fixedCodeWidth + CInt(RemainingWidth / 3)

    End Sub

    Private Sub OpenMUToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenMUToolStripButton.Click
        ' Toggles the meaning-unit toolbar. The document panel moves down 24 px and loses 24 px of
        ' height to make room; the Else branch undoes exactly that, so the two branches must
        ' change by the same amount.
        OpenMUToolStripButton.Checked = Not OpenMUToolStripButton.Checked
        ToolStrip3.Visible = OpenMUToolStripButton.Checked
        If ToolStrip3.Visible Then
            DocumentViewPanel.Location = New System.Drawing.Point(DocumentViewPanel.Location.X, DocumentViewPanel.Location.Y + 24)
            DocumentViewPanel.Size = New System.Drawing.Size(DocumentViewPanel.Size.Width, DocumentViewPanel.Size.Height - 24)
            ' The combo list is reloaded from the database each time the bar is opened.
            ShowMeaningUnits()
            OpenMUToolStripButton.Text = "Close " + CurrentProject.MeaningUnitHeader
        Else
            DocumentViewPanel.Location = New System.Drawing.Point(DocumentViewPanel.Location.X, DocumentViewPanel.Location.Y + -24)
            DocumentViewPanel.Size = New System.Drawing.Size(DocumentViewPanel.Size.Width, DocumentViewPanel.Size.Height + 24)
            OpenMUToolStripButton.Text = "Open " + CurrentProject.MeaningUnitHeader
        End If

    End Sub

    Private Sub AddMUToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddMUToolStripButton.Click
        AddMeaningUnitToSelectedLines()
    End Sub

    Private Sub AddMeaningUnitToSelectedLines()
        ' At least one selected line is required. A blank combo text skips validation and leaves
        ' MeaningUnitId at 0, which is the id passed on for the selected lines.
        If Me.Selection.Count = 0 Then
            MsgBox("No line selected.")
            Exit Sub
        End If
        If MUToolStripComboBox.Text.Trim.Length > 0 Then
            Dim errorMessage As String = ""
            ' When the check fails, the caret goes to the end of the typed text so the user can
            ' correct it.
            If MeaningUnit.MeaningUnitNotOK(MUToolStripComboBox.Text, errorMessage) Then
                MessageBox.Show(errorMessage, CurrentProject.MeaningUnitHeader + "Meaning Unit Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                MUToolStripComboBox.Focus()
                MUToolStripComboBox.SelectionStart = MUToolStripComboBox.Text.Length
                MUToolStripComboBox.SelectionLength = 0
                Exit Sub
            End If
        End If

        ToolStripStatusLabel1.Text = "Adding Meaning Unit ..."

        Dim MeaningUnitId As Integer = 0

        If MUToolStripComboBox.Text.Trim.Length > 0 Then
            ' Looks up an existing unit by trimmed text; 0 means none was found, so the unit is
            ' created and looked up again to obtain its new id.
            MeaningUnitId = DB.GetMeaningUnitIdByText(CurrentProject.ProjectPath, MUToolStripComboBox.Text.Trim)
            If MeaningUnitId = 0 Then
                DB.NewMeaningUnit(CurrentProject.ProjectPath, MUToolStripComboBox.Text.Trim)
                MeaningUnitId = DB.GetMeaningUnitIdByText(CurrentProject.ProjectPath, MUToolStripComboBox.Text.Trim)
            End If
        End If

        Dim DocumentId As Integer = CurrentProject.CurrentDocument.Id

        ' The meaning units the selected lines had before are read before the replacement, so they
        ' can be checked once the replacement is done.
        Dim dt As DataTable = DB.GetSelectedMeaningUnits(CurrentProject.ProjectPath, DocumentId, Selection.GetSQLString)
        DB.ReplaceSelectedMeaningUnits(CurrentProject.ProjectPath, DocumentId, MeaningUnitId, Selection.GetSQLString)

        ' The document is reloaded so that Lines reflects the database; the grid cells are then
        ' copied from it.
        CurrentProject.CurrentDocument.LoadDocument(DocumentId, CurrentProject.CurrentDocument.Name)
        CurrentDocument = CurrentProject.CurrentDocument.Lines
        UpdateMeaningUnitForSelection()

        Dim dr As DataRow
        ' Each previous unit that is no longer attached to any line is deleted, so replacing a
        ' unit on its last lines also removes it from the project.
        For Each dr In dt.Rows
            If Not dr.Item("MeaningUnitId") Is DBNull.Value Then
                Dim oldMeaningUnitId As Integer = dr.Item("MeaningUnitId")
                Dim doclinesdt As DataTable = DB.GetDocLinesForMeaningUnit(CurrentProject.ProjectPath, oldMeaningUnitId)
                If doclinesdt.Rows.Count = 0 Then DB.RemoveMeaningUnit(CurrentProject.ProjectPath, oldMeaningUnitId)
            End If
        Next
        ' The combo is refilled because a unit may have been created or removed above.
        ShowMeaningUnits()
        ToolStripStatusLabel1.Text = CurrentProject.MeaningUnitHeader + " added/replaced."

    End Sub

    Private Sub UpdateMeaningUnitForSelection()
        Dim lastLineNo As Integer
        Dim i As Integer
        Dim firstLineNo As Integer
        firstLineNo = Selection.Item(0).StartPos
        If firstLineNo > 1 Then firstLineNo -= 1
        lastLineNo = Selection.Item(Selection.Count - 1).EndPos
        If lastLineNo < DocumentDGV.Rows.Count Then lastLineNo += 1
        For i = firstLineNo To lastLineNo
            DocumentDGV.Rows(i - 1).Cells(DocumentDGV.MeaningUnitColIndex).Value = CurrentProject.CurrentDocument.Lines.Rows(i - 1).Item(4)
        Next
    End Sub

    Private Sub ShowMeaningUnits()
        Dim meaningUnits As DataTable = DB.GetMeaningUnits(CurrentProject.ProjectPath)
        ' The typed text is saved before Items.Clear and restored after SelectedIndex is set to
        ' -1, so text the user has not yet applied survives the refresh.
        Dim meaningUnitText As String = MUToolStripComboBox.Text
        MUToolStripComboBox.Items.Clear()
        Dim meaningUnit As OpenCode.MeaningUnit

        Dim dr As DataRow
        For Each dr In meaningUnits.Rows
            meaningUnit = New OpenCode.MeaningUnit(dr.Item("MeaningUnitId"), dr.Item("MeaningUnitText"))
            MUToolStripComboBox.Items.Add(meaningUnit)
        Next
        MUToolStripComboBox.SelectedIndex = -1
        MUToolStripComboBox.Text = meaningUnitText
    End Sub

    Private Sub RephraseMeaningUnitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RephraseMeaningUnitToolStripMenuItem.Click
        OpenRephraseMeaningUnit()
    End Sub

    Private Sub MeaningUnitAndTextListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeaningUnitAndTextListToolStripMenuItem.Click
        OpenMeaningUnitAndTextList()
    End Sub

    Private Sub MeaningUnitAndCodeListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeaningUnitAndCodeListToolStripMenuItem.Click
        OpenMeaningUnitAndCodeList()
    End Sub

    Private Sub CoreCategoryListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CoreCategoryListToolStripMenuItem.Click
        OpenCoreCategoryList()
    End Sub

    Public Sub OpenMeaningUnitAndTextList()
        ' Modal and created fresh on each call, so it always loads the current project; the
        ' reference is dropped once it closes.
        Dim u As New MeaningUnitAndTextForm
        u.InitProject(CurrentProject.ProjectPath)
        u.ShowDialog()
        u = Nothing
    End Sub

    Public Sub OpenMeaningUnitAndCodeList()
        Dim u As New MeaningUnitAndCodeForm
        u.InitProject(CurrentProject.ProjectPath)
        u.ShowDialog()
        u = Nothing
    End Sub

    Private Sub OpenRephraseMeaningUnit()
        ' Only an OK result triggers the reload; the unit list is refreshed only while the
        ' meaning-unit bar is open.
        If CurrentProject IsNot Nothing Then
            Dim RephraseMeaningUnitForm As New OpenCode.RephraseMeaningUnitForm()
            RephraseMeaningUnitForm.Init(CurrentProject.ProjectPath)
            If RephraseMeaningUnitForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                CurrentProject.CurrentDocument.LoadDocument(CurrentProject.CurrentDocument.Id, CurrentProject.CurrentDocument.Name)
                If CurrentDocument IsNot Nothing Then CurrentDocument = CurrentProject.CurrentDocument.Lines
                UpdateMeaningUnit()
                If OpenMUToolStripButton.Checked Then
                    ShowMeaningUnits()
                End If
                ToolStripStatusLabel1.Text = "Meaning Unit rephrased."
            End If
        End If
    End Sub

    Private Sub CoreCatTreeViewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CoreCatTreeViewToolStripMenuItem.Click
        ' A new tree form is built and shown modally on every click, using the current project
        ' path.
        Dim CoreCatTree As New CoreCatTreeForm
        CoreCatTree.SetProject(CurrentProject.ProjectPath)
        CoreCatTree.ShowDialog()
    End Sub

End Class
