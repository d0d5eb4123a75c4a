''' <summary>
''' Runs ComTransport at 115200 bit/s and keeps the port open only for one exchange at a time. Each
''' overridden method opens the port, or returns TRANSPORTRESULT_ERROR_COM if that fails, then calls
''' the base implementation, closes the port and returns the base result. SendCommand gives the base
''' its own fixed reply settings, "OK" CRLF within 1 s ending in XON, in place of the caller's
''' search strings, wait time and ACK. Because UploadData reaches the base SendCommand through
''' MyClass, the upload handshake runs inside the port opened here.
''' </summary>
Public Class SerialTransport : Inherits ComTransport

    Public Sub New(ByVal COMPort As Integer)
        MyBase.New(115200, COMPort)

    End Sub

    Protected Overrides Function DownloadData(ByVal Command As String, ByVal DataSize As Integer, ByRef TargetData As String) As TransportResultEnum
        If Me.OpenPort(MyBase.COMPort) = False Then
            Return TransportResultEnum.TRANSPORTRESULT_ERROR_COM
        End If

        Dim DownloadDataResult As TransportResultEnum = MyBase.DownloadData(Command, DataSize, TargetData)
        Me.ClosePort()
        Return DownloadDataResult
    End Function

    Protected Overrides Function UploadData(ByVal Command As String, ByRef SourceData As String, ByVal PacketSize As Integer, ByVal FinalWaitTime_ms As Integer) As TransportResultEnum
        If Me.OpenPort(MyBase.COMPort) = False Then
            Return TransportResultEnum.TRANSPORTRESULT_ERROR_COM
        End If

        Dim UploadDataResult As TransportResultEnum = MyBase.UploadData(Command, SourceData, PacketSize, FinalWaitTime_ms)
        Me.ClosePort()
        Return UploadDataResult
    End Function

    Public Overrides Function SendCommand(ByVal Command As String, ByVal SpecialEventStrings() As String, ByVal SearchStrings() As String, ByVal WaitTime_ms As Integer, ByVal ACK As String, ByRef StringFound As String) As TransportResultEnum
        If Me.OpenPort(MyBase.COMPort) = False Then
            Return TransportResultEnum.TRANSPORTRESULT_ERROR_COM
        End If

        Dim SendCommandResult As TransportResultEnum = MyBase.SendCommand(Command, New String() {}, New String() {"OK" & vbCrLf}, 1000, ComTransport.XON, StringFound)
        Me.ClosePort()
        Return SendCommandResult
    End Function
End Class
