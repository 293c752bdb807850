''' <summary>
''' Shows each meaning unit next to its text for the current project, either for the whole project
''' or only for the documents ticked in the checked list. InitProject must run after construction:
''' it stores the project path that every later load and print uses, fills the document list and
''' loads the project-wide grid. LoadMUDataGrid fetches a fresh table into the shared MUandTextDT
''' field, blanks repeated meaning-unit text and binds the table to the grid. The radio buttons and
''' the list selection reload it with a comma-separated id list. The print buttons build a
''' TablePrintDocument from that same field, so they print whatever was last loaded.
''' </summary>
Public Class MeaningUnitAndTextForm
    Private ProjectPath As String = ""
    Private MUandTextDT As DataTable
    ''' <summary>
    ''' Comma-separated ids of the checked documents, rebuilt from scratch by both document
    ''' handlers; LoadMUDataGrid reads its own parameter of the same name, not this field.
    ''' </summary>
    Private DocIdList As String

#Region "Initialize"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ResultDGV.Initialize()


        ' SetUpColumns reads GlobalOpC.CurrentProject, so a current project must already exist
        ' when the form is constructed.
        SetUpColumns()

    End Sub

    Public Sub SetUpColumns()
        ResultDGV.ColumnCount = 2

        'MeaningUnit
        ResultDGV.Columns(0).Name = "MeaningUnit"
        ' Binds to the column of this name in the table that DB.GetMeaningUnitAndText returns,
        ' which is also the column the duplicate-blanking loop rewrites.
        ResultDGV.Columns(0).DataPropertyName = "MeaningUnitText"
        ResultDGV.Columns(0).Width = 200
        ResultDGV.Columns(0).MinimumWidth = 50
        ResultDGV.Columns(0).HeaderText = GlobalOpC.CurrentProject.MeaningUnitHeader
        ResultDGV.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable

        'Text
        ResultDGV.Columns(1).Name = "Text"
        ResultDGV.Columns(1).DataPropertyName = "Text"
        ResultDGV.Columns(1).HeaderText = "Text"
        ResultDGV.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        ' Fill gives the text column whatever width the 200-pixel meaning unit column leaves over.
        ResultDGV.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

    End Sub

    Public Sub InitProject(ByVal CurrentProjectPath As String)
        ProjectPath = CurrentProjectPath
        Text = GlobalOpC.CurrentProject.MeaningUnitHeader & " and Text"

        ProjectLabel.Text = "Project: " + System.IO.Path.GetFileNameWithoutExtension(CurrentProjectPath)
        LoadDocuments()
        ' Setting Checked raises ProjectRadioButton_CheckedChanged only if the value changes; the
        ' explicit load below covers the case where the button was already checked.
        ProjectRadioButton.Checked = True
        DocumentRadioButton.Checked = False
        LoadMUDataGrid(ProjectPath, "")

    End Sub

    Private Sub LoadDocuments()
        DocumentCheckedListBox.Items.Clear()
        DocumentCheckedListBox.SelectedIndex = -1

        Dim Documents As DataSet
        Dim Row As Integer
        Dim Document As DocumentIdentity

        Documents = DB.GetDocuments(ProjectPath)

        For Row = 0 To Documents.Tables(0).Rows.Count - 1
            ' Each row becomes a DocumentIdentity item, and the document handlers cast checked
            ' items back to that type to read Id.
            Document = New DocumentIdentity(Documents.Tables(0).Rows(Row).Item("DocumentId"), Documents.Tables(0).Rows(Row).Item("DocumentName"))
            DocumentCheckedListBox.Items.Add(Document)
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Callers pass an empty string for the whole project, and "0" when Document mode has nothing
    ''' checked, so the two cases reach the database as different values.
    ''' </summary>
    Private Sub LoadMUDataGrid(ByVal CurrentProjectPath As String, ByVal DocIdList As String)

        ProjectLabel.Text = "Project: " + System.IO.Path.GetFileNameWithoutExtension(CurrentProjectPath)
        MUandTextDT = DB.GetMeaningUnitAndText(CurrentProjectPath, DocIdList)

        'This removes the duplicates and leaves just the first one.
        Dim workingMUText As String = ""
        For Each r As DataRow In MUandTextDT.Rows
            ' Only adjacent repeats are blanked, so this depends on row order: "A","A","B","A"
            ' becomes "A","","B","A".
            If CStr(r("MeaningUnitText")) <> workingMUText Then
                workingMUText = r("MeaningUnitText")
            Else
                r("MeaningUnitText") = ""
            End If
        Next

        ' The blanking changes the table itself, so the printout built from MUandTextDT shows the
        ' same blanks as the grid.
        ResultDGV.DataSource = MUandTextDT
        ResultDGV.AutoResizeColumns()
        ' Printing stays meaningful only once MUandTextDT holds a table, which is first true here.
        PrintPreviewToolStripButton.Enabled = True
        PrintToolStripButton.Enabled = True
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' A dialog closes as usual; Mono leaves the owner disabled after a hidden dialog.
        If Modal Then Return
        ' A modeless form is hidden rather than disposed, so the same instance and its loaded data
        ' can be shown again.
        Me.Visible = False
        e.Cancel = True
    End Sub

    'Determine which radio button is checked: Project or Document
    Private Sub ProjectRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ProjectRadioButton.CheckedChanged
        If ProjectRadioButton.Checked Then
            ' Lets pending UI messages, such as the radio button repaint, run before the reload.
            Application.DoEvents()
            LoadMUDataGrid(ProjectPath, "")
        End If
    End Sub


    Private Sub DocumentRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DocumentRadioButton.CheckedChanged
        If DocumentRadioButton.Checked Then
            Application.DoEvents()

            'Compile a list of document Ids
            DocIdList = ""
            For i As Integer = 0 To DocumentCheckedListBox.CheckedItems.Count - 1
                If DocIdList <> "" Then DocIdList &= ","
                ' For example, checked items with ids 3 and 7 give "3,7".
                DocIdList &= CType(DocumentCheckedListBox.CheckedItems(i), DocumentIdentity).Id
            Next

            If DocIdList <> "" Then
                LoadMUDataGrid(ProjectPath, DocIdList)
            Else
                LoadMUDataGrid(ProjectPath, "0")
            End If

        End If
    End Sub

    Private Sub DocumentCheckedListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DocumentCheckedListBox.SelectedIndexChanged
        ' In Project mode, ticking documents changes nothing until Document is chosen, which then
        ' reads the current ticks.
        If DocumentRadioButton.Checked Then

            'Compile a list of document Ids
            DocIdList = ""
            For i As Integer = 0 To DocumentCheckedListBox.CheckedItems.Count - 1
                If DocIdList <> "" Then DocIdList &= ","
                DocIdList &= CType(DocumentCheckedListBox.CheckedItems(i), DocumentIdentity).Id
            Next

            If DocIdList <> "" Then
                LoadMUDataGrid(ProjectPath, DocIdList)
            Else
                LoadMUDataGrid(ProjectPath, "0")
            End If

        End If
    End Sub


#Region "Print"

    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        Dim printDoc As TablePrintDocument
        Dim PrintPreviewDialog As New PrintPreviewDialog
        PrintPreviewDialog.PrintPreviewControl.AutoZoom = False
        ' A fixed 100% zoom instead of fitting the page to the window.
        PrintPreviewDialog.PrintPreviewControl.Zoom = 1.0
        PrintPreviewDialog.Height = 750
        PrintPreviewDialog.Width = 650
        printDoc = CreatePrintDocument()
        PrintPreviewDialog.Document = printDoc
        PrintPreviewDialog.Icon = Me.Icon

        Try
            PrintFromPreview(PrintPreviewDialog)
            PrintPreviewDialog.ShowDialog()
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try
        ' Disposed after the dialog closes or after an error has been shown.
        PrintPreviewDialog.Dispose()

    End Sub


    Private Sub PrintToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click

        Dim printDoc As TablePrintDocument
        Dim PrintDialog As New PrintDialog
        printDoc = CreatePrintDocument()
        PrintDialog.Document = printDoc

        Try
            If PrintDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                printDoc.Print()
            End If
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try
        PrintDialog.Dispose()
    End Sub

    Private Function CreatePrintDocument() As TablePrintDocument
        Dim printDoc As TablePrintDocument
        Dim printColumns As New PrintColumns

        printColumns.Clear()
        ' Print columns name columns of MUandTextDT, not grid columns; the meaning unit column
        ' uses the project's header as its title.
        printColumns.Add(New PrintColumn("MeaningUnitText", GlobalOpC.CurrentProject.MeaningUnitHeader))
        printColumns.Add(New PrintColumn("Text"))

        Dim ProjectName As String = System.IO.Path.GetFileNameWithoutExtension(ProjectPath)
        Dim Title As String = "Project: " + ProjectName
        printDoc = New TablePrintDocument(ProjectName, Title, MUandTextDT, ResultDGV, printColumns, 1.0F)

        ' Margins are in hundredths of an inch: 0.2 inch at the top and bottom, 0.4 inch at the
        ' sides.
        printDoc.DefaultPageSettings.Margins.Top = 20
        printDoc.DefaultPageSettings.Margins.Bottom = 20
        printDoc.DefaultPageSettings.Margins.Left = 40
        printDoc.DefaultPageSettings.Margins.Right = 40

        Return printDoc
    End Function


#End Region

End Class
