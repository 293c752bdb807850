''' <summary>
''' Holds one loaded document of a project: its id, its name and a DataSet from DB, whose first five
''' tables are exposed by position as lines, codes, categories, core categories and comments.
''' LoadDocument fills the DataSet and may mark continuation lines. It then copies each per-line
''' detail table into a comma-joined text column on the matching Lines row. Each Update method
''' reloads one detail table into the same DataSet and redoes only that copy. The Project passed to
''' the constructor supplies the database path and the continuation settings.
''' </summary>
Public Class Document

    Public Sub New(ByVal Project As Project)
        _project = Project
    End Sub

    Private _project As Project
    ReadOnly Property Project() As Project
        Get
            Return _project
        End Get
    End Property

    Private _id As Integer
    ReadOnly Property Id() As Integer
        Get
            Return _id
        End Get
    End Property

    Private _name As String
    Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            _name = Value
        End Set
    End Property

    ''' <summary>
    ''' Set only by LoadEmptyDocument or LoadDocument, so the table and count properties below throw
    ''' NullReferenceException until one of them has run.
    ''' </summary>
    Private _ds As DataSet

    ''' <summary>
    ''' Tables are taken by position, so the DataSet from DB must keep lines at 0, codes at 1,
    ''' categories at 2, core categories at 3 and comments at 4.
    ''' </summary>
    ReadOnly Property Lines() As DataTable
        Get
            Return _ds.Tables(0)
        End Get
    End Property

    ReadOnly Property Codes() As DataTable
        Get
            Return _ds.Tables(1)
        End Get
    End Property


    ReadOnly Property Categories() As DataTable
        Get
            Return _ds.Tables(2)
        End Get
    End Property

    ReadOnly Property CoreCategories() As DataTable
        Get
            Return _ds.Tables(3)
        End Get
    End Property

    ReadOnly Property Comments() As DataTable
        Get
            Return _ds.Tables(4)
        End Get
    End Property

    ReadOnly Property DS() As DataSet
        Get
            Return _ds
        End Get
    End Property

    ReadOnly Property NumberOfRows() As Integer
        Get
            Return _ds.Tables(0).Rows.Count
        End Get
    End Property

    ''' <summary>
    ''' The count properties look tables up by name rather than by position, so the DataSet must
    ''' also name its tables "comm", "code" and "cat".
    ''' </summary>
    ReadOnly Property NumberOfMemos() As Integer
        Get
            Return _ds.Tables("comm").Rows.Count
        End Get
    End Property

    ReadOnly Property NumberOfCodes() As Integer
        Get
            Return _ds.Tables("code").Rows.Count
        End Get
    End Property

    ReadOnly Property NumberOfCategories() As Integer
        Get
            Return _ds.Tables("cat").Rows.Count
        End Get
    End Property

    ''' <summary>
    ''' Queried from the database on every read and never cached.
    ''' </summary>
    ReadOnly Property Description() As String
        Get
            Return DB.GetDocumentDescription(Me.Project.ProjectPath, Id)
        End Get
    End Property


    ''' <summary>
    ''' Unlike LoadDocument, this runs none of the tagging steps, so the per-line detail columns
    ''' stay as DB supplies them.
    ''' </summary>
    Sub LoadEmptyDocument()
        _id = 0
        _name = ""
        _ds = DB.GetEmptyDocument()
    End Sub

    Sub LoadDocument(ByVal DocId As Integer, ByVal DocName As String)
        _id = DocId
        _name = DocName
        _ds = DB.GetDocument(_project.ProjectPath, Id)
        'Rows are sorted by DocSectionId and DocLineId 
        If (Me.Project.UseMeaningUnitContinuationsString) Then
            ' Within a run of equal section ids (column 3), every row after the first gets column
            ' 4 overwritten with the continuation string, and a null section id ends the run. For
            ' example, section ids 5, 5, 5, null, 7 with the default "|" put "|" in rows 1 and 2
            ' only. This relies on the sort noted above. Because the run tracker starts at 0, a
            ' first row whose section id is 0 is also marked.
            If _ds.Tables(0).Rows.Count > 0 Then
                Dim iCurrentSectionId As Integer = 0
                Dim dtrRow As DataRow
                For i As Integer = 0 To _ds.Tables(0).Rows.Count - 1
                    dtrRow = _ds.Tables(0).Rows(i)
                    If (dtrRow(3) Is DBNull.Value) Then
                        iCurrentSectionId = 0
                    ElseIf CType(dtrRow(3), Integer) = iCurrentSectionId Then
                        dtrRow(4) = Me.Project.MeaningUnitContinuationsString
                    Else
                        iCurrentSectionId = CType(dtrRow(3), Integer)
                    End If
                Next
            End If
        End If
        ' Each tagging step blanks its own column and rebuilds it, so the order of these four
        ' calls does not matter. All of them must follow the load, because they index Lines by
        ' LineNo.
        SetDocumentComments()
        SetDocumentCodes()
        SetDocumentCategories()
        SetDocumentCoreCategories()
    End Sub

    ''' <summary>
    ''' DB refills the codes inside the shared DataSet for this Id, and the retag then replaces only
    ''' the Codes column.
    ''' </summary>
    Sub UpdateDocumentCodes()
        DB.GetDocumentCodes(Me.Project.ProjectPath, Id, DS)
        SetDocumentCodes()
    End Sub

    ''' <summary>
    ''' Categories and core categories are reloaded and retagged together, each fetched and then
    ''' applied.
    ''' </summary>
    Sub UpdateDocumentCategories()
        DB.GetDocumentCategories(Me.Project.ProjectPath, Id, DS)
        SetDocumentCategories()
        DB.GetDocumentCoreCategories(Me.Project.ProjectPath, Id, DS)
        SetDocumentCoreCategories()
    End Sub

    Sub UpdateDocumentComments()
        DB.GetDocumentComments(Me.Project.ProjectPath, Id, DS)
        SetDocumentComments()

    End Sub

    ' This need to be called after document have been loaded.
    Private Sub SetDocumentCodes()
        ' Document is loaded, so now tag codes to the lines.
        Dim sCodes As String = ""
        Dim iLineNo As Integer
        Dim drwRow As DataRow
        ' Blanking every line first means a line that lost all its codes since the last call shows
        ' nothing.
        For i As Integer = 0 To Lines.Rows.Count - 1
            Lines.Rows(i).Item("Codes") = ""
        Next
        ' Rows with the same LineNo must be adjacent: they are joined with ", ", and a group is
        ' written when LineNo changes. LineNo is 1-based, so it maps to Lines row LineNo - 1. For
        ' example, (3, "A"), (3, "B"), (5, "C") sets row 2 to "A, B" and row 4 to "C". If a LineNo
        ' reappears later, its later group overwrites the earlier one.
        For i As Integer = 0 To Codes.Rows.Count - 1
            drwRow = Codes.Rows(i)
            If i = 0 Then
                sCodes = CType(drwRow.Item("Code"), String)
                iLineNo = CType(drwRow.Item("LineNo"), Integer)
            Else
                If CType(drwRow.Item("LineNo"), Integer) = iLineNo Then
                    sCodes &= ", " & CType(drwRow.Item("Code"), String)
                Else
                    Lines.Rows(iLineNo - 1).Item("Codes") = sCodes
                    iLineNo = CType(drwRow.Item("LineNo"), Integer)
                    sCodes = CType(drwRow.Item("Code"), String)
                End If
            End If
        Next
        ' The last group is never written inside the loop, so it is flushed here. The guard skips
        ' this when no codes exist and iLineNo was never set.
        If Codes.Rows.Count > 0 Then
            Lines.Rows(iLineNo - 1).Item("Codes") = sCodes
        End If
    End Sub

    ''' <summary>
    ''' Same grouping as SetDocumentCodes, joining the Category values into the Categories column.
    ''' </summary>
    Private Sub SetDocumentCategories()
        ' Document is loaded, so now tag codes to the lines.
        Dim sCategories As String = ""
        Dim iLineNo As Integer
        Dim drwRow As DataRow
        For i As Integer = 0 To Lines.Rows.Count - 1
            Lines.Rows(i).Item("Categories") = ""
        Next
        For i As Integer = 0 To Categories.Rows.Count - 1
            drwRow = Categories.Rows(i)
            If i = 0 Then
                sCategories = CType(drwRow.Item("Category"), String)
                iLineNo = CType(drwRow.Item("LineNo"), Integer)
            Else
                If CType(drwRow.Item("LineNo"), Integer) = iLineNo Then
                    sCategories &= ", " & CType(drwRow.Item("Category"), String)
                Else
                    Lines.Rows(iLineNo - 1).Item("Categories") = sCategories
                    iLineNo = CType(drwRow.Item("LineNo"), Integer)
                    sCategories = CType(drwRow.Item("Category"), String)
                End If
            End If
        Next
        If Categories.Rows.Count > 0 Then
            Lines.Rows(iLineNo - 1).Item("Categories") = sCategories
        End If
    End Sub


    ''' <summary>
    ''' Same grouping, joining the CoreCategory values into the CoreCategories column.
    ''' </summary>
    Private Sub SetDocumentCoreCategories()
        ' Document is loaded, so now tag codes to the lines.
        Dim sCategories As String = ""
        Dim iLineNo As Integer
        Dim drwRow As DataRow
        For i As Integer = 0 To Lines.Rows.Count - 1
            Lines.Rows(i).Item("CoreCategories") = ""
        Next
        For i As Integer = 0 To CoreCategories.Rows.Count - 1
            drwRow = CoreCategories.Rows(i)
            If i = 0 Then
                sCategories = CType(drwRow.Item("CoreCategory"), String)
                iLineNo = CType(drwRow.Item("LineNo"), Integer)
            Else
                If CType(drwRow.Item("LineNo"), Integer) = iLineNo Then
                    sCategories &= ", " & CType(drwRow.Item("CoreCategory"), String)
                Else
                    Lines.Rows(iLineNo - 1).Item("CoreCategories") = sCategories
                    iLineNo = CType(drwRow.Item("LineNo"), Integer)
                    sCategories = CType(drwRow.Item("CoreCategory"), String)
                End If
            End If
        Next
        If CoreCategories.Rows.Count > 0 Then
            Lines.Rows(iLineNo - 1).Item("CoreCategories") = sCategories
        End If
    End Sub

    ''' <summary>
    ''' Same grouping, joining each comment row's CommentName into the Comments column.
    ''' </summary>
    Private Sub SetDocumentComments()
        ' Document is loaded, so now tag codes to the lines.
        Dim sComments As String = ""
        Dim iLineNo As Integer
        Dim drwRow As DataRow
        For i As Integer = 0 To Lines.Rows.Count - 1
            Lines.Rows(i).Item("Comments") = ""
        Next
        For i As Integer = 0 To Comments.Rows.Count - 1
            drwRow = Comments.Rows(i)
            If i = 0 Then
                sComments = CType(drwRow.Item("CommentName"), String)
                iLineNo = CType(drwRow.Item("LineNo"), Integer)
            Else
                If CType(drwRow.Item("LineNo"), Integer) = iLineNo Then
                    sComments &= ", " & CType(drwRow.Item("CommentName"), String)
                Else
                    Lines.Rows(iLineNo - 1).Item("Comments") = sComments
                    iLineNo = CType(drwRow.Item("LineNo"), Integer)
                    sComments = CType(drwRow.Item("CommentName"), String)
                End If
            End If
        Next
        If Comments.Rows.Count > 0 Then
            Lines.Rows(iLineNo - 1).Item("Comments") = sComments
        End If
    End Sub

    ''' <summary>
    ''' Reads memos straight from the database rather than from the loaded Comments table. Each row
    ''' becomes one Memo built from CommentId, CommentName and Comment, in table order, since the
    ''' DataView has no sort or filter. A null name or text makes the CType cast throw
    ''' InvalidCastException.
    ''' </summary>
    Function GetDocumentMemos() As MemoList
        Dim memolist As New MemoList()
        Dim datatblMemos As DataTable = DB.GetDocumentMemos(Me.Project.ProjectPath, Id)

        Dim dv As New DataView(datatblMemos)
        For i As Integer = 0 To dv.Count - 1
            memolist.Add(New Memo(CInt(dv(i).Item("CommentId")), CType(dv(i).Item("CommentName"), String), CType(dv(i).Item("Comment"), String)))
        Next
        GetDocumentMemos = memolist
    End Function

End Class
