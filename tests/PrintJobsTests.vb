Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Main

' Print Preview from the main window: the document the preview shows is printed again to a
' preview controller; each page's picture is read for its rows of text, and the lines the
' document queued are read back with the count that reached each page.
Public Class PrintJobsTests

    Private ReadOnly Group As New GroupDatabase()

    ' A page as the preview shows it: its rows of words, the lines that reached it, and how many
    ' lines of the document's font its margins hold.
    Private Structure PreviewPage
        Public TextRows, LinesThatFit As Integer
        Public Lines As List(Of String)

        ' The lines that hold a letter or digit, so not the blank lines and the rules.
        Public Function WordedLines() As Integer
            Return Lines.Where(Function(Line) Line.Any(AddressOf Char.IsLetterOrDigit)).Count()
        End Function
    End Structure

    ' Opens Print Preview from the menu at Path, prints the document it shows to a preview
    ' controller and returns its pages, and its queued lines in Lines once every line has reached
    ' a page.
    Private Function PreviewedPages(ByRef Lines As List(Of String), ByVal ParamArray Path() As String) As List(Of PreviewPage)
        Group.StartupIni().Save()
        Dim Window As frmMain = Group.ShowMainWindow()
        CType(Window.Controls("dgClients"), Series_2000_Controls.DataGrid).Select(0)
        Dim Document As Tools.PrintDocument = Nothing
        Dim Field = Function(Name As String) GetType(Tools.PrintDocument).GetField(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Document)
        Dim Controller As New PreviewPrintController()
        Dim LastLines As New List(Of Integer), Fits As New List(Of Integer)
        WhenShown("PrintPreviewDialog", Sub(Preview)
                                            Document = CType(CType(Preview, PrintPreviewDialog).Document, Tools.PrintDocument)
                                            Preview.Close()
                                            ' Runs after the document's own PrintPage, with the page unit it set.
                                            AddHandler Document.PrintPage, Sub(Sender, e)
                                                                               LastLines.Add(CInt(Field("m_line")))
                                                                               Fits.Add(CInt(Math.Floor(e.MarginBounds.Height * 0.72F / CType(Field("m_font"), Drawing.Font).GetHeight(e.Graphics))))
                                                                           End Sub
                                            Document.PrintController = Controller
                                            Document.Print()
                                        End Sub)
        Choose(Window, Path)
        Window.Close()
        Lines = CType(Field("m_line_list"), ArrayList).Cast(Of String)().ToList()
        Assert.Equal(Lines.Count, CInt(Field("m_line")))
        Dim Pages As New List(Of PreviewPage)
        For Page As Integer = 0 To LastLines.Count - 1
            Dim First As Integer = If(Page = 0, 0, LastLines(Page - 1))
            Pages.Add(New PreviewPage With {.TextRows = TextRows(CType(Controller.GetPreviewPageInfo()(Page).Image, Drawing.Bitmap)),
                                            .Lines = Lines.Skip(First).Take(LastLines(Page) - First).ToList(),
                                            .LinesThatFit = Fits(Page)})
        Next
        Return Pages
    End Function

    ' Counts the bands of dark pixel rows at least three rows high: one for each line of words,
    ' where the rules and the faint tops of tall letters make thinner bands.
    Private Shared Function TextRows(ByVal Picture As Drawing.Bitmap) As Integer
        Dim Count, Height As Integer
        For Y As Integer = 0 To Picture.Height
            Dim Row As Integer = Y
            If Row < Picture.Height AndAlso Enumerable.Range(0, Picture.Width).Any(Function(X) Picture.GetPixel(X, Row).A > 0 AndAlso Picture.GetPixel(X, Row).R < 128) Then
                Height += 1
            Else
                If Height >= 3 Then Count += 1
                Height = 0
            End If
        Next
        Return Count
    End Function

    ' The title block's words: its title, the date and the group path.
    Private Const TITLE_ROWS As Integer = 3

    <Fact>
    Public Sub ClientListPreviewShowsEveryLineOnFullPages()
        ClientJobsTests.AddClient(Group, "North")
        For Copy As Integer = 1 To 9
            Group.Execute("INSERT INTO Client (Name, EmailAddress, PhoneNumber, FaxNumber, SerialNumber, SelcallID, SixDigitID, ScramblerCode, RemoteAccessPin, HoppingPrefix, DateModified, DateCreated) " &
                          "SELECT 'South " & Copy & "', EmailAddress, PhoneNumber, FaxNumber, SerialNumber, SelcallID, SixDigitID, ScramblerCode, RemoteAccessPin, HoppingPrefix, DateModified, DateCreated FROM Client WHERE Name = 'North'")
        Next
        Dim Lines As List(Of String) = Nothing
        Dim Pages As List(Of PreviewPage) = PreviewedPages(Lines, "File", "Print Preview...")
        Assert.Contains("Client  Name:  North", Lines)
        Assert.Contains("Client  Name:  South 9", Lines)
        Assert.Equal(3, Pages.Count)
        Assert.Equal(TITLE_ROWS + Pages(0).WordedLines(), Pages(0).TextRows)
        ' A page between the first and the last is filled but for the line that the print keeps free.
        Assert.Equal(Pages(1).LinesThatFit - 1, Pages(1).Lines.Count)
        Assert.Equal(Pages(1).WordedLines(), Pages(1).TextRows)
    End Sub

    <Fact>
    Public Sub ClientPackPreviewShowsItsChannelsAndPrefixes()
        ClientJobsTests.AddClient(Group, "North")
        Group.Execute("UPDATE Channel SET RXFrequency = 7123000, TXFrequency = 7456000; INSERT INTO BarredPrefixes (ClientID, Prefix) SELECT ClientID, '0055' FROM Channel")
        Dim Lines As List(Of String) = Nothing
        Dim Pages As List(Of PreviewPage) = PreviewedPages(Lines, "Client", "Print Preview...")
        Assert.Contains("Client  Name:  North", Lines)
        Assert.Contains(Lines, Function(Line) Line.StartsWith("      1  7,123.000  7,456.000"))
        Assert.Contains("Barred:    0055", Lines)
        ' The channel table's lines are wider than the page and wrap onto a second row.
        Assert.InRange(Pages(0).TextRows, TITLE_ROWS + Pages(0).WordedLines(), TITLE_ROWS + Pages(0).WordedLines() + 2)
    End Sub

End Class
