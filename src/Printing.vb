Imports System.Configuration
Imports System.Drawing.Printing

Public Class MemoPrintDocument : Inherits Printing.PrintDocument
    Dim ProjectName As String
    Dim Title As String
    Dim Memolist As MemoList
    Dim CurrentMemoIndex As Integer 'Index in Memolist

    Dim myPrintPage As Integer

    Sub New(ByVal pname As String, ByVal title As String, ByVal m As MemoList)
        ProjectName = pname
        Me.Title = title
        Memolist = m
        ' This limits the range the print dialog accepts to pages 1 to 200.
        PrinterSettings.MinimumPage = 1
        PrinterSettings.MaximumPage = 200
    End Sub

    Protected Overrides Sub OnBeginPrint(ByVal e As Printing.PrintEventArgs)
        UseLandscapeSheet(Me)
        CurrentMemoIndex = 0
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As Printing.PrintPageEventArgs)

        Dim g As Drawing.Graphics = e.Graphics
        Dim PrintTitle As Drawing.Font

        Dim PrintText As Drawing.Font
        Dim TextStartYpos As Single = 0
        Dim PageSizeLines As Single = 0 'how many lines
        Dim thisMemo As Memo

        Dim printfontb As Drawing.SolidBrush
        Dim line As Integer
        Dim LeftMargin As Single

        Dim TopMargin As Single
        Dim sf As Drawing.StringFormat

        line = 0
        LeftMargin = e.MarginBounds.Left
        TopMargin = e.MarginBounds.Top

        PrintText = New Drawing.Font("Arial", 10, Drawing.GraphicsUnit.Point)
        printfontb = New Drawing.SolidBrush(Drawing.Color.Black)

        PrintTitle = New Drawing.Font("Arial", 12, Drawing.FontStyle.Bold, GraphicsUnit.Point)

        ' This is a fractional count of 10 pt text lines. A margin height of 900 with a line
        ' height of 15 gives 60.
        PageSizeLines = e.MarginBounds.Height / PrintText.GetHeight(100)

        TextStartYpos = TopMargin
        line = 0
        myPrintPage += 1

        Dim PageRectangle As RectangleF
        PageRectangle = New Drawing.RectangleF(LeftMargin, TopMargin, e.MarginBounds.Width, e.MarginBounds.Height)

        Dim pen As Pen
        pen = New Pen(Drawing.Color.Black)

        'Print Title
        DrawPrintedText(Me, g, Sub() g.DrawString(Title, PrintTitle, printfontb, LeftMargin, TextStartYpos))
        line = 2

        sf = New Drawing.StringFormat(StringFormatFlags.NoClip)

        Dim s As String
        Dim charsfitted As Integer
        Dim linesfilled As Integer

        For i = CurrentMemoIndex To Memolist.Count - 1 'Print all memos
            ' A memo needs two lines for its name and rule plus at least one text line. With fewer
            ' than three lines left, the memo moves to the next page.
            If line + 3 > PageSizeLines Then
                'Start new page
                printfontb.Dispose()
                pen.Dispose()
                PrintText.Dispose()
                PrintTitle.Dispose()
                e.HasMorePages = True
                Exit Sub
            End If

            thisMemo = Memolist.Item(i)
            s = Memolist.Item(i).Text ' Memo text

            'Init positions
            TextStartYpos = TopMargin + line * PrintText.GetHeight(100)
            Dim PageRectSize As SizeF
            ' The measuring area is one line shorter than the drawing area below. This leaves a
            ' line of slack, so text measured as fitting is not clipped when drawn.
            PageRectSize = New SizeF(e.MarginBounds.Width, (PageSizeLines - (line + 3)) * PrintText.GetHeight(100))
            'area left for text of memo on page
            PageRectangle.Height = (PageSizeLines - (line + 2)) * PrintText.GetHeight(100)

            PageRectangle.Location = New PointF(LeftMargin, TextStartYpos + 2 * PrintText.GetHeight(100))

            g.MeasureString(s, PrintText, PageRectSize, sf, charsfitted, linesfilled)

            ' The first memo on a page (line still 2) is drawn even if it does not fit. Otherwise
            ' an oversized memo would be pushed to a new page on every call and printing would
            ' never end.
            If (charsfitted < s.Length And line > 2) Then
                'does not fit on page
                printfontb.Dispose()
                pen.Dispose()
                PrintText.Dispose()
                PrintTitle.Dispose()
                e.HasMorePages = True
                Exit Sub
            End If
            TextStartYpos = TopMargin + line * PrintText.GetHeight(100)
            DrawPrintedText(Me, g, Sub() g.DrawString(thisMemo.Name, PrintTitle, printfontb, LeftMargin, TextStartYpos))
            g.DrawLine(pen, LeftMargin, TextStartYpos + PrintText.GetHeight(100), LeftMargin + e.MarginBounds.Width, TextStartYpos + PrintText.GetHeight(100))
            line += 2
            TextStartYpos = TopMargin + line * PrintText.GetHeight(100)
            ' This moves past the measured text lines plus one blank line before the next memo.
            line += linesfilled + 1
            DrawPrintedText(Me, g, Sub() g.DrawString(s, PrintText, printfontb, PageRectangle, sf))

            ' The index survives between OnPrintPage calls, so the next page resumes at the first
            ' memo not yet printed. OnBeginPrint resets it for each job.
            CurrentMemoIndex += 1
        Next

        e.HasMorePages = False

        printfontb.Dispose()
        pen.Dispose()
        PrintText.Dispose()
        PrintTitle.Dispose()
    End Sub

End Class


