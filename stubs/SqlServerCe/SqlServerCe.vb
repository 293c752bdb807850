' Stand-in for SQL Server Compact (System.Data.SqlServerCe), which is Windows-only and served by no
' registry here. It holds only the members that OpenCode's DB.vb calls and hands the work to SQLite
' through Mono.Data.Sqlite. Where DB.vb relies on the engine's behaviour, it is given here: foreign
' keys are enforced, a missing database file is not created, parameter names match whatever their
' case, "?" takes the parameters in order, "DELETE table WHERE" runs without FROM, and the schema's
' NOCASE collation, like the engine's, ignores trailing blanks as well as case.

Namespace System.Data.SqlServerCe

    Public Class SqlCeConnection
        Implements IDisposable

        Private ReadOnly _path As String
        Friend ReadOnly Inner As SqliteConnection

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(NoCaseCollation))
        End Sub

        Public Sub New(ByVal connectionString As String)
            Dim m As Match = Regex.Match(connectionString, "Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase)
            _path = m.Groups(1).Value.Trim().Replace("\"c, Path.DirectorySeparatorChar)
            Inner = New SqliteConnection("Data Source=" & _path)
        End Sub

        Public Sub Open()
            If Not File.Exists(_path) Then
                Throw New SqlCeException("The database file cannot be found. [ File name = " & _path & " ]")
            End If
            Inner.Open()
            Using pragma As New SqliteCommand("PRAGMA foreign_keys=ON", Inner)
                pragma.ExecuteNonQuery()
            End Using
        End Sub

        Friend ReadOnly Property IsOpen As Boolean
            Get
                Return Inner.State = ConnectionState.Open
            End Get
        End Property

        Public Sub Close()
            Inner.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    ''' <summary>SQLite takes it for NOCASE on every connection opened after it is registered.</summary>
    <SqliteFunction(Name:="NOCASE", FuncType:=FunctionType.Collation)>
    Friend Class NoCaseCollation
        Inherits SqliteFunction

        Public Overrides Function Compare(ByVal x As String, ByVal y As String) As Integer
            Return String.CompareOrdinal(x.TrimEnd(" "c).ToLowerInvariant(), y.TrimEnd(" "c).ToLowerInvariant())
        End Function
    End Class

    Public Class SqlCeException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class SqlCeParameter
        Public Property ParameterName As String
        Public Property Value As Object
    End Class

    Public Class SqlCeParameterCollection
        Private ReadOnly _items As New List(Of SqlCeParameter)

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As SqlCeParameter
            Dim p As New SqlCeParameter With {.ParameterName = parameterName, .Value = value}
            _items.Add(p)
            Return p
        End Function

        Public Function Add(ByVal parameterName As String, ByVal dbType As SqlDbType) As SqlCeParameter
            Return AddWithValue(parameterName, Nothing)
        End Function

        Default Public ReadOnly Property Item(ByVal index As Integer) As SqlCeParameter
            Get
                Return _items(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal parameterName As String) As SqlCeParameter
            Get
                Dim p As SqlCeParameter = Find(parameterName)
                If p Is Nothing Then Throw New IndexOutOfRangeException("Parameter " & parameterName & " not found.")
                Return p
            End Get
        End Property

        Friend ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Friend Function Find(ByVal parameterName As String) As SqlCeParameter
            Return _items.Find(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Sub Clear()
            _items.Clear()
        End Sub
    End Class

    Public Class SqlCeCommand
        ' A string literal, a named parameter or a "?" placeholder.
        Private Shared ReadOnly Tokens As New Regex("'(?:[^']|'')*'|@[A-Za-z_][A-Za-z0-9_]*|\?")
        Private Shared ReadOnly DeleteWithoutFrom As New Regex("^\s*DELETE\s+(?!FROM\b)", RegexOptions.IgnoreCase)

        Public Property CommandText As String
        Public Property CommandType As CommandType = CommandType.Text
        Public ReadOnly Property Parameters As New SqlCeParameterCollection
        Friend ReadOnly Connection As SqlCeConnection

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        ' Builds the SQLite command, binding each parameter the SQL names to the value given under
        ' that name in any case; the n-th "?" takes the n-th parameter.
        Friend Function Prepare() As SqliteCommand
            Dim cmd As New SqliteCommand(Connection.Inner)
            Dim positional As Integer = 0
            Dim sql As String = Tokens.Replace(DeleteWithoutFrom.Replace(CommandText, "DELETE FROM "),
                Function(m As Match) As String
                    If m.Value.StartsWith("'") Then Return m.Value
                    Dim p As SqlCeParameter
                    Dim name As String = m.Value
                    If name = "?" Then
                        If positional >= Parameters.Count Then Throw New SqlCeException("A parameter is missing. [ Parameter ordinal = " & (positional + 1) & " ]")
                        p = Parameters(positional)
                        positional += 1
                        name = "@p" & positional
                    Else
                        p = Parameters.Find(name)
                        If p Is Nothing Then Throw New SqlCeException("The parameter is not specified. [ Parameter name = " & name & " ]")
                    End If
                    If Not cmd.Parameters.Contains(name) Then
                        cmd.Parameters.Add(New SqliteParameter(name, If(p.Value, DBNull.Value)))
                    End If
                    Return name
                End Function)
            cmd.CommandText = sql
            Return cmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = Prepare()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd As SqliteCommand = Prepare()
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteReader() As SqlCeDataReader
            Return New SqlCeDataReader(Prepare().ExecuteReader())
        End Function
    End Class

    Public Class SqlCeDataReader
        Private ReadOnly _reader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            _reader = reader
        End Sub

        Public Function Read() As Boolean
            Return _reader.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return _reader(name)
            End Get
        End Property

        Public Sub Close()
            _reader.Close()
        End Sub
    End Class

    ''' <summary>
    ''' Fill runs the select command's text as it is at the time of the call, and opens and closes
    ''' the connection itself when it is closed.
    ''' </summary>
    Public Class SqlCeDataAdapter
        Private ReadOnly _selectCommand As SqlCeCommand

        Public Sub New(ByVal selectCommand As SqlCeCommand)
            _selectCommand = selectCommand
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Return Run(Function(da) da.Fill(dataSet, srcTable))
        End Function

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Return Run(Function(da) da.Fill(dataTable))
        End Function

        Private Function Run(ByVal fill As Func(Of SqliteDataAdapter, Integer)) As Integer
            Dim conn As SqlCeConnection = _selectCommand.Connection
            Dim opened As Boolean = Not conn.IsOpen
            If opened Then conn.Open()
            Try
                Using cmd As SqliteCommand = _selectCommand.Prepare(), da As New SqliteDataAdapter(cmd)
                    Return fill(da)
                End Using
            Finally
                If opened Then conn.Close()
            End Try
        End Function
    End Class

End Namespace
