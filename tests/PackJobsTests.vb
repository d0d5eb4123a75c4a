Imports System.Windows.Forms
Imports Main

' Edit Pack from the main window: the dialogs are answered as a user answers them.
Public Class PackJobsTests

    ''' <summary>
    ''' A new group database for each test instance, so the rows asserted are only this test's.
    ''' </summary>
    Private ReadOnly Group As New GroupDatabase()

    ' Opens Edit Pack on a client made by Add Client (then changed by the Stored SQL), runs Edit
    ' on the pack dialog, then presses OK.
    Private Sub EditPack(ByVal Edit As Action(Of Form), Optional ByVal Stored As String = Nothing)
        ClientJobsTests.AddClient(Group, "North")
        ' Runs after AddClient, so the SQL changes or copies the default rows that AddClient made.
        If Stored IsNot Nothing Then Group.Execute(Stored)
        Group.StartupIni().Save()
        Dim Window As frmMain = Group.ShowMainWindow()
        CType(Window.Controls("dgClients"), Series_2000_Controls.DataGrid).Select(0)
        ' Answers the optimisation warning whenever it appears while the pack is opened.
        WhenShown("WARNING - Configuration Optimisation", Sub(Dialog) Press(Dialog, "OK"))
        WhenShown("frmConfig", Sub(Config)
                                   Edit(Config)
                                   ' Edit runs first, then OK saves. Window.Close follows, so the
                                   ' asserts read what the pack dialog saved.
                                   Click(Config, "btnOK")
                               End Sub)
        Choose(Window, "Interconnect", "Edit...")
        Window.Close()
    End Sub

    ' Brings a tab to the front as a click on it does; its buttons are set as it paints.
    Private Shared Sub ShowTab(ByVal Config As Form, ByVal TabName As String)
        Dim Page As TabPage = CType(Child(Config, TabName), TabPage)
        CType(Page.Parent, TabControl).SelectedTab = Page
        ' Ten passes of DoEvents and 20 ms sleeps, about 200 ms, let the tab paint and its buttons
        ' take their enabled state.
        For Pass As Integer = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
    End Sub

    ' Selects a row of a tab's grid, the tab shown before and after, as a click on the row does.
    Private Shared Sub SelectRow(ByVal Config As Form, ByVal TabName As String, ByVal GridName As String, ByVal Row As Integer)
        ShowTab(Config, TabName)
        ' The tab is shown before the grid is selected, so the grid is visible, and again after,
        ' so the buttons reflect the new selection.
        CType(Child(Config, GridName), Series_2000_Controls.DataGrid).Select(Row)
        ShowTab(Config, TabName)
    End Sub

    <Fact>
    Public Sub AddChannelTakesTheLowestFreeNumberAndTxFollowsRx()
        EditPack(Sub(Config)
                     WhenShown("frmChannel", Sub(Dialog)
                                                 ' The dialog's 12000 is stored as 12000000, and Tx
                                                 ' is never set yet is expected to equal it.
                                                 CType(Child(Dialog, "numRxFrequency"), NumericUpDown).Value = 12000
                                                 Click(Dialog, "btnOK")
                                             End Sub)
                     Click(Config, "btnAddChannel")
                 End Sub)
        ' Each row's fields 2 to 4 (number, Rx, Tx) after ClientID. Channel 1 is AddClient's at
        ' 8000000, so the new one takes 2.
        Assert.Equal("1|8000000|8000000; 2|12000000|12000000", String.Join("; ", Group.Rows("Channel").Split({"; "}, StringSplitOptions.None).Select(Function(Row) String.Join("|", Row.Split("|"c).Skip(1).Take(3)))))
    End Sub

    ' A number typed as one keystroke over the offered number is the number OK checks.
    <Fact>
    Public Sub AddChannelWithATypedNumberThatExistsIsRefused()
        Dim Message As String = Nothing
        EditPack(Sub(Config)
                     WhenShown("frmChannel", Sub(Dialog)
                                                 Dim Number As Control = Child(Dialog, "numChannelNumber")
                                                 ' Channel 1 already exists from AddClient, so "1"
                                                 ' must be refused.
                                                 Number.Controls.OfType(Of System.Windows.Forms.TextBox)().First().Text = "1"
                                                 ' Nested so it is in place before OK. After the
                                                 ' error box it cancels the channel dialog so the
                                                 ' pack dialog can go on.
                                                 WhenShown("Configuration Error", Sub(Box)
                                                                                      Message = MessageOf(Box)
                                                                                      Press(Box, "OK")
                                                                                      Click(Dialog, "btnCancel")
                                                                                  End Sub)
                                                 Click(Dialog, "btnOK")
                                             End Sub)
                     Click(Config, "btnAddChannel")
                 End Sub)
        Assert.Contains("Channel Number already exists", Message)
        Assert.Equal(1L, Group.Scalar("SELECT COUNT(*) FROM Channel"))
    End Sub

    <Fact>
    Public Sub DeleteChannelDropsItsScanTableEntry()
        EditPack(Sub(Config)
                     ' Row 1 is channel 2 from the Stored SQL below.
                     SelectRow(Config, "tabChannels", "dgChannels", 1)
                     WhenShown("Confirm Channel Delete", Sub(Dialog) Press(Dialog, "OK"))
                     Click(Config, "btnDeleteChannel")
                 End Sub, "INSERT INTO Channel (ClientID, ChannelNumber, RXFrequency, TXFrequency, Mode, PowerSelect, Antenna, SelcallType) SELECT ClientID, 2, 9000000, 9000000, Mode, PowerSelect, Antenna, SelcallType FROM Channel; " &
                          "INSERT INTO ScanTableElement (ClientID, ChannelNumber) SELECT ClientID, 2 FROM Channel")
        Assert.Equal(1L, Group.Scalar("SELECT COUNT(*) FROM Channel"))
        Assert.Equal(0L, Group.Scalar("SELECT COUNT(*) FROM ScanTableElement"))
    End Sub

    ' Two channels with different antennas: a press on the greyed antenna field, raised as Mono
    ' raises it (in the field's own coordinates, the pointer over the field), unlocks it, and the
    ' antenna chosen is saved to both.
    <Fact>
    Public Sub MultiEditChannelsPressOnAGreyedFieldUnlocksIt()
        EditPack(Sub(Config)
                     SelectRow(Config, "tabChannels", "dgChannels", 0)
                     ' Select(1) after row 0 is chosen leaves both channels selected for the
                     ' multi-edit.
                     CType(Child(Config, "dgChannels"), Series_2000_Controls.DataGrid).Select(1)
                     WhenShown("frmChannel", Sub(Dialog)
                                                 Dim Field As Control = Child(Dialog, "grpAntenna")
                                                 Assert.False(Field.Enabled)
                                                 Dim Place As New Drawing.Point(Field.Width \ 2, Field.Height \ 2)
                                                 Cursor.Position = Field.PointToScreen(Place)
                                                 ' OnMouseDown is Protected, so it is reached through
                                                 ' reflection and raised on the dialog with the
                                                 ' field-relative point.
                                                 GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Dialog, {New MouseEventArgs(MouseButtons.Left, 1, Place.X, Place.Y, 0)})
                                                 Assert.True(Field.Enabled)
                                                 ' radAnt2 is expected to be stored as Antenna 1, the
                                                 ' copy's value, so both rows end with Antenna 1.
                                                 CType(Child(Dialog, "radAnt2"), RadioButton).Checked = True
                                                 Click(Dialog, "btnOK")
                                             End Sub)
                     Click(Config, "btnEditChannel")
                 End Sub, "INSERT INTO Channel (ClientID, ChannelNumber, RXFrequency, TXFrequency, Mode, PowerSelect, Antenna, SelcallType) SELECT ClientID, 2, RXFrequency, TXFrequency, Mode, PowerSelect, 1, SelcallType FROM Channel")
        Assert.Equal(2L, Group.Scalar("SELECT COUNT(*) FROM Channel WHERE Antenna = 1"))
    End Sub

    ' The text a message box shows.
    Private Shared Function MessageOf(ByVal Box As Form) As String
        Dim Texts As New List(Of String)
        ' Walks from the box's type up through each base type. DeclaredOnly reads each level's
        ' fields once, and only non-public instance String fields are taken.
        Dim Type As Type = Box.GetType()
        Do While Type IsNot Nothing
            ' Convert.ToString turns a Nothing field into an empty string, so a blank field adds
            ' an empty line rather than throwing.
            Texts.AddRange(Type.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.DeclaredOnly).Where(Function(Field) Field.FieldType Is GetType(String)).Select(Function(Field) Convert.ToString(Field.GetValue(Box))))
            Type = Type.BaseType
        Loop
        Return String.Join(vbLf, Texts)
    End Function

    ' A stored channel with its Rx frequency out of range is listed on OK: No keeps the dialog
    ' open with nothing saved (also when closing with Yes to saving), Yes saves.
    <Fact>
    Public Sub OKListsTheErrorsAndSavesOnlyOnYes()
        Dim Messages As New List(Of String)
        ' Records each box's text before pressing Button, so Messages(0) is the first error list
        ' shown.
        Dim Answer = Function(Button As String) Sub(Box As Form)
                                                       Messages.Add(MessageOf(Box))
                                                       Press(Box, Button)
                                                   End Sub
        EditPack(Sub(Config)
                     WhenShown("frmPrefix", Sub(Dialog)
                                                ' A new toll-free prefix gives the pack an unsaved
                                                ' change to check against.
                                                Child(Dialog, "txtPrefix").Text = "1800"
                                                Click(Dialog, "btnOK")
                                            End Sub)
                     ShowTab(Config, "tabPrefixes")
                     Click(Config, "btnAddTollFreePrefix")
                     WhenShown("WARNING - Configuration Error", Answer("No"))
                     ' The first OK shows the error list. No keeps the dialog open, and
                     ' TollFreePrefixes stays empty.
                     Click(Config, "btnOK")
                     Assert.True(Config.Visible)
                     Assert.Equal("", Group.Rows("TollFreePrefixes"))
                     ' Closing first asks to save. Yes leads to the error list again, where No
                     ' keeps the dialog open.
                     WhenShown("MessageBoxForm", Sub(Box) Press(Box, "Yes"))
                     WhenShown("WARNING - Configuration Error", Answer("No"))
                     Config.Close()
                     Assert.True(Config.Visible)
                     ' Answers the error list raised by EditPack's own OK. Yes saves, making three
                     ' boxes in all.
                     WhenShown("WARNING - Configuration Error", Answer("Yes"))
                 End Sub, "UPDATE Channel SET RXFrequency = 100000")
        Assert.Equal(3, Messages.Count)
        Assert.Contains("Channels Tab - Invalid Rx Frequency... Channel ""1"" must have its Rx Frequency between 500 and 30000", Messages(0))
        Assert.Equal("1|1800", Group.Rows("TollFreePrefixes"))
    End Sub

    <Fact>
    Public Sub AddTollFreePrefix()
        EditPack(Sub(Config)
                     WhenShown("frmPrefix", Sub(Dialog)
                                                Child(Dialog, "txtPrefix").Text = "1800"
                                                Click(Dialog, "btnOK")
                                            End Sub)
                     ShowTab(Config, "tabPrefixes")
                     Click(Config, "btnAddTollFreePrefix")
                 End Sub)
        Assert.Equal("1|1800", Group.Rows("TollFreePrefixes"))
    End Sub

    <Fact>
    Public Sub EditPresetNumber()
        EditPack(Sub(Config)
                     SelectRow(Config, "tabPresetNumbers", "dgPresetNumbers", 0)
                     WhenShown("frmPresetNumber", Sub(Dialog)
                                                      Child(Dialog, "txtPresetNumber").Text = "0299998888"
                                                      Click(Dialog, "btnOK")
                                                  End Sub)
                     Click(Config, "btnEditPresetNumber")
                 End Sub)
        ' Row 0 of the preset grid is Entry 1.
        Assert.Equal("0299998888", Group.Scalar("SELECT PhoneNumber FROM PresetNumber WHERE Entry = 1"))
    End Sub

    ' Inserts StartID-EndID at the access level Level on the Phone or Txcvr Access tab, through
    ' its insert dialog, with the grid's row Row selected.
    Private Sub InsertAccessRange(ByVal Access As String, ByVal Row As Integer, ByVal StartID As Integer, ByVal EndID As Integer, ByVal Level As Integer)
        EditPack(Sub(Config)
                     ' Names are built from Access: "Phone" gives tabPhoneAccess, dgPhoneAccess,
                     ' btnInsertPhoneAccess and the title "Insert Phone Access Item".
                     SelectRow(Config, "tab" & Access & "Access", "dg" & Access & "Access", Row)
                     WhenShown("Insert " & Access & " Access Item", Sub(Dialog)
                                                                        CType(Child(Dialog, "numStartID"), NumericUpDown).Value = StartID
                                                                        CType(Child(Dialog, "numEndID"), NumericUpDown).Value = EndID
                                                                        CType(Child(Dialog, "cboAccessLevel"), ComboBox).SelectedIndex = Level
                                                                        Click(Dialog, "btnOK")
                                                                    End Sub)
                     Click(Config, "btnInsert" & Access & "Access")
                 End Sub)
    End Sub

    ' A range inserted inside the barred 4-digit range is kept; the barred pieces either side of
    ' it are dropped as the default, and the 6-digit range stays.
    <Fact>
    Public Sub InsertPhoneAccessRangeIsMergedIntoTheList()
        InsertAccessRange("Phone", 0, 1000, 1999, 4)
        ' The level-0 pieces 0-999 and 2000-9999 are gone, while InsertSecureKeyRange keeps its
        ' pieces.
        Assert.Equal("1|4|1000|1999|4; 1|6|0|999999|0", Group.Rows("PhoneAccess"))
    End Sub

    ' Sets the access level Level on row Row of the ALE Phone or Txcvr Access tab, through its
    ' edit dialog.
    Private Sub EditALEAccess(ByVal Access As String, ByVal Row As Integer, ByVal Level As Integer)
        EditPack(Sub(Config)
                     ' "Phone" gives tabALEPhoneAccess, dgALEPhoneAccess and
                     ' btnEditALEPhoneAccess.
                     SelectRow(Config, "tabALE" & Access & "Access", "dgALE" & Access & "Access", Row)
                     WhenShown("frmALEAccess", Sub(Dialog)
                                                   CType(Child(Dialog, "cboAccessLevel"), ComboBox).SelectedIndex = Level
                                                   Click(Dialog, "btnOK")
                                               End Sub)
                     Click(Config, "btnEditALE" & Access & "Access")
                 End Sub)
    End Sub

    <Fact>
    Public Sub EditALEPhoneAccess()
        EditALEAccess("Phone", 1, 4)
        Assert.Equal(4L, Convert.ToInt64(Group.Scalar("SELECT AccessLevel FROM ALEPhoneAccess WHERE Slot = 1")))
        ' Only the edited slot leaves level 0.
        Assert.Equal(1L, Group.Scalar("SELECT COUNT(*) FROM ALEPhoneAccess WHERE AccessLevel <> 0"))
    End Sub

    <Fact>
    Public Sub ScanTableTakesTheSelectedChannelAndScanOnStartup()
        EditPack(Sub(Config)
                     ShowTab(Config, "tabScanTable")
                     ' Index 0 is channel 1, AddClient's only channel.
                     CType(Child(Config, "lstChannelsAvailable"), System.Windows.Forms.ListBox).SelectedIndex = 0
                     Click(Config, "btnAddToScanTable")
                     CType(Child(Config, "chkScanOnStartup"), CheckBox).Checked = True
                 End Sub)
        Assert.Equal("1|1", Group.Rows("ScanTableElement"))
        ' A checked box is stored as -1, Visual Basic's True as a number.
        Assert.Equal(-1L, Convert.ToInt64(Group.Scalar("SELECT StartupScan FROM SystemSettings")))
    End Sub

    <Fact>
    Public Sub StandardSettingWritesTheSettingsRow()
        EditPack(Sub(Config)
                     ShowTab(Config, "tabStandardSettings")
                     CType(Child(Config, "chkALEEnabled"), CheckBox).Checked = True
                 End Sub)
        ' ALEEnabled is stored as -1 for the checked box.
        Assert.Equal(-1L, Convert.ToInt64(Group.Scalar("SELECT ALEEnabled FROM SystemSettings")))
    End Sub

    ' Italy, the fifth of ClientData's country tones.
    <Fact>
    Public Sub CountryCadenceSetsTheSixTimes()
        EditPack(Sub(Config)
                     ShowTab(Config, "tabCadenceSettings")
                     ' Index 5 is expected to be stored as Country 4, followed by the six tone
                     ' times.
                     CType(Child(Config, "cboCountryCadence"), ComboBox).SelectedIndex = 5
                 End Sub)
        ' The SQL || operator joins the seven columns with "|" into one value to compare.
        Assert.Equal("4|500|500|1000|4000|1000|4000", Group.Scalar("SELECT Country || '|' || BusyOnTime || '|' || BusyOffTime || '|' || RingOnTime1 || '|' || RingOffTime1 || '|' || RingOnTime2 || '|' || RingOffTime2 FROM SystemSettings"))
    End Sub

    ' A range inside another is cut out of it; both pieces left stay with the client.
    <Fact>
    Public Sub InsertSecureKeyRange()
        EditPack(Sub(Config)
                     ' The Stored SQL gives every row key 5. Inserting 100-200 with key 77 into
                     ' 0-9999 leaves 0-99 and 201-9999 with key 5, and the 6-digit row is
                     ' untouched.
                     SelectRow(Config, "tabSecureKeys", "dgSecureKeys", 0)
                     WhenShown("Insert Secure Key Item", Sub(Dialog)
                                                             CType(Child(Dialog, "numStartID"), NumericUpDown).Value = 100
                                                             CType(Child(Dialog, "numEndID"), NumericUpDown).Value = 200
                                                             CType(Child(Dialog, "chkSecureCallIDEnabled"), CheckBox).Checked = True
                                                             CType(Child(Dialog, "numKey"), NumericUpDown).Value = 77
                                                             Click(Dialog, "btnOK")
                                                         End Sub)
                     Click(Config, "btnInsertSecureKey")
                 End Sub, "UPDATE SecureKey SET CallKey = 5")
        Assert.Equal("1|4|0|99|5; 1|4|100|200|77; 1|4|201|9999|5; 1|6|0|999999|5", Group.Rows("SecureKey"))
    End Sub

    ' A double-click on the channel grid with no channel in it opens nothing.
    <Fact>
    Public Sub DoubleClickOnAnEmptyChannelGridOpensNothing()
        Dim Failure As Exception = Nothing
        EditPack(Sub(Config)
                     ShowTab(Config, "tabChannels")
                     Try
                         ' The exception is caught inside the handler, so a throw from the
                         ' double-click is what Assert.Null checks.
                         DoubleClick(Child(Config, "dgChannels"))
                     Catch Ex As Exception
                         Failure = Ex
                     End Try
                 End Sub, "DELETE FROM Channel")
        Assert.Null(Failure)
    End Sub

    ' Both selected rows take the level chosen.
    <Fact>
    Public Sub MultiEditPhoneAccessSetsTheLevelOfEachRow()
        EditPack(Sub(Config)
                     SelectRow(Config, "tabPhoneAccess", "dgPhoneAccess", 0)
                     CType(Child(Config, "dgPhoneAccess"), Series_2000_Controls.DataGrid).Select(1)
                     WhenShown("Phone Access Configuration", Sub(Dialog)
                                                                 CType(Child(Dialog, "cboAccessLevel"), ComboBox).SelectedIndex = 3
                                                                 Click(Dialog, "btnOK")
                                                             End Sub)
                     Click(Config, "btnEditPhoneAccess")
                 End Sub)
        ' Both rows take level 3, and their digit counts and ranges are unchanged.
        Assert.Equal("1|4|0|9999|3; 1|6|0|999999|3", Group.Rows("PhoneAccess"))
    End Sub

    ' Multi-edit changes the key only.
    <Fact>
    Public Sub MultiEditSecureKeysSetsTheKeyOfEachRow()
        EditPack(Sub(Config)
                     SelectRow(Config, "tabSecureKeys", "dgSecureKeys", 0)
                     CType(Child(Config, "dgSecureKeys"), Series_2000_Controls.DataGrid).Select(1)
                     WhenShown("Secure Keys Configuration", Sub(Dialog)
                                                                CType(Child(Dialog, "chkSecureCallIDEnabled"), CheckBox).Checked = True
                                                                CType(Child(Dialog, "numKey"), NumericUpDown).Value = 55
                                                                Click(Dialog, "btnOK")
                                                            End Sub)
                     Click(Config, "btnEditSecureKey")
                 End Sub)
        ' Key 55 on both rows; the ranges are unchanged.
        Assert.Equal("1|4|0|9999|55; 1|6|0|999999|55", Group.Rows("SecureKey"))
    End Sub

    <Fact>
    Public Sub InsertTxcvrAccessRange()
        InsertAccessRange("Txcvr", 1, 200000, 299999, 2)
        ' Row 1 is the 6-digit range. The inserted 200000-299999 at level 2 is all that is left of
        ' it, and the 4-digit row is unchanged.
        Assert.Equal("1|4|0|9999|0; 1|6|200000|299999|2", Group.Rows("TxcvrAccess"))
    End Sub

    <Fact>
    Public Sub EditALETxcvrAccess()
        EditALEAccess("Txcvr", 2, 1)
        ' Row 2 is Slot 2, as row 1 was Slot 1 in EditALEPhoneAccess.
        Assert.Equal(1L, Convert.ToInt64(Group.Scalar("SELECT AccessLevel FROM ALETxcvrAccess WHERE Slot = 2")))
    End Sub

End Class
