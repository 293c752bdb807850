''' <summary>
''' Read-only grid that shows a document's lines, one per row, in nine fixed columns whose positions
''' are the constants below. Initialize sets the look and the row height and must run before any
''' rows are added; SetUpColumns then builds the columns and takes three header texts from the
''' current project. Each mouse press records where the pointer was, and a right press also records
''' which cell and line number it hit. Selection changes are passed on through a parameterless event
''' unless SelectionChangeByCode is set.
''' </summary>
Public Class DocumentDGV

    Inherits DataGridView

    ''' <summary>
    ''' Positions of the columns that SetUpColumns creates; LastColIndex shares Memo's position 8,
    ''' and the column count of 9 is one more than it.
    ''' </summary>
    Public Const IdColIndex As Integer = 0
    Public Const LineNoColIndex As Integer = 1
    Public Const TextColIndex As Integer = 2
    Public Const MeaningUnitIdColIndex As Integer = 3
    Public Const MeaningUnitColIndex As Integer = 4
    Public Const CodeColIndex As Integer = 5
    Public Const CategoryColIndex As Integer = 6
    Public Const CoreCategoryColIndex As Integer = 7
    Public Const MemoColIndex As Integer = 8
    Public Const LastColIndex As Integer = 8

    ''' <summary>
    ''' Set on each right-button press to the cell under the pointer, or to Nothing when the press
    ''' lands outside every cell.
    ''' </summary>
    Public ClickedCell As DataGridViewCell
    ''' <summary>
    ''' Read from the LineNo cell of the hit row; it keeps its old value when a right press misses
    ''' every cell.
    ''' </summary>
    Public ClickedLineNo As Integer
    ''' <summary>
    ''' Pointer position of the latest mouse press of any button, in the grid's client coordinates.
    ''' </summary>
    Public HitPoint As Point
    ''' <summary>
    ''' While True, selection changes do not raise DocumentDGVSelectionChanged; code that changes
    ''' the selection itself sets it first.
    ''' </summary>
    Public SelectionChangeByCode As Boolean = False

    Public Sub New()

        MyBase.New()

    End Sub

    Public Sub Initialize()

        Me.AutoGenerateColumns = False

        Me.BackgroundColor = System.Drawing.Color.LightGray
        Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.RowHeadersVisible = False
        Me.ShowCellToolTips = False

        Me.GridColor = System.Drawing.Color.Beige
        Me.DefaultCellStyle.SelectionBackColor = Color.LightGray
        Me.DefaultCellStyle.SelectionForeColor = Color.Black
        Me.AllowUserToAddRows = False
        Me.AllowUserToDeleteRows = False
        Me.AllowUserToOrderColumns = True
        Me.AllowUserToResizeRows = False

        Me.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

        Me.Dock = System.Windows.Forms.DockStyle.Fill ' Docked für Intellisense
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "DocumentDataGridView"
        Me.ReadOnly = True
        Me.RowHeadersWidth = 25
        Me.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        ' RowTemplate only affects rows added after this, so call this before filling the grid.
        ' Mono draws no cell text in a row less than 5 px higher than the font.
        Me.RowTemplate.Height = Me.Font.Height + 5

    End Sub

    Public Sub SetUpColumns()

        ' Creates nine text columns at positions 0 to 8; the header texts below come from
        ' GlobalOpC.CurrentProject, which must be set before this runs.
        Me.ColumnCount = 9

        Me.Columns(IdColIndex).Name = "DocLineID"
        Me.Columns(LineNoColIndex).Name = "LineNo"
        Me.Columns(TextColIndex).Name = "Text"
        Me.Columns(MeaningUnitIdColIndex).Name = "MeaningUnitId"
        Me.Columns(MeaningUnitColIndex).Name = "MeaningUnit"
        Me.Columns(MemoColIndex).Name = "Comments"

        Me.Columns(CodeColIndex).Name = "Codes"
        Me.Columns(CategoryColIndex).Name = "Categories"
        Me.Columns(CoreCategoryColIndex).Name = "CoreCategories"
        Me.Columns(MemoColIndex).Name = "Memo"

        ' Both id columns stay hidden, and every visible column is NotSortable, so rows keep the
        ' order in which they were added.
        Me.Columns(IdColIndex).Visible = False 'Id
        Me.Columns(LineNoColIndex).HeaderText = "" 'Nummer
        Me.Columns(LineNoColIndex).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.Columns(LineNoColIndex).Width = 30
        Me.Columns(TextColIndex).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.Columns(TextColIndex).Width = 300 'Text
        Me.Columns(MeaningUnitIdColIndex).Visible = False 'Id
        Me.Columns(MeaningUnitColIndex).HeaderText = GlobalOpC.CurrentProject.MeaningUnitHeader 'Bedeutungseinheit
        Me.Columns(MeaningUnitColIndex).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.Columns(MeaningUnitColIndex).Width = 100
        Me.Columns(CodeColIndex).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.Columns(CodeColIndex).HeaderText = "Code" 'Code
        Me.Columns(CodeColIndex).Width = 100
        Me.Columns(CategoryColIndex).HeaderText = GlobalOpC.CurrentProject.CategoryHeader 'Kat
        Me.Columns(CategoryColIndex).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.Columns(CategoryColIndex).Width = 100
        Me.Columns(CoreCategoryColIndex).HeaderText = GlobalOpC.CurrentProject.CoreCategoryHeader 'KernKat
        Me.Columns(CoreCategoryColIndex).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.Columns(CoreCategoryColIndex).Width = 100
        Me.Columns(MemoColIndex).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.Columns(MemoColIndex).HeaderText = "Memo"
        Me.Columns(MemoColIndex).Width = 100
        ' Memo takes whatever width the fixed-width columns leave; the display-index handler below
        ' moves this fill when columns are reordered.
        Me.Columns(MemoColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

    End Sub

    Private Sub DocumentDGV_ColumnDisplayIndexChanged(sender As Object, e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles Me.ColumnDisplayIndexChanged

        ' Fill goes to whichever column now sits at display position 8, the last of the nine, and
        ' any other moved column gets NotSet; for example, Text dragged to the far right becomes
        ' the filling column.
        If e.Column.DisplayIndex = MemoColIndex Then
            e.Column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Else
            e.Column.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        End If

    End Sub

    Private Sub DocumentDGV_ColumnHeaderMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles Me.ColumnHeaderMouseClick

        ' A header click only clears the selected rows, because none of the visible columns can be
        ' sorted.
        Me.ClearSelection()

    End Sub

    ''' <summary>
    ''' Mono's grid selects the right-clicked line alone; Windows leaves the selection as it is, which
    ''' the right-click menus act on.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As System.Windows.Forms.MouseEventArgs)
        ' On right presses the base handler is skipped, so the grid's own selection logic leaves
        ' the selection unchanged and no MouseDown event is raised; the handler is called directly
        ' to record the hit. Other buttons go through the base, which raises MouseDown and so runs
        ' the same handler.
        If e.Button = Windows.Forms.MouseButtons.Right Then DocumentDGV_MouseDown(Me, e) Else MyBase.OnMouseDown(e)
    End Sub

    Private Sub DocumentDGV_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        HitPoint.X = e.X
        HitPoint.Y = e.Y

        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' HitTest maps the client point to a row and column; headers and empty area give a
            ' type other than Cell.
            Dim hit As DataGridView.HitTestInfo = Me.HitTest(e.X, e.Y)
            If hit.Type = DataGridViewHitTestType.Cell Then
                ClickedCell = Me.Rows(hit.RowIndex).Cells(hit.ColumnIndex)
                ' CInt turns a Nothing cell value into 0 and throws if the value cannot be
                ' converted to a number.
                ClickedLineNo = CInt(Rows(hit.RowIndex).Cells(LineNoColIndex).Value)
            Else
                ClickedCell = Nothing
            End If
        End If

    End Sub

    Public Event DocumentDGVSelectionChanged()

    Private Sub DocumentDGV_SelectionChanged(sender As Object, e As System.EventArgs) Handles Me.SelectionChanged

        ' Listeners hear only selection changes made while the flag is off, such as the user's
        ' clicks.
        If SelectionChangeByCode = False Then
            RaiseEvent DocumentDGVSelectionChanged()
        End If

    End Sub

End Class
