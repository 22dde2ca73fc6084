' Stand-in for the Jet OLE DB provider, which Mono does not have. These classes hand the work
' to SQLite through Mono.Data.Sqlite: the .mdb files are SQLite databases here. Only the members
' the forms call exist, and the SQL is turned from the Jet dialect the forms use into SQLite's.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Private ReadOnly path As String
        Friend Db As SqliteConnection

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(ValFunction))
            SqliteFunction.RegisterFunction(GetType(CIntFunction))
            SqliteFunction.RegisterFunction(GetType(LikeFunction))
        End Sub

        ' "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=<path>"; the path may use backslashes.
        Public Sub New(ByVal connectionString As String)
            path = Regex.Match(connectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Replace("\", "/")
        End Sub

        ' Like Jet, a missing file is an error rather than a new empty database.
        Public Sub Open()
            If Db IsNot Nothing Then Throw New InvalidOperationException("The connection was not closed.")
            If Not File.Exists(path) Then Throw New FileNotFoundException("Could not find file '" & path & "'.", path)
            Db = New SqliteConnection("Data Source=" & path)
            Db.Open()
        End Sub

        Public Sub Close()
            If Db Is Nothing Then Return
            Db.Dispose()
            Db = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand With {.Connection = Me}
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Function ExecuteNonQuery() As Integer
            Using c = ToSqlite()
                Return c.ExecuteNonQuery()
            End Using
        End Function

        ' Nothing when there is no row, DBNull for a NULL value, as with OleDb.
        Public Function ExecuteScalar() As Object
            Using c = ToSqlite()
                Return c.ExecuteScalar()
            End Using
        End Function

        Friend Function ToSqlite() As SqliteCommand
            If Connection Is Nothing OrElse Connection.Db Is Nothing Then
                Throw New InvalidOperationException("The command needs an open connection.")
            End If
            Dim c As SqliteCommand = Connection.Db.CreateCommand()
            c.CommandText = JetSql.Translate(CommandText)
            ' OleDb ignores the names and binds the ? marks in the order the values were added.
            For Each v As Object In Parameters.Values
                If v Is Nothing Then Throw New InvalidOperationException("A parameter has no value.")
                c.Parameters.Add(New SqliteParameter() With {.Value = v})
            Next
            Return c
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)

        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Values.Add(value)
        End Sub

        Public Sub Clear()
            Values.Clear()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Private ReadOnly command As OleDbCommand

        Public Sub New(ByVal selectCommand As OleDbCommand)
            command = selectCommand
        End Sub

        ' Opens the connection if it is closed and leaves it as it was, as DbDataAdapter does.
        ' Columns take the type SQLite reports, text columns are String. Rows come in Unchanged, as
        ' with AcceptChangesDuringFill.
        Public Function Fill(ByVal table As DataTable) As Integer
            Dim wasClosed As Boolean = command.Connection.Db Is Nothing
            If wasClosed Then command.Connection.Open()
            Dim n As Integer = 0
            Try
                Using c = command.ToSqlite(), r = c.ExecuteReader()
                    For i As Integer = 0 To r.FieldCount - 1
                        If Not table.Columns.Contains(r.GetName(i)) Then table.Columns.Add(r.GetName(i), r.GetFieldType(i))
                    Next
                    While r.Read()
                        Dim row As DataRow = table.NewRow()
                        For i As Integer = 0 To r.FieldCount - 1
                            row(r.GetName(i)) = r.GetValue(i)
                        Next
                        table.Rows.Add(row)
                        row.AcceptChanges()
                        n += 1
                    End While
                End Using
            Finally
                If wasClosed Then command.Connection.Close()
            End Try
            Return n
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ' Rewrites the Jet SQL the forms use into SQLite SQL. Text inside quotes is left alone; Jet's
    ' "..." strings become '...'.
    Friend Module JetSql
        Function Translate(ByVal sql As String) As String
            Dim parts() As String = Regex.Split(sql, "('(?:[^']|'')*'|""(?:[^""]|"""")*"")")
            For i As Integer = 0 To parts.Length - 1
                Dim p As String = parts(i)
                If p.StartsWith("""") Then
                    parts(i) = "'" & p.Substring(1, p.Length - 2).Replace("""""", """").Replace("'", "''") & "'"
                ElseIf Not p.StartsWith("'") Then
                    p = Regex.Replace(p, "\bLeft\(\s*([\w.]+)\s*,", "substr($1,1,", RegexOptions.IgnoreCase)
                    p = Regex.Replace(p, "\bMid\(", "substr(", RegexOptions.IgnoreCase)
                    parts(i) = Regex.Replace(p, "\blimit\b", "[limit]", RegexOptions.IgnoreCase)
                End If
            Next
            sql = String.Join("", parts)

            ' SELECT ... INTO t FROM ...  ->  CREATE TABLE t AS SELECT ... FROM ...
            sql = Regex.Replace(sql, "^\s*SELECT\s+(.*?)\s+INTO\s+(\w+)\s+FROM\s", "CREATE TABLE $2 AS SELECT $1 FROM ", RegexOptions.IgnoreCase Or RegexOptions.Singleline)

            ' ALTER TABLE t ADD COLUMN a TEXT(50),b TEXT(50)  ->  one ALTER TABLE per column
            Dim m As Match = Regex.Match(sql, "^\s*ALTER\s+TABLE\s+(\w+)\s+ADD\s+COLUMN\s+(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                sql = String.Join(";", m.Groups(2).Value.Split(","c).Select(Function(col) "ALTER TABLE " & m.Groups(1).Value & " ADD COLUMN " & col.Trim()))
            End If
            Return sql
        End Function
    End Module

    ' Jet's Val: the leading number of the text, 0 when there is none.
    <SqliteFunction(Name:="Val", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class ValFunction
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Conversion.Val(CStr(args(0)))
        End Function
    End Class

    ' Jet's CInt: the number rounded to an integer.
    <SqliteFunction(Name:="CInt", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class CIntFunction
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return CInt(Conversion.Val(CStr(args(0))))
        End Function
    End Class

    ' Jet's LIKE with the Japanese sort order: case, full/half width and hiragana/katakana do not
    ' count. SQLite calls like(pattern, text) for "text LIKE pattern"; % and _ are the wildcards.
    <SqliteFunction(Name:="like", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class LikeFunction
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) OrElse IsDBNull(args(1)) Then Return DBNull.Value
            Dim pattern As String = Regex.Replace(CStr(args(0)), "[^%_]+", Function(m) Regex.Escape(Fold(m.Value))).Replace("%", ".*").Replace("_", ".")
            Return If(Regex.IsMatch(Fold(CStr(args(1))), "^" & pattern & "$", RegexOptions.Singleline), 1, 0)
        End Function

        Private Shared Function Fold(ByVal s As String) As String
            Return UCase(StrConv(s, VbStrConv.Wide Or VbStrConv.Katakana))
        End Function
    End Class

End Namespace
