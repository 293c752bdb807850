' Shows, for a whole project or for a chosen set of its documents, how many separate coded
' segments each code has, along with its categories, and can print that table. InitProject fills
' the document list and loads the whole-project view. The radio buttons and checked documents then
' decide whether LoadCodeDataGrid gets an empty id list or a comma-separated one; it condenses the
' database rows into count rows and copies them into the grid. Closing only hides the form, so
' change events from the main form and the categories form keep refreshing it with the last
' selection.
Imports System.IO

Public Class CodeListForm


    ' Private Variables
    Private WithEvents MainForm As OpenCodeForm
    Friend WithEvents ManageCategoriesForm As ManageCategoriesForm
    ''' <summary>
    ''' Set by InitProject; every reload and the print title read it.
    ''' </summary>
    Private ProjectPath As String = ""

    ''' <summary>
    ''' Holds the last query result plus the "CodeCount" table built from it.
    ''' </summary>
    Private CodeDS As DataSet
    ''' <summary>
    ''' Shared between the document-selection handlers that build it and the change handlers that
    ''' replay it.
    ''' </summary>
    Private DocIdList As String

    Public Sub New(ByVal mf As OpenCodeForm)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        MainForm = mf
        ' SetUpColumns reads GlobalOpC.CurrentProject.CategoryHeader, so a current project must
        ' already exist when this form is constructed.
        ResultDGV.Initialize()
        SetUpColumns()
    End Sub

    Public Sub SetUpColumns()
        ' The column order here must match the CodeCount table built in LoadCodeDataGrid, because
        ' its rows are added to the grid by ItemArray position, not by name.
        ResultDGV.ColumnCount = 4
        ResultDGV.Columns(0).Name = "CodeId"
        ResultDGV.Columns(0).DataPropertyName = "CodeId"
        ResultDGV.Columns(0).Visible = False
        ResultDGV.Columns(1).Name = "Code"
        ResultDGV.Columns(1).DataPropertyName = "Code"
        ResultDGV.Columns(2).Name = "Count"
        ResultDGV.Columns(2).DataPropertyName = "Count"
        ResultDGV.Columns(3).Name = "Categories"
        ResultDGV.Columns(3).DataPropertyName = "Categories"
        ResultDGV.Columns(3).HeaderText = GlobalOpC.CurrentProject.CategoryHeader
        ResultDGV.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    Public Sub InitProject(ByVal CurrentProjectPath As String)

        ProjectPath = CurrentProjectPath
        ProjectLabel.Text = "Project: " + Path.GetFileNameWithoutExtension(CurrentProjectPath)

        LoadDocuments()

        ' Set radio buttons.
        ProjectRadioButton.Checked = True
        DocumentRadioButton.Checked = False

        ResultDGV.Rows.Clear()
        LoadCodeDataGrid(ProjectPath, "")

    End Sub

    Private Sub LoadDocuments()

        Dim D As DocumentIdentity

        ' Load the domain document checklist box.
        DocumentCheckedListBox.Items.Clear()
        ' Clearing the items leaves nothing to select, so the index is reset to none.
        DocumentCheckedListBox.SelectedIndex = -1
        Dim DS As DataSet = DB.GetDocuments(ProjectPath)
        Dim i As Integer
        For i = 0 To DS.Tables(0).Rows.Count - 1
            D = New DocumentIdentity(CType(DS.Tables(0).Rows(i).Item("DocumentId"), Integer), CStr(DS.Tables(0).Rows(i).Item("DocumentName")))
            DocumentCheckedListBox.Items.Add(D)
        Next

    End Sub

    ''' <summary>
    ''' An empty DocIdList is the whole-project case; otherwise it is a comma-separated list of
    ''' document ids.
    ''' </summary>
    Private Sub LoadCodeDataGrid(ByVal CurrentProjectPath As String, ByVal DocIdList As String)


        ProjectLabel.Text = "Project: " + Path.GetFileNameWithoutExtension(CurrentProjectPath)
        CodeDS = DB.GetTableForCodeCount(CurrentProjectPath, DocIdList)

        Dim PrevCode As String
        Dim PrevCodeId As Integer
        Dim PrevLine As Integer
        Dim PrevDocumentId As Integer
        Dim i As Integer
        Dim Count As Integer

        ' Set up the code count datatable
        Dim CodeCount As New DataTable()
        CodeCount.TableName = "CodeCount"
        CodeCount.Columns.Add(New DataColumn("CodeId", GetType(Integer)))
        CodeCount.Columns.Add(New DataColumn("Code", GetType(String)))
        CodeCount.Columns.Add(New DataColumn("Count", GetType(Integer)))
        CodeCount.Columns.Add(New DataColumn("Categories", GetType(String)))
        CodeDS.Tables.Add(CodeCount)

        PrevCode = ""

        For i = 0 To CodeDS.Tables(0).Rows.Count - 1
            Dim row As DataRow = CodeDS.Tables(0).Rows(i)

            If i = 0 Then
                ' First row of code dataset.
                PrevCodeId = CInt(row("CodeId"))
                PrevCode = CStr(row("Code"))
                PrevLine = CType(row("LineNo"), Integer)
                Count = 1
            Else
                ' Not the first row of the source dataset.
                If PrevCode <> CStr(row.Item("Code")) OrElse PrevLine + 1 <> CType(row.Item("LineNo"), Integer) OrElse PrevDocumentId <> CInt(row.Item("DocumentId")) Then
                    ' A new segment is detected
                    ' Verify whether the code has changed
                    If PrevCode <> CStr(row.Item("Code")) Then
                        Dim newrow As DataRow = CodeCount.NewRow
                        newrow.Item(0) = PrevCodeId
                        newrow.Item(1) = PrevCode
                        newrow.Item(2) = Count
                        CodeCount.Rows.Add(newrow)
                        PrevCodeId = CInt(row.Item("CodeId"))
                        PrevCode = CStr(row.Item("Code"))
                        PrevLine = CType(row.Item("LineNo"), Integer)
                        Count = 1
                    Else
                        ' Same code, but the line gap or document change makes this a separate
                        ' segment, so it adds one to the count without emitting a row.
                        Count = Count + 1
                    End If
                End If
            End If
            PrevLine = CType(row.Item("LineNo"), Integer)
            PrevDocumentId = CInt(row.Item("DocumentId"))
        Next

        ' Process last record.
        If Count > 0 Then
            Dim newrow As DataRow = CodeCount.NewRow
            newrow.Item(0) = PrevCodeId
            newrow.Item(1) = PrevCode
            newrow.Item(2) = Count
            CodeCount.Rows.Add(newrow)
        End If

        ' Code to add categories
        DB.AddCategoryListToTable(ProjectPath, CodeDS, "CodeCount")

        ResultDGV.Rows.Clear()
        Dim r As DataRow
        For Each r In CodeDS.Tables("CodeCount").Rows
            ResultDGV.Rows.Add(r.ItemArray)
        Next
        ResultDGV.AutoResizeColumns()

        ' The print buttons become usable only after a grid has been loaded at least once.
        PrintPreviewToolStripButton.Enabled = True
        PrintToolStripButton.Enabled = True
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Do not close just set window to invisible.
        Me.Visible = False
        e.Cancel = True
    End Sub

    Private Sub MainForm_CodeChange() Handles MainForm.CodeChange
        ' A code has changed in the main form.
        If ProjectRadioButton.Checked = True Then
            LoadCodeDataGrid(ProjectPath, "")
        ElseIf DocumentRadioButton.Checked = True Then
            ' Reuses the comma-separated ids built by the last document selection, for example
            ' "3,7,12". With none checked the list stays empty: "" would load the whole project.
            If DocIdList <> "" Then LoadCodeDataGrid(ProjectPath, DocIdList)
        End If
    End Sub

    Private Sub ManageCategoriesForm_CategoryChange() Handles ManageCategoriesForm.CategoryChange
        ' A category has changed in the Manage Categories Form
        If ProjectRadioButton.Checked = True Then
            LoadCodeDataGrid(ProjectPath, "")
        ElseIf DocumentRadioButton.Checked = True Then
            ' Same reload rule as MainForm_CodeChange: with no documents checked, the grid stays
            ' empty.
            If DocIdList <> "" Then LoadCodeDataGrid(ProjectPath, DocIdList)
        End If
    End Sub

    Private Sub ProjectRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProjectRadioButton.CheckedChanged
        If ProjectRadioButton.Checked = True Then
            ResultDGV.Rows.Clear()
            ' Lets the cleared grid repaint before the possibly slow query runs.
            Application.DoEvents()
            LoadCodeDataGrid(ProjectPath, "")
        End If
    End Sub

    Private Sub DocumentRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocumentRadioButton.CheckedChanged
        ' The grid is cleared even when this button is unchecked; in that case the project
        ' button's handler reloads the whole project.
        ResultDGV.Rows.Clear()
        If DocumentRadioButton.Checked = True Then
            Application.DoEvents()
            DocIdList = ""
            Dim i As Integer
            For i = 0 To DocumentCheckedListBox.CheckedItems.Count - 1
                If DocIdList <> "" Then
                    DocIdList = DocIdList + ","
                End If
                DocIdList = DocIdList + CType(DocumentCheckedListBox.CheckedItems(i), DocumentIdentity).Id.ToString
            Next
            ' With no documents checked, nothing is loaded, because an empty list would mean the
            ' whole project.
            If DocIdList <> "" Then LoadCodeDataGrid(ProjectPath, DocIdList)
        End If
    End Sub

    Private Sub DocumentCheckedListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocumentCheckedListBox.SelectedIndexChanged
        ' The list is rebuilt from scratch from CheckedItems on each change, so it always mirrors
        ' the current checks, for example "3,7".
        If DocumentRadioButton.Checked = True Then
            ResultDGV.Rows.Clear()
            Application.DoEvents()
            DocIdList = ""
            Dim i As Integer
            For i = 0 To DocumentCheckedListBox.CheckedItems.Count - 1
                If DocIdList <> "" Then
                    DocIdList = DocIdList + ","
                End If
                DocIdList = DocIdList + CType(DocumentCheckedListBox.CheckedItems(i), DocumentIdentity).Id.ToString
            Next
            If DocIdList <> "" Then LoadCodeDataGrid(ProjectPath, DocIdList)
        End If
    End Sub

    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        ' Show print preview window.

        Dim pPrvwDlg As New PrintPreviewDialog()
        pPrvwDlg.PrintPreviewControl.AutoZoom = False
        ' Zoom 1.0 with AutoZoom off shows the page at actual size inside the fixed 650 by 750
        ' window.
        pPrvwDlg.PrintPreviewControl.Zoom = 1.0
        pPrvwDlg.Height = 750
        pPrvwDlg.Width = 650

        ' Set up the printdocument object to be previewed.
        Dim pd As DataGridPrintDocument = CreatePrintDocument()
        pPrvwDlg.Document = pd
        pPrvwDlg.Icon = Me.Icon

        Try
            ' Call Show to display the dialog
            ' so that the user can decide what  
            ' to print.
            PrintFromPreview(pPrvwDlg)
            pPrvwDlg.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' The dialog is disposed after ShowDialog returns, even if an error was shown.
        pPrvwDlg.Dispose()

    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        Dim printDialog As New PrintDialog
        Dim pd As DataGridPrintDocument = CreatePrintDocument()

        ' Assign the printdocument object to  
        ' the Dialog.
        printDialog.Document = pd

        Try
            ' Printing happens only when the user confirms the dialog; errors are reported to the
            ' user.
            If printDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then pd.Print()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        printDialog.Dispose()

    End Sub

    Private Function CreatePrintDocument() As DataGridPrintDocument
        ' Columns are chosen by grid column name, so the hidden CodeId column is left off the
        ' printout; the category column uses the project's own header.
        Dim Columns As New List(Of PrintColumn)
        Columns.Add(New PrintColumn("Code"))
        Columns.Add(New PrintColumn("Count", "Count", PrintColumn.Alignment.Right))
        Columns.Add(New PrintColumn("Categories", GlobalOpC.CurrentProject.CategoryHeader))

        Dim projectName As String = Path.GetFileNameWithoutExtension(ProjectPath)
        Dim title As String = "Project: " + projectName

        Dim pd As New DataGridPrintDocument(projectName, title, Me.ResultDGV, Columns, 1.0F)

        ' PrintDocument margins are in hundredths of an inch.
        pd.DefaultPageSettings.Margins.Top = 20
        pd.DefaultPageSettings.Margins.Bottom = 20
        pd.DefaultPageSettings.Margins.Left = 40
        pd.DefaultPageSettings.Margins.Right = 40

        Return pd
    End Function

End Class
