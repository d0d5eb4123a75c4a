Imports System.Windows.Forms
Imports DAL
Imports Main

Public Class ClientJobsTests

    ''' <summary>
    ''' xUnit makes a new instance of this class for every test, so each test starts with its own
    ''' group database. That is why some queries below read the Client table with no WHERE clause
    ''' and still see only this test's clients.
    ''' </summary>
    Private ReadOnly Group As New GroupDatabase()

    ' The client tables and the rows Add Client gives each client.
    Private Shared ReadOnly DefaultRows As New Dictionary(Of String, Long) From {
        {"SystemSettings", 1}, {"PresetNumber", 98}, {"ALEPhoneAccess", 100}, {"ALETxcvrAccess", 100},
        {"Channel", 1}, {"PhoneAccess", 2}, {"TxcvrAccess", 2}, {"SecureKey", 2}}

    ''' <summary>
    ''' Reloads the group's clients from the connection string and fails the test at once if Load
    ''' returns False, so callers always work from what is saved.
    ''' </summary>
    Private Shared Function Clients(ByVal Source As GroupDatabase) As DClientCollection
        Dim List As New DClientCollection(Source.ConnectionString)
        Assert.True(List.Load())
        Return List
    End Function

    ''' <summary>
    ''' Checks every client table in DefaultRows for this ClientID. COUNT(*) comes back as Long,
    ''' which is why the dictionary holds Long values; SecureKey, for example, must give 2.
    ''' </summary>
    Private Shared Sub AssertDefaultRows(ByVal Source As GroupDatabase, ByVal ClientID As Integer)
        For Each Table As KeyValuePair(Of String, Long) In DefaultRows
            Assert.Equal(Table.Value, Source.Scalar(String.Format("SELECT COUNT(*) FROM {0} WHERE ClientID = {1}", Table.Key, ClientID)))
        Next
    End Sub

    ' Add Client as frmMain runs it, with the name typed into frmClient.
    Friend Shared Function AddClient(ByVal Target As GroupDatabase, ByVal Name As String) As Integer
        ' The worker is handed a separate collection that Copy fills from the freshly loaded list.
        Dim NewClientCollection As New DClientCollection(Target.ConnectionString)
        Clients(Target).Copy(NewClientCollection)
        ' The dialog's answer is registered before DoWork, so the name is typed and OK clicked
        ' when frmClient opens during the work.
        WhenShown("frmClient", Sub(Dialog)
                                   Child(Dialog, "txtClientName").Text = Name
                                   Click(Dialog, "btnOK")
                               End Sub)
        Dim Worker As New ClientWorker_Add("Add Client", Target.GroupPath, NewClientCollection, String.Empty, True)
        Worker.DoWork()
        ' TaskFailed is checked before CreatedDClient is read, so a failed add stops the test here
        ' and not at a missing client.
        Assert.False(Worker.TaskFailed)
        Return Worker.CreatedDClient.ID
    End Function

    <Fact>
    Public Sub AddGivesAClientWithItsDefaultRows()
        Dim ClientID As Integer = AddClient(Group, "North")
        Assert.Equal("North", Group.Scalar("SELECT Name FROM Client WHERE ID = " & ClientID))
        AssertDefaultRows(Group, ClientID)
    End Sub

    <Fact>
    Public Sub EditFromTheMainWindowSavesTheChangeAndDateModified()
        AddClient(Group, "North")
        ' Backdating DateModified to 2020 lets the last assertion tell a fresh stamp from this old
        ' one.
        Group.Execute("UPDATE Client SET DateModified = '2020-01-01 00:00:00'")
        Group.StartupIni().Save()
        Dim Window As frmMain = Group.ShowMainWindow()
        ' Row 0 is the only client in this test's group, so the menu command below acts on it.
        CType(Window.Controls("dgClients"), Series_2000_Controls.DataGrid).Select(0)
        WhenShown("frmClient", Sub(Dialog)
                                   Child(Dialog, "txtSerialNumber").Text = "SN-9"
                                   Click(Dialog, "btnOK")
                               End Sub)
        ' The second item under the second top-level menu is the edit command; its frmClient
        ' answer was registered just above.
        Window.Menu.MenuItems(1).MenuItems(1).PerformClick()
        Window.Close()
        Assert.Equal("SN-9", Group.Scalar("SELECT SerialNumber FROM Client"))
        ' Passes only if saving rewrote the stamp set by the backdating above.
        Assert.True(CDate(Group.Scalar("SELECT DateModified FROM Client")) > #1/1/2021#)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheClientAndItsRowsOnly()
        ' Two clients are added so the test can also show that the delete leaves South's rows
        ' untouched.
        Dim Deleted As Integer = AddClient(Group, "North")
        Dim Kept As Integer = AddClient(Group, "South")
        Dim NewClientCollection As New DClientCollection(Group.ConnectionString)
        Clients(Group).Copy(NewClientCollection)
        Dim SelectedItems As New DClientCollection(Group.ConnectionString)
        ' SelectedItems holds only North, taken from the same copied list that the worker gets as
        ' the whole collection.
        SelectedItems.AddDItem(NewClientCollection.Cast(Of DClient)().First(Function(Client) Client.ID = Deleted))

        Dim Worker As New ClientWorker_Delete("Delete Client", Group.GroupPath, SelectedItems, NewClientCollection)
        Worker.DoWork()
        Assert.False(Worker.TaskFailed)
        Assert.Equal(0L, Group.Scalar("SELECT COUNT(*) FROM Client WHERE ID = " & Deleted))
        For Each Table As String In DefaultRows.Keys
            Assert.Equal(0L, Group.Scalar(String.Format("SELECT COUNT(*) FROM {0} WHERE ClientID = {1}", Table, Deleted)))
        Next
        AssertDefaultRows(Group, Kept)
    End Sub

    <Fact>
    Public Sub CloneMakesCopiesWithTheirRowsUnderNewIDs()
        Dim Original As Integer = AddClient(Group, "North")
        Dim List As DClientCollection = Clients(Group)
        ' List(0) is the one client to clone, and 2 is the number of copies. The same list serves
        ' as both the source and the group's client list.
        Dim Worker As New ClientWorker_Clone("Clone Client", Group.GroupPath, New ArrayList From {List(0)}, List, List, 2)
        Worker.DoWork()
        Assert.False(Worker.TaskFailed)
        Dim Created As Integer() = Worker.ClientsCreated.Cast(Of DClient)().Select(Function(Client) Client.ID).ToArray()
        ' Two distinct IDs, neither equal to the original's, show that each copy was inserted as a
        ' new client.
        Assert.Equal(2, Created.Distinct().Count())
        Assert.DoesNotContain(Original, Created)
        For Each ClientID As Integer In Created
            Assert.Equal("North", Group.Scalar("SELECT Name FROM Client WHERE ID = " & ClientID))
            AssertDefaultRows(Group, ClientID)
        Next
    End Sub

    <Fact>
    Public Sub ImportCopiesTheChosenClientFromAnotherGroup()
        ' A second group is the import source, so South exists only there and not in Group.
        Dim Other As New GroupDatabase()
        AddClient(Other, "South")
        Dim Opened As New frmMainWorker_Open("Open Group", Other.GroupPath, Other.ConnectionString)
        Opened.DoWork()
        WhenShown("frmImport", Sub(Dialog)
                                   ' Index 0 is South, the only client offered by the other group.
                                   CType(Child(Dialog, "lstClient"), System.Windows.Forms.ListBox).SelectedIndex = 0
                                   Click(Dialog, "btnOK")
                               End Sub)
        Dim Import As New frmImport("Select the Clients to Import", Opened.ClientList)
        Assert.Equal(DialogResult.OK, Import.ShowDialog())

        ' Import reuses the clone worker. It takes the chosen clients, the list they come from,
        ' Group's own clients, and one copy of each.
        Dim Worker As New ClientWorker_Clone("Import Client", Group.GroupPath, New ArrayList(Import.SelectedClientList), Import.ClientList, Clients(Group), 1)
        Worker.DoWork()
        Assert.False(Worker.TaskFailed)
        ' Single fails unless exactly one client was created.
        Dim Imported As DClient = Worker.ClientsCreated.Cast(Of DClient)().Single()
        Assert.Equal("South", Group.Scalar("SELECT Name FROM Client WHERE ID = " & Imported.ID))
        AssertDefaultRows(Group, Imported.ID)
    End Sub

End Class