Public Class DocumentTablePrintDocument : Inherits Printing.PrintDocument
    Dim PrintLine As Integer
    Dim PrintPageNo As Integer
    Dim PrintColumns As New PrintColumns
    Dim CurrentProject As Project
    Dim DataTable As DataTable
    Dim DataGrid As DataGrid

    Sub New(ByVal p As Project, ByVal dt As DataTable, ByVal dg As DataGrid, ByVal pc As PrintColumns)
        CurrentProject = p
        DataTable = dt
        DataGrid = dg
        PrintColumns = pc

        PrinterSettings.MinimumPage = 1
        PrinterSettings.MaximumPage = 200
    End Sub

    Protected Overrides Sub OnBeginPrint(ByVal e As System.Drawing.Printing.PrintEventArgs)
        PrintLine = 0
        PrintPageNo = 0
    End Sub


    Protected Overrides Sub OnPrintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim g As Drawing.Graphics = e.Graphics

        Dim printfont As Drawing.Font
        Dim PrintHeading As Drawing.Font
        Dim line As Integer = 0
        Dim whereY As Single = 0
        Dim NumberOfLinesPerPage As Single = 0 'how many lines
        Dim thisColumn As PrintColumn
        Dim left As Single
        Dim columnSpacing As Single
        Dim printfontb As Drawing.SolidBrush
        Dim i, currentpage, Col As Integer
        Dim topmargin As Single

        line = 0
        left = e.MarginBounds.Left
        topmargin = e.MarginBounds.Top

        printfont = New Drawing.Font("Arial", 10, Drawing.GraphicsUnit.Point)
        printfontb = New Drawing.SolidBrush(Drawing.Color.Black)

        PrintHeading = New Drawing.Font(printfont, Drawing.FontStyle.Bold)

        'Set positions
        CheckDocumentColumnWidths(e.Graphics, PrintHeading, printfont, DataTable, PrintColumns)
        ' columnSpacing is the width of "i" in the text font and is used as the horizontal gap between
        ' columns.
        columnSpacing = g.MeasureString("i", printfont).Width

        PrintColumns.Item(0).Pos = left
        Dim NormalLineHeight As Single
        NormalLineHeight = printfont.GetHeight(100)
        For i = 1 To PrintColumns.Count - 1
            ' Columns are packed left to right. For example, column 0 at 100 with width 50 and a
            ' gap of 3 puts column 1 at 153.
            PrintColumns.Item(i).Pos = (PrintColumns.Item(i - 1).Pos + PrintColumns.Item(i - 1).Width) + columnSpacing
        Next

        NumberOfLinesPerPage = e.MarginBounds.Height / NormalLineHeight

        ' When the range starts beyond the next page, the loop below lays out every page up to
        ' FromPage in this one call. Rows on pages before FromPage are consumed without being
        ' drawn, so printing starts at the right row; FromPage itself is the loop's last page.
        If (PrinterSettings.PrintRange = PrintRange.SomePages) AndAlso ((PrintPageNo + 1) < PrinterSettings.FromPage) Then
            currentpage = PrinterSettings.FromPage - 1
        Else
            currentpage = PrintPageNo
        End If

        For p As Integer = PrintPageNo To currentpage
            whereY = topmargin
            line = 0

            PrintPageNo += 1

            Dim PrintString As String
            PrintString = "Document: " & CurrentProject.CurrentDocument.Name
            g.DrawString(PrintString, PrintHeading, printfontb, left, whereY)
            line = 2


            whereY = topmargin + (line * NormalLineHeight)

            ' Draw column headings
            For Col = 0 To PrintColumns.Count - 1
                thisColumn = PrintColumns.Item(Col)
                g.DrawString(thisColumn.Heading, PrintHeading, printfontb, thisColumn.Pos, whereY)
            Next

            thisColumn = PrintColumns.Item(PrintColumns.Count - 1)
            g.DrawLine(Pens.Black, left, whereY + NormalLineHeight, thisColumn.Pos + thisColumn.Width, whereY + NormalLineHeight)

            line += 2
            Dim sf As New Drawing.StringFormat()
            sf.Alignment = StringAlignment.Far

            While (line < NumberOfLinesPerPage) AndAlso (PrintLine <= CurrentProject.CurrentDocument.NumberOfRows - 1)
                ' In selection mode, unselected rows are skipped. When the inner loop runs out,
                ' PrintLine equals the row count and the page ends.
                If (PrinterSettings.PrintRange = PrintRange.Selection) AndAlso Not (DataGrid.IsSelected(PrintLine)) Then
                    For PrintLine = PrintLine + 1 To CurrentProject.CurrentDocument.NumberOfRows - 1
                        If DataGrid.IsSelected(PrintLine) Then
                            Exit For
                        End If
                    Next
                    If PrintLine = CurrentProject.CurrentDocument.NumberOfRows Then
                        Exit While
                    End If
                End If
                whereY = topmargin + (line * NormalLineHeight)
                Dim everyPage As Boolean = ((PrinterSettings.PrintRange = PrintRange.AllPages) Or (PrinterSettings.PrintRange = PrintRange.Selection))
                ' Row text is drawn only for pages at or after FromPage, or for all rows in
                ' AllPages or Selection mode. Otherwise the row is only counted.
                If ((PrinterSettings.PrintRange = PrintRange.SomePages) AndAlso (PrintPageNo >= PrinterSettings.FromPage)) Or everyPage Then
                    For Col = 0 To PrintColumns.Count - 1
                        thisColumn = PrintColumns.Item(Col)

                        If thisColumn.Align = PrintColumn.Alignment.Right Then
                            ' For right alignment the x position is the column's right edge, and
                            ' the Far format aligns the text to it.
                            g.DrawString(Convert.ToString(DataTable.Rows(PrintLine).Item(thisColumn.Name)), printfont, printfontb, thisColumn.Pos + thisColumn.Width, whereY, sf)
                        Else
                            g.DrawString(Convert.ToString(DataTable.Rows(PrintLine).Item(thisColumn.Name)), printfont, printfontb, thisColumn.Pos, whereY, New Drawing.StringFormat())
                        End If
                    Next
                End If
                line = line + 1
                PrintLine += 1
            End While
        Next

        If PrinterSettings.PrintRange = PrintRange.SomePages Then
            ' A page range stops after ToPage even if rows remain.
            If (PrintPageNo + 1 <= PrinterSettings.ToPage) Then e.HasMorePages = True Else e.HasMorePages = False
        Else
            If PrintLine < CurrentProject.CurrentDocument.NumberOfRows Then e.HasMorePages = True Else e.HasMorePages = False
        End If

        printfontb.Dispose()
        printfont.Dispose()
        PrintHeading.Dispose()

    End Sub

    ''' <summary>
    ''' Widths are reset to the heading width first, then widened to the widest cell in the table.
    ''' Column names must exist in the table.
    ''' </summary>
    Private Sub CheckDocumentColumnWidths(ByVal g As Graphics, ByVal hp As Font, ByVal p As Font, ByVal table As DataTable, ByVal PrintColumns As PrintColumns)
        Dim thisColumn As PrintColumn
        Dim row As DataRow
        Dim PrintColumn As PrintColumn
        Dim textsize As SizeF

        For Each thisColumn In PrintColumns
            textsize = g.MeasureString(thisColumn.Heading, hp)
            thisColumn.Width = textsize.Width
        Next

        For Each row In table.Rows
            For Each PrintColumn In PrintColumns
                PrintColumn.Width = Math.Max(PrintColumn.Width, g.MeasureString(Convert.ToString(row.Item(PrintColumn.Name)), p).Width)
            Next
        Next

    End Sub
