' Shows a project's meaning-unit text alongside its code, category and core category, either for
' the whole project or for the documents checked in a list, and prints or previews that table.
' Construction builds the grid columns, and InitProject must then be called to fill the document
' list and load the grid, since printing reads the table that loading leaves behind. Each load
' fetches a fresh table, blanks repeated text and codes in place, and binds it to the grid.
' Closing a non-modal instance only hides it, so the same form and its state are reused.
Imports System.IO
Imports System.Data.SqlServerCe
Imports System.Drawing.Printing

Public Class MeaningUnitAndCodeForm
    Dim ProjectPath As String = ""
    ''' <summary>
    ''' Table bound to the grid and passed to printing; it holds the blanked values, not the raw
    ''' query result.
    ''' </summary>
    Dim MUandCodeDT As DataTable
    ''' <summary>
    ''' Comma-separated document ids built by the document handlers, for example ids 3 and 7 give
    ''' "3,7".
    ''' </summary>
    Dim DocIdList As String
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        ResultDGV.Initialize()
        SetUpColumns()
    End Sub
    ''' <summary>
    ''' Binds five fixed columns to DataTable column names through DataPropertyName, with the id
    ''' column hidden. Sorting is turned off so rows stay in loaded order, which the blanking in
    ''' LoadMUDataGrid needs in order to read correctly.
    ''' </summary>
    Public Sub SetUpColumns()
        ResultDGV.ColumnCount = 5
        ResultDGV.Columns(0).Name = "DocLineId"
        ResultDGV.Columns(0).DataPropertyName = "DocLineId"
        ResultDGV.Columns(0).Visible = False
        ResultDGV.Columns(1).Name = "MeaningUnit"
        ResultDGV.Columns(1).DataPropertyName = "MeaningUnitText"
        ResultDGV.Columns(1).HeaderText = CurrentProject.MeaningUnitHeader
        ResultDGV.Columns(1).Width = 250
        ResultDGV.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        ResultDGV.Columns(2).Name = "Code"
        ResultDGV.Columns(2).DataPropertyName = "Code"
        ResultDGV.Columns(2).HeaderText = "Code"
        ResultDGV.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
        ResultDGV.Columns(3).Name = "Category"
        ResultDGV.Columns(3).DataPropertyName = "Category"
        ResultDGV.Columns(3).HeaderText = CurrentProject.CategoryHeader
        ResultDGV.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
        ResultDGV.Columns(4).Name = "CoreCategory"
        ResultDGV.Columns(4).DataPropertyName = "CoreCategory"
        ResultDGV.Columns(4).HeaderText = CurrentProject.CoreCategoryHeader
        ResultDGV.Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable
        ResultDGV.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub
    Public Sub InitProject(ByVal CurrentProjectPath As String)
        ProjectPath = CurrentProjectPath
        Me.Text = CurrentProject.MeaningUnitHeader & " and Code"
        ProjectLabel.Text = "Project: " & Path.GetFileNameWithoutExtension(CurrentProjectPath)
        LoadDocuments()
        ProjectRadioButton.Checked = True
        DocumentRadioButton.Checked = False
        LoadMUDataGrid(ProjectPath, "")
    End Sub
    ''' <summary>
    ''' Adds one DocumentIdentity per row of the first returned table; the handlers later cast
    ''' checked items back to that type to read Id.
    ''' </summary>
    Private Sub LoadDocuments()
        DocumentCheckedListBox.Items.Clear()
        DocumentCheckedListBox.SelectedIndex = -1
        Dim ADoc As DocumentIdentity
        Dim ADocDS As DataSet = DB.GetDocuments(ProjectPath)
        For Row As Integer = 0 To ADocDS.Tables(0).Rows.Count - 1
            ADoc = New DocumentIdentity(CInt(ADocDS.Tables(0).Rows(Row).Item("DocumentId")), CStr(ADocDS.Tables(0).Rows(Row).Item("DocumentName")))
            DocumentCheckedListBox.Items.Add(ADoc)
        Next Row
    End Sub
    ''' <summary>
    ''' An empty DocIdList loads the whole project. Only adjacent repeats are collapsed, so the rows
    ''' must come grouped by text. Example rows (A,c1),(A,c1),(A,c2),(B,c2) become
    ''' (A,c1),("",""),("",c2),(B,c2). LastText keeps the unblanked text, so later rows still
    ''' compare against the original value.
    ''' </summary>
    Private Sub LoadMUDataGrid(ByVal CurrentProjectPath As String, ByVal DocIdList As String)
        ProjectLabel.Text = "Project: " & Path.GetFileNameWithoutExtension(CurrentProjectPath)
        MUandCodeDT = DB.GetMeaningUnitAndCode(CurrentProjectPath, DocIdList)
        Dim LastText As String = ""
        Dim LastCode As String = ""
        For Each ARow As DataRow In MUandCodeDT.Rows
            If CStr(ARow("MeaningUnitText")) <> LastText Then
                LastText = CStr(ARow("MeaningUnitText"))
                LastCode = CStr(ARow("Code"))
            Else
                ' This blanks the value in MUandCodeDT itself, which is also the table handed to
                ' printing, so printouts show the same blanks.
                ARow("MeaningUnitText") = ""
                ' Within one text group a code is blanked only when it matches the previous code
                ' shown, so each change of code stays visible.
                If LastCode = CStr(ARow("Code")) Then
                    ARow("Code") = ""
                Else
                    LastCode = CStr(ARow("Code"))
                End If
            End If
        Next
        ResultDGV.DataSource = MUandCodeDT
        ResultDGV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        PrintPreviewToolStripButton.Enabled = True
        PrintToolStripButton.Enabled = True
    End Sub
    ''' <summary>
    ''' A hidden form keeps its loaded table and check states for the next time it is shown.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' A dialog closes as usual; Mono leaves the owner disabled after a hidden dialog.
        If Modal Then Return
        'Hide the window instead of closing it.
        Me.Visible = False
        e.Cancel = True
    End Sub
    Private Sub ProjectRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProjectRadioButton.CheckedChanged
        If ProjectRadioButton.Checked Then
            ' Clearing the binding and pumping events lets the grid redraw empty before the
            ' reload.
            ResultDGV.DataSource = Nothing
            ' Force complete update of DGV by processing all waiting events
            Application.DoEvents()
            LoadMUDataGrid(ProjectPath, "")
        End If
    End Sub
    Private Sub DocumentRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocumentRadioButton.CheckedChanged
        If DocumentRadioButton.Checked Then
            ' Force complete update of DGV by processing all waiting events
            Application.DoEvents()
            '''Need to gather Selected Doc Id List
            DocIdList = ""
            ' Gathers the ids of the checked documents in list order.
            For Row As Integer = 0 To DocumentCheckedListBox.CheckedItems.Count - 1
                If DocIdList <> "" Then DocIdList += ","
                DocIdList += CStr(CType(DocumentCheckedListBox.CheckedItems(Row), DocumentIdentity).Id)
            Next 'Row
            If DocIdList <> "" Then
                LoadMUDataGrid(ProjectPath, DocIdList)
            Else
                ' "0" is sent instead of an empty string because an empty string would load the
                ' whole project.
                LoadMUDataGrid(ProjectPath, "0")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the id list and reloads on each selection change, but only in document mode; in
    ''' project mode checking items has no effect until the document option is chosen.
    ''' </summary>
    Private Sub DocumentCheckedListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocumentCheckedListBox.SelectedIndexChanged
        If DocumentRadioButton.Checked Then
            DocIdList = ""
            '''Need to gather Selected Doc Id List
            For Row As Integer = 0 To DocumentCheckedListBox.CheckedItems.Count - 1
                If DocIdList <> "" Then DocIdList += ","
                DocIdList += CStr(CType(DocumentCheckedListBox.CheckedItems(Row), DocumentIdentity).Id)
            Next 'Row
            If DocIdList <> "" Then
                LoadMUDataGrid(ProjectPath, DocIdList)
            Else
                LoadMUDataGrid(ProjectPath, "0")
            End If
        End If
    End Sub
    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        ' A new preview and print document are built on each click, so they reflect the table as
        ' currently loaded.
        Dim preview As New PrintPreviewDialog()

        ' Turn AutoZoom off and force 100% zoom.
        preview.PrintPreviewControl.AutoZoom = False
        preview.PrintPreviewControl.Zoom = 1.0
        preview.Height = 750
        preview.Width = 650
        ' The document built here holds the current table, so rows blanked in the grid also appear
        ' blank in the preview.
        Dim DP As TablePrintDocument = CreatePrintDocument()
        preview.Document = DP
        preview.Icon = Icon

        Try
            PrintFromPreview(preview)
            preview.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        preview.Dispose()
    End Sub
    ''' <summary>
    ''' Printing happens only when the dialog returns OK; any exception is shown in a message box
    ''' and the dialog is still disposed.
    ''' </summary>
    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        Dim printDialog As New PrintDialog()
        Dim PrintDoc As TablePrintDocument = CreatePrintDocument()
        printDialog.Document = PrintDoc
        Try
            If printDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PrintDoc.Print()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        printDialog.Dispose()
    End Sub
    Private Function CreatePrintDocument() As TablePrintDocument
        ' Print columns are keyed by DataTable column names, with the same project-specific
        ' headers as the grid; Code keeps its own name as the header.
        Dim columns As New PrintColumns()
        columns.Clear()
        columns.Add(New PrintColumn("MeaningUnitText", CurrentProject.MeaningUnitHeader))
        columns.Add(New PrintColumn("Code"))
        columns.Add(New PrintColumn("Category", CurrentProject.CategoryHeader))
        columns.Add(New PrintColumn("CoreCategory", CurrentProject.CoreCategoryHeader))
        Dim ProjectName As String = Path.GetFileNameWithoutExtension(ProjectPath)
        Dim Title As String = "Project: " & ProjectName
        ' MUandCodeDT is Nothing until a grid load has run, so printing depends on InitProject
        ' having been called first.
        Dim DP As New TablePrintDocument(ProjectName, Title, MUandCodeDT, Me.ResultDGV, columns, 1)
        ' Margins are in hundredths of an inch, so these give 0.2 inch top and bottom and 0.4 inch
        ' at the sides.
        DP.DefaultPageSettings.Margins.Top = 20
        DP.DefaultPageSettings.Margins.Bottom = 20
        DP.DefaultPageSettings.Margins.Left = 40
        DP.DefaultPageSettings.Margins.Right = 40
        Return DP
    End Function

End Class
