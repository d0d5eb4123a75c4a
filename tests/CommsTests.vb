Imports Comms
Imports Comms.TransportResultEnum

Public Class CommsTests

    Private Shared ReadOnly XON As String = ChrW(17), XOFF As String = ChrW(19)
    ''' <summary>
    ''' Each reply line from the peer is framed by XOFF in front and XON after the CR LF.
    ''' </summary>
    Private Shared ReadOnly OK As String = XOFF & "OK" & vbCrLf & XON

    ''' <summary>
    ''' The sum of the character codes as 4 bytes, high byte first.
    ''' </summary>
    Private Shared Function Checksum(ByVal Data As String) As String
        ' For example, "AB" sums to 65 + 66 = 131 and gives the bytes 0, 0, 0, 131.
        Dim Sum As Integer = Data.Sum(Function(C) AscW(C))
        Return ChrW(Sum >> 24) & ChrW((Sum >> 16) And 255) & ChrW((Sum >> 8) And 255) & ChrW(Sum And 255)
    End Function

    ''' <summary>
    ''' Runs Transfer on a SerialTransport made, as the program makes it, on a UI thread, with its
    ''' port wired to a peer taking Steps. Checks the result; returns what the peer received.
    ''' </summary>
    Private Shared Function Exchange(ByVal Expected As TransportResultEnum, ByVal Transfer As Func(Of SerialTransport, TransportResultEnum), ByVal ParamArray Steps() As (Integer, String)) As String
        ' The peer is created before the transport, so its DESKTOPSERIALIO_COMn variable is
        ' already set when the transport uses Peer.Com.
        Using Ui As New UiThreadContext(), Peer As New CommsPeer(Steps)
            Dim Transport As New SerialTransport(Peer.Com)
            Dim Watch As Stopwatch = Stopwatch.StartNew()
            ' The transfer counts as cancelled after 15 seconds, so a peer that never answers
            ' cannot hang the test.
            Transport.SetTaskCancelledDelegate(Function() Watch.ElapsedMilliseconds > 15000)
            Assert.Equal(Expected, Transfer(Transport))
            ' Finish stops the peer's thread and returns every byte the transport sent.
            Return Peer.Finish()
        End Using
    End Function

    <Fact>
    Public Sub DownloadClientDataChecksTheChecksumAndTimesOut()
        ' CR, XON and XOFF inside the data are data.
        Dim Data As String = "A" & vbCr & XON & XOFF & ChrW(200) & "Z"
        Dim Target As String = Nothing
        ' The peer waits for the 4 bytes of "SEO" and CR, then sends the data, its 4-byte checksum
        ' and a closing XON.
        Assert.Equal("SEO" & vbCr, Exchange(TRANSPORTRESULT_OK, Function(T) T.DownloadClientData(Data.Length, Target), (4, Data & Checksum(Data) & XON)))
        Assert.Equal(Data, Target)

        Target = Nothing
        ' The checksum is computed over the data plus "!", so it does not match what is sent.
        Exchange(TRANSPORTRESULT_ERROR_CHKSUM, Function(T) T.DownloadClientData(Data.Length, Target), (4, Data & Checksum(Data & "!") & XON))
        ' No steps are given, so the peer never replies; Target stays Nothing on both failures.
        Exchange(TRANSPORTRESULT_ERROR_TIMEOUT, Function(T) T.DownloadClientData(Data.Length, Target))
        Assert.Null(Target)
    End Sub

    <Theory>
    <InlineData("POK", TRANSPORTRESULT_OK)>
    <InlineData("ETC", TRANSPORTRESULT_ERROR_CHKSUM)>
    <InlineData("ETT", TRANSPORTRESULT_ERROR_TIMEOUT)>
    Public Sub UploadClientDataSendsPacketsThenChecksum(ByVal Reply As String, ByVal Expected As TransportResultEnum)
        ' Two packets of 5 and the 2 left over.
        Dim Data As String = "0123456789" & XON & XOFF
        Dim Sent As String = "SIO" & vbCr & Data & Checksum(Data)
        ' The peer answers OK after the 4-byte "SIO" and CR, then waits for all of Sent before
        ' giving the reply under test.
        Assert.Equal(Sent, Exchange(Expected, Function(T) T.UploadClientData(Data, 5), (4, OK), (Sent.Length, XOFF & Reply & vbCrLf & XON)))
    End Sub

    <Fact>
    Public Sub SendCommandAnswersOK()
        ' 14 is the length of SBILLINGERASE plus CR.
        Assert.Equal("SBILLINGERASE" & vbCr, Exchange(TRANSPORTRESULT_OK, Function(T) T.ResetBillingData(), (14, OK)))
    End Sub

    <Fact>
    Public Sub ValidateTransportRejectsPortsOutside1To256()
        Dim Message As String = Nothing, Actions() As String = Nothing
        ' 0 and 300 fall outside 1 to 256, and 256 at the top edge passes.
        Assert.False(New SerialTransport(0).ValidateTransport(Message, Actions))
        Assert.False(New SerialTransport(300).ValidateTransport(Message, Actions))
        Assert.Equal("Invalid COM", Message)
        Assert.True(New SerialTransport(256).ValidateTransport(Message, Actions))
    End Sub

    <Fact>
    Public Sub MissingOrBusyPortGivesErrorCom()
        Dim Target As String = Nothing
        ' COM99 points at a path that does not exist, while COM98 has no variable set.
        Environment.SetEnvironmentVariable("DESKTOPSERIALIO_COM99", "/dev/pts/absent")
        Assert.Equal(TRANSPORTRESULT_ERROR_COM, New SerialTransport(98).DownloadClientData(4, Target))
        Assert.Equal(TRANSPORTRESULT_ERROR_COM, New SerialTransport(99).DownloadClientData(4, Target))
        Using Peer As New CommsPeer()
            Dim Holder As New SerialTransport(Peer.Com)
            ' Holder keeps the peer's port open, so a second transport on the same COM finds it
            ' busy.
            Assert.True(Holder.OpenPort(Peer.Com))
            Assert.Equal(TRANSPORTRESULT_ERROR_COM, New SerialTransport(Peer.Com).DownloadClientData(4, Target))
            Holder.ClosePort()
        End Using
        ' Cleared so later tests do not see COM99.
        Environment.SetEnvironmentVariable("DESKTOPSERIALIO_COM99", Nothing)
    End Sub

End Class