End Class


Public Class LineSpacing
    Dim _linesp As Single
    Dim _name As String

    Sub New(ByVal linesp As Single, ByVal name As String)
        _linesp = linesp
        _name = name
    End Sub

    Public ReadOnly Property LineSpacing() As Single
        Get
            Return _linesp
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    ''' <summary>
    ''' Returning Name lets list controls that display items by ToString show the spacing's name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class

''' <summary>
''' Name must match a table column or grid column name. Heading defaults to Name and Align defaults
''' to Left.
''' </summary>
Public Class PrintColumn
    Public Name As String
    Public Heading As String
    Public Pos As Single
    Public Width As Single
    Public Align As Alignment

    Enum Alignment
        Left
        Right
    End Enum

    Sub New(ByVal Name As String)
        Me.Name = Name
        Heading = Name
        Align = PrintColumn.Alignment.Left
    End Sub

    Sub New(ByVal Name As String, ByVal Heading As String)
        Me.Name = Name
        Me.Heading = Heading
        Align = PrintColumn.Alignment.Left
    End Sub

    Sub New(ByVal Name As String, ByVal Heading As String, ByVal Align As Alignment)
        Me.Name = Name
        Me.Heading = Heading
        Me.Align = Align
    End Sub
End Class

''' <summary>
''' Item casts each element to PrintColumn, so an element of another type makes Item throw.
''' </summary>
Public Class PrintColumns : Inherits ArrayList
    Property Item(ByVal index As Integer) As PrintColumn
        Get
            Return CType(MyBase.Item(index), PrintColumn)
        End Get
        Set(ByVal Value As PrintColumn)
            MyBase.Item(index) = Value
        End Set
    End Property

    Function Add(ByVal value As PrintColumn) As Integer
        Return MyBase.Add(value)
    End Function
End Class

''' <summary>
''' Provides a fix for display the Page Setup Dialog with unit values 
''' set in inches when the thread's locale is using metric units
''' </summary>
''' <remarks>
''' For Microsoft Bug Details see 
''' <a href="http://support.microsoft.com/default.aspx?scid=kb;en-us;308915">Microsoft KB Article 308915 (PageSetupDialog control shows metric values when using Windows 2000 regional settings)</a>
''' and 
''' <a href="http://support.microsoft.com/default.aspx?scid=kb;en-us;825628">Microsoft KB Article 825628 (Error message when you try to print a file after you configure the margins in the page setup dialog if the "Language for non-Unicode programs" setting is in a non-English locale in Windows XP</a>
''' </remarks>
Public NotInheritable Class PageSetupDialogHelper

    ' no public constructor - only provide static methods
    Private Sub New()
    End Sub

    ''' <summary>
    ''' This is the appSettings key that can switch the margin conversion off.
    ''' </summary>
    Public Const ApplyFixConfigKeyName As String = "ApplyPageSetupDialogFix"

    ''' <summary>
    ''' Retrieve a computer locale info type.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("Kernel32", EntryPoint:="GetLocaleInfo", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Private Shared Function GetLocaleInfo(ByVal lcid As Integer, ByVal lctype As Integer, ByVal lcdata As System.Text.StringBuilder, ByVal cchData As Integer) As Integer
    End Function

    ''' <summary>    
    ''' Get the user local.
    ''' </summary>    
    <System.Runtime.InteropServices.DllImport("Kernel32", EntryPoint:="GetUserDefaultLCID")> _
    Private Shared Function GetUserDefaultLCID() As Integer
    End Function

    Private Const LOCALE_IMEASURE As Integer = &HD

    ''' <summary>
    ''' Applies the PageSetupDialog fix and returns the PageSetupDialog result
    ''' </summary>
    Public Shared Function ShowDialog(ByVal dlg As PageSetupDialog, ByVal owner As IWin32Window) As DialogResult
        If dlg Is Nothing Then
            Throw New ArgumentNullException("dlg")
        End If
        If dlg.Document Is Nothing Then
            Throw New InvalidOperationException("Document must be set.")
        End If

        ' save a backup of the margin settings
        Dim oldMargin As Printing.Margins = dlg.Document.DefaultPageSettings.Margins

        ' A missing key applies the fix, as does "yes" in any letter case. Any other value turns
        ' the fix off.
        Dim configValue As String = ConfigurationSettings.AppSettings.Item(ApplyFixConfigKeyName)

        ' you can specify an application setting to turn off the fix
        If configValue Is Nothing OrElse String.Compare(configValue, "yes", True) = 0 Then
            ' fix the bug
            If PageSetupDialogHelper.IsMetric Then
                ' On a metric locale the dialog reads the stored margins as tenths of a
                ' millimetre, so they are converted from hundredths of an inch first. A 1 inch
                ' margin of 100 becomes 254, and the dialog then shows the same physical margin.
                dlg.Document.DefaultPageSettings.Margins = Printing.PrinterUnitConvert.Convert(dlg.Document.DefaultPageSettings.Margins, Printing.PrinterUnit.Display, Printing.PrinterUnit.TenthsOfAMillimeter)
            End If
        End If

        ' display page setup dialog and remember result
        ' Mono's dialog lets go of its document after its Printer... button and takes the printer's
        ' default page settings, which are given the document's margins and orientation first.
        Dim doc As Printing.PrintDocument = dlg.Document
        doc.PrinterSettings.DefaultPageSettings.Margins = CType(doc.DefaultPageSettings.Margins.Clone(), Printing.Margins)
        doc.PrinterSettings.DefaultPageSettings.Landscape = doc.DefaultPageSettings.Landscape
        Dim result As DialogResult = dlg.ShowDialog(owner)

        ' on cancel restore old behaviour
        If result <> Windows.Forms.DialogResult.OK Then
            doc.DefaultPageSettings.Margins = oldMargin
        End If

        Return result
    End Function

    ''' <summary>
    ''' Applies the PageSetupDialog fix and returns the PageSetupDialog result
    ''' </summary>
    Public Shared Function ShowDialog(ByVal dlg As PageSetupDialog) As DialogResult
        Return PageSetupDialogHelper.ShowDialog(dlg, Nothing)
    End Function

    ''' <summary>
    ''' Determines if the thread's locale is metric
    ''' </summary>
    Public Shared ReadOnly Property IsMetric() As Boolean
        Get
            ' This reads the user default locale, not the current thread's culture.
            Dim lcid As Integer = GetUserDefaultLCID()
            Dim sb As New System.Text.StringBuilder(10)
            Dim result As Integer = 0
            result = GetLocaleInfo(lcid, LOCALE_IMEASURE, sb, sb.Capacity)

            ' GetLocaleInfo returns 0 on failure, and the .NET region setting is used instead.
            If result = 0 Then
                Return System.Globalization.RegionInfo.CurrentRegion.IsMetric
            End If

            ' LOCALE_IMEASURE returns "0" for metric and "1" for US measurement.
            Return (sb.ToString() = "0")
            'igual à métrica
        End Get
    End Property

End Class

Public Class DataGridPrintDocument : Inherits Printing.PrintDocument

    Dim PrintLine As Integer
    Dim PrintPageNo As Integer

    Dim PrintColumns As List(Of PrintColumn)  'Contains values of columns to be printed
    Dim Linespacing As Single = 1 'Line spacing for extra padding

    ''' <summary>
    ''' The date is taken once at construction, so every page of the job shows the same date.
    ''' </summary>
    Dim datenow As Date = Now
    Dim TextStartYpos As Single
    Dim ProjectName As String
    Dim Title As String
    Dim DataGrid As DataGridView

    Sub New(ByVal pname As String, ByVal title As String, ByVal dg As DataGridView, ByVal printCols As List(Of PrintColumn), Optional ByVal Linespacing As Single = 1)
        ProjectName = pname
        Me.Title = title
        DocumentName = title
        DataGrid = dg
        Me.PrintColumns = printCols

        ' Search the datagrid to see if all columns that have to be printed exist

        Dim cols As New List(Of PrintColumn)

        Dim columnnames As New List(Of String)
        ' This collects the visible columns in display order. Mono's grid keeps no element
        ' states for its columns, so they are read from the columns themselves.
        For Each col As DataGridViewColumn In DataGrid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex)
            columnnames.Add(col.Name)
        Next

        ' Print columns are reordered to match the grid's display order. Columns not visible in
        ' the grid are dropped, and a name listed twice in printCols prints twice.
        For Each name In columnnames
            For Each newcol In printCols
                If newcol.Name = name Then
                    cols.Add(newcol)
                End If
            Next
        Next

        Me.PrintColumns = cols
        Me.Linespacing = Linespacing
        PrinterSettings.MinimumPage = 1
        PrinterSettings.MaximumPage = 200
    End Sub

    Protected Overrides Sub OnBeginPrint(ByVal e As Printing.PrintEventArgs)
        PrintLine = 0
        PrintPageNo = 0
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As Printing.PrintPageEventArgs)

        Dim g As Drawing.Graphics = e.Graphics
        Dim PrintTitle As Drawing.Font

        Dim PrintText As Drawing.Font
        Dim LineNr As Integer = 0

        Dim CurrentYpos As Single = 0 'Keeps track of current position on page
        Dim PageSizeLines As Single = 0 'Contains how many lines per page
        Dim thisColumn As PrintColumn
        Dim lastColumn As PrintColumn

        Dim LeftMargin As Single
        Dim columnSpacing As Single
        Dim printfontb As Drawing.SolidBrush
        Dim i As Integer
        Dim TopMargin As Single


        LineNr = 0
        PrintPageNo += 1
        LeftMargin = e.MarginBounds.Left
        TopMargin = e.MarginBounds.Top

        PrintText = New Drawing.Font("Arial", 10, Drawing.GraphicsUnit.Point)
        printfontb = New Drawing.SolidBrush(Drawing.Color.Black)
        Dim pen As New Pen(Drawing.Color.Black)

        PrintTitle = New Drawing.Font("Arial", 12, Drawing.FontStyle.Bold, Drawing.GraphicsUnit.Point)
        Dim PrintColumnTitles As Drawing.Font = New Drawing.Font("Arial", 10, Drawing.FontStyle.Bold, Drawing.GraphicsUnit.Point)

        'Set column positions
        CheckDocumentColumnWidths(e.Graphics, PrintColumnTitles, PrintText, DataGrid, Me.PrintColumns)
        columnSpacing = g.MeasureString("i", PrintText).Width

        Me.PrintColumns(0).Pos = LeftMargin
        For i = 1 To Me.PrintColumns.Count - 1
            ' A column that would start at or past the right margin gets Pos -1 and is skipped
            ' when drawing, since only Pos > 0 is drawn, and so are the columns after it. A column
            ' that starts inside but runs past is narrowed to end at the margin. At pos 700, width
            ' 150 and right margin 800, the width becomes 100.
            If Me.PrintColumns(i - 1).Pos < 0 OrElse Me.PrintColumns(i - 1).Pos + Me.PrintColumns(i - 1).Width + columnSpacing >= LeftMargin + e.MarginBounds.Width Then
                Me.PrintColumns(i).Pos = -1
            Else
                Me.PrintColumns(i).Pos = (Me.PrintColumns(i - 1).Pos + Me.PrintColumns(i - 1).Width) + columnSpacing
                If Me.PrintColumns(i).Pos + Me.PrintColumns(i).Width >= LeftMargin + e.MarginBounds.Width Then
                    Me.PrintColumns(i).Width -= Me.PrintColumns(i).Pos + Me.PrintColumns(i).Width - (LeftMargin + e.MarginBounds.Width)
                End If
            End If
        Next

        ' Print Heading
        Dim sf As New Drawing.StringFormat(StringFormatFlags.NoClip)

        Dim timestring As String = Topline()
        Dim TimeFont As New Drawing.Font(PrintText, FontStyle.Italic)
        Dim st As New Drawing.StringFormat()
        st.Alignment = StringAlignment.Far

        ' Print Time is stated
        TextStartYpos = TopMargin
        DrawPrintedText(Me, g, Sub() g.DrawString(timestring, TimeFont, printfontb, e.MarginBounds.Right, TextStartYpos, st))
        ' Headings or title start three time-line heights below the top margin.
        TextStartYpos = TopMargin + 3 * TimeFont.GetHeight(100)

        Dim titlechars As Integer
        Dim titlelines As Integer

        ' Print Title only on first page
        If PrintPageNo = 1 Then
            Dim layoutsize As New SizeF(e.MarginBounds.Width, e.MarginBounds.Height - (TextStartYpos - TopMargin))
            Dim area As New RectangleF(LeftMargin, TextStartYpos, e.MarginBounds.Width, e.MarginBounds.Height - (TextStartYpos - TopMargin))
            g.MeasureString(Title, PrintTitle, layoutsize, sf, titlechars, titlelines)
            ' Draw Title
            DrawPrintedText(Me, g, Sub() g.DrawString(Title, PrintTitle, printfontb, area, sf))
            TextStartYpos += (titlelines + 1) * PrintTitle.GetHeight(100)
        End If

        Dim currentpageFrom As Integer
        If PrinterSettings.PrintRange = PrintRange.SomePages AndAlso (PrintPageNo + 1 < PrinterSettings.FromPage) Then
            currentpageFrom = PrinterSettings.FromPage
        Else
            currentpageFrom = PrintPageNo
        End If

        ' Print lines in intervals printpageno - currentpage
        For p As Integer = PrintPageNo To currentpageFrom

            Dim sf2 As New Drawing.StringFormat()
            sf2.Alignment = StringAlignment.Far

            ' Draw column headings
            CurrentYpos = TextStartYpos
            lastColumn = Nothing

            ' Headings and rows are drawn only on a page that is printed: every page of AllPages
            ' or Selection, and pages from FromPage on of SomePages.
            Dim everyPage As Boolean = ((PrinterSettings.PrintRange = PrintRange.AllPages) Or (PrinterSettings.PrintRange = PrintRange.Selection))
            Dim drawPage As Boolean = ((PrinterSettings.PrintRange = PrintRange.SomePages) AndAlso (PrintPageNo >= PrinterSettings.FromPage)) Or everyPage
            For Each thisColumn In Me.PrintColumns
                If thisColumn.Pos > 0 Then
                    lastColumn = thisColumn
                    If drawPage AndAlso thisColumn.Align = PrintColumn.Alignment.Right Then
                        DrawPrintedText(Me, g, Sub() g.DrawString(thisColumn.Heading, PrintColumnTitles, printfontb, thisColumn.Pos + thisColumn.Width, CurrentYpos, sf2))
                    ElseIf drawPage Then
                        DrawPrintedText(Me, g, Sub() g.DrawString(thisColumn.Heading, PrintColumnTitles, printfontb, thisColumn.Pos, CurrentYpos))
                    End If
                End If
            Next

            ' Draw line below column heads
            If drawPage Then g.DrawLine(pen, LeftMargin, CurrentYpos + PrintText.GetHeight(100), lastColumn.Pos + lastColumn.Width, CurrentYpos + PrintText.GetHeight(100))

            ' The heading row and its rule take two lines, plus the extra spacing of one row gap.
            ' With Linespacing 1.5 and a line height of 16, that is 32 + 8 = 40.
            TextStartYpos += (2 * PrintText.GetHeight(100)) + ((Linespacing - 1) * PrintText.GetHeight(100))

            ' Calculate lines per page
            If Linespacing = 1 Then
                ' This is the spacing formula below with Linespacing 1: whole text lines that fit
                ' between the heading rule and the bottom margin.
                PageSizeLines = CInt(Math.Floor((e.MarginBounds.Height - (TextStartYpos - TopMargin)) / PrintText.GetHeight(100)))
            Else
                ' The last row needs one line height rather than a full spaced line, so n rows fit
                ' when (n - 1) * s * h + h <= available. Solving gives n <= (available + (s - 1) *
                ' h) / (s * h). With available 800, h 16 and s 2: (800 + 16) / 32 = 25.5, floored
                ' to 25 rows.
                PageSizeLines = CInt(Math.Floor((e.MarginBounds.Height + (Linespacing - 1) * PrintText.GetHeight(100) - (TextStartYpos - TopMargin)) / (Linespacing * PrintText.GetHeight(100))))
            End If
            While (LineNr < PageSizeLines) AndAlso (PrintLine <= DataGrid.Rows.Count - 1)
                ' Find next row to print if selection
                If (PrinterSettings.PrintRange = PrintRange.Selection) AndAlso Not (DataGrid.Rows(PrintLine).Selected) Then
                    For PrintLine = PrintLine + 1 To DataGrid.Rows.Count - 1
                        If DataGrid.Rows(PrintLine).Selected Then
                            Exit For
                        End If
                    Next
                    If PrintLine = DataGrid.Rows.Count Then
                        Exit While
                    End If
                End If
                ' Rows are spaced Linespacing times the font line height from the first row
                ' position.
                CurrentYpos = TextStartYpos + (LineNr * PrintText.GetHeight(100) * Linespacing)

                ' PrintText.GetHeight includes space below text

                If drawPage Then
                    For Each thisColumn In Me.PrintColumns
                        ' The cell text is cut to the column width and drawn at a point, since
                        ' Mono's printer graphics misplace text laid out in a rectangle.
                        If thisColumn.Pos > 0 Then
                            TablePrintDocument.DrawCell(Me, g, thisColumn, Convert.ToString(DataGrid.Rows(PrintLine).Cells(thisColumn.Name).Value), PrintText, CurrentYpos)
                        End If
                    Next
                End If
                LineNr += 1
                PrintLine += 1
            End While
            ' A page laid out only to reach FromPage: the next one starts a new page below the
            ' page header.
            If p < currentpageFrom Then PrintPageNo += 1 : LineNr = 0 : TextStartYpos = TopMargin + 3 * TimeFont.GetHeight(100)
        Next

        If PrinterSettings.PrintRange = PrintRange.SomePages Then
            If (PrintPageNo + 1 <= PrinterSettings.ToPage) Then e.HasMorePages = True Else e.HasMorePages = False
        Else
            If PrintLine < DataGrid.Rows.Count Then e.HasMorePages = True Else e.HasMorePages = False
        End If

        printfontb.Dispose()
        pen.Dispose()
        PrintText.Dispose()
        PrintTitle.Dispose()
        PrintColumnTitles.Dispose()
        TimeFont.Dispose()

    End Sub


    ''' <summary>
    ''' The header line is project name, long date and the current page number.
    ''' </summary>
    Private Function Topline() As String
        Topline = "Project: " & ProjectName & "  --  " & datenow.ToLongDateString & "  --  " & PrintPageNo
    End Function

    ''' <summary>
    ''' Widths are reset to the heading width first, then widened to the widest cell over every grid
    ''' row.
    ''' </summary>
    Private Sub CheckDocumentColumnWidths(ByVal g As Graphics, ByVal hp As Font, ByVal p As Font, ByVal datagrid As DataGridView, ByVal PrintColumns As List(Of PrintColumn))
        Dim thisColumn As PrintColumn
        Dim row As DataGridViewRow
        Dim PrintColumn As PrintColumn
        Dim textsize As SizeF

        For Each thisColumn In PrintColumns
            textsize = g.MeasureString(thisColumn.Heading, hp)
            thisColumn.Width = textsize.Width
        Next

        For Each row In datagrid.Rows
            For Each PrintColumn In PrintColumns
                PrintColumn.Width = Math.Max(PrintColumn.Width, g.MeasureString(row.Cells(PrintColumn.Name).Value, p).Width)
            Next
        Next

    End Sub

End Class

''' <summary>
''' Prints the rows of a DataTable in the given columns, matched by the table's column names, under
''' the page header DataGridPrintDocument draws. With the print range Selection only the rows
''' selected in the grid are printed; with SomePages only the pages from FromPage to ToPage.
''' Text is drawn at points only: Mono's printer graphics misplace text laid out in a rectangle.
''' </summary>
Public Class TablePrintDocument : Inherits Printing.PrintDocument

    Dim PrintLine As Integer
    Dim PrintPageNo As Integer
    Dim PrintColumns As PrintColumns
    Dim Linespacing As Single
    Dim ProjectName As String
    Dim Title As String
    Dim Table As DataTable
    Dim DataGrid As DataGridView
    Dim SelectedRows As New List(Of DataRow)

    Sub New(ByVal pname As String, ByVal title As String, ByVal dt As DataTable, ByVal dg As DataGridView, ByVal printCols As PrintColumns, Optional ByVal Linespacing As Single = 1)
        ProjectName = pname
        Me.Title = title
        DocumentName = title
        Table = dt
        DataGrid = dg
        PrintColumns = printCols
        Me.Linespacing = Linespacing
        PrinterSettings.MinimumPage = 1
        PrinterSettings.MaximumPage = 200
    End Sub

    Protected Overrides Sub OnBeginPrint(ByVal e As Printing.PrintEventArgs)
        UseLandscapeSheet(Me)
        PrintLine = 0
        PrintPageNo = 0
        ' A bound grid row shows its own table row, an unbound one the table row of its index.
        SelectedRows.Clear()
        For Each row As DataGridViewRow In DataGrid.SelectedRows
            Dim view As DataRowView = TryCast(row.DataBoundItem, DataRowView)
            SelectedRows.Add(If(view Is Nothing, Table.Rows(row.Index), view.Row))
        Next
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As Printing.PrintPageEventArgs)
        Dim somePages As Boolean = PrinterSettings.PrintRange = PrintRange.SomePages
        ' Pages before FromPage are laid out without being drawn, so printing starts at the right row.
        While somePages AndAlso PrintPageNo + 1 < PrinterSettings.FromPage AndAlso NextLine() < Table.Rows.Count
            PrintTablePage(e, False)
        End While
        PrintTablePage(e, True)
        e.HasMorePages = NextLine() < Table.Rows.Count AndAlso Not (somePages AndAlso PrintPageNo >= PrinterSettings.ToPage)
    End Sub

    ''' <summary>
    ''' Moves PrintLine past the rows that are not printed and returns it.
    ''' </summary>
    Private Function NextLine() As Integer
        While PrinterSettings.PrintRange = PrintRange.Selection AndAlso PrintLine < Table.Rows.Count AndAlso Not SelectedRows.Contains(Table.Rows(PrintLine))
            PrintLine += 1
        End While
        Return PrintLine
    End Function

    Private Sub PrintTablePage(ByVal e As Printing.PrintPageEventArgs, ByVal draw As Boolean)
        Dim g As Drawing.Graphics = e.Graphics
        Dim PrintText As New Drawing.Font("Arial", 10, Drawing.GraphicsUnit.Point)
        Dim PrintColumnTitles As New Drawing.Font("Arial", 10, Drawing.FontStyle.Bold, Drawing.GraphicsUnit.Point)
        Dim LineHeight As Single = PrintText.GetHeight(100)
        Dim RightMargin As Single = e.MarginBounds.Right

        PrintPageNo += 1
        Dim CurrentYpos As Single = DrawPageHeader(Me, g, e, ProjectName, PrintPageNo, Title, draw)

        ' Each column is as wide as its heading or its widest cell, measured once on the first
        ' page. A column that would start at the right margin is left out, one that runs past it is
        ' narrowed.
        Dim pos As Single = e.MarginBounds.Left
        Dim columnSpacing As Single = g.MeasureString("i", PrintText).Width
        For Each col As PrintColumn In PrintColumns
            If PrintPageNo = 1 Then
                col.Width = g.MeasureString(col.Heading, PrintColumnTitles).Width
                For Each row As DataRow In Table.Rows
                    col.Width = Math.Max(col.Width, g.MeasureString(Convert.ToString(row(col.Name)), PrintText).Width)
                Next
            End If
            col.Pos = If(pos >= RightMargin, -1, pos)
            col.Width = Math.Min(col.Width, RightMargin - pos)
            pos += col.Width + columnSpacing
        Next

        For Each col As PrintColumn In PrintColumns
            If draw AndAlso col.Pos >= 0 Then DrawCell(Me, g, col, col.Heading, PrintColumnTitles, CurrentYpos)
        Next
        If draw Then g.DrawLine(Pens.Black, e.MarginBounds.Left, CurrentYpos + LineHeight, Math.Min(pos, RightMargin), CurrentYpos + LineHeight)
        CurrentYpos += 2 * LineHeight

        ' A row needs one line height; the space between rows grows with the line spacing.
        While CurrentYpos + LineHeight <= e.MarginBounds.Bottom AndAlso NextLine() < Table.Rows.Count
            For Each col As PrintColumn In PrintColumns
                If draw AndAlso col.Pos >= 0 Then DrawCell(Me, g, col, Convert.ToString(Table.Rows(PrintLine)(col.Name)), PrintText, CurrentYpos)
            Next
            CurrentYpos += LineHeight * Linespacing
            PrintLine += 1
        End While
        PrintText.Dispose()
        PrintColumnTitles.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the text cut to the column's width, against its right edge where the column says so.
    ''' </summary>
    Friend Shared Sub DrawCell(ByVal doc As PrintDocument, ByVal g As Graphics, ByVal col As PrintColumn, ByVal s As String, ByVal f As Font, ByVal y As Single)
        While s.Length > 0 AndAlso g.MeasureString(s, f).Width > col.Width
            s = s.Remove(s.Length - 1)
        End While
        Dim x As Single = col.Pos
        If col.Align = PrintColumn.Alignment.Right Then x += col.Width - g.MeasureString(s, f).Width
        DrawPrintedText(doc, g, Sub() g.DrawString(s, f, Brushes.Black, x, y))
    End Sub

    ''' <summary>
    ''' Draws the header DataGridPrintDocument draws: project, date and page number at the top right,
    ''' and the title on page 1 only. Returns where the page's content starts.
    ''' </summary>
    Friend Shared Function DrawPageHeader(ByVal doc As PrintDocument, ByVal g As Graphics, ByVal e As Printing.PrintPageEventArgs, ByVal ProjectName As String, ByVal PageNo As Integer, ByVal Title As String, Optional ByVal draw As Boolean = True) As Single
        Dim TimeFont As New Drawing.Font("Arial", 10, Drawing.FontStyle.Italic, Drawing.GraphicsUnit.Point)
        Dim PrintTitle As New Drawing.Font("Arial", 12, Drawing.FontStyle.Bold, Drawing.GraphicsUnit.Point)
        Dim y As Single = e.MarginBounds.Top
        Dim topline As String = "Project: " & ProjectName & "  --  " & Now.ToLongDateString & "  --  " & PageNo
        If draw Then DrawPrintedText(doc, g, Sub() g.DrawString(topline, TimeFont, Brushes.Black, e.MarginBounds.Right - g.MeasureString(topline, TimeFont).Width, y))
        y += 3 * TimeFont.GetHeight(100)
        If PageNo = 1 Then
            If draw Then DrawPrintedText(doc, g, Sub() g.DrawString(Title, PrintTitle, Brushes.Black, e.MarginBounds.Left, y))
            y += 2 * PrintTitle.GetHeight(100)
        End If
        TimeFont.Dispose()
        PrintTitle.Dispose()
        Return y
    End Function

End Class

''' <summary>
''' Prints one text, such as a document's description, wrapped at word ends over as many pages as
''' it needs under the page header TablePrintDocument draws.
''' </summary>
Public Class SingleTextPrintDocument : Inherits Printing.PrintDocument

    Dim ProjectName As String
    Dim Title As String
    Dim Text As String
    Dim Lines As List(Of String)
    Dim PrintLine As Integer
    Dim PrintPageNo As Integer

    Sub New(ByVal pname As String, ByVal title As String, ByVal text As String)
        ProjectName = pname
        Me.Title = title
        DocumentName = title
        Me.Text = If(text, "")
    End Sub

    Protected Overrides Sub OnBeginPrint(ByVal e As Printing.PrintEventArgs)
        UseLandscapeSheet(Me)
        Lines = Nothing
        PrintLine = 0
        PrintPageNo = 0
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As Printing.PrintPageEventArgs)
        Dim g As Drawing.Graphics = e.Graphics
        Dim PrintText As New Drawing.Font("Arial", 10, Drawing.GraphicsUnit.Point)
        If Lines Is Nothing Then Lines = WrapLines(g, PrintText, e.MarginBounds.Width)
        PrintPageNo += 1
        Dim y As Single = TablePrintDocument.DrawPageHeader(Me, g, e, ProjectName, PrintPageNo, Title)
        Do
            DrawPrintedText(Me, g, Sub() g.DrawString(Lines(PrintLine), PrintText, Brushes.Black, e.MarginBounds.Left, y))
            y += PrintText.GetHeight(100)
            PrintLine += 1
        Loop While PrintLine < Lines.Count AndAlso y + PrintText.GetHeight(100) <= e.MarginBounds.Bottom
        e.HasMorePages = PrintLine < Lines.Count
        PrintText.Dispose()
    End Sub

    ''' <summary>
    ''' Breaks each paragraph of the text into lines that fit the width; a word wider than the
    ''' width gets a line of its own.
    ''' </summary>
    Private Function WrapLines(ByVal g As Graphics, ByVal f As Font, ByVal width As Single) As List(Of String)
        Dim result As New List(Of String)
        For Each paragraph As String In Text.Replace(vbCrLf, vbLf).Split(CChar(vbLf))
            Dim line As String = ""
            For Each word As String In paragraph.Split(" "c)
                If line <> "" AndAlso g.MeasureString(line & " " & word, f).Width > width Then
                    result.Add(line)
                    line = word
                Else
                    line = If(line = "", word, line & " " & word)
                End If
            Next
            result.Add(line)
        Next
        Return result
    End Function

