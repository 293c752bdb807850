''' <summary>
''' Print documents rendered through a PreviewPrintController, as the preview dialogs do; Mono needs
''' an installed printer for that (the CUPS-PDF printer).
''' </summary>
Public Class PrintingTests

    ''' <summary>
    ''' Renders the whole document into memory through a PreviewPrintController, so no printer
    ''' output is made, and returns the number of pages produced. The controller stays on the
    ''' document, so later Print calls on it also go to preview.
    ''' </summary>
    Private Shared Function Pages(ByVal doc As PrintDocument) As Integer
        Dim preview As New PreviewPrintController()
        doc.PrintController = preview
        doc.Print()
        Return preview.GetPreviewPageInfo().Length
    End Function

    Private Shared Function Lines(ByVal count As Integer) As DataTable
        Dim table As New DataTable()
        table.Columns.Add("LineNo", GetType(Integer))
        table.Columns.Add("Text", GetType(String))
        For n As Integer = 1 To count
            table.Rows.Add(n, "line " & n)
        Next
        Return table
    End Function

    ''' <summary>
    ''' Two columns: the line number, headed Line and right-aligned, then the Text field.
    ''' </summary>
    Private Shared Function DocumentColumns() As PrintColumns
        Dim columns As New PrintColumns()
        columns.Add(New PrintColumn("LineNo", "Line", PrintColumn.Alignment.Right))
        columns.Add(New PrintColumn("Text"))
        Return columns
    End Function

    ''' <summary>The fewest rows that need a second page: one row more than page 1 holds.</summary>
    Private Shared Function RowsForTwoPages(ByVal pagesFor As Func(Of Integer, Integer)) As Integer
        ' Binary search for the smallest n in 1..512 with pagesFor(n) >= 2, assuming more rows
        ' never take fewer pages. If page 1 holds 40 rows: middle 256 gives two or more pages, so
        ' high = 256, and the range keeps halving until low = high = 41. If even 512 rows fit on
        ' one page, 512 comes back.
        Dim low As Integer = 1, high As Integer = 512
        While low < high
            Dim middle As Integer = (low + high) \ 2
            If pagesFor(middle) >= 2 Then high = middle Else low = middle + 1
        End While
        Return low
    End Function

    ''' <summary>Runs what prints on the default printer (CUPS-PDF) and returns the text of each page of its PDF.</summary>
    Private Shared Function PrintedPages(ByVal print As Action) As String()
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' Files stamped from one second before the print onwards count as its output; older PDFs
        ' in the folder are ignored.
        Dim before As Date = Now.AddSeconds(-1)
        print()
        Dim pdf As FileInfo = Nothing
        ' Polls every half second for up to 30 seconds; a file is accepted only from the third
        ' poll on, after at least 1.5 seconds, and the newest matching file wins.
        For wait As Integer = 1 To 60
            Threading.Thread.Sleep(500)
            pdf = If(Directory.Exists(folder), New DirectoryInfo(folder).GetFiles("*.pdf").Where(Function(f) f.LastWriteTime >= before).OrderBy(Function(f) f.LastWriteTime).LastOrDefault(), Nothing)
            If pdf IsNot Nothing AndAlso wait > 2 Then Exit For
        Next
        ' Fails the test when no new PDF appeared during the whole wait.
        Assert.NotNull(pdf)
        ' pdftotext with -layout keeps the page's column layout and writes the text to standard
        ' output, named by the final "-".
        Dim run As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & pdf.FullName & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim text As String = run.StandardOutput.ReadToEnd()
        ' Output is read to the end before waiting for exit, so a full output pipe cannot hold the
        ' child process up.
        run.WaitForExit()
        ' pdftotext ends each page with a form feed, so element 0 is page 1, element 1 is page 2,
        ' and an empty element can follow the last page.
        Return text.Split(ControlChars.FormFeed)
    End Function

    <Fact>
    Public Sub ATableTakesMorePagesAtWiderLineSpacingAndItsPrintedPagesHoldTheRowsOfItsPreview()
        ' Finds, for line spacing 1 and 2, the row count at which a table first needs a second
        ' page; the wider spacing must get there with fewer rows, and the failure message shows
        ' both counts.
        Dim thresholds = {1.0F, 2.0F}.Select(Function(spacing) RowsForTwoPages(Function(n) Pages(New TablePrintDocument("Project", "Title", Lines(n), New DataGridView(), DocumentColumns(), spacing)))).ToArray()
        Assert.True(thresholds(0) > thresholds(1), String.Join(",", thresholds))
        ' One row past a full page: on paper the last row is alone on page 2, each page under its header.
        Dim rows As Integer = thresholds(0)
        ' The Print method of a new document with its default controller is passed, so this run
        ' goes to the default printer rather than to a preview.
        Dim printed As String() = PrintedPages(AddressOf New TablePrintDocument("Project", "Title", Lines(rows), New DataGridView(), DocumentColumns(), 1).Print)
        Assert.Contains("line " & (rows - 1), printed(0))
        ' Each page's text carries " -- " followed by its page number.
        Assert.Contains(" -- 1", printed(0))
        Assert.Contains("line " & rows, printed(1))
        Assert.Contains(" -- 2", printed(1))
    End Sub

    <Fact>
    Public Sub ThePreviewShowsAndPrintsTheColumnsAndSpacingChosenInThePrintDialog()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            ImportDocument(p.ProjectPath, "Interview", "first line", "second line")
            ShowFirstDocument(form, p.ProjectPath)
            ' Set before the menu click that opens the print dialog; it ticks Text and Codes,
            ' chooses the document and picks the third spacing entry, which the check below
            ' expects to be 2.0.
            WhenShown("PrintDocumentDialog", Sub(dialog)
                                                 For Each box As String In {"TextCheckBox", "CodesCheckBox"}
                                                     CType(GetPrivate(dialog, box), CheckBox).Checked = True
                                                 Next
                                                 CType(GetPrivate(dialog, "DocumentRadioButton"), RadioButton).Checked = True
                                                 CType(GetPrivate(dialog, "LineSpacingComboBox"), ComboBox).SelectedIndex = 2
                                                 ClickButton(dialog, "OK_Button")
                                             End Sub)
            ' The preview window's own Print button.
            Dim shown As PrintDocument = Nothing
            WhenShown("PrintPreviewDialog", Sub(preview)
                                                shown = CType(preview, PrintPreviewDialog).Document
                                                Dim bar As ToolBar = preview.Controls.OfType(Of ToolBar)().First()
                                                ' Clicks the first toolbar button of the preview,
                                                ' its Print button, so the previewed document goes
                                                ' to the default printer before the preview closes.
                                                CallPrivate(bar, "OnButtonClick", New ToolBarButtonClickEventArgs(bar.Buttons(0)))
                                                preview.Close()
                                            End Sub)
            Dim printed As String() = PrintedPages(Sub() CallPrivate(form, "PrintPreviewToolStripMenuItem_Click", Nothing, EventArgs.Empty))
            ' The previewed document is the one the dialog set up: exactly the two ticked columns,
            ' Text then Codes, and spacing 2.
            Assert.Equal({"Text", "Codes"}, CType(GetPrivate(shown, "PrintColumns"), PrintColumns).Cast(Of PrintColumn).Select(Function(c) c.Name).ToArray())
            Assert.Equal(2.0F, CSng(GetPrivate(shown, "Linespacing")))
            Assert.Contains("second line", printed(0))
        End Using
    End Sub

    <Fact>
    Public Sub ALandscapePreviewShowsTheWholeLandscapePage()
        Dim table As DataTable = Lines(3)
        table.Columns.Add("Wide", GetType(String))
        ' Only the first row gets a 150-character value; the other rows leave Wide empty.
        table.Rows(0)("Wide") = New String("w"c, 150)
        Dim columns As PrintColumns = DocumentColumns()
        columns.Add(New PrintColumn("Wide", "Last"))
        Dim doc As New TablePrintDocument("Project", "Title", table, New DataGridView(), columns, 1)
        doc.DefaultPageSettings.Landscape = True
        Dim preview As New PreviewPrintController()
        doc.PrintController = preview
        doc.Print()
        Dim page As Image = preview.GetPreviewPageInfo()(0).Image
        Assert.True(page.Width > page.Height)
        ' Pos and Width of the third column are set while printing; the column must start inside
        ' the page image and end no further right than its width.
        Assert.True(columns(2).Pos >= 0 AndAlso columns(2).Pos + columns(2).Width <= page.Width)
    End Sub

    <Fact>
    Public Sub TheListAndSearchWindowsPreviewAndPrintTheirRows()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            ImportDocument(p.ProjectPath, "Interview", "a", "b")
            CodeInQualityAndExperience(p.ProjectPath, "Care")
            ShowFirstDocument(form, p.ProjectPath)
            ' Both lines get the code Care and a meaning unit, so each list and search window
            ' below has rows to print.
            SelectRows(form, 0, 1)
            AssignCode(form, "Care")
            AssignMeaningUnit(form, "Unit")

            Dim categoryList As New CategoryListForm()
            categoryList.SetProject(p.ProjectPath)
            Dim coreList As New CoreCategoryList()
            coreList.SetProject(p.ProjectPath)
            Dim textList As New MeaningUnitAndTextForm()
            textList.InitProject(p.ProjectPath)
            Dim codeList As New MeaningUnitAndCodeForm()
            codeList.InitProject(p.ProjectPath)
            Dim codeSearch As New SearchByCodeForm()
            ' The search windows are shown before their project is set, and then their first list
            ' entry is selected; the row check below needs that selection to yield rows.
            codeSearch.Show()
            codeSearch.SetProject(p.ProjectPath)
            CType(GetPrivate(codeSearch, "CodesListBox"), ListBox).SelectedIndex = 0
            Dim categorySearch As New SeachByCategoryForm()
            categorySearch.Show()
            categorySearch.SetProject(p.ProjectPath)
            CType(GetPrivate(categorySearch, "CategoriesListBox"), ListBox).SelectedIndex = 0

            For Each window As Form In {categoryList, coreList, textList, codeList, codeSearch, categorySearch}
                window.Show()
                Dim documents As New List(Of TablePrintDocument)
                ' Each window gets a preview click and a print click; each handler is registered
                ' before the click that shows its dialog, and both collect the document handed
                ' over.
                WhenShown("PrintPreviewDialog", Sub(preview)
                                                    documents.Add(CType(preview, PrintPreviewDialog).Document)
                                                    preview.Close()
                                                End Sub)
                CallPrivate(window, "PrintPreviewToolStripButton_Click", Nothing, EventArgs.Empty)
                ' The print dialog is cancelled: the document it was handed is the one to print.
                WhenShown("DialogForm", Sub(dialog)
                                            ' The print dialog's form keeps its PrintDialog in an
                                            ' owner field; its Document is taken before Cancel, so
                                            ' nothing reaches the printer.
                                            documents.Add(CType(GetPrivate(dialog, "owner"), PrintDialog).Document)
                                            dialog.DialogResult = DialogResult.Cancel
                                        End Sub)
                CallPrivate(window, "PrintToolStripButton_Click", Nothing, EventArgs.Empty)
                Assert.Equal(2, documents.Count)
                For Each document As TablePrintDocument In documents
                    Dim rows As Integer = CType(GetPrivate(document, "Table"), DataTable).Rows.Count
                    Assert.True(rows > 0, window.Name)
                    ' Rendering to preview advances PrintLine; when it ends equal to the table's
                    ' row count, every row was printed.
                    Pages(document)
                    Assert.Equal(rows, CInt(GetPrivate(document, "PrintLine")))
                Next
                window.Dispose()
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TheSelectionPrintsOnlyTheSelectedRows()
        Using form As New Form(), grid As New DataGridView()
            form.Controls.Add(grid)
            form.Show()
            Dim table As DataTable = Lines(100)
            grid.DataSource = table
            ' The grid sits on a shown form so its bound rows exist; ClearSelection drops the
            ' default selection so that only the last row is selected.
            grid.ClearSelection()
            grid.Rows(99).Selected = True
            Dim doc As New TablePrintDocument("Project", "Title", table, grid, DocumentColumns(), 1)
            Assert.True(Pages(doc) > 1)
            ' With the whole table the 100 rows need more than a page; with PrintRange.Selection
            ' only the one selected row is printed, on a single page.
            doc.PrinterSettings.PrintRange = PrintRange.Selection
            Assert.Equal(1, Pages(doc))
        End Using
    End Sub

    <Fact>
    Public Sub ADescriptionLongerThanAPageGoesOnToASecondPage()
        Assert.Equal(1, Pages(New SingleTextPrintDocument("Project", "Description", "A short description.")))
        ' 40 paragraphs of 40 words each, 1600 words in all, which the test expects to fill
        ' exactly two pages.
        Dim paragraph As String = String.Join(" ", Enumerable.Repeat("word", 40))
        Dim text As String = String.Join(vbCrLf, Enumerable.Repeat(paragraph, 40))
        Assert.Equal(2, Pages(New SingleTextPrintDocument("Project", "Description", text)))
    End Sub

    <Fact>
    Public Sub TheMemosOfADocumentArePrintedInLineOrder()
        Using p As New TestProject()
            Dim id As Integer = ImportDocument(p.ProjectPath, "Interview", "a", "b")
            ' The memo made first goes on line two and the second one on line one, so line order
            ' and creation order disagree; the list must follow the lines.
            DB.AddCommentToDocLine(p.ProjectPath, DB.GetDocLineIdByDocIdAndLineNo(p.ProjectPath, id, 2), DB.NewComment(p.ProjectPath, "First", "on line two"))
            DB.AddCommentToDocLine(p.ProjectPath, DB.GetDocLineIdByDocIdAndLineNo(p.ProjectPath, id, 1), DB.NewComment(p.ProjectPath, "Second", "on line one"))
            Dim project As New Project()
            project.Open(p.ProjectPath)
            project.SetCurrentDocument(id, "Interview")
            Dim memos As MemoList = project.CurrentDocument.GetDocumentMemos()
            Assert.Equal({"Second", "First"}, memos.Cast(Of Memo).Select(Function(m) m.Name).ToArray())
            Assert.Equal(1, Pages(New MemoPrintDocument("Project", "Memos - Interview", memos)))
        End Using
    End Sub

    <Fact>
    Public Sub TheCodeListPrintsEveryRowOfItsGrid()
        Using form As New Form(), grid As New DataGridView()
            form.Controls.Add(grid)
            ' No blank new-row line at the end, so the grid holds exactly the added rows.
            grid.AllowUserToAddRows = False
            grid.ColumnCount = 2
            grid.Columns(0).Name = "Code"
            grid.Columns(1).Name = "Count"
            form.Show()
            ' A new column list for each document, since printing sets each column's Pos, which
            ' the last check reads.
            Dim columns = Function() New List(Of PrintColumn) From {New PrintColumn("Code"), New PrintColumn("Count", "Count", PrintColumn.Alignment.Right)}
            Dim rows = Sub(n As Integer)
                           grid.Rows.Clear()
                           For i As Integer = 1 To n
                               grid.Rows.Add("code " & i, i)
                           Next
                       End Sub
            ' rows(n) refills the grid before each trial, so the search measures exactly n rows.
            Dim twoPages As Integer = RowsForTwoPages(Function(n)
                                                          rows(n)
                                                          Return Pages(New DataGridPrintDocument("Project", "Codes", grid, columns(), 1))
                                                      End Function)
            ' Every row is printed, also one left over after a full page.
            For Each n As Integer In {twoPages - 1, twoPages}
                rows(n)
                Dim doc As New DataGridPrintDocument("Project", "Codes", grid, columns(), 1)
                Pages(doc)
                Assert.Equal(n, CInt(GetPrivate(doc, "PrintLine")))
            Next
            ' A title nearly as wide as the page is whole on paper.
            Dim title As String = "Project: A project with a rather long name to check the title line on paper"
            Assert.Contains(title, PrintedPages(AddressOf New DataGridPrintDocument("Project", title, grid, columns(), 1).Print)(0))
            ' A code wider than the page leaves out the columns after it.
            grid.Rows.Add(New String("W"c, 100), 1)
            Dim wide As New DataGridPrintDocument("Project", "Codes", grid, New List(Of PrintColumn) From {New PrintColumn("Code"), New PrintColumn("Count"), New PrintColumn("Count", "Again")}, 1)
            Pages(wide)
            ' Columns that do not fit keep Pos -1: both columns after Code, including the repeated
            ' Count headed Again.
            Assert.Equal({-1.0F, -1.0F}, CType(GetPrivate(wide, "PrintColumns"), List(Of PrintColumn)).Skip(1).Select(Function(c) c.Pos).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub AMemoIsPrintedWholeOnPaper()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            Dim id As Integer = ImportDocument(p.ProjectPath, "Interview", "a", "b")
            Dim memo As String = "The patient mentions medication each time. Ask whether the rounds are well organised and whether the nurses explain the waiting. Also ask how the waiting is borne at night."
            DB.AddCommentToDocLine(p.ProjectPath, DB.GetDocLineIdByDocIdAndLineNo(p.ProjectPath, id, 1), DB.NewComment(p.ProjectPath, "Medication", memo))
            ShowFirstDocument(form, p.ProjectPath)
            WhenShown("PrintDocumentDialog", Sub(dialog)
                                                 CType(GetPrivate(dialog, "MemosRadioButton"), RadioButton).Checked = True
                                                 ClickButton(dialog, "OK_Button")
                                             End Sub)
            ' The print dialog is accepted through its accept button, so the memos go to the
            ' default printer.
            WhenShown("DialogForm", Sub(dialog) CType(GetPrivate(GetPrivate(dialog, "owner"), "accept_button"), Button).PerformClick())
            ' Pages are joined so that a word is found whichever page it landed on.
            Dim printed As String = String.Join(" ", PrintedPages(Sub() CallPrivate(form, "PrintToolStripMenuItem_Click", Nothing, EventArgs.Empty)))
            ' The words at the end of each wrapped line are on paper too.
            For Each word As String In memo.Split(" "c)
                Assert.Contains(word, printed)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PrintSettingsKeepTheStoredMarginsAndOrientationThroughThePrinterButton()
        Dim form As OpenCodeForm = NewMainForm()
        Dim settings As New PageSettings() With {.Margins = New Margins(40, 60, 20, 80), .Landscape = True}
        ' The private field is set by reflection so the dialog opens with these margins, in
        ' hundredths of an inch, and in landscape.
        form.GetType().GetField("storedPageSettings", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, settings)
        WhenShown("DialogForm", Sub(dialog)
                                    Dim setup As Object = GetPrivate(dialog, "owner")
                                    ' Registered inside the page setup handler, before the printer
                                    ' button opens its own form, which is answered with OK.
                                    WhenShown("PrinterForm", Sub(printer) printer.DialogResult = DialogResult.OK)
                                    CType(GetPrivate(setup, "button_printer"), Button).PerformClick()
                                    CType(GetPrivate(setup, "button_ok"), Button).PerformClick()
                                End Sub)
        CallPrivate(form, "PrintSettingsToolStripMenuItem_Click", Nothing, EventArgs.Empty)
        Dim stored As PageSettings = GetPrivate(form, "storedPageSettings")
        Assert.True(stored.Landscape)
        ' Mono's dialog holds whole millimetres: a margin can come back a hundredth of an inch or two smaller.
        Dim m As Margins = stored.Margins
        ' Example: 40 hundredths is 10.16 mm; held as 10 mm it comes back as 39.37 hundredths,
        ' about 39, inside the allowed -2..0.
        Assert.All({m.Left - 40, m.Right - 60, m.Top - 20, m.Bottom - 80}, Sub(d) Assert.InRange(d, -2, 0))
    End Sub

    <Fact>
    Public Sub EveryPreviewOfTheDocumentOpensOnItsFirstPage()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            ' 70 lines, enough for the preview to have a second page to move to.
            ImportDocument(p.ProjectPath, "Interview", Enumerable.Range(1, 70).Select(Function(n) "line " & n).ToArray())
            ShowFirstDocument(form, p.ProjectPath)
            Dim startPages As New List(Of Integer)
            For opening As Integer = 1 To 2
                WhenShown("PrintDocumentDialog", Sub(dialog)
                                                     CType(GetPrivate(dialog, "TextCheckBox"), CheckBox).Checked = True
                                                     CType(GetPrivate(dialog, "DocumentRadioButton"), RadioButton).Checked = True
                                                     ClickButton(dialog, "OK_Button")
                                                 End Sub)
                ' The second page is chosen in the preview's Page field, then the preview is closed.
                WhenShown("PrintPreviewDialog", Sub(window)
                                                    Dim pages As PrintPreviewControl = CType(window, PrintPreviewDialog).PrintPreviewControl
                                                    startPages.Add(pages.StartPage)
                                                    ' StartPage counts from zero, so 1 is the second
                                                    ' page; the next opening must still report 0.
                                                    pages.StartPage = 1
                                                    window.Close()
                                                End Sub)
                CallPrivate(form, "PrintPreviewToolStripMenuItem_Click", Nothing, EventArgs.Empty)
            Next
            ' Both openings start on page index 0, so the page left open last time is not carried
            ' over.
            Assert.Equal({0, 0}, startPages.ToArray())
        End Using
    End Sub

End Class
