''' <summary>
''' Turns the selected rows of a DocumentDGV into runs of adjacent selected rows. Each run is a
''' BlockSelection holding its first and last line numbers (StartPos and EndPos, both settable) and
''' its first and last row ids (read-only). Selection rebuilds these blocks from the grid and
''' reports whether they changed. From them it derives a DocLineId condition for SQL, a display
''' string, a membership test and a row count. Line numbers drive the display, the membership test
''' and the counts; ids drive the SQL.
''' </summary>
Public Class BlockSelection
    Public Sub New(ByVal StartLineNo As Integer, ByVal EndLineNo As Integer, ByVal StartId As Integer, ByVal EndId As Integer)
        _startLineNo = StartLineNo
        _endLineNo = EndLineNo
        _startId = StartId
        _endId = EndId
    End Sub

    Private _startLineNo As Integer
    Property StartPos() As Integer
        Get
            Return _startLineNo
        End Get
        Set(ByVal Value As Integer)
            _startLineNo = Value
        End Set
    End Property

    Private _endLineNo As Integer
    Property EndPos() As Integer
        Get
            Return _endLineNo
        End Get
        Set(ByVal Value As Integer)
            _endLineNo = Value
        End Set
    End Property

    Private _startId As Integer
    ReadOnly Property StartId() As Integer
        Get
            Return _startId
        End Get
    End Property

    Private _endId As Integer
    ReadOnly Property EndId() As Integer
        Get
            Return _endId
        End Get
    End Property
End Class

