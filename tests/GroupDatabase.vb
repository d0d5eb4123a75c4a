Imports Mono.Data.Sqlite

' A group file made from the template that the build makes, opened as frmMain opens it.
Public Class GroupDatabase

    Public Shared ReadOnly Property ApplicationPath() As String
        Get
            Return IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "003_Main"))
        End Get
    End Property

    Public ReadOnly Directory As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Public ReadOnly Filename As String = "group.bsg"

    Public Sub New()
        IO.Directory.CreateDirectory(Directory)
        IO.File.Copy(IO.Path.Combine(ApplicationPath, "resource", "db", "GroupTemplate.mdb"), FilePath)
    End Sub

    Public ReadOnly Property FilePath() As String
        Get
            Return IO.Path.Combine(Directory, Filename)
        End Get
    End Property

    Public ReadOnly Property ConnectionString() As String
        Get
            Return ConnectionStringOf(Directory, Filename)
        End Get
    End Property

    ' The string frmMain.ConstructConnectionString builds, backslash and all.
    Public Shared Function ConnectionStringOf(ByVal Directory As String, ByVal Filename As String) As String
        Return String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0}\{1};Jet OLEDB:Database Password={2}", Directory, Filename, "<DATABASE_PASSWORD>")
    End Function

    Public Sub Execute(ByVal Sql As String)
        Using Connection As New SqliteConnection("Data Source=" & FilePath)
            Connection.Open()
            Using Command As New SqliteCommand(Sql, Connection)
                Command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function Scalar(ByVal Sql As String) As Object
        Using Connection As New SqliteConnection("Data Source=" & FilePath)
            Connection.Open()
            Using Command As New SqliteCommand(Sql, Connection)
                Return Command.ExecuteScalar()
            End Using
        End Using
    End Function

End Class
