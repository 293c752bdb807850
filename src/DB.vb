' Gives the rest of the program its reads and writes against a project database file in SQL Server
' Compact. In that file, documents are split into numbered lines, and lines carry codes, comments
' and meaning units; codes group into categories, and categories into core categories. Every
' method is Shared, and each one that touches the database builds its own SqlCeConnection from the
' project path through GetProjectConnectionString. No connection or transaction is held between
' calls, and none is used inside one, so each statement is committed as it runs. Several methods
' splice caller-built SQL fragments (SqlSelection, CodeSelection, DocumentIdList, DocIdList)
' straight into their statements, so those arguments must already be valid SQL text.
Imports System.Data.SqlServerCe

''' <summary>
''' Holds no instance state; the two constants are the only fields, and BREAKCHARS is read only by
''' splitLine. A DataSet or DataTable returned by the read methods is disconnected from the
''' database. It can be kept and edited freely, and changes reach the file only through the write
''' methods here.
''' </summary>
Public Class DB
    Private Const TEXTCOLWIDTH As Integer = 60
    ''' <summary>
    ''' Characters after which splitLine may cut a long line: space, period, comma and semicolon.
    ''' The break character stays on the returned piece, so a cut after a comma keeps the comma at
    ''' the end of that piece.
    ''' </summary>
    Private Const BREAKCHARS As String = " .,;"

    ''' <summary>
    ''' The project is a single database file, so the connection string holds only its Data Source;
    ''' for the path proj.sdf the result is "Data Source=proj.sdf;". Every database method in this
    ''' class builds its connection from this string, so an option added here reaches all of them.
    ''' </summary>
    Public Shared Function GetProjectConnectionString(ProjectPath As String) As String
        Return "Data Source=" & ProjectPath & ";"
    End Function

    ''' <summary>
    ''' Reads the version numbers and creation date from the Project table into the ByRef arguments,
    ''' using only the first row returned. If the table is empty, Read returns False and the column
    ''' access that follows throws. Any failure, including a file that is not a project database or
    ''' that lacks these columns, is replaced by one exception with a fixed message. The original
    ''' exception is not attached, so the cause is lost to the caller.
    ''' </summary>
    Public Shared Sub GetProjectVersion(ProjectPath As String, ByRef DBVersionMajor As Integer, ByRef DBVersionMinor As Integer, ByRef Created As Date)
        'Get version info
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        Dim sql As String = "Select DBVersionMajor, DBVersionMinor, Created  from [Project] "
        Dim cmd As New SqlCeCommand(sql, conn)

        cmd.CommandType = CommandType.Text

        Dim rdr As SqlCeDataReader = Nothing
        Try
            conn.Open()
            rdr = cmd.ExecuteReader()
            rdr.Read()
            DBVersionMajor = CInt(rdr("DBVersionMajor"))
            DBVersionMinor = CInt(rdr("DBVersionMinor"))
            Created = CDate(rdr("Created"))
        Catch ex As Exception
            Throw New Exception("Not an OpenCode file.")
        Finally
            ' The reader is Nothing when Open or ExecuteReader failed, so it is closed only when
            ' it was created; the connection is closed and disposed on every path.
            If (Not rdr Is Nothing) Then
                rdr.Close()
            End If
            conn.Close()
            conn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the four ByRef outputs from the Document row with the given id. If no row matches,
    ''' Read returns False and the first column access throws. A NULL in any column makes CStr or
    ''' CDate throw. Either error is rethrown with the fixed text and the original message on a new
    ''' line. Outputs assigned before the failing column keep their new values, so on an exception
    ''' they can be partly filled.
    ''' </summary>
    Public Shared Sub GetDocumentInfo(ProjectPath As String, DocumentId As Integer, ByRef DocumentName As String, ByRef CreatedFromFile As String, ByRef created As Date, ByRef Comments As String)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        Dim sql As String = "Select DocumentName, CreatedFromFile, Created, Comments from Document Where DocumentId=@DocumentId "
        Dim cmd As New SqlCeCommand(sql, conn)

        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DocumentId", DocumentId)

        Dim rdr As SqlCeDataReader = Nothing
        Try
            conn.Open()
            rdr = cmd.ExecuteReader()
            rdr.Read()
            DocumentName = CStr(rdr("DocumentName"))
            CreatedFromFile = CStr(rdr("CreatedFromFile"))
            created = CDate(rdr("Created"))
            Comments = CStr(rdr("Comments"))
        Catch ex As Exception
            Throw New Exception("Can not read document information." & Environment.NewLine & ex.Message)
        Finally
            If (Not rdr Is Nothing) Then
                rdr.Close()
            End If
            If Not conn Is Nothing Then
                conn.Close()
                conn.Dispose()
            End If
        End Try
    End Sub

    Public Shared Sub GetDocumentStat(ProjectPath As String, DocumentId As Integer, ByRef NumberOfLines As Integer, ByRef NumberOfLinesNotBlank As Integer, ByRef NumberOfCodedRows As Integer, ByRef NumberOfDistinctCodes As Integer)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        Dim sql As String = "Select Count(*) from DocLine Where DocumentId=@DocumentId "
        Dim cmd As New SqlCeCommand(sql, conn)

        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DocumentId", DocumentId)

        Try
            conn.Open()
            NumberOfLines = CInt(cmd.ExecuteScalar())
            ' Lines whose Text is NULL are also left out of this count, since a comparison with
            ' NULL is never true in SQL.
            cmd.CommandText = sql & " AND Text <> ''"
            NumberOfLinesNotBlank = CInt(cmd.ExecuteScalar())

            ' A line counts once however many codes it has, because EXISTS only tests for at least
            ' one DocLineCode row.
            cmd.CommandText = sql & " AND Exists(select * from DocLineCode where DocLineCode.DocLineID=DocLine.DocLineID) "
            NumberOfCodedRows = CInt(cmd.ExecuteScalar())
            ' Counts Code rows rather than assignments, so a code used on many lines of the
            ' document adds only one. The @DocumentId parameter bound earlier still supplies the
            ' value for this new text.
            sql = "Select count(*) from Code where exists(select * from DocLineCode Inner Join DocLine on DocLineCode.DocLIneId= DocLine.DocLineID " & _
                    "where DocLineCode.CodeId=Code.CodeId AND DocLine.DocumentId=@DocumentId) "
            cmd.CommandText = sql
            NumberOfDistinctCodes = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            Throw New Exception("Can not read document statistics." & Environment.NewLine & ex.Message)
        Finally
            If Not conn Is Nothing Then
                conn.Close()
                conn.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns only the Comments column of one document. A missing row or a NULL Comments value
    ''' does not produce the initial empty string: the column access or CStr throws, and the error
    ''' is rethrown with the fixed text prefixed.
    ''' </summary>
    Public Shared Function GetDocumentDescription(ProjectPath As String, DocumentId As Integer) As String
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        Dim sql As String = "Select Comments from Document Where DocumentId=@DocumentId "
        Dim cmd As New SqlCeCommand(sql, conn)
        Dim retval As String = ""

        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DocumentId", DocumentId)

        Dim rdr As SqlCeDataReader = Nothing
        Try
            conn.Open()
            rdr = cmd.ExecuteReader()
            rdr.Read()
            retval = CStr(rdr("Comments"))
        Catch ex As Exception
            Throw New Exception("Can not read document description." & Environment.NewLine & ex.Message)
        Finally
            If (Not rdr Is Nothing) Then
                rdr.Close()
            End If
            If Not conn Is Nothing Then
                conn.Close()
                conn.Dispose()
            End If
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Overwrites the Comments of one document; an id that matches no row updates nothing and
    ''' raises nothing. The error text is held in errorMess until the connection has been closed and
    ''' disposed. It is then thrown with the original message after a blank line.
    ''' </summary>
    Public Shared Sub UpdateDocumentComments(ProjectPath As String, DocumentId As Integer, Comments As String)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        Dim sql As String = "Update Document Set Comments=@Comments Where DocumentId=@DocumentId"
        Dim cmd As New SqlCeCommand(sql, conn)

        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@Comments", Comments)
        cmd.Parameters.AddWithValue("@DocumentId", DocumentId)
        Dim errorMess As String = ""
        Try
            conn.Open()
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            errorMess = ex.Message
        Finally
            conn.Close()
            conn.Dispose()
            If errorMess <> "" Then
                Throw New Exception("Could not update document comments." & vbCrLf & vbCrLf & errorMess)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets a new DocumentName using the same error handling as UpdateDocumentComments. Nothing
    ''' here checks that the name is unused, and GetDocumentIdByName looks documents up by this name
    ''' and takes the first row returned.
    ''' </summary>
    Public Shared Sub RenameDocument(ProjectPath As String, DocumentId As Integer, NewName As String)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        Dim sql As String = "Update Document Set DocumentName=@DocumentName Where DocumentId=@DocumentId"
        Dim cmd As New SqlCeCommand(sql, conn)

        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DocumentName", NewName)
        cmd.Parameters.AddWithValue("@DocumentId", DocumentId)
        Dim errorMess As String = ""
        Try
            conn.Open()
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            errorMess = ex.Message
        Finally
            conn.Close()
            conn.Dispose()
            If errorMess <> "" Then
                Throw New Exception("Could not rename document." & vbCrLf & vbCrLf & errorMess)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The update has no WHERE clause, so every row of the Project table gets the new Created
    ''' value; GetProjectVersion reads back only the first row. Errors propagate unchanged, and End
    ''' Using disposes the connection on that path too.
    ''' </summary>
    Public Shared Sub SetProjectCreationDate(ProjectPath As String, DateCreated As Date)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Using conn As New SqlCeConnection(connectionString)
            Dim sql As String = "Update [Project] Set [Created]=@Created"
            Dim cmd As New SqlCeCommand(sql, conn)

            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@Created", DateCreated)

            conn.Open()
            cmd.ExecuteNonQuery()
            conn.Close()
            conn.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' Loads the whole document into one DataSet with five tables. Doc has one row per line; code,
    ''' cat, corecat and comm have one row per line number and name, sorted by LineNo then name.
    ''' Doc's Codes, Categories, CoreCategories and Comments columns are left as empty strings here.
    ''' The connection is never opened explicitly: each Fill opens the closed connection and closes
    ''' it again.
    ''' </summary>
    Public Shared Function GetDocument(ProjectPath As String, DocumentId As Integer) As DataSet
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)

        ' The left outer join keeps lines that have no meaning unit, and COALESCE turns their
        ' missing MeaningUnitText into an empty string so the column never holds DBNull.
        Dim sql As String = "SELECT DocLineId, [LineNo], Text, DocLine.MeaningUnitId, COALESCE(MeaningUnitText,'') as MeaningUnit, "
        sql &= " '' as Codes, '' as Categories, '' as CoreCategories, '' as Comments "
        sql &= "FROM DocLine "
        sql &= "Left outer join MeaningUnit on Docline.MeaningUnitId=MeaningUnit.MeaningUnitId "
        sql &= "Where DocLine.DocumentId = @DocumentId "
        sql &= "Order by DocLineId;"

        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DocumentId", DocumentId)

        ' The adapter keeps a reference to cmd. Changing cmd.CommandText below makes the next Fill
        ' run the new query, with the same @DocumentId parameter still bound.
        Dim da As New SqlCeDataAdapter(cmd)
        Dim ds As New DataSet

        da.Fill(ds, "Doc")

        'Get codes for document
        sql = "SELECT [LineNo],Code.Code "
        ' One row per code assignment, so a line with three codes yields three rows with the same
        ' LineNo.
        sql &= "FROM Code INNER JOIN (DocLine "
        sql &= "INNER JOIN DocLineCode ON DocLine.DocLineId = DocLineCode.DocLineId) "
        sql &= "ON Code.CodeId = DocLineCode.CodeId "
        sql &= "WHERE DocLine.DocumentId=@DocumentId "
        sql &= "ORDER BY [LineNo], Code.Code;"
        cmd.CommandText = sql

        da.Fill(ds, "code")

        'Get categories for document
        sql = "SELECT DISTINCT [LineNo],Category.Category "
        sql &= "FROM DocLine INNER JOIN (Category "
        sql &= " INNER JOIN (DocLineCode INNER JOIN CodeCategory ON DocLineCode.CodeId = CodeCategory.CodeId)"
        sql &= " ON Category.CategoryId = CodeCategory.CategoryId) "
        sql &= "ON DocLine.DocLineId = DocLineCode.DocLineId  "
        sql &= "WHERE DocLine.DocumentId=@DocumentId "
        sql &= "ORDER BY [LineNo], Category.Category;"
        cmd.CommandText = sql
        da.Fill(ds, "cat")

        'Get  core-categories for document
        sql = "SELECT DISTINCT [LineNo],CoreCategory.CoreCategory "
        ' Walks from line to code, category and core category. A category with no core category
        ' drops out of the inner join, and DISTINCT again keeps one row per line and core
        ' category.
        sql &= "FROM DocLine INNER JOIN DocLineCode  ON DocLine.DocLineId = DocLineCode.DocLineId  "
        sql &= "INNER JOIN CodeCategory ON DocLineCode.CodeId = CodeCategory.CodeId "
        sql &= "INNER JOIN Category ON Category.CategoryId = CodeCategory.CategoryId "
        sql &= "Inner Join CoreCategory on category.CorecategoryId= CoreCategory.CorecategoryId "
        sql &= "WHERE DocLine.DocumentId=@DocumentId "
        sql &= "ORDER BY [LineNo], CoreCategory.CoreCategory;"
        cmd.CommandText = sql
        da.Fill(ds, "corecat")

        'Get comments for document
        sql = "SELECT [LineNo],Comment.CommentName "
        ' Each row is one attachment of a comment to a line through DocLineComment; unlike the two
        ' category tables, no DISTINCT is applied.
        sql &= "FROM Comment INNER JOIN (DocLine "
        sql &= "INNER JOIN DocLineComment ON DocLine.DocLineId = DocLineComment.DocLineId) "
        sql &= "ON Comment.CommentId = DocLineComment.CommentId "
        sql &= "WHERE DocLine.DocumentId=@DocumentId "
        sql &= "ORDER BY [LineNo], Comment.CommentName;"
        cmd.CommandText = sql
        da.Fill(ds, "comm")

        conn.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Reloads only the code table of a DataSet built by GetDocument and leaves the other tables as
    ''' they are. The table must already exist in ds, since Tables("code") returns Nothing otherwise
    ''' and the Clear call then fails.
    ''' </summary>
    Public Shared Sub GetDocumentCodes(ProjectPath As String, DocumentId As Integer, ds As DataSet)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT [LineNo],Code.Code "
        sql &= "FROM Code INNER JOIN (DocLine "
        sql &= "INNER JOIN DocLineCode ON DocLine.DocLineId = DocLineCode.DocLineId) "
        sql &= "ON Code.CodeId = DocLineCode.CodeId "
        sql &= "WHERE DocLine.DocumentId=? "
        sql &= "ORDER BY [LineNo], Code.Code;"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DocumentId", DocumentId)

        Dim da As New SqlCeDataAdapter(cmd)

        ' Clearing first matters because Fill adds rows: without it, every reload would append a
        ' second copy of each assignment to the rows already there.
        ds.Tables("code").Clear()
        da.Fill(ds, "code")
        conn.Close()
    End Sub

    ''' <summary>
    ''' Reloads the cat table in place, with the same clear-then-fill steps as GetDocumentCodes and
    ''' the same DISTINCT query GetDocument uses.
    ''' </summary>
    Public Shared Sub GetDocumentCategories(ProjectPath As String, DocumentId As Integer, ds As DataSet)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT DISTINCT [LineNo],Category.Category "
        sql &= "FROM DocLine INNER JOIN (Category "
        sql &= " INNER JOIN (DocLineCode INNER JOIN CodeCategory ON DocLineCode.CodeId = CodeCategory.CodeId)"
        sql &= " ON Category.CategoryId = CodeCategory.CategoryId) "
        sql &= "ON DocLine.DocLineId = DocLineCode.DocLineId "
        sql &= "WHERE DocLine.DocumentId =? "
        sql &= "ORDER BY [LineNo], Category.Category;"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DocumentId", DocumentId)

        Dim da As New SqlCeDataAdapter(cmd)

        ds.Tables("cat").Clear()
        da.Fill(ds, "cat")
        conn.Close()
    End Sub

    ''' <summary>
    ''' Reloads the corecat table in place with the clear-then-fill steps of GetDocumentCodes;
    ''' categories without a core category again add no row.
    ''' </summary>
    Public Shared Sub GetDocumentCoreCategories(ProjectPath As String, DocumentId As Integer, ds As DataSet)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT DISTINCT [LineNo],CoreCategory.CoreCategory "
        sql &= "FROM DocLine INNER JOIN DocLineCode  ON DocLine.DocLineId = DocLineCode.DocLineId  "
        sql &= "INNER JOIN CodeCategory ON DocLineCode.CodeId = CodeCategory.CodeId "
        sql &= "INNER JOIN Category ON Category.CategoryId = CodeCategory.CategoryId "
        sql &= "Inner Join CoreCategory on category.CorecategoryId= CoreCategory.CorecategoryId "
        sql &= "WHERE DocLine.DocumentId=@DocumentId "
        sql &= "ORDER BY [LineNo], CoreCategory.CoreCategory;"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DocumentId", DocumentId)

        Dim da As New SqlCeDataAdapter(cmd)

        ds.Tables("corecat").Clear()
        da.Fill(ds, "corecat")
        conn.Close()
    End Sub

    ''' <summary>
    ''' Reloads the comm table in place with the clear-then-fill steps of GetDocumentCodes.
    ''' </summary>
    Public Shared Sub GetDocumentComments(ProjectPath As String, DocumentId As Integer, ds As DataSet)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT [LineNo],Comment.CommentName "
        sql &= "FROM Comment INNER JOIN (DocLine "
        sql &= "INNER JOIN DocLineComment ON DocLine.DocLineId = DocLineComment.DocLineId) "
        sql &= "ON Comment.CommentId = DocLineComment.CommentId "
        sql &= "WHERE DocLine.DocumentId=? "
        sql &= "ORDER BY [LineNo], Comment.CommentName;"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DocumentId", DocumentId)

        Dim da As New SqlCeDataAdapter(cmd)

        ds.Tables("comm").Clear()
        da.Fill(ds, "comm")
        conn.Close()
    End Sub

    Public Shared Function GetDocumentMemos(ProjectPath As String, DocumentId As Integer) As DataTable
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT Comment.CommentId, Comment.CommentName, Comment.Comment "
        sql &= "FROM Comment "
        sql &= "INNER JOIN (SELECT DocLineComment.CommentId, MIN(DocLineComment.DocLineId) as MinLineId "
        sql &= "From DocLineComment  "
        ' The document filter sits in the join condition, so comments attached only to lines of
        ' other documents form no group and are left out.
        sql &= "INNER JOIN DocLine ON Docline.DocLineId=DocLineComment.DocLineId AND Docline.DocumentID=? "
        sql &= "GROUP BY DocLineComment.CommentId ) as fl on fl.CommentId=Comment.CommentId "
        sql &= "Order by fl.MinLineId,Comment.CommentName "

        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DocumentId", DocumentId)

        Dim da As New SqlCeDataAdapter(cmd)

        Dim ds As New DataTable
        da.Fill(ds)
        conn.Close()
        Return ds
    End Function

    ''' <summary>
    ''' All comments of the project sorted by name, not limited to any document. The DataSet serves
    ''' only as a container, and its first table is returned.
    ''' </summary>
    Public Shared Function GetProjectComments(ProjectPath As String) As DataTable
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT CommentId, CommentName from Comment "
        sql = sql & " Order by CommentName"

        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text

        Dim da As New SqlCeDataAdapter(cmd)

        Dim ds As New DataSet
        da.Fill(ds, "Comments")
        conn.Close()
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Builds a Doc table with no rows and no database access. Its column names are those of
    ''' GetDocument's Doc table, except that MeaningUnitId is absent. The DataSet holds only this
    ''' one table, so the code, cat, corecat and comm tables a GetDocument result has are not
    ''' present here.
    ''' </summary>
    Public Shared Function GetEmptyDocument() As DataSet
        Dim ds As New DataSet
        ds.Tables.Add("Doc")
        Dim dt As DataTable
        dt = ds.Tables(0)
        dt.Columns.Add(New DataColumn("DocLineId", GetType(Integer)))
        dt.Columns.Add(New DataColumn("LineNo", GetType(Integer)))
        dt.Columns.Add(New DataColumn("Text", GetType(String)))
        dt.Columns.Add(New DataColumn("MeaningUnit", GetType(String)))
        dt.Columns.Add(New DataColumn("Comments", GetType(String)))
        dt.Columns.Add(New DataColumn("Codes", GetType(String)))
        dt.Columns.Add(New DataColumn("Categories", GetType(String)))
        dt.Columns.Add(New DataColumn("CoreCategories", GetType(String)))
        Return ds
    End Function

    ''' <summary>
    ''' Every document's id and name, sorted by name, in a table named Documents.
    ''' </summary>
    Public Shared Function GetDocuments(CurrentProject As String) As DataSet
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT DocumentId, DocumentName FROM Document"
        sql = sql & " Order by DocumentName"

        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text

        Dim da As New SqlCeDataAdapter(cmd)

        Dim ds As New DataSet
        da.Fill(ds, "Documents")
        conn.Close()
        Return ds
    End Function

    ''' <summary>
    ''' All codes sorted by their text. The Using block disposes the connection when the function
    ''' returns, and also if Fill throws.
    ''' </summary>
    Public Shared Function GetCodes(CurrentProject As String) As DataTable
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)

        Using conn As New SqlCeConnection(connectionString)

            Dim sql As String = "SELECT CodeId, Code from Code "
            sql = sql & " Order by Code"

            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text

            Dim da As New SqlCeDataAdapter(cmd)

            Dim retval As New DataTable
            da.Fill(retval)
            conn.Close()
            Return retval
        End Using
    End Function

    ''' <summary>
    ''' Lists the codes used on at least one line of the given documents. DocumentIdList is placed
    ''' verbatim inside IN ( ), so it must be a comma-separated list of ids such as "3, 7". An empty
    ''' string leaves nothing inside the parentheses, which is not valid SQL.
    ''' </summary>
    Public Shared Function GetDomainCodes(CurrentProject As String, DocumentIdList As String) As DataTable
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Using conn As New SqlCeConnection(connectionString)
            Dim sql As String = "SELECT CodeId, Code from Code "
            sql = sql & "Where Exists(select * from DocLine Inner Join DocLineCode on DocLine.DocLineId=DOcLineCode.DocLIneId "
            sql = sql & "WHERE DocLineCode.CodeId=Code.CodeId AND DocLine.DocumentId IN (" & DocumentIdList & ") )"
            sql = sql & " Order by Code"

            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text

            Dim da As New SqlCeDataAdapter(cmd)

            Dim retval As New DataTable
            da.Fill(retval)
            conn.Close()
            Return retval
        End Using
    End Function

    ''' <summary>
    ''' Links one code to one line. Every exception from the insert is swallowed, so a failure for
    ''' any other reason than an existing link also goes unreported. The connection is opened before
    ''' the Try, so a failure to open it does reach the caller.
    ''' </summary>
    Public Shared Sub AddCodeToDocLine(ProjectPath As String, DocLineId As Integer, Codeid As Integer)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Insert INTO DocLineCode (DocLineID,CodeId) "
        sql = sql & " Values ( @DocLineid, @CodeID)"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text

        cmd.Parameters.AddWithValue("@DocLineId", DocLineId)
        cmd.Parameters.AddWithValue("@CodeID", Codeid)

        'Try to insert the code, if already assigned the row is kept unchanged
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            conn.Close()
            conn.Dispose()
        End Try
    End Sub

    Public Shared Sub AddCodeToSelection(ProjectPath As String, CodeId As Integer, Selection As Selection)
        Dim DocLineId As Integer
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Insert INTO DocLineCode (DocLineID,CodeId) "
        sql = sql & " Values ( @DocLineid, @CodeID)"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        ' DocLineId is still 0 here; the parameter is only created now and receives its real value
        ' inside the loop.
        cmd.Parameters.AddWithValue("@DocLineId", DocLineId)
        cmd.Parameters.AddWithValue("@CodeID", CodeId)
        For i As Integer = 0 To Selection.Count - 1
            For DocLineId = Selection(i).StartId To Selection(i).EndId
                'Try to insert the code for the entire selection, if already assigned the row is kept unchanged
                ' Each insert is attempted on its own, so a line that already has the code, or any
                ' other failing insert, does not stop the rest of the selection. The work is not
                ' wrapped in a transaction.
                Try
                    cmd.Parameters("@DocLineId").Value = DocLineId
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                End Try
            Next
        Next
        conn.Close()
        conn.Dispose()
    End Sub

    ''' <summary>
    ''' Unlinks a code from the lines matched by SqlSelection, a raw SQL condition on DocLineCode
    ''' columns appended after AND. It then deletes the Code row itself if no line in any document
    ''' still uses it. The statements run without a transaction and all errors are swallowed, so if
    ''' the first delete fails, nothing later runs and nothing is reported.
    ''' </summary>
    Public Shared Sub RemoveCodeFromSelection(ProjectPath As String, SqlSelection As String, CodeId As Integer)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Delete From DocLineCode Where CodeId=@CodeId AND " & SqlSelection
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.Parameters.AddWithValue("@CodeId", CodeId)
        cmd.CommandType = CommandType.Text

        Try
            cmd.ExecuteNonQuery()

            'Remove the code from Code table if no longer used
            cmd.CommandText = "Select count(*) from DocLineCode where CodeId=@CodeId "
            ' The count covers the whole project, so a code still used in another document keeps
            ' its Code row.
            Dim rc As Integer = CInt(cmd.ExecuteScalar())
            If rc = 0 Then
                cmd.CommandText = "Delete from Code where CodeId=@CodeID "
                rc = cmd.ExecuteNonQuery()
            End If

        Catch ex As Exception
        Finally
            conn.Close()
            conn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Unlinks a code from one line, then deletes the Code row if that was its last use anywhere in
    ''' the project. Errors are swallowed, as in RemoveCodeFromSelection.
    ''' </summary>
    Public Shared Sub RemoveCodeFromDocLineCode(ProjectPath As String, DocLineId As Integer, CodeId As Integer)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Delete From DocLineCode Where CodeId=@CodeId AND DocLineId=@DocLineID"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.Parameters.AddWithValue("@CodeId", CodeId)
        cmd.Parameters.AddWithValue("@DocLineID", DocLineId)
        cmd.CommandType = CommandType.Text

        Try
            cmd.ExecuteNonQuery()

            'Remove the code from Code table if no longer used
            cmd.CommandText = "Select count(*) from DocLineCode where CodeId=@CodeId "
            Dim rc As Integer = CInt(cmd.ExecuteScalar())
            If rc = 0 Then
                cmd.CommandText = "Delete from Code where CodeId=@CodeID "
                rc = cmd.ExecuteNonQuery()
            End If

        Catch ex As Exception
        Finally
            conn.Close()
            conn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a Code row with the given text. The new id is not returned, so GetCodeIdByName is
    ''' needed to find it. Failures are rethrown after the connection has been closed and disposed.
    ''' </summary>
    Public Shared Sub NewCode(ProjectPath As String, Code As String)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Insert into Code (Code) values (@Code)"

        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@code", Code)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            conn.Close()
            conn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Changes the text of one code in place, so every line linked to it shows the new name. Any
    ''' error is swallowed, so the caller cannot tell whether the rename happened.
    ''' </summary>
    Public Shared Sub RenameCode(ProjectName As String, CodeId As Integer, NewCodeName As String)
        Dim connectionString As String = GetProjectConnectionString(ProjectName)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Update Code Set Code=@Code Where CodeId=@CodeId"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text

        cmd.Parameters.AddWithValue("@Code", NewCodeName)
        cmd.Parameters.AddWithValue("@CodeId", CodeId)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes only the Code row; DocLineCode and CodeCategory links are not touched here. Any
    ''' error is swallowed.
    ''' </summary>
    Public Shared Sub DeleteCode(ProjectName As String, CodeId As Integer)
        Dim connectionString As String = GetProjectConnectionString(ProjectName)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Delete from Code where CodeId=@CodeID "
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@CodeId", CodeId)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Moves every line assignment from CodeId to NewCodeId across all documents. The Code row for
    ''' CodeId stays, and removing it is left to DeleteCode or the orphan cleanup in DeleteDocument.
    ''' Errors are swallowed.
    ''' </summary>
    Public Shared Sub ChangeCode(ProjectName As String, CodeId As Integer, NewCodeId As Integer)
        Dim connectionString As String = GetProjectConnectionString(ProjectName)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Update DocLineCode Set CodeId=@NewCodeId Where CodeId=@CodeId"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text

        cmd.Parameters.AddWithValue("@NewCodeid", NewCodeId)
        cmd.Parameters.AddWithValue("@CodeId", CodeId)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Joins the names of a line's codes, sorted, into one string separated by comma and space. A
    ''' line with codes b and a gives "a, b", and a line with none gives an empty string. The first
    ''' flag puts the separator before every name except the first.
    ''' </summary>
    Public Shared Function GetLineCodeList(ProjectPath As String, DocLineId As Integer) As String
        Dim retval As String = ""
        Dim first As Boolean
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Select Code from DocLineCode "
        sql = sql & "Inner join Code on DocLineCode.Codeid= Code.CodeId "
        sql = sql & " Where DoclineId = " & DocLineId
        sql = sql & " Order by Code "


        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text

        Dim rdr As SqlCeDataReader = cmd.ExecuteReader()
        first = True
        retval = ""
        While rdr.Read()
            If Not first Then
                retval = retval & ", "
            Else
                first = False
            End If
            retval = retval & CStr(rdr("Code"))
        End While
        rdr.Close()
        conn.Close()
        Return retval
    End Function

    ''' <summary>
    ''' Returns the names of a line's codes as rows of a table named Codes, in the same order that
    ''' GetLineCodeList joins them.
    ''' </summary>
    Public Shared Function GetDocLineCodes(CurrentProject As String, DocLineId As Integer) As DataSet
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "Select Code.Code From Code "
        sql &= "INNER JOIN DocLineCode ON DocLineCode.CodeId= Code.CodeId "
        sql &= "WHERE DocLineCode.DocLineId= @DocLIneId "
        sql &= "Order by Code.Code "
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.Parameters.AddWithValue("@DocLineId", DocLineId)
        cmd.CommandType = CommandType.Text

        Dim da As New SqlCeDataAdapter(cmd)

        Dim ds As New DataSet
        da.Fill(ds, "Codes")
        conn.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Distinct categories reached through the line's codes, with their ids, sorted by name. The
    ''' result table is named Codes as it stands, so it must be read by that name or by index.
    ''' </summary>
    Public Shared Function GetDocLineCategories(CurrentProject As String, DocLineId As Integer) As DataSet
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "Select Distinct Category.CategoryId, Category.Category "
        sql &= "FROM Category INNER JOIN (DocLineCode INNER JOIN CodeCategory ON DocLineCode.CodeId = CodeCategory.CodeId)"
        sql &= "ON Category.CategoryId = CodeCategory.CategoryId "
        sql &= "WHERE DocLineCode.DocLineId=" & DocLineId
        sql &= " Order by Category.Category "
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.Parameters.AddWithValue("@DocLineId", DocLineId)
        cmd.CommandType = CommandType.Text

        Dim da As New SqlCeDataAdapter(cmd)

        Dim ds As New DataSet
        da.Fill(ds, "Codes")
        conn.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Distinct codes on the DocLineCode rows matched by SqlSelection, a raw SQL condition placed
    ''' after WHERE. A code present on several selected lines appears once.
    ''' </summary>
    Public Shared Function GetSelectedCodes(CurrentProject As String, SqlSelection As String) As DataSet
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT DISTINCT Code.CodeId, Code.Code from DocLineCode Inner Join Code on DocLineCode.CodeId=Code.CodeId "
        sql = sql & "Where " & SqlSelection & " "
        sql = sql & " Order by Code.Code"

        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text

        Dim da As New SqlCeDataAdapter(cmd)

        Dim ds As New DataSet
        da.Fill(ds, "Codes")
        conn.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Creates a Document row stamped with the current local time from Now(). The new id is not
    ''' returned; GetDocumentIdByName can look it up by name. Failures are rethrown after the
    ''' connection closes.
    ''' </summary>
    Public Shared Sub NewDocument(ProjectPath As String, DocumentName As String, CreatedFromFile As String, Comments As String)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Insert Into Document (DocumentName, Created, CreatedFromFile, Comments)Values (@DocName, @Created,@CreatedFromFile,@Comments)"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DocName", DocumentName)
        cmd.Parameters.AddWithValue("@Created", Now())
        cmd.Parameters.AddWithValue("@CreatedFromFile", CreatedFromFile)
        cmd.Parameters.AddWithValue("@Comments", Comments)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds one line with LineNo taken as given, opening a connection for this single insert.
    ''' NewDocumentLines instead numbers a whole list from 1 on one connection.
    ''' </summary>
    Public Shared Sub NewDocumentLine(ProjectPath As String, DocumentId As Integer, LineNo As Integer, LineText As String)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Insert InTo DocLine (DocumentId, [LineNo], [Text]) Values (@DocName, @LineNo, @Text)"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DocName", DocumentId)
        cmd.Parameters.AddWithValue("@LineNo", CInt(LineNo))
        cmd.Parameters.AddWithValue("@Text", LineText)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Stores a list of lines for a document on one open connection, numbering them from 1 in list
    ''' order: index 0 becomes LineNo 1, so three lines get 1, 2 and 3. Each insert commits on its
    ''' own. If one fails, the lines before it stay stored and the error is rethrown carrying only
    ''' its message.
    ''' </summary>
    Public Shared Sub NewDocumentLines(ProjectPath As String, DocumentId As Integer, DocLines As System.Collections.Generic.List(Of String), pf As ProgressBarForm)
        ' The progress form is reset before any database work, and its maximum is set to the
        ' number of lines to store.
        pf.Value = 0
        pf.Message = "Storing splitted lines (" & DocLines.Count & ") ..."
        pf.Maximum = DocLines.Count

        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Insert InTo DocLine (DocumentId, [LineNo], [Text]) Values (@DocumentId, @LineNo, @Text)"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DocumentId", DocumentId)
        ' The loop later sets parameters by position, so the Add order matters: index 0 is
        ' @DocumentId, 1 is @LineNo and 2 is @Text.
        cmd.Parameters.Add("@LineNo", SqlDbType.Int)
        cmd.Parameters.Add("@Text", SqlDbType.NVarChar)
        Try
            For LineNo As Integer = 0 To DocLines.Count - 1
                cmd.Parameters.Item(1).Value = LineNo + 1
                cmd.Parameters.Item(2).Value = DocLines(LineNo).ToString
                cmd.ExecuteNonQuery()
                ' pf.Value tracks the number of lines stored so far and reaches DocLines.Count
                ' after the last one. DoEvents lets the form repaint and handle input while the
                ' loop runs.
                pf.Value = LineNo + 1
                pf.PerformStep()
                Windows.Forms.Application.DoEvents()
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes a document, then clears orphans across the whole project: Code rows used on no line,
    ''' Comment rows attached to no line, and MeaningUnit rows that no line refers to. The cleanup
    ''' is not limited to what the deleted document used, so a code created with NewCode and never
    ''' assigned is removed as well.
    ''' </summary>
    Public Shared Sub DeleteDocument(ProjectName As String, DocumentId As Integer)
        Dim connectionString As String = GetProjectConnectionString(ProjectName)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Delete From Document Where DocumentId=@DocumentId"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DocumentId", DocumentId)

        Try
            'Delete the document (which cascade delete many children)
            cmd.ExecuteNonQuery()
            'Delete any codes not used
            cmd.Parameters.Clear()
            sql = "Delete From Code where not exists(select * from DocLineCode where "
            sql &= "DocLineCode.CodeId = Code.CodeId)"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            'Delete any comments not used
            cmd.Parameters.Clear()
            sql = "Delete From Comment where not exists(select * from DocLineComment where "
            sql &= "DocLineComment.CommentId = Comment.CommentId)"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            'Delete any meaning units not used
            sql = "Delete From MeaningUnit where not exists(select * from DocLine where "
            sql &= "DocLine.MeaningUnitId = MeaningUnit.MeaningUnitId)"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' Rethrowing as a new Exception keeps only the message, so the original exception type
            ' is not visible to the caller.
            Throw New Exception(ex.Message)
        Finally
            conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Cuts the first piece of at most maxChars characters from lineIn and returns it, leaving the
    ''' rest in lineIn through ByRef. Calling it until lineIn is empty therefore splits a long line.
    ''' The scan runs backward from index maxChars - 1 down to 1, looking for a BREAKCHARS
    ''' character, and cuts just after it; without one it cuts at exactly maxChars. Example: "hello
    ''' world foo" with maxChars 8 finds the space at index 5, returns "hello" and leaves "world
    ''' foo".
    ''' </summary>
    Public Shared Function splitLine(ByRef lineIn As String, maxChars As Integer) As String
        Dim retval As String
        ' A line that already fits is returned whole, and lineIn becomes an empty string to show
        ' nothing is left. Len treats Nothing as length 0, so Nothing is returned as it is.
        If Len(lineIn) <= maxChars Then
            retval = lineIn
            lineIn = ""
        Else
            Dim foundBreak As Boolean = False
            Dim br As Integer
            ' Index 0 is never tested, so a break character only at the very start does not count
            ' and the hard cut is used. maxChars must be at least 1: with 0 no index is tested, br
            ' becomes -1, an empty piece is returned and lineIn is unchanged.
            For i As Integer = maxChars - 1 To 1 Step -1
                Dim c As Char = lineIn(i)
                If BREAKCHARS.IndexOf(c) >= 0 Then
                    br = i
                    foundBreak = True
                    Exit For
                End If
            Next
            If Not foundBreak Then
                ' Example of the hard cut: "abcdefghij" with maxChars 4 returns "abcd" and leaves
                ' "efghij".
                br = maxChars - 1
            End If
            ' TrimEnd strips trailing whitespace from the returned piece only; the remainder keeps
            ' its leading characters. For example, "ab, cd" with maxChars 3 cuts after the comma,
            ' returns "ab," and leaves " cd", starting with the space.
            retval = lineIn.Substring(0, br + 1).TrimEnd()
            lineIn = lineIn.Substring(br + 1)
        End If
        Return retval
    End Function

    ''' <summary>
    ''' Returns the id of the document with exactly this name. With no match, ExecuteScalar returns
    ''' Nothing and CInt(Nothing) is 0, so 0 means not found. With several documents of the same
    ''' name, the first row the engine returns wins.
    ''' </summary>
    Public Shared Function GetDocumentIdByName(ProjectPath As String, DocumentName As String) As Integer
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        Dim sql As String = "SELECT DocumentId from Document where Documentname=@DocumentName "
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DocumentName", DocumentName)
        conn.Open()
        Try
            Return CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            Throw ex
        Finally
            conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' The same lookup for codes, except that any query error also yields 0, so 0 stands both for
    ''' not found and for a failed query.
    ''' </summary>
    Public Shared Function GetCodeIdByName(ProjectPath As String, Code As String) As Integer
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        Dim sql As String = "SELECT CodeId from Code where Code=@Code "
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@Code", Code)
        conn.Open()
        Try
            Return CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            Return 0
        Finally
            conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Finds a line by document and line number. The result is 0 when no line matches, and errors
    ''' are rethrown after the connection closes.
    ''' </summary>
    Public Shared Function GetDocLineIdByDocIdAndLineNo(ProjectPath As String, DocumentId As Integer, Lineno As Integer) As Integer
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        Dim sql As String = "SELECT DocLineId from DocLIne where DocumentID=@DocumentID and [LineNo]=@LineNo "
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DocumentID", DocumentId)
        cmd.Parameters.AddWithValue("@LineNo", Lineno)
        conn.Open()
        Try
            Return CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            Throw ex
        Finally
            conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns one row per code assignment with its code, document id and line number, sorted by
    ''' code, document and line. All rows for one code are therefore adjacent and can be counted in
    ''' a single pass. An empty DocIdList selects all documents; otherwise the list is placed
    ''' verbatim in IN ( ) and must be comma-separated ids.
    ''' </summary>
    Public Shared Function GetTableForCodeCount(ProjectPath As String, DocIdList As String) As DataSet
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = ""

        If DocIdList = "" Then
            sql = "SELECT Code.CodeId, Code.Code, DocLine.DocumentId, DocLine.[LineNo] "
            sql &= "FROM Code INNER JOIN (DocLine INNER JOIN DocLineCode ON DocLine.DocLineId = DocLineCode.DocLineId) "
            sql &= "ON Code.CodeId = DocLineCode.CodeId "
            sql &= "ORDER BY Code.Code, DocLine.DocumentId, DocLine.[LineNo] "
        Else
            sql = "SELECT Code.CodeId, Code.Code, DocLine.DocumentId, DocLine.[LineNo] "
            sql &= "FROM Document INNER JOIN (DocLine INNER JOIN (Code INNER JOIN DocLineCode "
            sql &= "ON Code.CodeId = DocLineCode.CodeId) "
            sql &= "ON DocLine.DocLineId = DocLineCode.DocLineId)"
            sql &= "ON Document.DocumentId = DocLine.DocumentId "
            sql &= "WHERE Document.DOcumentID in ( " & DocIdList & ") "
            sql &= "ORDER BY Code.Code, DocLine.DocumentId, DocLine.[LineNo] "
        End If

        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text

        Dim da As New SqlCeDataAdapter(cmd)

        Dim ds As New DataSet
        da.Fill(ds, "TableForCodeCount")
        conn.Close()

        Return ds
    End Function

    ''' <summary>
    ''' Joins the names of a code's categories, sorted, with comma and space; the result is an empty
    ''' string when the code is in no category. Example: a code in categories Y and X gives "X, Y".
    ''' </summary>
    Public Shared Function GetCodeCategoryList(ProjectPath As String, CodeId As Integer) As String
        Dim retval As String = ""
        Dim first As Boolean
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Select Category from CodeCategory "
        sql = sql & "Inner join Category on CodeCategory.CategoryId= Category.CategoryId "
        sql = sql & " Where CodeCategory.CodeId = " & CodeId
        sql = sql & " Order by Category "


        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text

        Dim rdr As SqlCeDataReader = cmd.ExecuteReader()
        first = True
        retval = ""
        While rdr.Read()
            If Not first Then
                retval = retval & ", "
            Else
                first = False
            End If
            retval = retval & CStr(rdr("Category"))
        End While
        rdr.Close()
        conn.Close()
        Return retval
    End Function

    Public Shared Sub AddCategoryListToTable(ProjectPath As String, CodeDS As DataSet, TableName As String)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Select Category from CodeCategory "
        sql = sql & "Inner join Category on CodeCategory.CategoryId= Category.CategoryId "
        sql = sql & " Where CodeCategory.CodeId = @CodeID "
        sql = sql & " Order by Category "

        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.Add("@CodeId", SqlDbType.Int)
        Dim rdr As SqlCeDataReader
        Dim first As Boolean
        Dim categoryList As String
        For Each r As DataRow In CodeDS.Tables(TableName).Rows
            cmd.Parameters(0).Value = CInt(r("CodeId"))
            ' Each reader is closed before the next ExecuteReader on the same command and
            ' connection. A row whose code has no category gets an empty string.
            rdr = cmd.ExecuteReader()
            first = True
            categoryList = ""
            While rdr.Read()
                If Not first Then
                    categoryList = categoryList & ", "
                Else
                    first = False
                End If
                categoryList = categoryList & CStr(rdr("Category"))
            End While
            rdr.Close()
            ' Assigning to the row marks it as Modified in its DataTable; nothing here writes the
            ' change back to the database.
            r("Categories") = categoryList
        Next
        conn.Close()
    End Sub

    ''' <summary>
    ''' Inserts a comment and returns its new id by reading it back by name on the same connection.
    ''' If an older comment already has the same name, the lookup can return that older id, since
    ''' the query matches on the name alone.
    ''' </summary>
    Public Shared Function NewComment(ProjectPath As String, CommentName As String, Comment As String) As Integer
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Insert into Comment (CommentName,Comment) Values (@CommentName,@Comment)"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@CommentName", CommentName)
        cmd.Parameters.AddWithValue("@Comment", Comment)
        Try
            cmd.ExecuteNonQuery()
            ' The @CommentName parameter is still bound from the insert, so the lookup needs no
            ' new parameter.
            cmd.CommandText = "Select CommentId from Comment where commentname=@CommentName"
            Return CInt(cmd.ExecuteScalar)
        Catch ex As Exception
            Throw ex
        Finally
            conn.Close()
            conn.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Fills the name and text of one comment. If no row matches, Read returns False and both ByRef
    ''' arguments keep the values they came in with. A NULL in either column makes CStr throw.
    ''' </summary>
    Public Shared Sub GetComment(ProjectPath As String, CommentId As Integer, ByRef CommentName As String, ByRef Comment As String)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        Dim sql As String = "SELECT CommentName, Comment from Comment where CommentId=@CommentId "
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@CommentId", CommentId)
        Dim rdr As SqlCeDataReader = Nothing
        Try
            conn.Open()
            rdr = cmd.ExecuteReader()
            If rdr.Read() Then
                CommentName = CStr(rdr("CommentName"))
                Comment = CStr(rdr("Comment"))
            End If
        Catch ex As Exception
            Throw ex
        Finally
            If (Not rdr Is Nothing) Then
                rdr.Close()
            End If
            If Not conn Is Nothing Then
                conn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the id of the comment with this name, or 0 when none matches. Errors are rethrown
    ''' after the connection has been closed and disposed.
    ''' </summary>
    Public Shared Function GetCommentIDByName(ProjectPath As String, CommentName As String) As Integer
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        Dim sql As String = "SELECT CommentId From Comment where CommentName=@CommenName "
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@CommenName", CommentName)
        Dim retval As Integer = 0
        Try
            conn.Open()
            retval = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            Throw ex
        Finally
            If (Not conn Is Nothing) Then
                conn.Close()
                conn.Dispose()
            End If
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Renames a comment. Lines link to comments by id, so the new name shows on every line the
    ''' comment is attached to.
    ''' </summary>
    Public Shared Sub UpdateCommentName(ProjectPath As String, CommentId As Integer, CommentName As String)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        Dim sql As String = "Update Comment Set CommentName= @CommentName "
        sql &= "Where CommentId=@CommentId "
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@CommentName", CommentName)
        cmd.Parameters.AddWithValue("@CommentId", CommentId)
        Try
            conn.Open()
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            If (Not conn Is Nothing) Then
                conn.Close()
                conn.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Replaces only the comment text and leaves the name unchanged; errors are rethrown after the
    ''' connection is closed.
    ''' </summary>
    Public Shared Sub UpdateComment(ProjectPath As String, CommentId As Integer, Comment As String)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        Dim sql As String = "Update Comment Set Comment= @Comment "
        sql &= "Where CommentId=@CommentId "
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@Comment", Comment)
        cmd.Parameters.AddWithValue("@CommentId", CommentId)
        Try
            conn.Open()
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            If (Not conn Is Nothing) Then
                conn.Close()
                conn.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Links one comment to one line. As in AddCodeToDocLine, every insert error is swallowed,
    ''' while a failure to open the connection still reaches the caller.
    ''' </summary>
    Public Shared Sub AddCommentToDocLine(ProjectPath As String, DocLineId As Integer, Commentid As Integer)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Insert INTO DocLineComment (DocLineID,CommentId) "
        sql = sql & " Values ( @DocLineid, @CommentId)"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text

        cmd.Parameters.AddWithValue("@DocLineId", DocLineId)
        cmd.Parameters.AddWithValue("@CommentId", Commentid)

        'Try to insert the comment, if already assigned the row is kept unchanged
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            conn.Close()
            conn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Unlinks a comment from a line and deletes the Comment row itself when no line in the project
    ''' still refers to it. Unlinking its last use therefore loses the comment text. All errors are
    ''' swallowed; if the first delete fails, nothing else runs.
    ''' </summary>
    Public Shared Sub DeleteCommentFromDocLine(ProjectPath As String, DocLineId As Integer, Commentid As Integer)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Delete From DocLineComment Where DocLineId=@DocLineid And CommentId=@CommentId "
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DocLineId", DocLineId)
        cmd.Parameters.AddWithValue("@CommentId", Commentid)

        Try
            cmd.ExecuteNonQuery()
            'Remove the comment from Comment table if no longer used
            cmd.CommandText = "Select count(*) from DocLineComment where CommentId=@CommentId "
            ' The count and the follow-up delete run with only @CommentId bound, because the clear
            ' also drops @DocLineId.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CommentId", Commentid)
            Dim rc As Integer = CInt(cmd.ExecuteScalar())
            If rc = 0 Then
                cmd.CommandText = "Delete from Comment where CommentId=@CommentID "
                rc = cmd.ExecuteNonQuery()
            End If
        Catch ex As Exception

        Finally
            conn.Close()
            conn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Distinct comments attached to the DocLineComment rows matched by SqlSelection, a raw
    ''' condition placed after WHERE. The connection is disposed after Fill.
    ''' </summary>
    Public Shared Function GetSelectedComments(CurrentProject As String, SqlSelection As String) As DataSet
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT DISTINCT Comment.CommentId, CommentName from DocLineComment Inner Join Comment "
        sql = sql & "on DocLineComment.CommentId=Comment.CommentId "
        sql = sql & "Where " & SqlSelection & " "
        sql = sql & " Order by CommentName"

        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text

        Dim da As New SqlCeDataAdapter(cmd)

        Dim ds As New DataSet
        da.Fill(ds, "Comments")
        conn.Close()
        conn.Dispose()
        Return ds
    End Function

    ''' <summary>
    ''' Comma-joined comment names of one line, sorted. The separator logic is written differently
    ''' from GetLineCodeList but gives the same result: a separator before every name except the
    ''' first.
    ''' </summary>
    Public Shared Function GetLineCommentsList(ProjectPath As String, DocLineId As Integer) As String
        Dim retval As String = ""
        Dim first As Boolean
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Select CommentName from DocLineComment "
        sql = sql & "Inner join Comment on DocLineComment.CommentId= Comment.CommentID "
        sql = sql & " Where DoclineId = " & DocLineId
        sql = sql & " Order by CommentName "

        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text

        Dim rdr As SqlCeDataReader = cmd.ExecuteReader()
        first = True
        retval = ""
        While rdr.Read()
            If Not first Then
                retval = retval & ", "
            End If
            first = False
            retval = retval & CStr(rdr("CommentName"))
        End While
        rdr.Close()
        conn.Close()
        Return retval
    End Function

    ''' <summary>
    ''' Returns the line's comments with id, name and text, sorted by name, in a table named Codes.
    ''' </summary>
    Public Shared Function GetDocLineComments(CurrentProject As String, DocLineId As Integer) As DataSet
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT Comment.CommentID, CommentName, Comment from DocLineComment "
        sql &= "Inner join Comment on DocLineComment.CommentId= Comment.CommentId "
        sql &= "Where DocLineComment.DocLineId=@DocLineId "
        sql = sql & " Order by CommentName"

        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.Parameters.AddWithValue("@DocLineId", DocLineId)
        cmd.CommandType = CommandType.Text

        Dim da As New SqlCeDataAdapter(cmd)

        Dim ds As New DataSet
        da.Fill(ds, "Codes")
        conn.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Inserts a category. The id is not returned; GetCategoryIdByName finds it by name. Errors are
    ''' rethrown after the connection is closed.
    ''' </summary>
    Public Shared Sub NewCategory(ProjectPath As String, Category As String)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Insert into Category (Category) values (@Category)"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@Category", Category)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            conn.Close()
            conn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a core category. Errors propagate directly, and the Using block still disposes the
    ''' connection.
    ''' </summary>
    Public Shared Sub NewCoreCategory(ProjectPath As String, CoreCategory As String)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Using conn As New SqlCeConnection(connectionString)
            conn.Open()
            Dim sql As String = "Insert into CoreCategory (CoreCategory) values (@CoreCategory)"
            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@CoreCategory", CoreCategory)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Looks up a core category by name. The result is 0 when nothing matches and also when the
    ''' query itself fails; a failure to open the connection still throws.
    ''' </summary>
    Public Shared Function GetCoreCategoryIdByName(ProjectPath As String, CoreCategory As String) As Integer
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Select CoreCategoryId From CoreCategory where CoreCategory = @CoreCategory"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@CoreCategory", CoreCategory)
        Dim retval As Integer = 0
        Try
            retval = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
        Finally
            conn.Close()
            conn.Dispose()
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Looks up a category by name, with the same 0 result for no match or a failed query as
    ''' GetCoreCategoryIdByName.
    ''' </summary>
    Public Shared Function GetCategoryIdByName(ProjectPath As String, Category As String) As Integer
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Select CategoryId From Category where Category = @Category"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@Category", Category)
        Dim retval As Integer = 0
        Try
            retval = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
        Finally
            conn.Close()
            conn.Dispose()
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Deletes only the Category row; CodeCategory links to it are not removed here, and errors
    ''' propagate.
    ''' </summary>
    Public Shared Sub DeleteCategory(ProjectName As String, CategoryID As Integer)
        Dim connectionString As String = GetProjectConnectionString(ProjectName)

        Using conn As New SqlCeConnection(connectionString)

            conn.Open()

            Dim sql As String = "Delete From Category Where CategoryId=@CategoryId"
            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@CategoryID", CategoryID)

            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Detaches every category from the core category before deleting it, so no Category row is
    ''' left pointing at the removed id. The categories themselves survive with CoreCategoryId set
    ''' to NULL. The two statements share no transaction, so if the delete fails, the categories
    ''' stay detached.
    ''' </summary>
    Public Shared Sub DeleteCoreCategory(ProjectName As String, CoreCategoryID As Integer)
        Dim connectionString As String = GetProjectConnectionString(ProjectName)

        Using conn As New SqlCeConnection(connectionString)

            conn.Open()

            Dim sql As String = "Update Category Set CoreCategoryId= NULL Where CoreCategoryId=@CoreCategoryId"
            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@CoreCategoryID", CoreCategoryID)
            cmd.ExecuteNonQuery()

            ' The command keeps its @CoreCategoryId parameter, so only the text has to change.
            sql = "Delete From CoreCategory Where CoreCategoryId=@CoreCategoryId"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Moves every category of one core category to another. The source core category remains, now
    ''' without categories. When both ids are equal, nothing changes.
    ''' </summary>
    Public Shared Sub ChangeCoreCategory(ProjectName As String, CoreCategoryID As Integer, ToCoreCategoryId As Integer)
        Dim connectionString As String = GetProjectConnectionString(ProjectName)

        Using conn As New SqlCeConnection(connectionString)

            conn.Open()

            Dim sql As String = "Update Category set CoreCategoryId=@ToCoreCategoryId where CoreCategoryId=@CoreCategoryId"
            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@ToCoreCategoryId", ToCoreCategoryId)
            cmd.Parameters.AddWithValue("@CoreCategoryID", CoreCategoryID)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Renames a category. Its code links and core category are unaffected, since they refer to it
    ''' by id.
    ''' </summary>
    Public Shared Sub RenameCategory(ProjectName As String, CategoryID As Integer, NewCategoryName As String)
        Dim connectionString As String = GetProjectConnectionString(ProjectName)

        Using conn As New SqlCeConnection(connectionString)

            conn.Open()

            Dim sql As String = "Update Category Set Category=@Category Where CategoryId=@CategoryId"
            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@Category", NewCategoryName)
            cmd.Parameters.AddWithValue("@CategoryID", CategoryID)

            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Renames a core category in place; categories keep pointing at it by id.
    ''' </summary>
    Public Shared Sub RenameCoreCategory(ProjectName As String, CoreCategoryId As Integer, NewCoreCategoryName As String)
        Dim connectionString As String = GetProjectConnectionString(ProjectName)

        Using conn As New SqlCeConnection(connectionString)

            conn.Open()

            Dim sql As String = "Update CoreCategory Set CoreCategory=@CoreCategory Where CoreCategoryID=@CoreCategoryId"
            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@CoreCategory", NewCoreCategoryName)
            cmd.Parameters.AddWithValue("@CoreCategoryId", CoreCategoryId)

            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' All categories sorted by name, in a table named Categories.
    ''' </summary>
    Public Shared Function GetCategories(CurrentProject As String) As DataSet
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT CategoryId, Category from Category "
        sql = sql & " Order by Category"

        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text

        Dim da As New SqlCeDataAdapter(cmd)

        Dim ds As New DataSet
        da.Fill(ds, "Categories")
        conn.Close()
        Return ds
    End Function

    ''' <summary>
    ''' All core categories sorted by name, in a table named CoreCategories.
    ''' </summary>
    Public Shared Function GetCoreCategories(CurrentProject As String) As DataSet
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT CoreCategoryId, CoreCategory from CoreCategory "
        sql = sql & " Order by CoreCategory"

        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text

        Dim da As New SqlCeDataAdapter(cmd)

        Dim ds As New DataSet
        da.Fill(ds, "CoreCategories")
        conn.Close()
        Return ds
    End Function

    ''' <summary>
    ''' One row per code-to-category link with both names. Only Category is sorted, so codes within
    ''' one category come in whatever order the engine returns. Categories without codes do not
    ''' appear.
    ''' </summary>
    Public Shared Function GetCategoryCodes(CurrentProject As String) As DataSet
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT Category.Category, Code.Code "
        sql = sql & "FROM Code INNER JOIN (Category INNER JOIN CodeCategory ON Category.CategoryId = CodeCategory.CategoryId)"
        sql = sql & "ON Code.CodeId = CodeCategory.CodeId "
        sql = sql & "ORDER BY Category.Category"

        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text

        Dim da As New SqlCeDataAdapter(cmd)

        Dim ds As New DataSet
        da.Fill(ds, "CategoryCodes")
        conn.Close()
        Return ds
    End Function

    ''' <summary>
    ''' An outline of the whole hierarchy, with one row per combination of core category, category
    ''' and code. The left joins keep core categories without categories and categories without
    ''' codes, and COALESCE turns the missing names into empty strings. Example: core category K
    ''' with no categories gives (K, "", ""); K with a category X that has no codes gives (K, X,
    ''' ""). Categories with no core category are not listed, since the query starts from
    ''' CoreCategory.
    ''' </summary>
    Public Shared Function GetCoreCategoryCodes(CurrentProject As String) As DataTable
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Using conn As New SqlCeConnection(connectionString)
            Dim sql As String = "Select CoreCategory, COALESCE(Category,'') as Category, COALESCE(Code, '') as Code "
            sql = sql & "From CoreCategory "
            sql = sql & "Left Join Category on CoreCategory.CoreCategoryId= Category.CoreCategoryId "
            sql = sql & "Left Join CodeCategory on CodeCategory.CategoryId=Category.CategoryId "
            sql = sql & "Left Join Code on CodeCategory.CodeId= Code.CodeId "
            sql = sql & "Order by CoreCategory, Category, Code"
            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text

            Dim da As New SqlCeDataAdapter(cmd)

            Dim retval As New DataTable
            da.Fill(retval)
            conn.Close()
            Return retval
        End Using
    End Function

    ''' <summary>
    ''' True when the code is linked to the category. A query error also gives False, since retval
    ''' then stays 0.
    ''' </summary>
    Public Shared Function CodeExistsInCategory(CurrentProject As String, CodeId As Integer, CategoryId As Integer) As Boolean
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Select Count(*) From CodeCategory Where CodeID= @CodeId AND CategoryId=@CategoryID"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@CodeID", CodeId)
        cmd.Parameters.AddWithValue("@CategoryID", CategoryId)
        Dim retval As Integer = 0
        Try
            retval = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
        Finally
            conn.Close()
            conn.Dispose()
        End Try
        Return retval > 0
    End Function

    ''' <summary>
    ''' Links a code to a category and rethrows errors. CodeExistsInCategory reports whether the
    ''' link is already there.
    ''' </summary>
    Public Shared Sub AddCodeToCategory(CurrentProject As String, CodeId As Integer, CategoryId As Integer)
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Insert into CodeCategory (CodeId, CategoryId) values (@CodeId, @CategoryID)"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@CodeID", CodeId)
        cmd.Parameters.AddWithValue("@CategoryID", CategoryId)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            conn.Close()
            conn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Removes one code-to-category link. Removing a link that does not exist changes nothing and
    ''' does not throw.
    ''' </summary>
    Public Shared Sub RemoveCodeFromCategory(CurrentProject As String, CodeId As Integer, CategoryId As Integer)
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Delete From CodeCategory Where CodeId=@CodeId and CategoryId=@CategoryID "
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@CodeID", CodeId)
        cmd.Parameters.AddWithValue("@CategoryID", CategoryId)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            conn.Close()
            conn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Codes linked to the category, sorted by their text.
    ''' </summary>
    Public Shared Function GetCodesInCategory(CurrentProject As String, CategoryId As Integer) As DataTable
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT Code.CodeId, Code.Code "
        sql = sql & "  from Code Inner Join CodeCategory on CodeCategory.CodeId=Code.CodeId "
        sql = sql & " Where CodeCategory.CategoryID=@CategoryId "
        sql = sql & " Order by Code"

        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@CategoryID", CategoryId)

        Dim da As New SqlCeDataAdapter(cmd)

        Dim retval As New DataTable
        da.Fill(retval)
        conn.Close()
        Return retval
    End Function

    ''' <summary>
    ''' Codes not linked to the category, sorted. Together with GetCodesInCategory, it covers every
    ''' Code row exactly once.
    ''' </summary>
    Public Shared Function GetCodesNotInCategory(CurrentProject As String, CategoryId As Integer) As DataTable
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT Code.CodeId, Code.Code "
        sql = sql & " from Code  Where not exists ( Select * from CodeCategory where CodeCategory.CodeId=Code.CodeId "
        sql = sql & " And CodeCategory.CategoryID=@CategoryId )"
        sql = sql & " Order by Code"

        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@CategoryID", CategoryId)

        Dim da As New SqlCeDataAdapter(cmd)

        Dim retval As New DataTable
        da.Fill(retval)
        conn.Close()
        Return retval
    End Function
    ''' <summary>
    ''' A category holds a single CoreCategoryId, so this moves the category into the given core
    ''' category and out of any previous one.
    ''' </summary>
    Public Shared Sub AddCategoryToCoreCategory(CurrentProject As String, CategoryId As Integer, CoreCategoryId As Integer)
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Update Category Set CoreCategoryId=@CoreCategoryId  where Categoryid=  @CategoryID"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@CoreCategoryId", CoreCategoryId)
        cmd.Parameters.AddWithValue("@CategoryID", CategoryId)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            conn.Close()
            conn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Clears the core category only if the category currently belongs to the given one. Otherwise
    ''' no row matches and nothing changes.
    ''' </summary>
    Public Shared Sub RemoveCategoryFromCoreCategory(CurrentProject As String, CategoryId As Integer, CoreCategoryId As Integer)
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Update Category Set CoreCategoryId= NULL  where Categoryid=@CategoryID and CoreCategoryId=@CoreCategoryId"
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@CategoryID", CategoryId)
        cmd.Parameters.AddWithValue("@CoreCategoryId", CoreCategoryId)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            conn.Close()
            conn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Categories whose CoreCategoryId equals the given id, sorted by name.
    ''' </summary>
    Public Shared Function GetCategoriesInCoreCategory(CurrentProject As String, CoreCategoryId As Integer) As DataTable
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT Category.CategoryId, Category.Category "
        sql = sql & "  from Category  "
        sql = sql & " Where Category.CorecategoryId=@CoreCategoryId "
        sql = sql & " Order by Category"

        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@CoreCategoryId", CoreCategoryId)
        Dim da As New SqlCeDataAdapter(cmd)

        Dim retval As New DataTable
        da.Fill(retval)
        conn.Close()
        Return retval
    End Function

    ''' <summary>
    ''' Returns the categories that belong to no core category at all. A category can sit in only
    ''' one core category, so these are the ones AddCategoryToCoreCategory can attach without moving
    ''' them out of another.
    ''' </summary>
    Public Shared Function GetCategoriesNotInCoreCategory(CurrentProject As String, CoreCategoryId As Integer) As DataTable
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT Category.CategoryId, Category.Category "
        sql = sql & "  from Category  "
        sql = sql & " Where Category.CorecategoryId is NULL "
        sql = sql & " Order by Category"

        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@CoreCategoryId", CoreCategoryId)
        Dim da As New SqlCeDataAdapter(cmd)

        Dim retval As New DataTable
        da.Fill(retval)
        conn.Close()
        Return retval
    End Function

    ''' <summary>
    ''' Distinct, sorted category names reached through a line's codes, comma-joined. A category
    ''' reached through two codes of the line appears once.
    ''' </summary>
    Public Shared Function GetLineCategoryList(ProjectPath As String, DocLineId As Integer) As String
        Dim retval As String = ""
        Dim first As Boolean
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Select Distinct Category.Category from DocLineCode "
        sql = sql & "Inner join CodeCategory on DocLineCode.CodeId=CodeCategory.CodeId "
        sql = sql & "Inner Join Category on CodeCategory.CategoryId= Category.CategoryId "
        sql = sql & " Where DocLineCode.DoclineId = " & DocLineId
        sql = sql & " Order by Category.Category "


        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text

        Dim rdr As SqlCeDataReader = cmd.ExecuteReader()
        first = True
        retval = ""
        While rdr.Read()
            If Not first Then
                retval = retval & ", "
            Else
                first = False
            End If
            retval = retval & CStr(rdr("Category"))
        End While
        rdr.Close()
        conn.Close()
        Return retval
    End Function

    ''' <summary>
    ''' Distinct, sorted core category names reached from a line through its codes and their
    ''' categories, comma-joined. Categories without a core category contribute nothing.
    ''' </summary>
    Public Shared Function GetLineCoreCategoryList(ProjectPath As String, DocLineId As Integer) As String
        Dim retval As String = ""
        Dim first As Boolean
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Dim conn As New SqlCeConnection(connectionString)
        conn.Open()
        Dim sql As String = "Select Distinct CoreCategory.CoreCategory "
        sql = sql & " From CoreCategory "
        sql = sql & " Inner join Category on Category.CoreCategoryId=CoreCategory.CoreCategoryId "
        sql = sql & " Inner Join CodeCategory on CodeCategory.CategoryId=Category.CategoryId "
        sql = sql & " Inner Join DocLineCode on DocLineCode.CodeId=CodeCategory.CodeId "
        sql = sql & " Where DocLineCode.DoclineId = @DocLineId "
        sql = sql & " Order by CoreCategory.CoreCategory "


        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DocLineId", DocLineId)

        Dim rdr As SqlCeDataReader = cmd.ExecuteReader()
        first = True
        retval = ""
        While rdr.Read()
            If Not first Then
                retval = retval & ", "
            Else
                first = False
            End If
            retval = retval & CStr(rdr("CoreCategory"))
        End While
        rdr.Close()
        conn.Close()
        Return retval
    End Function

    ''' <summary>
    ''' Returns the lines matched by CodeSelection, a raw SQL condition over DocLine and Document
    ''' placed after WHERE, sorted by document name and then line number. The empty Codes,
    ''' Categories and CoreCategories columns are then filled row by row by the three list
    ''' functions. Each of those opens its own connection, so a result of n rows costs 3n further
    ''' queries.
    ''' </summary>
    Public Shared Function GetDocumentLinesWithCode(CurrentProject As String, CodeSelection As String) As DataSet
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT DocLine.DocLineId, Docline.Text, Document.DocumentName, DocLine.[LineNo],"
        ' The alias is spelled CoreCAtegories. DataTable column lookup falls back to a
        ' case-insensitive match, so r("CoreCategories") below still finds it.
        sql = sql & " '' as Codes, '' as Categories, '' As CoreCAtegories "
        sql = sql & "From DocLine Inner join Document on DocLine.DocumentID=Document.DocumentId "
        sql = sql & "WHERE " & CodeSelection
        sql = sql & " Order by Document.DocumentName,DocLine.[LineNo] "
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text

        Dim da As New SqlCeDataAdapter(cmd)

        Dim ds As New DataSet
        da.Fill(ds, "CodeLines")
        For Each r As DataRow In ds.Tables(0).Rows
            r("Codes") = GetLineCodeList(CurrentProject, CInt(r("DocLineId")))
            r("Categories") = GetLineCategoryList(CurrentProject, CInt(r("DocLineId")))
            r("CoreCategories") = GetLineCoreCategoryList(CurrentProject, CInt(r("DocLineId")))
        Next

        conn.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Works like GetDocumentLinesWithCode, restricted to the documents in DocumentIdList, which
    ''' must be a non-empty, comma-separated id list. CodeSelection is followed directly by "AND"
    ''' with no space between them. Ending CodeSelection with a space keeps the keyword separate.
    ''' </summary>
    Public Shared Function GetDomainLinesWithCode(CurrentProject As String, DocumentIdList As String, CodeSelection As String) As DataSet
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT DocLine.DocLineId, Docline.Text, Document.DocumentName, DocLine.[LineNo],"
        sql = sql & " '' as Codes, '' as Categories, '' as CoreCategories "
        sql = sql & "From DocLine Inner join Document on DocLine.DocumentID=Document.DocumentId "
        sql = sql & "WHERE " & CodeSelection
        sql = sql & "AND DocLine.DocumentId in(" & DocumentIdList & ") "
        sql = sql & " Order by Document.DocumentName,DocLine.[LineNo] "
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text

        Dim da As New SqlCeDataAdapter(cmd)

        Dim ds As New DataSet
        da.Fill(ds, "CodeLines")
        For Each r As DataRow In ds.Tables(0).Rows
            r("Codes") = GetLineCodeList(CurrentProject, CInt(r("DocLineId")))
            r("Categories") = GetLineCategoryList(CurrentProject, CInt(r("DocLineId")))
            r("CoreCategories") = GetLineCoreCategoryList(CurrentProject, CInt(r("DocLineId")))
        Next

        conn.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Lines carrying at least one code of the category, with Codes and Categories filled per row;
    ''' this result has no CoreCategories column. A line with two codes of the category still
    ''' appears once, because EXISTS only tests for one.
    ''' </summary>
    Public Shared Function GetDocumentLinesWithCategory(CurrentProject As String, CategoryId As Integer) As DataSet
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Dim conn As New SqlCeConnection(connectionString)

        Dim sql As String = "SELECT DocLine.DocLineId, Docline.Text, Document.DocumentName, DocLine.[LineNo],  '' as Codes, '' as Categories "
        sql = sql & "From DocLine Inner join Document on DocLine.DocumentID=Document.DocumentId "
        sql = sql & " Where exists ( Select * from DocLineCode where DocLineCode.DocLineID=DocLine.DocLineId "
        sql = sql & " And DocLineCode.CodeId IN "
        sql = sql & " (Select CodeId from CodeCategory where CodeCategory.CategoryID=@CategoryId ))"
        sql = sql & " Order by Document.DocumentName,DocLine.[LineNo] "
        Dim cmd As New SqlCeCommand(sql, conn)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@CategoryID", CategoryId)

        Dim da As New SqlCeDataAdapter(cmd)

        Dim ds As New DataSet
        da.Fill(ds, "CategoryLines")
        For Each r As DataRow In ds.Tables(0).Rows
            r("Codes") = GetLineCodeList(CurrentProject, CInt(r("DocLineId")))
            r("Categories") = GetLineCategoryList(CurrentProject, CInt(r("DocLineId")))
        Next
        conn.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Returns the id of the meaning unit with exactly this text, or 0 when there is none. Errors
    ''' propagate, and Using disposes the connection.
    ''' </summary>
    Public Shared Function GetMeaningUnitIdByText(ProjectPath As String, MeaningUnitText As String) As Integer
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Using conn As New SqlCeConnection(connectionString)
            conn.Open()
            Dim sql As String = "Select MeaningUnitId From MeaningUnit where MeaningUnitText = @MeaningUnitText"
            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@MeaningUnitText", MeaningUnitText)
            Dim retval As Integer = 0
            retval = CInt(cmd.ExecuteScalar())
            Return retval
        End Using
    End Function

    ''' <summary>
    ''' Inserts a meaning unit; its id can be found afterwards with GetMeaningUnitIdByText.
    ''' </summary>
    Public Shared Sub NewMeaningUnit(ProjectPath As String, MeaningUnitText As String)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Using conn As New SqlCeConnection(connectionString)
            conn.Open()
            Dim sql As String = "Insert into MeaningUnit (MeaningUnitText) values (@MeaningUnitText)"
            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@MeaningUnitText", MeaningUnitText)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Distinct MeaningUnitId values on the document's lines matched by SqlSelection, which is
    ''' appended after AND. If any selected line has no meaning unit, one row holding DBNull appears
    ''' among the ids.
    ''' </summary>
    Public Shared Function GetSelectedMeaningUnits(CurrentProject As String, DocumentId As Integer, SqlSelection As String) As DataTable
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Using conn As New SqlCeConnection(connectionString)
            conn.Open()
            Dim sql As String = "SELECT DISTINCT MeaningUnitId From DocLine where DocumentId=@DocumentId "
            sql = sql & "And " & SqlSelection & " "
            sql = sql & " Order by MeaningUnitId"
            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@DocumentId", DocumentId)
            Dim da As New SqlCeDataAdapter(cmd)
            Dim retval As New DataTable
            da.Fill(retval)
            conn.Close()
            Return retval
        End Using
    End Function

    ''' <summary>
    ''' Sets the meaning unit of the document's lines matched by SqlSelection; a MeaningUnitId of 0
    ''' or less clears it to NULL instead. Example: id 4 links those lines to unit 4, and id 0
    ''' leaves them with none. Units left without lines are not removed here.
    ''' </summary>
    Public Shared Sub ReplaceSelectedMeaningUnits(ProjectPath As String, DocumentId As Integer, MeaningUnitId As Integer, SqlSelection As String)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Using conn As New SqlCeConnection(connectionString)
            conn.Open()
            Dim sql As String
            If MeaningUnitId > 0 Then
                sql = "Update Docline set  MeaningUnitId=@MeaningUnitId Where DocumentId=@DocumentId "
            Else
                sql = "Update Docline set  MeaningUnitId=NULL Where DocumentId=@DocumentId "
            End If
            sql = sql & "And " & SqlSelection & " "
            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@DocumentId", DocumentId)
            cmd.Parameters.AddWithValue("@MeaningUnitId", MeaningUnitId)
            cmd.ExecuteNonQuery()
            conn.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Deletes only the meaning unit row; DocLine rows that still refer to it are not updated here.
    ''' ChangeMeaningUnit repoints the lines before calling it.
    ''' </summary>
    Public Shared Sub RemoveMeaningUnit(ProjectPath As String, MeaningUnitId As Integer)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Using conn As New SqlCeConnection(connectionString)
            conn.Open()
            Dim sql As String = "Delete MeaningUnit Where MeaningUnitId=@MeaningUnitId "
            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@MeaningUnitId", MeaningUnitId)
            cmd.ExecuteNonQuery()
            conn.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Changes the text of a meaning unit, so every line linked to it shows the new text.
    ''' </summary>
    Public Shared Sub RephraseMeaningUnit(ProjectPath As String, MeaningUnitId As Integer, MeaningUnitText As String)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Using conn As New SqlCeConnection(connectionString)
            conn.Open()
            Dim sql As String = "Update MeaningUnit set MeaningUnitText=@MeaningUnitText Where MeaningUnitId=@MeaningUnitId "
            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@MeaningUnitText", MeaningUnitText)
            cmd.Parameters.AddWithValue("@MeaningUnitId", MeaningUnitId)
            cmd.ExecuteNonQuery()
            conn.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Merges one meaning unit into another. Lines with ExistingMeaningUnitId move to
    ''' NewMeaningUnitId, or are set to NULL when that id is 0 or less, and the old unit is then
    ''' deleted. Example: (5, 8) moves unit 5's lines to unit 8 and deletes 5; (5, 0) unlinks them
    ''' and deletes 5.
    ''' </summary>
    Public Shared Sub ChangeMeaningUnit(ProjectPath As String, ExistingMeaningUnitId As Integer, NewMeaningUnitId As Integer)
        Dim connectionString As String = GetProjectConnectionString(ProjectPath)
        Using conn As New SqlCeConnection(connectionString)
            conn.Open()
            Dim sql As String
            If NewMeaningUnitId > 0 Then
                sql = "Update DocLine set MeaningUnitID=@NewMeaningUnitId Where MeaningUnitId=@ExistingMeaningUnitId "
            Else
                sql = "Update DocLine set MeaningUnitID= NULL Where MeaningUnitId=@ExistingMeaningUnitId "
            End If
            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            ' The new-id parameter is bound only in the branch whose statement uses it, matching
            ' the choice of SQL above.
            If NewMeaningUnitId > 0 Then
                cmd.Parameters.AddWithValue("@NewMeaningUnitId", NewMeaningUnitId)
            End If
            cmd.Parameters.AddWithValue("@ExistingMeaningUnitId", ExistingMeaningUnitId)
            cmd.ExecuteNonQuery()
            conn.Close()
        End Using
        ' Runs after the Using block has closed the update connection, on a connection of its own.
        ' The lines were repointed first, so none still refers to the unit being deleted.
        RemoveMeaningUnit(ProjectPath, ExistingMeaningUnitId)
    End Sub

    ''' <summary>
    ''' All meaning units with their ids, sorted by text.
    ''' </summary>
    Public Shared Function GetMeaningUnits(CurrentProject As String) As DataTable
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Using conn As New SqlCeConnection(connectionString)
            Dim sql As String = "SELECT MeaningUnitId, MeaningUnitText from MeaningUnit "
            sql = sql & " Order by MeaningUnitText"
            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            Dim da As New SqlCeDataAdapter(cmd)
            Dim retval As New DataTable
            da.Fill(retval)
            conn.Close()
            Return retval
        End Using
    End Function

    ''' <summary>
    ''' Ids of all lines, in any document, that are linked to the unit, sorted by DocLineId.
    ''' </summary>
    Public Shared Function GetDocLinesForMeaningUnit(CurrentProject As String, MeaningUnitId As Integer) As DataTable
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Using conn As New SqlCeConnection(connectionString)
            Dim sql As String = "SELECT DocLineId from DocLine Where DocLine.MeaningUnitId=@MeaningUnitId "
            sql = sql & " Order by DocLineId"
            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@MeaningUnitId", MeaningUnitId)
            Dim da As New SqlCeDataAdapter(cmd)
            Dim retval As New DataTable
            da.Fill(retval)
            conn.Close()
            Return retval
        End Using
    End Function

    ''' <summary>
    ''' Pairs each linked line's text with its meaning unit text, sorted by unit text; lines without
    ''' a unit are excluded. An empty DocIdList covers all documents; otherwise it is placed
    ''' verbatim in IN ( ) as a comma-separated id list.
    ''' </summary>
    Public Shared Function GetMeaningUnitAndText(CurrentProject As String, DocIdList As String) As DataTable
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Using conn As New SqlCeConnection(connectionString)
            Dim sql As String = ""
            If DocIdList = "" Then
                sql = "SELECT MeaningUnitText, Text from DocLine "
                sql = sql & "Inner Join MeaningUnit ON DocLine.MeaningUnitId= MeaningUnit.MeaningUnitId "
                sql = sql & "Where Docline.MeaningUnitId is not NULL "
                sql = sql & " Order by MeaningUnitText"
            Else
                sql = "SELECT MeaningUnitText, Text from DocLine "
                sql = sql & "Inner Join MeaningUnit ON DocLine.MeaningUnitId= MeaningUnit.MeaningUnitId "
                sql = sql & "Where  Docline.MeaningUnitId is not NULL And DocLine.Documentid in ( " & DocIdList & ") "
                sql = sql & " Order by MeaningUnitText"
            End If

            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            Dim da As New SqlCeDataAdapter(cmd)
            Dim retval As New DataTable
            da.Fill(retval)
            conn.Close()
            Return retval
        End Using
    End Function

    ''' <summary>
    ''' Distinct combinations of meaning unit text with the code, category and core category reached
    ''' from its lines. Left joins keep units whose lines carry no code and codes without a
    ''' category, and COALESCE turns those gaps into empty strings. Example: unit U with one line
    ''' coded A, where A is in category X with no core category, gives (U, A, X, ""). DocIdList
    ''' behaves as in GetMeaningUnitAndText.
    ''' </summary>
    Public Shared Function GetMeaningUnitAndCode(CurrentProject As String, DocIdList As String) As DataTable
        Dim connectionString As String = GetProjectConnectionString(CurrentProject)
        Using conn As New SqlCeConnection(connectionString)
            Dim sql As String = ""
            If DocIdList = "" Then
                sql = "SELECT Distinct MeaningUnitText, COALESCE(Code,'') as Code, "
                sql = sql & "COALESCE(Category,'') as Category, COALESCE(CoreCategory,'') as CoreCategory from MeaningUnit "
                sql = sql & "Inner join DocLine ON DocLine.MeaningUnitId= MeaningUnit.MeaningUnitId "
                sql = sql & "Left Join DocLineCode on DocLineCode.DocLineId=DocLine.DocLineId "
                sql = sql & "Left Join Code on Code.CodeId=DocLineCode.CodeId "
                sql = sql & "Left Join CodeCategory on Code.CodeId=CodeCategory.CodeId "
                sql = sql & "Left Join Category on CodeCategory.CategoryId=Category.CategoryId "
                sql = sql & "Left Join CoreCategory on Category.CoreCategoryId=CoreCategory.CoreCategoryId "
                sql = sql & " Order by MeaningUnitText"
            Else
                sql = "SELECT Distinct MeaningUnitText, COALESCE(Code,'') as Code, "
                sql = sql & "COALESCE(Category,'') as Category, COALESCE(CoreCategory,'') as CoreCategory from MeaningUnit "
                sql = sql & "Inner join DocLine ON DocLine.MeaningUnitId= MeaningUnit.MeaningUnitId "
                sql = sql & "Left Join DocLineCode on DocLineCode.DocLineId=DocLine.DocLineId "
                sql = sql & "Left Join Code on Code.CodeId=DocLineCode.CodeId "
                sql = sql & "Left Join CodeCategory on Code.CodeId=CodeCategory.CodeId "
                sql = sql & "Left Join Category on CodeCategory.CategoryId=Category.CategoryId "
                sql = sql & "Left Join CoreCategory on Category.CoreCategoryId=CoreCategory.CoreCategoryId "
                sql = sql & "Where  DocLine.Documentid in ( " & DocIdList & ") "
                sql = sql & " Order by MeaningUnitText"
            End If

            Dim cmd As New SqlCeCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            Dim da As New SqlCeDataAdapter(cmd)
            Dim retval As New DataTable
            da.Fill(retval)
            conn.Close()
            Return retval
        End Using
    End Function

End Class
