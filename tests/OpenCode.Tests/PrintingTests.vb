''' <summary>
''' Print documents rendered through a PreviewPrintController, as the preview dialogs do; Mono needs
''' an installed printer for that (the CUPS-PDF printer).
''' </summary>
Public Class PrintingTests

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

    Private Shared Function DocumentColumns() As PrintColumns
        Dim columns As New PrintColumns()
        columns.Add(New PrintColumn("LineNo", "Line", PrintColumn.Alignment.Right))
        columns.Add(New PrintColumn("Text"))
        Return columns
    End Function

    ''' <summary>The fewest rows that need a second page: one row more than page 1 holds.</summary>
    Private Shared Function RowsForTwoPages(ByVal pagesFor As Func(Of Integer, Integer)) As Integer
        Dim low As Integer = 1, high As Integer = 512
        While low < high
            Dim middle As Integer = (low + high) \ 2
            If pagesFor(middle) >= 2 Then high = middle Else low = middle + 1
        End While
        Return low
    End Function

    <Fact>
    Public Sub ATableTakesMorePagesAtWiderLineSpacingAndPrintsItsLastRow()
        Dim thresholds = {1.0F, 1.5F, 2.0F}.Select(Function(spacing) RowsForTwoPages(Function(n) Pages(New TablePrintDocument("Project", "Title", Lines(n), New DataGridView(), DocumentColumns(), spacing)))).ToArray()
        Assert.True(thresholds(0) > thresholds(1) AndAlso thresholds(1) > thresholds(2), String.Join(",", thresholds))
        ' One row past a full page is the last row, alone on page 2.
        Assert.Equal(2, Pages(New TablePrintDocument("Project", "Title", Lines(thresholds(0)), New DataGridView(), DocumentColumns(), 1)))
        Assert.Equal(3, Pages(New TablePrintDocument("Project", "Title", Lines(3 * thresholds(0)), New DataGridView(), DocumentColumns(), 1)))
    End Sub

    <Fact>
    Public Sub TheDocumentPrintsTheColumnsAndSpacingChosenInThePrintDialog()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            ImportDocument(p.ProjectPath, "Interview", "a", "b")
            ShowFirstDocument(form, p.ProjectPath)
            Dim dialog As PrintDocumentDialog = GetPrivate(form, "PrintDocumentDialog")
            For Each box As String In {"LineNoCheckBox", "TextCheckBox", "MUCheckBox", "CodesCheckBox", "CategoriesCheckBox", "CoreCategoryCheckBox", "CommentIdCheckBox"}
                CType(GetPrivate(dialog, box), CheckBox).Checked = True
            Next
            dialog.DocumentRadioButton.Checked = True
            CType(GetPrivate(dialog, "LineSpacingComboBox"), ComboBox).SelectedIndex = 2
            CallPrivate(dialog, "OK_Button_Click", Nothing, EventArgs.Empty)
            Assert.Equal(2.0F, dialog.LineSpacing)
            ' As the main window's Print Preview builds it.
            Dim doc As New TablePrintDocument("Project", "Document: Interview", GetPrivate(form, "CurrentDocument"), GetPrivate(form, "DocumentDGV"), dialog.GetPrintColumns(), dialog.LineSpacing)
            Assert.Equal(1, Pages(doc))
        End Using
    End Sub

    ''' <summary>Prints the document on the default printer (CUPS-PDF) and returns the text of each page of its PDF.</summary>
    Private Shared Function PrintedPages(ByVal doc As PrintDocument) As String()
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim before As Date = Now.AddSeconds(-1)
        doc.Print()
        Dim pdf As FileInfo = Nothing
        For wait As Integer = 1 To 60
            Threading.Thread.Sleep(500)
            pdf = If(Directory.Exists(folder), New DirectoryInfo(folder).GetFiles("*.pdf").Where(Function(f) f.LastWriteTime >= before).OrderBy(Function(f) f.LastWriteTime).LastOrDefault(), Nothing)
            If pdf IsNot Nothing AndAlso wait > 2 Then Exit For
        Next
        Assert.NotNull(pdf)
        Dim run As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & pdf.FullName & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim text As String = run.StandardOutput.ReadToEnd()
        run.WaitForExit()
        Return text.Split(ControlChars.FormFeed)
    End Function

    <Fact>
    Public Sub APrintedPageHoldsTheRowsAndHeaderOfItsPreview()
        Dim rows As Integer = RowsForTwoPages(Function(n) Pages(New TablePrintDocument("Project", "Title", Lines(n), New DataGridView(), DocumentColumns(), 1)))
        Dim printed As String() = PrintedPages(New TablePrintDocument("Project", "Title", Lines(rows), New DataGridView(), DocumentColumns(), 1))
        Assert.Contains("line " & (rows - 1), printed(0))
        Assert.Contains(" -- 1", printed(0))
        Assert.Contains("line " & rows, printed(1))
        Assert.Contains(" -- 2", printed(1))
    End Sub

    <Fact>
    Public Sub ALandscapePreviewShowsTheWholeLandscapePage()
        Dim table As DataTable = Lines(3)
        table.Columns.Add("Wide", GetType(String))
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
        Assert.True(columns(2).Pos >= 0 AndAlso columns(2).Pos + columns(2).Width <= page.Width)
    End Sub

    <Fact>
    Public Sub TheSelectionPrintsOnlyTheSelectedRows()
        Using form As New Form(), grid As New DataGridView()
            form.Controls.Add(grid)
            form.Show()
            Dim table As DataTable = Lines(100)
            grid.DataSource = table
            grid.ClearSelection()
            grid.Rows(99).Selected = True
            Dim doc As New TablePrintDocument("Project", "Title", table, grid, DocumentColumns(), 1)
            Assert.True(Pages(doc) > 1)
            doc.PrinterSettings.PrintRange = PrintRange.Selection
            Assert.Equal(1, Pages(doc))
        End Using
    End Sub

    <Fact>
    Public Sub ADescriptionLongerThanAPageGoesOnToASecondPage()
        Assert.Equal(1, Pages(New SingleTextPrintDocument("Project", "Description", "A short description.")))
        Dim paragraph As String = String.Join(" ", Enumerable.Repeat("word", 40))
        Dim text As String = String.Join(vbCrLf, Enumerable.Repeat(paragraph, 40))
        Assert.Equal(2, Pages(New SingleTextPrintDocument("Project", "Description", text)))
    End Sub

    <Fact>
    Public Sub TheMemosOfADocumentArePrintedInLineOrder()
        Using p As New TestProject()
            Dim id As Integer = ImportDocument(p.ProjectPath, "Interview", "a", "b")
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
            grid.AllowUserToAddRows = False
            grid.ColumnCount = 2
            grid.Columns(0).Name = "Code"
            grid.Columns(1).Name = "Count"
            form.Show()
            Dim columns = Function() New List(Of PrintColumn) From {New PrintColumn("Code"), New PrintColumn("Count", "Count", PrintColumn.Alignment.Right)}
            Dim rows = Sub(n As Integer)
                           grid.Rows.Clear()
                           For i As Integer = 1 To n
                               grid.Rows.Add("code " & i, i)
                           Next
                       End Sub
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
        End Using
    End Sub

End Class