End Class

''' <summary>
''' Where Mono's printing and preview differ from Windows', as the print documents and their
''' preview windows meet them.
''' </summary>
Friend Module MonoPrinting

    ''' <summary>
    ''' Mono previews every page on a portrait sheet, and has CUPS turn a landscape job once more, which
    ''' cuts the pages after the first: a landscape page is handed on as a sheet of its own shape.
    ''' </summary>
    Friend Sub UseLandscapeSheet(ByVal doc As PrintDocument)
        If doc.DefaultPageSettings.Landscape Then
            Dim sheet As PageSettings = CType(doc.DefaultPageSettings.Clone(), PageSettings)
            sheet.PaperSize = New PaperSize(sheet.PaperSize.PaperName, sheet.PaperSize.Height, sheet.PaperSize.Width)
            sheet.Landscape = False
            doc.DefaultPageSettings = sheet
        End If
    End Sub

    ''' <summary>
    ''' Mono's preview window has a Print button that prints nothing: here it prints the previewed
    ''' document, as the Windows preview does.
    ''' </summary>
    Friend Sub PrintFromPreview(ByVal preview As PrintPreviewDialog)
        Dim bar As ToolBar = preview.Controls.OfType(Of ToolBar)().First()
        RemoveHandler bar.ButtonClick, AddressOf PreviewButtonClick
        AddHandler bar.ButtonClick, AddressOf PreviewButtonClick
    End Sub

    Private Sub PreviewButtonClick(ByVal sender As Object, ByVal e As ToolBarButtonClickEventArgs)
        Dim bar As ToolBar = CType(sender, ToolBar)
        If bar.Buttons.IndexOf(e.Button) = 0 Then
            Dim doc As PrintDocument = CType(bar.FindForm(), PrintPreviewDialog).Document
            doc.PrintController = New StandardPrintController()
            doc.Print()
        End If
    End Sub

    ''' <summary>
    ''' Draws text on a printed page where the preview shows it. Mono's printer graphics place and
    ''' size text as if the page's hundredths of an inch were points, while lines come out right, so
    ''' on paper text is drawn scaled by 72/100. The preview draws it as it is. Mono's printer
    ''' graphics also give fonts taller lines than the preview's, so the print documents read line
    ''' heights at 100 dots an inch, the page's own unit, and a printed page holds the rows its
    ''' preview shows. Text laid out in a rectangle is drawn with StringFormatFlags.NoClip: on paper
    ''' Mono breaks its lines for the whole rectangle but clips them at 72/100 of its width.
    ''' </summary>
    Friend Sub DrawPrintedText(ByVal doc As PrintDocument, ByVal g As Graphics, ByVal drawText As Action)
        If doc.PrintController IsNot Nothing AndAlso doc.PrintController.IsPreview Then
            drawText()
        Else
            Dim state As Drawing2D.GraphicsState = g.Save()
            g.ScaleTransform(0.72F, 0.72F)
            drawText()
            g.Restore(state)
        End If
    End Sub

End Module
