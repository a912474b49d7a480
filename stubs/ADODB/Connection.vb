' Stands in for the ADODB library (Microsoft ActiveX Data Objects / Jet OLE DB): a connection to
' the SQLite file that the connection string's Data Source names.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace ADODB

    Public Class Connection

        Friend Db As SqliteConnection

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(JetNoCase))
            SqliteFunction.RegisterFunction(GetType(JetLike))
        End Sub

        ''' <summary>
        ''' 1 while open, 0 when closed or when Open failed.
        ''' </summary>
        Public ReadOnly Property State As Integer
            Get
                If Db Is Nothing Then Return 0
                Return 1
            End Get
        End Property

        Public Sub Open(ByVal ConnectionString As String, Optional ByVal UserID As String = "", Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
            Dim m As Match = Regex.Match(ConnectionString, "Data Source\s*=\s*(?:'([^']*)'|""([^""]*)""|([^;]*))", RegexOptions.IgnoreCase)
            ' Native SQLite gets the path as it is, so the program's backslashes become slashes.
            Dim path As String = (m.Groups(1).Value & m.Groups(2).Value & m.Groups(3).Value).Trim().Replace("\", "/")
            Dim b As New SqliteConnectionStringBuilder
            b.DataSource = path
            b.FailIfMissing = True
            Dim con As New SqliteConnection(b.ToString())
            Try
                con.Open()
                ' SQLite reads the file at the first statement: a file that is no database fails here.
                Using cmd As New SqliteCommand("select count(*) from sqlite_master", con)
                    cmd.ExecuteScalar()
                End Using
                Db = con
            Catch ex As SqliteException
                con.Dispose()
            End Try
        End Sub

        Public Sub Execute(ByVal CommandText As String)
            Using cmd As New SqliteCommand(JetSql.ToSqlite(CommandText), Db)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

    End Class

End Namespace
