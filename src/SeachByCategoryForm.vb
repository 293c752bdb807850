''' <summary>
''' Lets the user pick a category and lists every document line tagged with it in a grid that can be
''' printed or previewed. SetProject loads the category list for a project path and disables
''' printing. Choosing a list item queries that category's lines, builds a table with document
''' headings and blank separator rows, binds it to the grid and enables printing. Both print
''' handlers build their document from that same table and the current selection, so they depend on
''' a category having been chosen first.
''' </summary>
Public Class SeachByCategoryForm
    Dim ProjectPath As String = ""
    Dim CategoriesDS As DataSet
    ''' <summary>
    ''' -1 matches no category id, so ShowCategories leaves the list unselected.
    ''' </summary>
    Dim CurrentCategoryId As Integer = -1
    Dim CategoryLinesDS As DataSet

    Dim ResultDGV As New ResultDGV

    Private Sub SeachByCategoryForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = "Search by " + GlobalOpC.CurrentProject.CategoryHeader
        CategoryLabel.Text = GlobalOpC.CurrentProject.CategoryHeader
        ResultPanel.Controls.Add(ResultDGV)
        ResultDGV.Initialize()
        SetUpColumns()
    End Sub

    Sub SetUpColumns()
        ' Columns bind by DataPropertyName, so LineNo can be shown first here although it is
        ' second in the table. Sorting is off because it would move the heading and blank
        ' separator rows away from their lines.
        ResultDGV.ColumnCount = 4

        ResultDGV.Columns(0).Name = "LineNo"
        ResultDGV.Columns(0).DataPropertyName = "LineNo"
        ResultDGV.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable

        ResultDGV.Columns(1).Name = "Text"
        ResultDGV.Columns(1).DataPropertyName = "Text"
        ResultDGV.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable

        ResultDGV.Columns(2).Name = "Codes"
        ResultDGV.Columns(2).DataPropertyName = "Codes"
        ResultDGV.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable

        ResultDGV.Columns(3).Name = "Categories"
        ResultDGV.Columns(3).DataPropertyName = "Categories"
        ResultDGV.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
        ResultDGV.Columns(3).HeaderText = GlobalOpC.CurrentProject.CategoryHeader
        ResultDGV.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    Sub SetProject(ByVal ProjectPath As String)
        Me.ProjectPath = ProjectPath
        ' Printing stays off until a category is chosen, because CreatePrintDocument reads the
        ' selected row and CategoryLinesDS.
        CurrentCategoryId = -1
        ShowCategories(CurrentCategoryId)
        PrintPreviewToolStripButton.Enabled = False
        PrintToolStripButton.Enabled = False
    End Sub

    Private Sub ShowCategories(ByVal SetCategoryId As Integer)
        CategoriesDS = DB.GetCategories(ProjectPath)
        CategoriesListBox.Items.Clear()
        ' Setting SelectedIndex inside the loop raises SelectedIndexChanged, which loads the lines
        ' for the matched category.
        CategoriesListBox.SelectedIndex = -1
        For i As Integer = 0 To CategoriesDS.Tables(0).Rows.Count - 1
            CategoriesListBox.Items.Add(CategoriesDS.Tables(0).Rows(i)("Category"))
            If CInt(CategoriesDS.Tables(0).Rows(i)("CategoryId")) = SetCategoryId Then
                CategoriesListBox.SelectedIndex = i
            End If
        Next
        CategoriesListBox.Focus()
    End Sub

    Private Sub CategoriesListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CategoriesListBox.SelectedIndexChanged
        ' Clearing or resetting the list raises this with -1, which is ignored.
        If CategoriesListBox.SelectedIndex < 0 Then Exit Sub
        ' A list index equals a row index because ShowCategories adds items in row order.
        Dim CategoryId As Integer = CategoriesDS.Tables(0).Rows(CategoriesListBox.SelectedIndex)("CategoryID")
        Dim CategoryDS As DataSet = DB.GetDocumentLinesWithCategory(ProjectPath, CategoryId)
        CategoryLinesDS = New DataSet
        Dim DataTable As New DataTable
        DataTable.Columns.Add(New DataColumn("Text"))
        DataTable.Columns.Add(New DataColumn("LineNo"))
        DataTable.Columns.Add(New DataColumn("Codes"))
        DataTable.Columns.Add(New DataColumn("Categories"))
        CategoryLinesDS.Tables.Add(DataTable)
        CategoryLinesDS.Tables(0).TableName = "CategoryLines"

        ' The last document and line number decide where heading and separator rows go.
        Dim LastDocumentName As String = "" ' prevents doubles
        Dim LastLineNo As Integer = -1
        For Each LineRow As DataRow In CategoryDS.Tables(0).Rows
            If CStr(LineRow("DocumentName")) <> LastDocumentName Then
                ' A blank row separates documents, but none is added before the first heading.
                If LastDocumentName <> "" Then
                    NewResultRow(DataTable, "", "", "", "")
                End If
                NewResultRow(DataTable, "Document: " + CStr(LineRow("DocumentName")), "", "", "")
                LastLineNo = -1
                LastDocumentName = LineRow("DocumentName")
            End If
            ' A blank row marks each gap in numbering, so non-adjacent lines are not read as one
            ' passage.
            If CInt(LineRow("LineNo")) <> LastLineNo + 1 Then
                NewResultRow(DataTable, "", "", "", "")
            End If
            NewResultRow(DataTable, LineRow("Text"), LineRow("LineNo"), LineRow("Codes"), LineRow("Categories"))
            LastLineNo = LineRow("LineNo")
        Next
        ResultDGV.DataSource = CategoryLinesDS.Tables("CategoryLines")
        ResultDGV.AutoResizeColumns()
        PrintPreviewToolStripButton.Enabled = True
        PrintToolStripButton.Enabled = True
    End Sub

    ''' <summary>
    ''' Values are set by position: 0 Text, 1 LineNo, 2 Codes, 3 Categories. This matches the column
    ''' order built in the selection handler, not the grid's display order.
    ''' </summary>
    Private Sub NewResultRow(ByVal DT As DataTable, ByVal Text As String, ByVal LineNo As String, ByVal Codes As String, ByVal Categories As String)
        Dim row As DataRow = DT.NewRow()
        row(0) = Text
        row(1) = LineNo
        row(2) = Codes
        row(3) = Categories
        DT.Rows.Add(row)
    End Sub

    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        Dim pvd As New PrintPreviewDialog()
        ' AutoZoom is turned off so the preview opens at a fixed 100% zoom.
        pvd.PrintPreviewControl.AutoZoom = False
        pvd.PrintPreviewControl.Zoom = 1.0
        pvd.Height = 600
        pvd.Width = 800
        Dim Doc As TablePrintDocument = CreatePrintDocument()
        Doc.DefaultPageSettings.Landscape = True
        pvd.Document = Doc
        pvd.Icon = Me.Icon

        Try
            PrintFromPreview(pvd)
            pvd.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        pvd.Dispose()
    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        Dim Pd As New PrintDialog
        Dim Doc As TablePrintDocument = CreatePrintDocument()
        Doc.DefaultPageSettings.Landscape = True
        Pd.Document = Doc
        Try
            ' The document prints only if the user confirms the dialog with OK.
            If Pd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then Doc.Print()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Pd.Dispose()
    End Sub

    Private Function CreatePrintDocument() As TablePrintDocument
        Dim Columns As New PrintColumns
        Columns.Clear()
        Columns.Add(New PrintColumn("LineNo"))
        Columns.Add(New PrintColumn("Text"))
        Columns.Add(New PrintColumn("Codes"))
        Columns.Add(New PrintColumn("Categories", GlobalOpC.CurrentProject.CategoryHeader))
        Dim ProjectName As String = System.IO.Path.GetFileNameWithoutExtension(ProjectPath)
        ' This reads the currently selected category, so it fails if nothing is selected.
        Dim Title As String = GlobalOpC.CurrentProject.CategoryHeader + ": " + CStr(CategoriesDS.Tables(0).Rows(CategoriesListBox.SelectedIndex)("Category"))
        Dim Doc As New TablePrintDocument(ProjectName, Title, CategoryLinesDS.Tables(0), ResultDGV, Columns, 1)
        ' Margins are in hundredths of an inch, so 20 is 0.2 inch and 40 is 0.4 inch.
        Doc.DefaultPageSettings.Margins.Top = 20
        Doc.DefaultPageSettings.Margins.Bottom = 20
        Doc.DefaultPageSettings.Margins.Left = 40
        Doc.DefaultPageSettings.Margins.Right = 40
        Return Doc
    End Function
End Class
