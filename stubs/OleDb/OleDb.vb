' Stand-in for the Jet OLE DB provider, which can't be had here: the members that the web service
' and the Word document call, handing the SQL to SQLite. The connection string's Data Source, its
' drive letter dropped and backslashes turned into slashes, is opened as a SQLite database; a
' missing file is an error. Compiled as a source file into the projects that use it.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb
    Public Class OleDbConnection
        Friend ReadOnly Connection As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Dim builder As New DbConnectionStringBuilder()
            builder.ConnectionString = connectionString
            Dim path As String = CStr(builder("Data Source"))
            Connection = New SqliteConnection("Data Source=" & path.Substring(path.IndexOf(":"c) + 1).Replace("\"c, "/"c) & ";FailIfMissing=True")
        End Sub

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Close()
            Connection.Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Inherits DbDataAdapter

        Public Sub New(ByVal sql As String, ByVal connectionString As String)
            Me.New(sql, New OleDbConnection(connectionString))
        End Sub

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            MyBase.SelectCommand = New SqliteCommand(sql, connection.Connection)
        End Sub

        Public Shadows ReadOnly Property SelectCommand() As SqliteCommand
            Get
                Return CType(MyBase.SelectCommand, SqliteCommand)
            End Get
        End Property
    End Class
End Namespace
