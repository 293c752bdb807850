' Lists a project's categories with their codes in a grid, and prints or previews that list as a
' table. On load the form sets its title, adds and initializes the grid, defines its columns and
' then loads the data. Loading reads ProjectPath, so SetProject should be called before the form
' is shown. The data set loaded here is kept in CategoryDS and feeds both the grid and every print
' document.
Option Explicit On
Option Strict On
Imports System.IO
Imports System.Data.SqlServerCe

Public Class CategoryListForm
    Dim ProjectPath As String = ""
    Dim CodesColumnLength As Integer
    ''' <summary>
    ''' Holds the category/code rows after repeated category names are blanked; the print document
    ''' reuses this same table.
    ''' </summary>
    Dim CategoryDS As DataSet

    Dim ResultDGV As New ResultDGV

    Private Sub CategoryListForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = GlobalOpC.CurrentProject.CategoryHeader & " List"
        ResultPanel.Controls.Add(ResultDGV)
        Me.ResultDGV.Initialize()
        SetUpColumns()
        LoadCategories()
    End Sub


    ''' <summary>
    ''' Columns bind by DataPropertyName to the Category and Code fields. Sorting is off because
    ''' reordering rows would separate codes from the single row that still shows their category.
    ''' </summary>
    Public Sub SetUpColumns()

        With Me.ResultDGV
            .ColumnCount = 2

            .Columns(0).Name = "Category"
            .Columns(0).DataPropertyName = "Category"
            .Columns(0).HeaderText = GlobalOpC.CurrentProject.CategoryHeader
            .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable

            .Columns(1).Name = "Codes"
            .Columns(1).DataPropertyName = "Code"
            .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With

    End Sub

    ''' <summary>
    ''' Stores the path that later loading and print titles use.
    ''' </summary>
    Public Sub SetProject(ByVal CurrentProjectPath As String)
        ProjectPath = CurrentProjectPath

        Me.ProjectLabel.Text = "Project: " & System.IO.Path.GetFileNameWithoutExtension(CurrentProjectPath)
    End Sub


    Private Sub LoadCategories()

        CategoryDS = DB.GetCategoryCodes(ProjectPath)
        ' The loop runs backward so each row is compared with an unmodified previous row. For A,
        ' A, A: r=2 matches row 1 and is blanked, then r=1 matches row 0 and is blanked. A forward
        ' pass would compare row 2 with the already blanked row 1 and keep it. Only neighbouring
        ' duplicates are blanked.
        For r As Integer = CategoryDS.Tables(0).Rows.Count - 1 To 1 Step -1
            If CategoryDS.Tables(0).Rows(r)(0).ToString = CategoryDS.Tables(0).Rows(r - 1)(0).ToString Then
                CategoryDS.Tables(0).Rows(r)(0) = ""
            End If
        Next
        ResultDGV.DataSource = CategoryDS.Tables("CategoryCodes")
        ResultDGV.AutoResizeColumns()

    End Sub


    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        Dim printDoc As TablePrintDocument
        Dim Preview = New PrintPreviewDialog
        Preview.PrintPreviewControl.AutoZoom = False
        Preview.PrintPreviewControl.Zoom = 1
        Preview.Height = 750
        Preview.Width = 650
        printDoc = CreatePrintDocument()
        Preview.Document = printDoc
        Preview.Icon = Me.Icon
        Try
            PrintFromPreview(Preview)
            Preview.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' The dialog is disposed after it closes or after an error has been shown.
        Preview.Dispose()
    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        Dim Dia = New PrintDialog
        Dim printDoc As TablePrintDocument
        printDoc = CreatePrintDocument()
        Dia.Document = printDoc
        Try
            ' The document prints only when the user confirms the dialog.
            If Dia.ShowDialog() = Windows.Forms.DialogResult.OK Then
                printDoc.Print()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Dia.Dispose()
    End Sub

    Private Function CreatePrintDocument() As TablePrintDocument
        Dim PrintColumns As New PrintColumns
        With PrintColumns
            .Clear()
            .Add(New PrintColumn("Category", GlobalOpC.CurrentProject.CategoryHeader))

            .Add(New PrintColumn("Code"))
        End With

        Dim ProjectName = Path.GetFileNameWithoutExtension(ProjectPath)
        Dim Title As String = "Project: " & ProjectName
        ' The table passed here is the blanked one, so printed output groups codes the same way as
        ' the grid. Margins are in hundredths of an inch.
        Dim printDoc = New TablePrintDocument(ProjectName, Title, CategoryDS.Tables(0), Me.ResultDGV, PrintColumns, 1)
        printDoc.DefaultPageSettings.Margins.Top = 20
        printDoc.DefaultPageSettings.Margins.Bottom = 20
        printDoc.DefaultPageSettings.Margins.Left = 40
        printDoc.DefaultPageSettings.Margins.Right = 40
        Return printDoc
    End Function

End Class
