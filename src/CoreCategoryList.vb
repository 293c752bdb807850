' Lists the project's core category codes in a grid and can print or preview them as a table. Load
' adds a ResultDGV to the panel and sets up three columns bound by DataPropertyName to
' CoreCategory, Category and Code, then loads the rows. SetProject has to run before Load so that
' ProjectPath is set. LoadCoreCategories blanks repeated CoreCategory and Category values inside
' the DataTable itself. The print buttons then pass that altered table and grid to
' TablePrintDocument.
Imports System.IO

Public Class CoreCategoryList

    Private ProjectPath As String = ""
    ''' <summary>
    ''' Filled by LoadCoreCategories and read by CreatePrintDocument, so printing uses the same
    ''' blanked values the grid shows.
    ''' </summary>
    Private CoreCategoryDT As DataTable
    Private ResultDGV As New ResultDGV

    Private Sub CoreCategoryList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = GlobalOpC.CurrentProject.CoreCategoryHeader & " List"


        Me.ResultPanel.Controls.Add(ResultDGV)
        ResultDGV.Initialize()
        SetUpColumns()
        LoadCoreCategories()

    End Sub

    ''' <summary>
    ''' Setting ColumnCount to 3 creates the columns. Sorting is off because the blanked labels only
    ''' read correctly in the loaded row order.
    ''' </summary>
    Sub SetUpColumns()
        ResultDGV.ColumnCount = 3

        ResultDGV.Columns.Item(0).Name = "CoreCategory"
        ResultDGV.Columns.Item(0).DataPropertyName = "CoreCategory"
        ResultDGV.Columns.Item(0).HeaderText = GlobalOpC.CurrentProject.CoreCategoryHeader
        ResultDGV.Columns.Item(0).SortMode = DataGridViewColumnSortMode.NotSortable

        ResultDGV.Columns.Item(1).Name = "Category"
        ResultDGV.Columns.Item(1).DataPropertyName = "Category"
        ResultDGV.Columns.Item(1).HeaderText = GlobalOpC.CurrentProject.CategoryHeader
        ResultDGV.Columns.Item(1).SortMode = DataGridViewColumnSortMode.NotSortable

        ResultDGV.Columns.Item(2).Name = "Code"
        ResultDGV.Columns.Item(2).DataPropertyName = "Code"
        ResultDGV.Columns.Item(2).SortMode = DataGridViewColumnSortMode.NotSortable
        ' The Code column takes whatever width the first two columns leave.
        ResultDGV.Columns.Item(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

    End Sub

    Sub SetProject(ByVal CurrentProjectPath As String)
        ProjectPath = CurrentProjectPath
        ProjectLabel.Text = "Project: " & Path.GetFileNameWithoutExtension(CurrentProjectPath)
    End Sub



    Private Sub LoadCoreCategories()

        CoreCategoryDT = DB.GetCoreCategoryCodes(ProjectPath)
        Dim lastCoreCategory As String
        Dim lastCategory As String

        If CoreCategoryDT.Rows.Count > 0 Then
            'Start with values that differ from the first row so that the first row doesn't match
            lastCoreCategory = CoreCategoryDT.Rows(0).Item("CoreCategory") & "x"
            lastCategory = CoreCategoryDT.Rows(0).Item("Category") & "x"

            For Each dr As DataRow In CoreCategoryDT.Rows
                ' Example: rows (A,X,1), (A,X,2), (A,Y,3), (B,Y,4) become (A,X,1), ("","",2),
                ' ("",Y,3), (B,Y,4). A Category is blanked only when its CoreCategory repeats, so
                ' a new core category always shows its category.
                If dr.Item("CoreCategory") = lastCoreCategory Then
                    dr.Item("CoreCategory") = ""
                    If dr.Item("Category") = lastCategory Then
                        dr.Item("Category") = ""
                    Else
                        lastCategory = dr.Item("Category")
                    End If

                Else
                    lastCoreCategory = dr.Item("CoreCategory")
                    lastCategory = dr.Item("Category")
                End If
            Next
        End If

        ' Binding happens after the blanking, so the grid shows the grouped form of the rows.
        ResultDGV.DataSource = CoreCategoryDT

        ResultDGV.AutoResizeColumns()

    End Sub

    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click

        Dim previewDialog As New PrintPreviewDialog
        Dim tpd As TablePrintDocument

        ' Fixes the zoom at 100 percent and sets a fixed dialog size instead of fitting the page
        ' to the window.
        previewDialog.PrintPreviewControl.AutoZoom = False
        previewDialog.PrintPreviewControl.Zoom = 1.0
        previewDialog.Height = 750
        previewDialog.Width = 650

        tpd = CreatePrintDocument()
        previewDialog.Document = tpd
        previewDialog.Icon = Me.Icon

        Try
            ' Any exception from PrintFromPreview or from the dialog is shown in a message box,
            ' and the dialog is disposed either way.
            PrintFromPreview(previewDialog)
            previewDialog.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        previewDialog.Dispose()

    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click

        Dim myPrintDialog As New PrintDialog
        Dim tpd As TablePrintDocument

        tpd = CreatePrintDocument()
        myPrintDialog.Document = tpd

        Try
            ' Printing happens only when the user confirms the dialog, and any failure is reported
            ' in a message box.
            If myPrintDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                tpd.Print()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        myPrintDialog.Dispose()
    End Sub


    ''' <summary>
    ''' Each call builds a new document from the current CoreCategoryDT. The print columns are keyed
    ''' by the DataTable column names, and the two headers come from the project. Margins are in
    ''' hundredths of an inch.
    ''' </summary>
    Private Function CreatePrintDocument() As TablePrintDocument

        Dim newPC As New PrintColumns


        newPC.Clear()
        newPC.Add(New PrintColumn("CoreCategory", GlobalOpC.CurrentProject.CoreCategoryHeader))
        newPC.Add(New PrintColumn("Category", GlobalOpC.CurrentProject.CategoryHeader))
        newPC.Add(New PrintColumn("Code"))

        Dim projectName As String = System.IO.Path.GetFileNameWithoutExtension(ProjectPath)
        Dim title As String = "Project: " & projectName

        'create document
        Dim tpd As New TablePrintDocument(projectName, title, CoreCategoryDT, ResultDGV, newPC, 1.0F)

        tpd.DefaultPageSettings.Margins.Top = 20
        tpd.DefaultPageSettings.Margins.Bottom = 20
        tpd.DefaultPageSettings.Margins.Left = 40
        tpd.DefaultPageSettings.Margins.Right = 40

        Return tpd
    End Function

End Class
