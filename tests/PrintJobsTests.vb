Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Main

' Print Preview from the main window: the document the preview shows is printed again to a
' preview controller, and the lines it queued are read back with the count that reached a page.
Public Class PrintJobsTests

    Private ReadOnly Group As New GroupDatabase()

    ' Opens Print Preview from the menu at Path, prints the document it shows to a preview
    ' controller and returns its pages, and its queued lines in Lines once every line has reached
    ' a page.
    Private Function PreviewedPages(ByRef Lines As List(Of String), ByVal ParamArray Path() As String) As Integer
        Group.StartupIni().Save()
        Dim Window As frmMain = Group.ShowMainWindow()
        CType(Window.Controls("dgClients"), Series_2000_Controls.DataGrid).Select(0)
        Dim Document As Tools.PrintDocument = Nothing
        Dim Controller As New PreviewPrintController()
        WhenShown("PrintPreviewDialog", Sub(Preview)
                                            Document = CType(CType(Preview, PrintPreviewDialog).Document, Tools.PrintDocument)
                                            Preview.Close()
                                            Document.PrintController = Controller
                                            Document.Print()
                                        End Sub)
        Choose(Window, Path)
        Window.Close()
        Dim Field = Function(Name As String) GetType(Tools.PrintDocument).GetField(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Document)
        Lines = CType(Field("m_line_list"), ArrayList).Cast(Of String)().ToList()
        Assert.Equal(Lines.Count, CInt(Field("m_line")))
        Return Controller.GetPreviewPageInfo().Length
    End Function

    <Fact>
    Public Sub ClientListOfSeveralClientsRunsOnToASecondPage()
        ClientJobsTests.AddClient(Group, "North")
        For Copy As Integer = 1 To 5
            Group.Execute("INSERT INTO Client (Name, EmailAddress, PhoneNumber, FaxNumber, SerialNumber, SelcallID, SixDigitID, ScramblerCode, RemoteAccessPin, HoppingPrefix, DateModified, DateCreated) " &
                          "SELECT 'South " & Copy & "', EmailAddress, PhoneNumber, FaxNumber, SerialNumber, SelcallID, SixDigitID, ScramblerCode, RemoteAccessPin, HoppingPrefix, DateModified, DateCreated FROM Client WHERE Name = 'North'")
        Next
        Dim Lines As List(Of String) = Nothing
        Assert.True(PreviewedPages(Lines, "File", "Print Preview...") > 1)
        Assert.Contains("Client  Name:  North", Lines)
        Assert.Contains("Client  Name:  South 5", Lines)
    End Sub

    <Fact>
    Public Sub ClientPackPrintsItsChannelsAndPrefixes()
        ClientJobsTests.AddClient(Group, "North")
        Group.Execute("UPDATE Channel SET RXFrequency = 7123000, TXFrequency = 7456000; INSERT INTO BarredPrefixes (ClientID, Prefix) SELECT ClientID, '0055' FROM Channel")
        Dim Lines As List(Of String) = Nothing
        PreviewedPages(Lines, "Client", "Print Preview...")
        Assert.Contains("Client  Name:  North", Lines)
        Assert.Contains(Lines, Function(Line) Line.StartsWith("      1  7,123.000  7,456.000"))
        Assert.Contains("Barred:    0055", Lines)
    End Sub

End Class
