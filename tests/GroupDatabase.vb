Imports Mono.Data.Sqlite
Imports Main
Imports Tools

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

    ' The path frmMain.ConstructGroupPath builds.
    Public ReadOnly Property GroupPath() As String
        Get
            Return Directory & "\" & Filename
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

    ' The program's folder, whose bin folder the program starts from.
    Public ReadOnly Property AppFolder() As String
        Get
            Return IO.Path.Combine(Directory, "app")
        End Get
    End Property

    ' The ini the main window starts with: this group, RS232 on COM3. Save it after adding to it.
    Public Function StartupIni() As IniManager
        IO.Directory.CreateDirectory(IO.Path.Combine(AppFolder, "bin"))
        Dim Ini As New IniManager(IO.Path.Combine(AppFolder, "2060.ini"))
        Ini.SetValue("Startup", "GroupDirectory", Directory)
        Ini.SetValue("Startup", "GroupFilename", Filename)
        Ini.SetValue("Startup", "ConnectionType", "RS232")
        Ini.SetValue("Startup", "COMPort", 3)
        Return Ini
    End Function

    ' Shows the main window as the program starts it, from the bin folder of AppFolder.
    Public Function ShowMainWindow() As frmMain
        Dim WorkingDirectory As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = IO.Path.Combine(AppFolder, "bin")
        Try
            Dim Window As New frmMain()
            Window.Show()
            For Pass As Integer = 1 To 20
                System.Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(20)
            Next
            Return Window
        Finally
            Environment.CurrentDirectory = WorkingDirectory
        End Try
    End Function

    Public Sub Execute(ByVal Sql As String)
        Using Connection As New SqliteConnection("Data Source=" & FilePath)
            Connection.Open()
            Using Command As New SqliteCommand(Sql, Connection)
                Command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ' The rows of Table without their IDs, sorted, as one line of text.
    Public Function Rows(ByVal Table As String) As String
        Dim Lines As New List(Of String)
        Using Connection As New SqliteConnection("Data Source=" & FilePath)
            Connection.Open()
            Using Command As New SqliteCommand("SELECT * FROM " & Table, Connection), Reader As SqliteDataReader = Command.ExecuteReader()
                Do While Reader.Read()
                    Lines.Add(String.Join("|", Enumerable.Range(0, Reader.FieldCount).Where(Function(i) Reader.GetName(i) <> "ID").Select(Function(i) Convert.ToString(Reader(i)))))
                Loop
            End Using
        End Using
        Lines.Sort()
        Return String.Join("; ", Lines)
    End Function

    Public Function Scalar(ByVal Sql As String) As Object
        Using Connection As New SqliteConnection("Data Source=" & FilePath)
            Connection.Open()
            Using Command As New SqliteCommand(Sql, Connection)
                Return Command.ExecuteScalar()
            End Using
        End Using
    End Function

End Class
