Imports System.Windows.Forms
Imports Comms
Imports Main
Imports Tools

' The Interconnect jobs, started from the main window or run as it runs them, against the device
' stand-in (stubs/Interconnect) or a scripted peer on a pseudo-terminal.
Public Class InterconnectJobsTests : Implements IDisposable

    ''' <summary>
    ''' Shared across every instance, so each test gets the next number through
    ''' Interlocked.Increment: the first instance gets 201, the next 202, and so on. Two tests never
    ''' share a port number, even when instances are built on parallel threads.
    ''' </summary>
    Private Shared s_last_com As Integer = 200
    Private ReadOnly Com As Integer = Threading.Interlocked.Increment(s_last_com)
    Private ReadOnly Group As New GroupDatabase()
    Private ReadOnly Calls As String = IO.Path.Combine(Group.Directory, "calls.txt")
    ''' <summary>
    ''' Ui and Device are set only by StartDevice. In tests that never call it they stay Nothing,
    ''' which Dispose checks for.
    ''' </summary>
    Private Ui As UiThreadContext
    Private Device As Interconnect.Device

    ' The client's rows in every table a pack holds, without their IDs.
    Private Shared ReadOnly PackTables() As String = {"SystemSettings", "Channel", "ScanTableElement", "BarredPrefixes", "TollFreePrefixes",
        "STDPrefixes", "PresetNumber", "PhoneAccess", "TxcvrAccess", "SecureKey", "ALEPhoneAccess", "ALETxcvrAccess"}

    ' The test's thread is the program's UI thread: the transport hands it what the port receives.
    Private Sub StartDevice(Optional ByVal Modem As Boolean = False)
        Ui = New UiThreadContext()
        Device = New Interconnect.Device(IO.Path.Combine(Group.Directory, "memory"), Calls, Modem, "1234")
        ' The value Device.Open returns is stored under DESKTOPSERIALIO_COM plus the number
        ' (DESKTOPSERIALIO_COM201 for Com 201). This is the name the setup-port test shows the
        ' port list is built from, so the device is reachable as COM Com.
        Environment.SetEnvironmentVariable("DESKTOPSERIALIO_COM" & Com, Device.Open())
        ' Started only after the variable is set.
        Device.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Each step is guarded because the checksum tests build their own peer and leave Device
        ' and Ui unset. The variable is always cleared, so a later test never finds this test's
        ' port.
        If Device IsNot Nothing Then Device.Stop()
        Environment.SetEnvironmentVariable("DESKTOPSERIALIO_COM" & Com, Nothing)
        If Ui IsNot Nothing Then Ui.Dispose()
    End Sub

    ' The main window on this group, with one client (PIN 1234) selected, on ConnectionType COMn.
    Private Function MainWindow(ByVal ConnectionType As String) As frmMain
        ClientJobsTests.AddClient(Group, "North")
        Group.Execute("UPDATE Client SET RemoteAccessPin = 1234")
        Dim Ini As IniManager = Group.StartupIni()
        Ini.SetValue("Startup", "ConnectionType", ConnectionType)
        ' Written as the integer Com. SetupPort reads the same key back after the user's choice.
        Ini.SetValue("Startup", "COMPort", Com)
        Ini.Save()
        Dim Window As frmMain = Group.ShowMainWindow()
        ' Row 0 is the one client AddClient made. The Interconnect commands act on the selected
        ' client.
        Grid(Window).Select(0)
        Return Window
    End Function

    Private Shared Function Grid(ByVal Window As frmMain) As Series_2000_Controls.DataGrid
        ' The cast throws if dgClients is missing or of another type, which fails the test at
        ' once.
        Return CType(Window.Controls("dgClients"), Series_2000_Controls.DataGrid)
    End Function

    Private Function PackRows() As String
        ' One "Table: rows" line per table, in PackTables order, joined by line feeds. Two
        ' snapshots are equal only when every pack table matches, which is how Receive's round
        ' trip and the failed download's untouched group are shown.
        Return String.Join(vbLf, PackTables.Select(Function(Table) Table & ": " & Group.Rows(Table)))
    End Function

    Private Shared Sub Await(ByVal Condition As Func(Of Boolean))
        Dim Watch As Stopwatch = Stopwatch.StartNew()
        ' Polls for at most 15000 ms. DoEvents lets the UI thread handle what the port delivers,
        ' and the 20 ms sleep keeps the loop from spinning.
        Do Until Condition() OrElse Watch.ElapsedMilliseconds > 15000
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' Condition is checked once more, so a timeout fails the test, while a condition that
        ' turned true on the last pass still passes.
        Assert.True(Condition())
    End Sub

    <Fact>
    Public Sub SetupPortListsThePortsThatOpenAndKeepsTheChoice()
        StartDevice()
        ' COM Com+50 points at a path that does not exist. The port list is expected to hold COM
        ' Com alone, so an entry that cannot be opened is left out.
        Environment.SetEnvironmentVariable("DESKTOPSERIALIO_COM" & (Com + 50), "/dev/pts/absent")
        Dim Listed() As Object = Nothing
        ' Saves the startup ini without a connection type. The test sets it through the dialog
        ' instead.
        Group.StartupIni().Save()
        Dim Window As frmMain = Group.ShowMainWindow()
        ' Registered before the menu command that opens the dialog, so the handler is in place
        ' when the dialog appears.
        WhenShown("frmSetupPort", Sub(Dialog)
                                      Dim Ports As ComboBox = CType(Child(Dialog, "cboCOMPort"), ComboBox)
                                      Listed = Ports.Items.Cast(Of Object)().ToArray()
                                      Ports.SelectedItem = "COM " & Com
                                      CType(Child(Dialog, "cboConnectionType"), ComboBox).SelectedItem = "Modem"
                                      Child(Dialog, "txtModemInitialisationString").Text = "ATZ"
                                      Click(Dialog, "btnOK")
                                  End Sub)
        Choose(Window, "File", "Setup Port")
        ' Cleared before the asserts, so a failing assert cannot leave the absent port set for
        ' other tests.
        Environment.SetEnvironmentVariable("DESKTOPSERIALIO_COM" & (Com + 50), Nothing)
        Assert.Equal({"COM " & Com}, Listed)
        Assert.Equal("Modem (COM" & Com & ")", Descendants(Window).OfType(Of StatusBar)().Single().Panels(0).Text)
        Window.Close()

        ' Read from 2060.ini after the window closes, to show the choice was written to disk, not
        ' only kept in memory.
        Dim Ini As New IniManager(IO.Path.Combine(Group.AppFolder, "2060.ini"))
        Dim Type As String = "", Port As Integer, Init As String = ""
        ' GetValue returns False for a missing key, so all three keys must be present before the
        ' values are compared.
        Assert.True(Ini.GetValue("Startup", "ConnectionType", Type) AndAlso Ini.GetValue("Startup", "COMPort", Port) AndAlso Ini.GetValue("Startup", "ModemInitialisationString", Init))
        Assert.Equal(("Modem", Com, "ATZ"), (Type, Port, Init))
    End Sub

    <Fact>
    Public Sub SendThenReceiveGivesBackThePackAndSetsTheClock()
        StartDevice()
        Dim Window As frmMain = MainWindow("RS232")
        ' Changes at least one row in seven pack tables, so the snapshot Sent differs from the
        ' state after the DELETEs below.
        Group.Execute("INSERT INTO Channel (ClientID, ChannelNumber, RXFrequency, TXFrequency, Mode, PowerSelect, Antenna, SelcallType) VALUES (1, 2, 7123000, 7456000, 1, 1, 0, 0);" &
                      "INSERT INTO ScanTableElement (ClientID, ChannelNumber) VALUES (1, 2); INSERT INTO BarredPrefixes (ClientID, Prefix) VALUES (1, '0055');" &
                      "INSERT INTO STDPrefixes (ClientID, Prefix) VALUES (1, '02'); UPDATE PresetNumber SET PhoneNumber = '5551234' WHERE Entry = 3;" &
                      "UPDATE ALEPhoneAccess SET AccessLevel = 2 WHERE Slot = 5; INSERT INTO SecureKey (ClientID, IDLength, StartID, EndID, CallKey) VALUES (1, 4, 100, 200, 77);" &
                      "UPDATE SystemSettings SET ScanDwell = 3, Country = 2")
        Dim Sent As String = PackRows()
        Dim SetTo As Date = #3/4/2026 5:06:00 AM#
        WhenShown("frmDateTime", Sub(Dialog)
                                     CType(Child(Dialog, "numTime"), DateTimePicker).Value = SetTo
                                     CType(Child(Dialog, "numDate"), DateTimePicker).Value = SetTo
                                     Click(Dialog, "btnOK")
                                 End Sub)
        Choose(Window, "Interconnect", "Send")
        ' Up to a minute later than SetTo is allowed, as the device clock keeps running after Send
        ' sets it.
        Assert.InRange(Device.Clock, SetTo, SetTo.AddMinutes(1))

        ' Undoes each change made above. The NotEqual check proves the later equality can only
        ' come from Receive reading the pack back from the device.
        Group.Execute("DELETE FROM Channel WHERE ChannelNumber = 2; DELETE FROM ScanTableElement; DELETE FROM BarredPrefixes; DELETE FROM STDPrefixes;" &
                      "UPDATE PresetNumber SET PhoneNumber = ''; UPDATE ALEPhoneAccess SET AccessLevel = 0; DELETE FROM SecureKey WHERE CallKey = 77;" &
                      "UPDATE SystemSettings SET ScanDwell = 0, Country = 0")
        Assert.NotEqual(Sent, PackRows())
        Choose(Window, "Interconnect", "Receive")
        Window.Close()
        Assert.Equal(Sent, PackRows())
    End Sub

    <Fact>
    Public Sub DownloadBillingWritesEachCallToTheChosenCsv()
        ' Seven comma-separated fields: call type, time, self ID, duration, pulses, hangup and
        ' number. The expected CSV adds CallerSelfIdType after Time: "ALE" for the row with self
        ' ID 07, "Selcall" for the row with 1234.
        IO.File.WriteAllLines(Calls, {"Local,2026-12-01 09:05:59,07,40,1,PhoneDTMF,5551234", "STD,2026-12-02 14:30:00,1234,125,3,HangupCall,0298765432"})
        StartDevice()
        Dim Window As frmMain = MainWindow("RS232")
        Dim Csv As String = IO.Path.Combine(Group.Directory, "calls.csv")
        WhenShown("New Billing File", Sub(Dialog)
                                          ' The save dialog's file name box is the first ComboBox
                                          ' with the editable DropDown style. The full path is
                                          ' typed there.
                                          Descendants(Dialog).OfType(Of ComboBox)().First(Function(Box) Box.DropDownStyle = ComboBoxStyle.DropDown).Text = Csv
                                          Press(Dialog, "Save")
                                      End Sub)
        Choose(Window, "Interconnect", "Billing Data", "Download...")
        Window.Close()
        ' Times go through String.Format of a Date, so the expected lines follow the current
        ' culture's date format, as the written file is expected to.
        Assert.Equal({"""CallType"",""Time"",""CallerSelfIdType"",""CallerSelfId"",""Duration"",""CallPulses"",""Hangup"",""PhoneNumber""",
                      String.Format("""Local"",""{0}"",""ALE"",""07"",""40"",""1"",""PhoneDTMF"",""5551234""", #12/1/2026 9:05:59 AM#),
                      String.Format("""STD"",""{0}"",""Selcall"",""1234"",""125"",""3"",""HangupCall"",""0298765432""", #12/2/2026 2:30:00 PM#)},
                     IO.File.ReadAllLines(Csv))
    End Sub

    <Fact>
    Public Sub ResetBillingEmptiesTheCallLog()
        ' Reset must empty this one-call log to "", and a download after that is expected to
        ' report an error.
        IO.File.WriteAllLines(Calls, {"Local,2026-12-01 09:05:59,07,40,1,PhoneDTMF,5551234"})
        StartDevice()
        Dim Window As frmMain = MainWindow("RS232")
        WhenShown("Confirm Reset Billing", Sub(Dialog) Press(Dialog, "OK"))
        Choose(Window, "Interconnect", "Billing Data", "Reset")
        Assert.Equal("", IO.File.ReadAllText(Calls))

        Dim Shown As Boolean
        WhenShown("Download Billing Error", Sub(Dialog)
                                                Shown = True
                                                Press(Dialog, "OK")
                                            End Sub)
        Choose(Window, "Interconnect", "Billing Data", "Download...")
        Window.Close()
        Assert.True(Shown)
    End Sub

    ' With no connection type there is no port to reach: both billing jobs say so.
    <Fact>
    Public Sub BillingWithoutAConnectionTypeSaysSo()
        ' Registered before the window opens, because with ConnectionType empty the Connection
        ' Error box has to be answered while the window starts.
        WhenShown("Connection Error", Sub(Dialog) Press(Dialog, "OK"))
        Dim Window As frmMain = MainWindow("")
        Dim Shown As New List(Of String)
        ' Answer builds a handler that records its title and presses OK. The order in Shown proves
        ' each box came from its own command, in turn.
        Dim Answer = Function(Title As String) Sub(Dialog As Form)
                                                    Shown.Add(Title)
                                                    Press(Dialog, "OK")
                                                End Sub
        WhenShown("Reset Billing Error", Answer("Reset Billing Error"))
        Choose(Window, "Interconnect", "Billing Data", "Reset")
        WhenShown("Download Billing Error", Answer("Download Billing Error"))
        Choose(Window, "Interconnect", "Billing Data", "Download...")
        Window.Close()
        Assert.Equal({"Reset Billing Error", "Download Billing Error"}, Shown)
    End Sub

    <Fact>
    Public Sub ModemConnectsWithTheRightPinAndDisconnectHangsUp()
        StartDevice(Modem:=True)
        Dim Window As frmMain = MainWindow("Modem")
        Choose(Window, "Interconnect", "Connect")
        Assert.True(Device.Connected)
        ' While connected, the client grid is disabled and Send under the third top-level menu
        ' (index 2) is enabled.
        Assert.False(Grid(Window).Enabled)
        Assert.True(Window.Menu.MenuItems(2).MenuItems.Cast(Of MenuItem)().First(Function(Item) Item.Text = "&Send").Enabled)

        Choose(Window, "Interconnect", "Disconnect")
        ' Disconnect completes through port events, so the test polls instead of checking at once.
        Await(Function() Not Device.Connected)
        Assert.True(Grid(Window).Enabled)
        Window.Close()
    End Sub

    <Fact>
    Public Sub WrongPinFailsWithRemoteAccessPinFailed()
        StartDevice(Modem:=True)
        Dim Transport As New ModemTransport(Com)
        Dim Worker As New ClientWorker_Connect("Client Connect", Com, Transport, "", "5550101", "9999")
        ' The transport asks the worker whether the task was cancelled.
        Transport.SetTaskCancelledDelegate(AddressOf Worker.IsTaskCancelled)
        ' Abort answers the communications error box so the connect dialog can finish.
        WhenShown("WARNING - Communications Error on COM " & Com, Sub(Dialog) Press(Dialog, "Abort"))
        Call New frmConnect(Worker).ShowDialog()
        Assert.True(Worker.TaskFailed)
        Assert.Equal({"Remote Access Pin failed"}, Worker.ErrorSuggestedAction)
    End Sub

    <Fact>
    Public Sub LostCarrierSaysSoAndEnablesTheGrid()
        StartDevice(Modem:=True)
        Dim Window As frmMain = MainWindow("Modem")
        Choose(Window, "Interconnect", "Connect")
        Assert.False(Grid(Window).Enabled)
        Dim Shown As Boolean
        WhenShown("Unexpected Comms", Sub(Dialog)
                                          Shown = True
                                          Press(Dialog, "OK")
                                      End Sub)
        ' Lost carrier is reported through port events, so Await waits for both the box and the
        ' re-enabled grid.
        Device.DropCarrier()
        Await(Function() Shown AndAlso Grid(Window).Enabled)
        Window.Close()
    End Sub

    ' The peer answers each of five attempts with a checksum error; the sixth is never made.
    <Fact>
    Public Sub SendGivesUpAfterFiveChecksumErrors()
        ClientJobsTests.AddClient(Group, "North")
        ' Length of one attempt as the peer receives it: 4 + 4096 + 4 = 4112 characters.
        Const Attempt As Integer = 4 + 4096 + 4
        ' Two pairs per attempt. For k = 0 the counts are 4 and 4112; for k = 4 they are 16452 and
        ' 20560. The last equals 5 * Attempt, the length Received is checked against, so no sixth
        ' attempt is sent.
        Dim Steps = Enumerable.Range(0, 5).SelectMany(Function(k) {(k * Attempt + 4, ChrW(19) & "OK" & vbCrLf & ChrW(17)), ((k + 1) * Attempt, ChrW(19) & "ETC" & vbCrLf & ChrW(17))}).ToArray()
        ' These locals shadow the fields and are disposed by Using. The fields stay Nothing, so
        ' Dispose only clears the port variable.
        Using Ui As New UiThreadContext(), Peer As New CommsPeer(Steps)
            Dim Transport As New SerialTransport(Peer.Com)
            Dim Clients As New DAL.DClientCollection(Group.ConnectionString)
            Clients.Load()
            Dim Worker As New ClientWorker_Upload("Upload Client", Clients(0), Clients.ConnectionString, Transport, Date.Now)
            Transport.SetTaskCancelledDelegate(AddressOf Worker.IsTaskCancelled)
            Call New Series_2000_Controls.frmProgress(Worker).ShowDialog()
            Assert.True(Worker.TaskFailed)
            Assert.Equal("Communications Error on COM " & Peer.Com, Worker.ErrorMessage)
            Dim Received As String = Peer.Finish()
            Assert.Equal(5 * Attempt, Received.Length)
            ' Splitting on "SIO" plus CR gives one more piece than there are occurrences, so minus
            ' one counts five sends.
            Assert.Equal(5, Received.Split({"SIO" & vbCr}, StringSplitOptions.None).Length - 1)
        End Using
    End Sub

    ' The pack received fails its checksum five times: the job fails and the group is untouched.
    <Fact>
    Public Sub ReceiveGivesUpAfterFiveChecksumErrorsAndKeepsTheGroup()
        ClientJobsTests.AddClient(Group, "North")
        Dim Before As String = PackRows()
        ' 4096 zeros, then three zeros, a 1 and ChrW(17): 4101 characters sent back after each of
        ' the counts 4, 8, 12, 16 and 20.
        Dim Reply As String = New String(ChrW(0), 4096) & ChrW(0) & ChrW(0) & ChrW(0) & ChrW(1) & ChrW(17)
        Using Ui As New UiThreadContext(), Peer As New CommsPeer(Enumerable.Range(1, 5).Select(Function(k) (4 * k, Reply)).ToArray())
            Dim Transport As New SerialTransport(Peer.Com)
            Dim Clients As New DAL.DClientCollection(Group.ConnectionString)
            Clients.Load()
            Dim Worker As New ClientWorker_Download("Download Client", Group.GroupPath, Clients, 0, Transport)
            Transport.SetTaskCancelledDelegate(AddressOf Worker.IsTaskCancelled)
            Call New Series_2000_Controls.frmProgress(Worker).ShowDialog()
            Assert.True(Worker.TaskFailed)
            ' Exactly five 4-character "SEO" lines, 20 characters in all, are received, the last
            ' at count 20.
            Assert.Equal("SEO" & vbCr & "SEO" & vbCr & "SEO" & vbCr & "SEO" & vbCr & "SEO" & vbCr, Peer.Finish())
        End Using
        ' The group's pack tables are unchanged, so a failed receive writes nothing.
        Assert.Equal(Before, PackRows())
    End Sub

End Class