Public Class Selection

    ''' <summary>
    ''' Blocks in grid order, top to bottom.
    ''' </summary>
    Private _selectionList As New ArrayList()

    Default ReadOnly Property Item(ByVal i As Integer) As BlockSelection
        Get
            Return _selectionList.Item(i)
        End Get
    End Property

    ReadOnly Property Count() As Integer
        Get
            Return _selectionList.Count
        End Get
    End Property

    Private _AllRowsSelected As Boolean

    Sub Clear()
        _selectionList.Clear()
    End Sub

    ''' <summary>
    ''' As a side effect, selected rows with an empty text cell are deselected in the grid while
    ''' SelectionChangeByCode is True. Each run of adjacent selected rows becomes one block; for
    ''' selected line numbers 2, 3, 4 and 7 the blocks are 2-4 and 7-7.
    ''' </summary>
    Sub SetSelection(ByVal dg As DocumentDGV)

        Dim iLineNo As Integer = -1
        Dim iEndLineNo As Integer = -1
        Dim iId As Integer = -1
        Dim iEndId As Integer = -1
        Dim blocksel As BlockSelection
        _selectionList.Clear()

        _AllRowsSelected = dg.AreAllCellsSelected(False)

        dg.SelectionChangeByCode = True

        For i As Integer = 0 To dg.Rows.Count - 1
            If dg.Rows(i).Selected AndAlso dg.Rows(i).Cells(DocumentDGV.TextColIndex).Value = "" Then
                dg.Rows(i).Selected = False
            End If

            If dg.Rows(i).Selected Then
                If iLineNo = -1 Then
                    iLineNo = CType(dg.Rows(i).Cells(DocumentDGV.LineNoColIndex).Value, Integer)
                    iId = CType(dg.Rows(i).Cells(DocumentDGV.IdColIndex).Value, Integer)
                    iEndLineNo = iLineNo
                    iEndId = iId
                Else
                    iEndLineNo = CType(dg.Rows(i).Cells(DocumentDGV.LineNoColIndex).Value, Integer)
                    iEndId = CType(dg.Rows(i).Cells(DocumentDGV.IdColIndex).Value, Integer)
                End If
            ElseIf iLineNo <> -1 Then
                blocksel = New BlockSelection(iLineNo, iEndLineNo, iId, iEndId)
                _selectionList.Add(blocksel)
                iLineNo = -1
                iEndLineNo = -1
            End If
        Next

        ' A run that reaches the last row is never closed inside the loop, so it is added here.
        If iLineNo <> -1 Then
            blocksel = New BlockSelection(iLineNo, iEndLineNo, iId, iEndId)
            _selectionList.Add(blocksel)
        End If
        dg.SelectionChangeByCode = False
    End Sub

    'Checks whether the selection in the DocumentDGV has changed.

    Function CheckSelection(ByVal dg As DataGridView) As Boolean
        ' Rebuilding from the grid also deselects empty-text rows. It counts as a change when all
        ' rows become selected, when the block count differs, or when any block's start or end
        ' line number differs. Ids are not compared, and all rows becoming unselected does not
        ' count on its own. On a change, this object takes over the new blocks and the new flag.
        Dim newSelection As New Selection()

        newSelection.SetSelection(CType(dg, DocumentDGV))
        CheckSelection = False
        If newSelection._AllRowsSelected And Not _AllRowsSelected Then
            CheckSelection = True
        ElseIf newSelection.Count <> _selectionList.Count Then
            CheckSelection = True
        Else
            For i As Integer = 0 To newSelection.Count - 1
                If newSelection(i).StartPos <> _selectionList(i).Startpos Or newSelection(i).EndPos <> _selectionList(i).EndPos Then
                    CheckSelection = True
                    Exit For
                End If
            Next
        End If
        If CheckSelection Then
            _selectionList = newSelection._selectionList
            _AllRowsSelected = newSelection._AllRowsSelected
        End If
    End Function

    ''' <summary>
    ''' Builds a DocLineId condition for a WHERE clause. With all rows selected it is one range from
    ''' the first start id to the last end id, and at least one block must exist. Otherwise the
    ''' blocks are joined with OR inside one pair of brackets, so the condition can follow AND,
    ''' e.g. ids 10-12 and 15 give "((DocLineId between 10 AND 12) OR (DocLineId = 15))". No
    ''' blocks gives "()".
    ''' </summary>
    Function GetSQLString() As String
        If _AllRowsSelected Then
            Return " (DocLineId between " & Me.Item(0).StartId & " AND " & Me.Item(_selectionList.Count - 1).EndId & ")"
        Else
            Dim sql As String = ""
            For i As Integer = 0 To _selectionList.Count - 1
                If i > 0 Then sql &= " OR "
                If Me.Item(i).StartId = Me.Item(i).EndId Then
                    sql &= " (DocLineId = " & Me.Item(i).StartId & ")"
                Else
                    sql &= " (DocLineId between " & Me.Item(i).StartId & " AND " & Me.Item(i).EndId & ")"
                End If
            Next
            Return " (" & sql & ")"
        End If
    End Function

    Function LastSelectedRow() As Integer
        ' Returns the zero-based grid index of the last selected row, assuming line numbers start
        ' at 1 and follow row order. For example, a last block of 7-9 gives 8.
        If Count = 0 Then Return -1
        Return Item(Count - 1).EndPos - 1 ' Converts to zero based index
    End Function

    Overrides Function ToString() As String
        ' Formats the blocks by line number, e.g. "Selected line: 5" for a single line, or
        ' "Selected lines: 2-4, 7" otherwise.
        Dim s As String = ""
        If Count = 0 Then
            Return "No lines selected."
        ElseIf Count = 1 AndAlso Item(0).StartPos = Item(0).EndPos Then
            s = "Selected line: "
        Else
            s = "Selected lines: "
        End If
        For i As Integer = 0 To _selectionList.Count - 1
            If i > 0 Then
                s &= ", "
            End If
            If Item(i).StartPos = Item(i).EndPos Then
                s &= Item(i).StartPos
            Else
                s &= Item(i).StartPos & "-" & Item(i).EndPos
            End If
        Next
        Return s
    End Function

    Function Contains(ByVal LineNo As Integer) As Boolean
        ' Inclusive range test on line numbers, not on ids.
        For i As Integer = 0 To _selectionList.Count - 1
            If LineNo >= Item(i).StartPos And LineNo <= Item(i).EndPos Then
                Return True
            End If
        Next
        Return False
    End Function

    Function CopySelection() As Selection
        ' Copies the list but shares the BlockSelection objects, so changing StartPos or EndPos on
        ' a block affects both selections. The all-rows flag is not copied and stays False.
        Dim s As New Selection()

        For Each block As BlockSelection In _selectionList
            s._selectionList.Add(block)
        Next
        Return s
    End Function

    Function NumberOfRows() As Integer
        ' Counts by line-number span; for example, blocks 2-4 and 7-7 give 3 + 1 = 4.
        Dim n As Integer = 0
        For Each block As BlockSelection In _selectionList
            n += (block.EndPos - block.StartPos + 1)
        Next
        Return n
    End Function

End Class
