Imports DAL

Public Class GroupDatabaseTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test works on its own fresh copy of the
    ''' template in its own temporary folder.
    ''' </summary>
    Private ReadOnly Group As New GroupDatabase()

    ''' <summary>
    ''' CreateDItem adds the new item to the collection, so it is counted and saved without being
    ''' added again.
    ''' </summary>
    Private Function AddClient(ByVal Clients As DClientCollection, ByVal Name As String) As DClient
        Dim Client As DClient = Clients.CreateDItem()
        Client.Name = Name
        Return Client
    End Function

    <Fact>
    Public Sub ChangesSaveAndComeBackOnReload()
        Dim Clients As New DClientCollection(Group.ConnectionString)
        Assert.True(Clients.Load())
        Assert.Equal(0, Clients.Count)
        ' With nothing changed, SaveChanges reports UPDATE_NOTHING rather than success.
        Assert.Equal(DCollectionBase.UpdateEnum.UPDATE_NOTHING, Clients.SaveChanges())

        AddClient(Clients, "North")
        Assert.Equal(DCollectionBase.UpdateEnum.UPDATE_SUCCESSFUL, Clients.SaveChanges())
        ' A second save after editing a row that is already saved goes through the update path
        ' rather than the insert path.
        Clients(0).SerialNumber = "S-1"
        Assert.Equal(DCollectionBase.UpdateEnum.UPDATE_SUCCESSFUL, Clients.SaveChanges())

        ' A second collection reads the file again, so these values come from the database and not
        ' from memory.
        Dim Reloaded As New DClientCollection(Group.ConnectionString)
        Assert.True(Reloaded.Load())
        Assert.Equal(1, Reloaded.Count)
        Assert.Equal("North", Reloaded(0).Name)
        Assert.Equal("S-1", Reloaded(0).SerialNumber)
    End Sub

    <Fact>
    Public Sub NewRowsTakeTheIDTheDatabaseGave()
        Dim Clients As New DClientCollection(Group.ConnectionString)
        Clients.Load()
        AddClient(Clients, "A")
        AddClient(Clients, "B")
        Assert.Equal(DCollectionBase.UpdateEnum.UPDATE_SUCCESSFUL, Clients.SaveChanges())
        For Each Client As DClient In Clients
            ' After the save, each item must carry the ID the database assigned, so a lookup by
            ' that ID finds the row with the same name.
            Assert.Equal(Client.Name, Group.Scalar("SELECT Name FROM Client WHERE ID = " & Client.ID))
        Next
    End Sub

    <Fact>
    Public Sub SaveToReadOnlyFileFails()
        Dim Clients As New DClientCollection(Group.ConnectionString)
        Clients.Load()
        AddClient(Clients, "A")
        IO.File.SetAttributes(Group.FilePath, IO.FileAttributes.ReadOnly)
        Assert.Equal(DCollectionBase.UpdateEnum.UPDATE_FAILED, Clients.SaveChanges())
        ' SQLite's COUNT returns a 64-bit integer, hence 0L; no row may be written when the save
        ' fails.
        Assert.Equal(0L, Group.Scalar("SELECT COUNT(*) FROM Client"))
    End Sub

    <Fact>
    Public Sub FileThatIsNotAGroupDoesNotLoad()
        IO.File.WriteAllText(Group.FilePath, "not a database")
        Assert.False(New DClientCollection(Group.ConnectionString).Load())
    End Sub

    <Fact>
    Public Sub RejectChangesUndoesAndCopySavesThroughItsOwnAdapter()
        Dim Clients As New DClientCollection(Group.ConnectionString)
        Clients.Load()
        AddClient(Clients, "A")
        Clients.SaveChanges()
        Clients(0).Name = "Changed"
        ' RejectChanges restores the values last saved and clears HasChanges.
        Clients.RejectChanges()
        Assert.Equal("A", Clients(0).Name)
        Assert.False(Clients.HasChanges())

        Dim Copy As New DClientCollection(Group.ConnectionString)
        ' The copy saves through its own adapter, so its edit reaches the file while the original
        ' keeps "A".
        Clients.Copy(Copy)
        Copy(0).Name = "Copied"
        Assert.Equal(DCollectionBase.UpdateEnum.UPDATE_SUCCESSFUL, Copy.SaveChanges())
        Assert.Equal("A", Clients(0).Name)
        Assert.Equal("Copied", Group.Scalar("SELECT Name FROM Client"))
    End Sub

    <Fact>
    Public Sub ClientCollectionHoldsOnlyThatClientsRows()
        Dim Prefixes As New DBarredPrefixCollection(Group.ConnectionString)
        Prefixes.Load()
        ' Client 1 is used twice and client 2 once, so a collection for client 1 must hold exactly
        ' two rows.
        For Each ClientID As Integer In New Integer() {1, 2, 1}
            Dim Prefix As DBarredPrefix = Prefixes.CreateDItem()
            Prefix.ClientID = ClientID
            Prefix.Prefix = "0" & ClientID
        Next
        Prefixes.SaveChanges()

        Dim OfClient As New DBarredPrefixCollection(Group.ConnectionString, 1)
        Assert.True(OfClient.Load())
        Assert.Equal(2, OfClient.Count)
        Assert.All(OfClient.Cast(Of DBarredPrefix)(), Sub(Prefix) Assert.Equal(1, Prefix.ClientID))
    End Sub

    <Fact>
    Public Sub PrefixesAreSortedByPrefix()
        Dim Prefixes As New DSTDPrefixCollection(Group.ConnectionString, 5)
        Prefixes.Load()
        For Each Value As String In New String() {"09", "011", "0044"}
            Dim Prefix As DSTDPrefix = Prefixes.CreateDItem()
            Prefix.ClientID = 5
            Prefix.Prefix = Value
        Next
        Prefixes.SaveChanges()
        ' The sort is by text and not by number: "0044" comes before "011", which comes before
        ' "09".
        Assert.Equal(New String() {"0044", "011", "09"}, Prefixes.Cast(Of DSTDPrefix)().Select(Function(Prefix) Prefix.Prefix).ToArray())
    End Sub

    ' A range inside an earlier one of its length is dropped, and a later range that overlaps
    ' the earlier one starts after it, for secure keys as for access ranges.
    <Fact>
    Public Sub RangesInsideAnEarlierRangeAreDroppedAndTheNextOneStartsAfterIt()
        ' In the 4-digit rows, 100–200 lies inside 0–999, and 300–1200 overlaps it. The 6-digit
        ' row has another length and is never compared with them.
        Group.Execute("INSERT INTO SecureKey (ClientID, IDLength, StartID, EndID, CallKey) VALUES (1, 4, 0, 999, 11), (1, 4, 100, 200, 22), (1, 4, 300, 1200, 33), (1, 6, 0, 999999, 44)")
        Group.Execute("INSERT INTO PhoneAccess (ClientID, IDLength, StartID, EndID, AccessLevel) VALUES (1, 4, 0, 999, 1), (1, 4, 100, 200, 2), (1, 4, 300, 1200, 3), (1, 6, 0, 999999, 4)")
        Dim Keys As New DSecureKeyCollection(Group.ConnectionString, 1)
        Dim Access As New DPhoneAccessCollection(Group.ConnectionString, 1)
        For Each Ranges As DCollectionBase In New DCollectionBase() {Keys, Access}
            Ranges.Load()
        Next
        ' Refactor then Optimise for client 1: the inner range is dropped, and 300–1200 becomes
        ' 1000–1200, starting one past the earlier range's end of 999.
        Keys.Refactor(1)
        Keys.Optimise(1)
        Keys.SaveChanges()
        Access.Refactor(1)
        Access.Optimise(1)
        Access.SaveChanges()
        ' Rows leaves out ID and sorts the lines, so the order of inserts and saves does not
        ' matter here.
        Assert.Equal("1|4|0|999|11; 1|4|1000|1200|33; 1|6|0|999999|44", Group.Rows("SecureKey"))
        Assert.Equal("1|4|0|999|1; 1|4|1000|1200|3; 1|6|0|999999|4", Group.Rows("PhoneAccess"))
    End Sub

    <Fact>
    Public Sub ChannelLoadAddsAntennaToAnOldChannelTable()
        ' Dropping Antenna copies a channel table from before that column existed; Load must add
        ' the column back and give old rows ANT_1.
        Group.Execute("ALTER TABLE Channel DROP COLUMN Antenna")
        Group.Execute("INSERT INTO Channel (ClientID, ChannelNumber) VALUES (3, 7)")
        Dim Channels As New DChannelCollection(Group.ConnectionString, 3)
        Assert.True(Channels.Load())
        Assert.Equal(DChannel.AntennaEnum.ANT_1, Channels(0).Antenna)
        Assert.Equal(7, Channels(0).ChannelNumber)
    End Sub

End Class
