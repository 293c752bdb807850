' Lets the user pick codes one at a time, joined by OR, AND or AND NOT, and lists every document
' line matching the combination, across the whole project or only in the checked documents.
' SetProject must run first: it fills the document list, then the code list, then resets the
' selection. Each code picked adds an exists clause to the shared CodeSelection text and a name to
' Caption, re-queries the lines, rebuilds CodeLinesDS and removes that code from the list. The
' print buttons turn on only once a result exists, and both print from CodeLinesDS.
Imports System.Drawing.Printing
Imports System.IO

Public Class SearchByCodeForm

    Private ProjectPath As String = ""
    Private CodesDT As DataTable
    Private CodeLinesDS As DataSet
    ''' <summary>
    ''' Ids of codes already in the combination; ShowCodes leaves these out of the list so the same
    ''' code cannot be picked twice.
    ''' </summary>
    Private SelectedCodeId As New ArrayList
    ''' <summary>
    ''' Accumulated where-clause fragment, one exists test per picked code, joined by the chosen
    ''' operators.
    ''' </summary>
    Private CodeSelection As String
    Private Caption As String
    ''' <summary>
    ''' Set once the operator choices have been added, so a second pick does not add them again;
    ''' Clear resets it.
    ''' </summary>
    Private CodeSelected As Boolean = False
    Private ResultDGV As New OpenCode.ResultDGV
    Private DocIdList As String


    Private Sub FindCodeForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ResultPanel.Controls.Add(ResultDGV)
        ResultDGV.Initialize()
        SetUpColumns()
    End Sub

    ''' <summary>
    ''' The grid binds by DataPropertyName, so it shows LineNo first even though CodeLinesDT holds
    ''' Text first. Sorting is off because the blank separator and document header rows only make
    ''' sense in query order.
    ''' </summary>
    Sub SetUpColumns()
        ResultDGV.ColumnCount = 4
        ResultDGV.Columns(0).Name = "LineNo"
        ResultDGV.Columns(0).DataPropertyName = "LineNo"
        ResultDGV.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable

        ResultDGV.Columns(1).Name = "Text"
        ResultDGV.Columns(1).DataPropertyName = "Text"
        ResultDGV.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable

        ResultDGV.Columns(2).Name = "Codes"
        ResultDGV.Columns(2).DataPropertyName = "Codes"
        ResultDGV.Columns(2).HeaderText = "Code"
        ResultDGV.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable

        ResultDGV.Columns(3).Name = "Categories"
        ResultDGV.Columns(3).DataPropertyName = "Categories"
        ResultDGV.Columns(3).HeaderText = GlobalOpC.CurrentProject.CategoryHeader
        ResultDGV.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
        ResultDGV.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

    End Sub

    ''' <summary>
    ''' ShowCodes runs before Clear, so the code list is filled before the selection state is reset.
    ''' </summary>
    Public Sub SetProject(ByVal ProjectPath As String)
        Me.ProjectPath = ProjectPath
        LoadDocuments()
        ShowCodes()
        Clear()
    End Sub

    Private Sub Clear()
        SelectionLabel.Text = "No Code Selected"
        ResultDGV.DataSource = Nothing
        CodesListBox.ClearSelected()
        ' Emptying the operators together with resetting CodeSelected makes the next pick start a
        ' new combination.
        OperatorComboBox.Items.Clear()
        OperatorComboBox.Enabled = False
        ClearButton.Enabled = False
        SelectedCodeId.Clear()
        CodeSelection = ""
        Caption = ""
        CodeSelected = False

        'Initialize print preview and print buttons to disabled
        PrintPreviewToolStripButton.Enabled = False
        PrintToolStripButton.Enabled = False

    End Sub

    Private Sub LoadDocuments()
        DocumentCheckedListBox.Items.Clear()
        DocumentCheckedListBox.SelectedIndex = -1


        Dim DocumentsDS As DataSet = DB.GetDocuments(ProjectPath)

        Dim Document As DocumentIdentity

        ' Reads only the first table, which needs the columns DocumentId and DocumentName.
        For RowCount = 0 To DocumentsDS.Tables(0).Rows.Count - 1
            Document = New DocumentIdentity _
            (CInt(DocumentsDS.Tables(0).Rows(RowCount)("DocumentId")), _
            CStr(DocumentsDS.Tables(0).Rows(RowCount)("DocumentName")))

            DocumentCheckedListBox.Items.Add(Document)
        Next

    End Sub

    Private Sub ShowCodes()


        If ProjectRadioButton.Checked = True Then
            CodesDT = DB.GetCodes(ProjectPath)
        ElseIf DocumentsRadioButton.Checked = True Then

            ' Builds a comma-separated id list from the checked documents, e.g. ids 3 and 7 give
            ' "3,7". It is kept in a field so the line query can reuse the same scope.
            DocIdList = ""

            For ItemNo = 0 To DocumentCheckedListBox.CheckedItems.Count - 1
                If DocIdList <> "" Then
                    DocIdList = DocIdList & ","
                End If
                DocIdList = DocIdList & CType(DocumentCheckedListBox.CheckedItems(ItemNo), DocumentIdentity).Id
            Next

            ' With nothing checked, "-1" is passed so the query gets a list that is not empty.
            If DocIdList.Length = 0 Then
                DocIdList = "-1"
            End If

            CodesDT = DB.GetDomainCodes(ProjectPath, DocIdList)
        End If

        CodesListBox.Items.Clear()
        CodesListBox.SelectedIndex = -1

        Dim ACode As Code
        For RowCount = 0 To CodesDT.Rows.Count - 1
            ACode = New Code( _
            CInt(CodesDT.Rows(RowCount)("CodeId")), _
            CStr(CodesDT.Rows(RowCount)("Code")))

            ' Boxed Integer ids compare by value here, so a code picked earlier is filtered out
            ' even though a new Code object is built.
            If Not SelectedCodeId.Contains(ACode.Id) Then
                CodesListBox.Items.Add(ACode)
            End If
        Next

        CodesListBox.Focus()

    End Sub

    Private Sub ClearButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearButton.Click
        Clear()
        ShowCodes()
    End Sub
    Private Sub CodeListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodesListBox.SelectedIndexChanged

        ClearButton.Enabled = True

        Dim CodeExists As String = " exists ( Select * from DocLineCode where DocLineCode.DocLineID=DocLine.DocLineId AND "

        Dim SelectedCode As Code

        SelectedCode = CType(CodesListBox.SelectedItem, Code)
        SelectedCodeId.Add(SelectedCode.Id)

        ' The first pick starts a new Caption and adds no operator. Later picks put the current
        ' operator first, e.g. picking code 5 and then, with OR, code 9 gives "exists(...CodeID=
        ' 5) OR exists(...CodeID= 9)".
        If CodeSelection = "" Then
            Caption = ""
        Else
            CodeSelection = CodeSelection & " " & OperatorComboBox.SelectedItem.ToString & " "
            Caption = Caption & " " & OperatorComboBox.SelectedItem.ToString & " "
        End If

        CodeSelection = CodeSelection & CodeExists
        CodeSelection = CodeSelection & "CodeID= " & SelectedCode.Id & ")"

        Caption = Caption & SelectedCode.Name

        Dim LinesDS As DataSet

        If ProjectRadioButton.Checked Then
            LinesDS = DB.GetDocumentLinesWithCode(ProjectPath, CodeSelection)
        Else
            ' Bracketed, so the documents limit the whole combination and not only its last code.
            LinesDS = DB.GetDomainLinesWithCode(ProjectPath, DocIdList, "(" & CodeSelection & ") ")
        End If

        CodeLinesDS = New DataSet

        ' Column order must match the indexes NewResultRow writes: 0 Text, 1 LineNo, 2 Codes, 3
        ' Categories.
        Dim CodeLinesDT As New DataTable
        CodeLinesDT.Columns.Add(New DataColumn("Text"))
        CodeLinesDT.Columns.Add(New DataColumn("LineNo"))
        CodeLinesDT.Columns.Add(New DataColumn("Codes"))
        CodeLinesDT.Columns.Add(New DataColumn("Categories"))

        CodeLinesDS.Tables.Add(CodeLinesDT)
        CodeLinesDS.Tables(0).TableName = "CodeLines"

        Dim CurrentDocument As String = ""
        Dim CurrentLine As Integer = -1

        ' Rows are grouped by document name as they arrive. Each new document gets a "Document:
        ' name" header row, and every document after the first also gets a blank row before it.
        For Each DR As DataRow In LinesDS.Tables(0).Rows

            If CStr(DR("DocumentName")) <> CurrentDocument Then
                If CurrentDocument <> "" Then
                    NewResultRow(CodeLinesDT, "", "", "", "")
                End If
                NewResultRow(CodeLinesDT, _
                  "Document: " & CStr(DR("DocumentName")), _
                  "", "", "")

                CurrentLine = -1
                CurrentDocument = CStr(DR("DocumentName"))
            End If

            If CInt(DR("LineNo")) <> CurrentLine + 1 Then
                NewResultRow(CodeLinesDT, "", "", "", "")
            End If

            NewResultRow(CodeLinesDT, _
               CStr(DR("Text")), _
               CStr(DR("LineNo")), _
               CStr(DR("Codes")), _
               CStr(DR("Categories")))

            CurrentLine = CInt(DR("LineNo"))

        Next

        SelectionLabel.Text = "Code = " & Caption
        ResultDGV.DataSource = CodeLinesDS.Tables("CodeLines")
        ResultDGV.AutoResizeColumns()
        PrintPreviewToolStripButton.Enabled = True
        PrintToolStripButton.Enabled = True


        ' Operators are added only after the first code, since a combining choice means nothing
        ' before that.
        If CodeSelected = False Then
            OperatorComboBox.Items.Add("OR")
            OperatorComboBox.Items.Add("AND")
            OperatorComboBox.Items.Add("AND NOT")
            OperatorComboBox.SelectedIndex = 0
            OperatorComboBox.Enabled = True
            CodeSelected = True
        End If

        ' Refreshes the list so the code just picked disappears from it.
        ShowCodes()
    End Sub

    ''' <summary>
    ''' Fills columns by position, so the argument order must follow the column order of
    ''' CodeLinesDT.
    ''' </summary>
    Private Sub NewResultRow(ByVal DT As DataTable, ByVal Text As String, ByVal LineNo As String, _
                             ByVal Codes As String, ByVal Categories As String)
        Dim Row As DataRow

        Row = DT.NewRow
        Row(0) = Text
        Row(1) = LineNo
        Row(2) = Codes
        Row(3) = Categories

        DT.Rows.Add(Row)

    End Sub

    ''' <summary>
    ''' CheckedChanged fires whether the button is checked or unchecked, so switching scope either
    ''' way drops the current combination and reloads the codes.
    ''' </summary>
    Private Sub DocumentRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocumentsRadioButton.CheckedChanged
        Clear()
        ShowCodes()
    End Sub

    ''' <summary>
    ''' In project scope, changing the document list has no effect on the codes, so nothing is
    ''' reset.
    ''' </summary>
    Private Sub DocumentCheckedListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocumentCheckedListBox.SelectedIndexChanged
        If DocumentsRadioButton.Checked Then
            Clear()
            ShowCodes()
        End If
    End Sub

    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click

        ' Fixed zoom and size, in place of auto-zoom; the landscape setting repeats the one made
        ' in CreatePrintDocument.
        Dim PPD As New PrintPreviewDialog
        PPD.PrintPreviewControl.AutoZoom = False
        PPD.PrintPreviewControl.Zoom = 1
        PPD.Height = 600
        PPD.Width = 800

        Dim TPD As TablePrintDocument = CreatePrintDocument()
        TPD.DefaultPageSettings.Landscape = True

        PPD.Document = TPD
        PPD.Icon = Me.Icon

        ' Any error from preparing or showing the preview is shown as a message instead of being
        ' thrown, and the dialog is disposed either way.
        Try
            PrintFromPreview(PPD)
            PPD.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        PPD.Dispose()

    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click

        Dim PD As New PrintDialog
        Dim PrDoc As TablePrintDocument = CreatePrintDocument()
        PD.Document = PrDoc
        Try
            ' Prints only if the user confirms the dialog.
            If PD.ShowDialog() = DialogResult.OK Then
                PrDoc.Print()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        PD.Dispose()

    End Sub

    ''' <summary>
    ''' Needs CodeLinesDS, which exists only after a code has been picked; the print buttons stay
    ''' disabled until then. Print columns follow the table order, with the same headers as the
    ''' grid.
    ''' </summary>
    Private Function CreatePrintDocument() As TablePrintDocument
        Dim PrColumns As New PrintColumns
        PrColumns.Clear()

        PrColumns.Add(New PrintColumn("Text"))
        PrColumns.Add(New PrintColumn("LineNo"))
        PrColumns.Add(New PrintColumn("Codes", "Code"))
        PrColumns.Add(New PrintColumn("Categories", GlobalOpC.CurrentProject.CategoryHeader))

        ' The project name comes from the file name alone, e.g. "C:\Data\Study.db" gives "Study";
        ' the title repeats the selection label.
        Dim ProjectName As String = IO.Path.GetFileNameWithoutExtension(ProjectPath)
        Dim TitleText As String = SelectionLabel.Text

        Dim TPD As New TablePrintDocument(ProjectName, TitleText, _
        CodeLinesDS.Tables(0), ResultDGV, PrColumns, 1.0)

        TPD.DefaultPageSettings.Landscape = True
        TPD.DefaultPageSettings.Margins.Top = 20
        TPD.DefaultPageSettings.Margins.Bottom = 20
        TPD.DefaultPageSettings.Margins.Left = 40
        TPD.DefaultPageSettings.Margins.Right = 40


        Return TPD

    End Function

End Class
