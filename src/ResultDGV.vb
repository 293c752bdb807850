''' <summary>
''' Read-only grid for results, styled like the document grid but without predefined columns.
''' Initialize sets its look and behaviour and a starting size of 698 by 305, although the grid also
''' docks to fill its parent.
''' </summary>
Public Class ResultDGV

    Inherits DataGridView

    Public ClickedCell As DataGridViewCell
    Public ClickedLineNo As Integer
    Public HitPoint As Point

    Public Sub New()

        MyBase.New()

    End Sub

    Public Sub Initialize()

        Me.GridColor = System.Drawing.Color.Beige
        Me.DefaultCellStyle.SelectionBackColor = Color.LightGray
        Me.DefaultCellStyle.SelectionForeColor = Color.Black
        Me.AutoGenerateColumns = False
        Me.AllowUserToAddRows = False
        Me.AllowUserToDeleteRows = False
        Me.AllowUserToOrderColumns = True
        Me.AllowUserToResizeRows = False
        Me.RowHeadersVisible = False
        Me.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

        Me.Dock = System.Windows.Forms.DockStyle.Fill 'Docked wird für Intellisense wirken --> kein Designeraufruf
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "ResultDataGridView"
        Me.ReadOnly = True
        Me.RowHeadersWidth = 25
        Me.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        ' Only rows added after this get the font height plus 5 px, so call Initialize before
        ' filling the grid.
        Me.RowTemplate.Height = Me.Font.Height + 5
        Me.Size = New System.Drawing.Size(698, 305)

    End Sub

    Public Event DocumentDGVSelectionChanged()

End Class
