Imports Main
Imports Tools

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests in this assembly run one at a time, because they change process-wide state: the current
''' directory, environment variables and the cross-thread check.
''' </summary>
Public Class GroupJobsTests

    <Fact>
    Public Sub NewGroupIsAnEmptyCopyOfTheTemplate()
        Dim Group As New GroupDatabase()
        ' The template is found under the application path, so the new group is made and then
        ' opened, with no clients.
        Dim Worker As New MainWorker_New("New Group", GroupDatabase.ApplicationPath, Group.Directory & "\new.bsg", GroupDatabase.ConnectionStringOf(Group.Directory, "new.bsg"))
        Worker.DoWork()
        Assert.False(Worker.TaskFailed)
        Assert.Equal(0, Worker.OpenGroupWorker.ClientList.Count)

        ' Given a folder with no template, the worker fails with a "Cannot Find " message instead
        ' of throwing.
        Dim NoTemplate As New MainWorker_New("New Group", Group.Directory, Group.Directory & "\other.bsg", GroupDatabase.ConnectionStringOf(Group.Directory, "other.bsg"))
        NoTemplate.DoWork()
        Assert.True(NoTemplate.TaskFailed)
        Assert.StartsWith("Cannot Find ", NoTemplate.ErrorMessage)
    End Sub

    <Fact>
    Public Sub OpenGroupLoadsAGroupAndRefusesAnyOtherFile()
        Dim Group As New GroupDatabase()
        ' The path is joined with a backslash, as the main window joins it.
        Dim Worker As New frmMainWorker_Open("Open Group", Group.Directory & "\" & Group.Filename, Group.ConnectionString)
        Worker.DoWork()
        Assert.False(Worker.TaskFailed)
        Assert.NotNull(Worker.ClientList)

        ' Once the file is overwritten with text, opening it fails with a "Cannot Open Group "
        ' message.
        IO.File.WriteAllText(Group.FilePath, "not a group")
        Dim NotAGroup As New frmMainWorker_Open("Open Group", Group.Directory & "\" & Group.Filename, Group.ConnectionString)
        NotAGroup.DoWork()
        Assert.True(NotAGroup.TaskFailed)
        Assert.StartsWith("Cannot Open Group ", NotAGroup.ErrorMessage)
    End Sub

    <Fact>
    Public Sub MainWindowReopensItsGroupAndWritesTheIniOnClose()
        Dim Group As New GroupDatabase()
        Dim Ini As IniManager = Group.StartupIni()
        Ini.SetValue("Startup", "PaperMarginLeft", 50)
        Ini.SetValue("Startup", "WindowLocationX", 100)
        Ini.SetValue("Startup", "WindowLocationY", 150)
        Ini.Save()

        ' The group opens on a thread of its own; its splash closes on the window's thread.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = True
        Dim Window As frmMain
        Try
            Window = Group.ShowMainWindow()
        Finally
            ' The cross-thread check is process-wide, so it is turned off again even if showing
            ' the window throws.
            System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        End Try
        ' The window takes its position from WindowLocationX and WindowLocationY in the ini.
        Assert.Equal(New Drawing.Point(100, 150), Window.Location)
        Assert.Equal("2060 Remote Supervisory Software - group.bsg", Window.Text)
        ' The template holds no clients, so the count label reads zero.
        Assert.Equal("Clients: 0", Window.Controls("lblClientCountInfo").Text)
        Window.Close()

        ' Closing the window writes the ini, so it is read back from disk here.
        Dim Written As New IniManager(IO.Path.Combine(Group.AppFolder, "2060.ini"))
        Dim Filename As String = ""
        Dim Port, Margin, Width As Integer
        Assert.True(Written.GetValue("Startup", "GroupFilename", Filename))
        Assert.True(Written.GetValue("Startup", "COMPort", Port))
        Assert.True(Written.GetValue("Startup", "PaperMarginLeft", Margin))
        ' On close the window also saves a width for the client grid's Name column under
        ' dgClients; only its presence is checked.
        Assert.True(Written.GetValue("dgClients", "Name", Width))
        Assert.Equal(Group.Filename, Filename)
        Assert.Equal(3, Port)
        Assert.Equal(50, Margin)
    End Sub

    <Fact>
    Public Sub CloseGroupEmptiesTheGrid()
        Dim Group As New GroupDatabase()
        ClientJobsTests.AddClient(Group, "North")
        ClientJobsTests.AddClient(Group, "South")
        Group.StartupIni().Save()
        Dim Window As frmMain = Group.ShowMainWindow()
        Dim Grid As System.Windows.Forms.Control = Window.Controls("dgClients")
        ' DataGridRows is a non-public property of the Forms DataGrid, and the length of its array
        ' is the number of rows shown.
        Dim Rows = Function() CType(GetType(System.Windows.Forms.DataGrid).GetProperty("DataGridRows", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Grid), Array).Length
        Assert.Equal(2, Rows())
        ' Closing the group from the File menu clears the title suffix and the grid.
        Choose(Window, "File", "Close")
        Assert.Equal("2060 Remote Supervisory Software", Window.Text)
        Assert.Equal(0, Rows())
        ' A double-click on the now empty grid must not throw.
        DoubleClick(Grid)
        Window.Close()
    End Sub

End Class
