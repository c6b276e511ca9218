' Stand-in for System.Data.OleDb: Mono's throws NotImplementedException from every member,
' and the Jet/Access engine it would reach can't be had here. It holds just the members that
' the pages call and hands the work on to SQLite through Mono.Data.Sqlite: the file named
' after "Data Source=" in the connection string, '?' parameters bound by position whatever
' their names (as OleDb binds them), and the Jet SQL of the pages turned into SQLite's.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Sqlite As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Sqlite = New SqliteConnection("Data Source=" & Regex.Match(connectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value)
        End Sub

        Public Sub Open()
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub
    End Class

    Public Class OleDbParameter
        Public ReadOnly Value As Object

        ' OleDb binds by position: the name is not used.
        Public Sub New(ByVal name As String, ByVal value As Object)
            Me.Value = value
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits Generic.List(Of OleDbParameter)

        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
            AddWithValue = New OleDbParameter(name, value)
            Add(AddWithValue)
        End Function
    End Class

    Public Class OleDbCommand
        Public ReadOnly Parameters As New OleDbParameterCollection
        Private ReadOnly sql As String
        Private ReadOnly connection As OleDbConnection

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            Me.sql = sql
            Me.connection = connection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Using command As SqliteCommand = ToSqlite()
                Return command.ExecuteNonQuery()
            End Using
        End Function

        ' The rows are read at once, so that no open statement keeps the file locked for writers.
        Public Function ExecuteReader() As OleDbDataReader
            Dim rows As New DataTable
            Using command As SqliteCommand = ToSqlite()
                Call New SqliteDataAdapter(command).Fill(rows)
            End Using
            Return New OleDbDataReader(rows)
        End Function

        Friend Function ToSqlite() As SqliteCommand
            ToSqlite = New SqliteCommand(JetToSqlite(sql), connection.Sqlite)
            For Each parameter As OleDbParameter In Parameters
                ToSqlite.Parameters.Add(New SqliteParameter With {.Value = parameter.Value})
            Next
        End Function

        ' Jet's words as the pages write them, in SQLite's; string literals stay as they are.
        Private Shared Function JetToSqlite(ByVal sql As String) As String
            Dim updated As String = Regex.Match(sql, "^\s*UPDATE\s+(\w+)\s", RegexOptions.IgnoreCase).Groups(1).Value
            Dim parts() As String = Regex.Split(sql, "('(?:[^']|'')*')")
            For i As Integer = 0 To parts.Length - 1 Step 2
                Dim part As String = parts(i).Replace("&", "||").Replace("!", ".")
                part = Regex.Replace(part, "#([^#]*)#", Function(m) "'" & CDate(m.Groups(1).Value).ToString("yyyy-MM-dd HH:mm:ss") & "'")
                part = Regex.Replace(part, "isnull\(([^()]*)\)", "($1 IS NULL)", RegexOptions.IgnoreCase)
                part = Regex.Replace(part, "delete\s*\*\s*from", "DELETE FROM", RegexOptions.IgnoreCase)
                part = Regex.Replace(part, "now\(\)", "datetime('now','localtime')", RegexOptions.IgnoreCase)
                If updated <> "" Then part = Regex.Replace(part, "\b" & updated & "\.", "", RegexOptions.IgnoreCase)
                parts(i) = part
            Next
            Return String.Join("", parts)
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly rows As DataTable
        Private index As Integer = -1

        Friend Sub New(ByVal rows As DataTable)
            Me.rows = rows
        End Sub

        Public Function Read() As Boolean
            index += 1
            Return index < rows.Rows.Count
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return rows.Rows(index)(name)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal column As Integer) As Object
            Get
                Return rows.Rows(index)(column)
            End Get
        End Property

        Public Function GetValue(ByVal column As Integer) As Object
            Return Item(column)
        End Function

        ' Nothing is left open: ExecuteReader has read the rows already.
        Public Sub Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public ReadOnly SelectCommand As OleDbCommand

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            SelectCommand = New OleDbCommand(sql, connection)
        End Sub

        ' As OleDb's: maxRecords 0 reads every row from startRecord on.
        Public Function Fill(ByVal dataSet As DataSet, Optional ByVal startRecord As Integer = 0, Optional ByVal maxRecords As Integer = 0, Optional ByVal srcTable As String = "Table") As Integer
            Using command As SqliteCommand = SelectCommand.ToSqlite()
                Return New SqliteDataAdapter(command).Fill(dataSet, startRecord, maxRecords, srcTable)
            End Using
        End Function
    End Class

End Namespace
