' Stand-in for the Jet OLE DB provider (Microsoft.Jet.OLEDB.4.0), which exists only on Windows. Off Windows the
' build compiles this file into the program, so that its OleDbConnection, OleDbCommand, OleDbDataReader and
' OleDbDataAdapter bind here instead of to the framework's System.Data.OleDb. It hands the work to SQLite through
' Mono.Data.Sqlite, with only the members the program calls, and does what Jet does that the program relies on:
' "?" placeholders bind by position whatever name a parameter was given, Access's "delete * from" form, and the
' Data Source path as the program builds it (Windows drops the trailing dot of a folder name). A database that
' does not exist yet is created from the schema file beside it (db.sql beside db.mdb).
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Public Property ConnectionString As String
        Friend Sqlite As SqliteConnection

        Public Sub Open()
            Dim Lujing As String = Regex.Match(ConnectionString, "Data Source=([^;]*)").Groups(1).Value
            Lujing = Regex.Replace(Lujing, "(?<=[^./\\])\.+(?=[/\\])", "")
            Dim XinJian As Boolean = Not File.Exists(Lujing)
            Sqlite = New SqliteConnection("Data Source=" & Lujing & ";Version=3")
            Sqlite.Open()
            If XinJian Then
                Using cmd As New SqliteCommand(File.ReadAllText(Path.ChangeExtension(Lujing, ".sql")), Sqlite)
                    cmd.ExecuteNonQuery()
                End Using
            End If
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Close()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend Zhi As New List(Of Object)

        ' Jet binds by position, so the name is not kept.
        Public Sub AddWithValue(ByVal name As String, ByVal value As Object)
            Zhi.Add(value)
        End Sub
    End Class

    Public Class OleDbCommand
        Public Property Connection As OleDbConnection
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal sql As String, ByVal conn As OleDbConnection)
            CommandText = sql
            Connection = conn
        End Sub

        Friend Function ToSqlite() As SqliteCommand
            Dim cmd As New SqliteCommand(Regex.Replace(CommandText, "^\s*delete\s+\*\s+from", "delete from", RegexOptions.IgnoreCase), Connection.Sqlite)
            For Each v As Object In Parameters.Zhi
                cmd.Parameters.Add(New SqliteParameter() With {.Value = v})
            Next
            Return cmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = ToSqlite()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ' The rows are read at once, so an open reader holds no lock while the program writes elsewhere.
        Public Function ExecuteReader() As OleDbDataReader
            Dim dt As New DataTable
            Using cmd As SqliteCommand = ToSqlite(), rd As SqliteDataReader = cmd.ExecuteReader()
                dt.Load(rd)
            End Using
            Return New OleDbDataReader(dt)
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly Biao As DataTable
        Private Hang As Integer = -1

        Friend Sub New(ByVal dt As DataTable)
            Biao = dt
        End Sub

        Public Function Read() As Boolean
            Hang += 1
            Return Hang < Biao.Rows.Count
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return Biao.Rows(Hang)(name)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Object
            Get
                Return Biao.Rows(Hang)(index)
            End Get
        End Property

        Public Sub Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly Cmd As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmd As OleDbCommand)
            Me.Cmd = cmd
        End Sub

        Public Function Fill(ByVal ds As DataSet, ByVal name As String) As Integer
            Using sc As SqliteCommand = Cmd.ToSqlite(), da As New SqliteDataAdapter(sc)
                Return da.Fill(ds, name)
            End Using
        End Function
    End Class

End Namespace
