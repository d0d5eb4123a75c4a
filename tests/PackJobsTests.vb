Imports System.Windows.Forms
Imports Main

' Edit Pack from the main window: the dialogs are answered as a user answers them.
Public Class PackJobsTests

    Private ReadOnly Group As New GroupDatabase()

    ' Opens Edit Pack on a client made by Add Client, runs Edit on the pack dialog, then presses OK.
    Private Sub EditPack(ByVal Edit As Action(Of Form))
        ClientJobsTests.AddClient(Group, "North")
        Group.StartupIni().Save()
        Dim Window As frmMain = Group.ShowMainWindow()
        CType(Window.Controls("dgClients"), Series_2000_Controls.DataGrid).Select(0)
        WhenShown("WARNING - Configuration Optimisation", Sub(Dialog) Press(Dialog, "OK"))
        WhenShown("frmConfig", Sub(Config)
                                   Edit(Config)
                                   Click(Config, "btnOK")
                               End Sub)
        Choose(Window, "Interconnect", "Edit...")
        Window.Close()
    End Sub

    <Fact>
    Public Sub AddChannelTakesTheLowestFreeNumberAndTxFollowsRx()
        EditPack(Sub(Config)
                     WhenShown("frmChannel", Sub(Dialog)
                                                 CType(Child(Dialog, "numRxFrequency"), NumericUpDown).Value = 12000
                                                 Click(Dialog, "btnOK")
                                             End Sub)
                     Click(Config, "btnAddChannel")
                 End Sub)
        Assert.Equal("1|8000000|8000000; 2|12000000|12000000", String.Join("; ", Group.Rows("Channel").Split({"; "}, StringSplitOptions.None).Select(Function(Row) String.Join("|", Row.Split("|"c).Skip(1).Take(3)))))
    End Sub

End Class
