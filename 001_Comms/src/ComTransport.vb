' Drives a serial-port exchange with a device. Commands go out as byte arrays, and the OnComm
' handler appends every received byte to one shared text buffer that the waiting methods poll. A
' 100 ms timer counts a shared tick counter down, and each received chunk reloads it, so every
' timeout measures silence on the line rather than total elapsed time. SendCommand writes a
' command and scans the buffer for XON-terminated replies. DownloadData reads a fixed-size block
' plus a four-byte checksum, while UploadData does a command handshake, sends packets and a
' checksum, then reads the device's verdict. A cancellation delegate must be set first, since
' every wait loop calls it.
Imports DesktopSerialIO

''' <summary>
''' Thrown by the wait loops when the cancellation delegate reports true; the transfer methods catch
''' it and return TRANSPORTRESULT_CANCELLED instead of letting it escape to their callers.
''' </summary>
Friend Class CancellationException : Inherits System.Exception
    Public Sub New(ByVal Message As String)
        MyBase.New(Message)
    End Sub
End Class

''' <summary>
''' Outcome of a transfer; ERROR_COM is returned only by SerialTransport when the port fails to
''' open, and ERROR stands for any other exception caught inside a transfer.
''' </summary>
Public Enum TransportResultEnum
    TRANSPORTRESULT_OK
    TRANSPORTRESULT_CANCELLED
    TRANSPORTRESULT_ERROR
    TRANSPORTRESULT_ERROR_CHKSUM
    TRANSPORTRESULT_ERROR_COM
    TRANSPORTRESULT_ERROR_TIMEOUT
End Enum

''' <summary>
''' Only COMMODE_IDLE changes behaviour in the receive handler, which checks for a lost modem
''' carrier only in that mode, so upload and download data is never scanned for it.
''' </summary>
Public Enum ComModeEnum
    COMMODE_IDLE
    COMMODE_DOWNLOAD
    COMMODE_UPLOAD
End Enum

Public MustInherit Class ComTransport

    ''' <summary>
    ''' Builds the port at the given rate, starts the 100 ms timer that sets the granularity of
    ''' every timeout, then enables the device's OnComm event so received bytes reach
    ''' m_com_device_OnComm.
    ''' </summary>
    Protected Sub New(ByVal BitRate As Integer, ByVal COMPort As Integer)
        m_com_device = CreateComDevice(BitRate, COMPort)
        m_com_data = New System.Text.StringBuilder
        Me.m_timer = New Timer()
        Me.m_timer.Interval = 100
        Me.m_timer.Start()
        Me.m_com_device.EnableOnComm = True
    End Sub

    ''' <summary>
    ''' Counts the shared timeout down by one per tick and stops at zero; the wait loops call
    ''' Application.DoEvents so queued events such as this tick get processed while they spin.
    ''' </summary>
    Private Sub m_timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_timer.Tick
        If Me.m_timer_value > 0 Then Me.m_timer_value -= 1
    End Sub

    Public ReadOnly Property COMPort() As Integer
        Get
            Return Me.m_com_device.CommPort
        End Get
    End Property

    Public Property ComMode() As ComModeEnum
        Get
            Return m_com_mode
        End Get
        Set(ByVal Value As ComModeEnum)
            m_com_mode = Value
        End Set
    End Property

    Public Delegate Function DownloadDataDelegate(ByVal DataSize As Integer, ByRef TargetData As String) As TransportResultEnum
    Public Delegate Function SendCommandDelegate() As TransportResultEnum
    Public Delegate Function UploadDataDelegate(ByRef SourceData As String, ByVal PacketSize As Integer) As TransportResultEnum
    Public Delegate Function TaskCancelledDelegate() As Boolean
    Public Delegate Sub TaskChangedEventHandler(ByVal Value As String)
    Public Event TaskChanged As TaskChangedEventHandler
    Public Delegate Sub PercentChangedEventHandler(ByVal Value As Integer)
    Public Event PercentChanged As PercentChangedEventHandler
    Public Delegate Sub SpecialEventEventHandler(ByVal Value As String)
    Public Event SpecialEvent As SpecialEventEventHandler
    Public Delegate Sub DisconnectedEventHandler()
    Public Event Disconnected As DisconnectedEventHandler

    Private WithEvents m_com_device As SerialIO.SerialPort
    Protected WithEvents m_timer As Timer

    Protected Const CHKSUM_SIZE As Integer = 4

    Protected Const XON As Char = Chr(17)
    Protected Const XOFF As Char = Chr(19)

    Private m_com_mode As ComModeEnum
    ''' <summary>
    ''' Receive buffer: OnComm appends each byte as one character, the wait methods read it, the
    ''' reply loops remove what they consumed, and SendCommand and DownloadData replace it with an
    ''' empty buffer before writing a command.
    ''' </summary>
    Private m_com_data As System.Text.StringBuilder
    ''' <summary>
    ''' Must be set through SetTaskCancelledDelegate before any transfer, because every wait loop
    ''' invokes it on each pass.
    ''' </summary>
    Protected m_is_task_cancelled As TaskCancelledDelegate
    ''' <summary>
    ''' Remaining timeout in ticks; reloaded from m_timer_ticks whenever data arrives, so it counts
    ''' time since the last received byte.
    ''' </summary>
    Protected m_timer_value As Integer
    Private m_timer_ticks As Integer

    Private m_timedate As Date

    ''' <summary>
    ''' Setting only raises TaskChanged; nothing is stored.
    ''' </summary>
    Protected WriteOnly Property CurrentTask() As String
        Set(ByVal Value As String)
            RaiseEvent TaskChanged(Value)
        End Set
    End Property

    Protected WriteOnly Property PercentComplete() As Integer
        Set(ByVal Value As Integer)
            RaiseEvent PercentChanged(Value)
        End Set
    End Property

    ''' <summary>
    ''' Configures 8 data bits and 1 stop bit; the overload below adds the bit rate and port number.
    ''' </summary>
    Public Shared Function CreateComDevice() As SerialIO.SerialPort
        Dim TheComDevice As New SerialIO.SerialPort

        TheComDevice.DataBits = 8
        TheComDevice.StopBits = 1

        Return TheComDevice
    End Function

    Public Shared Function CreateComDevice(ByVal BitRate As Integer, ByVal COMPort As Integer) As SerialIO.SerialPort
        Dim TheComDevice As SerialIO.SerialPort = CreateComDevice()

        TheComDevice.BitRate = BitRate
        TheComDevice.CommPort = COMPort

        Return TheComDevice
    End Function

    ''' <summary>
    ''' Converts each character to one byte through its Asc code; an empty string gives a
    ''' zero-length array.
    ''' </summary>
    Protected Function StringToByteArray(ByVal data As String) As Byte()
        Dim StringIndex As Integer
        Dim result(data.Length - 1) As Byte

        For StringIndex = 0 To data.Length - 1
            result(StringIndex) = CByte(Asc(Mid(data, StringIndex + 1, 1)))
        Next

        Return result
    End Function

    ''' <summary>
    ''' Returns False with a message and one suggested action when no device exists or the port
    ''' number lies outside 1 to 256; it does not try to open the port.
    ''' </summary>
    Public Function ValidateTransport(ByRef Message As String, ByRef SuggestedAction() As String) As Boolean
        If Me.m_com_device Is Nothing Then
            Message = "Invalid Connection Type"
            SuggestedAction = New String() {"Select a valid Connection Type"}
            Return False
        ElseIf Me.m_com_device.CommPort < 1 Or Me.m_com_device.CommPort > 256 Then
            Message = "Invalid COM"
            SuggestedAction = New String() {"Select a COM Port between 1 and 256"}
            Return False
        End If

        Return True
    End Function

    Public Sub SetTaskCancelledDelegate(ByVal TaskCancelledDelegate As TaskCancelledDelegate)
        m_is_task_cancelled = TaskCancelledDelegate
    End Sub

    ''' <summary>
    ''' Selects the port and opens it; returns False if either step throws, otherwise reports
    ''' whether the device says the port is now open.
    ''' </summary>
    Public Function OpenPort(ByVal COMPort As Integer) As Boolean
        Try
            Me.m_com_device.CommPort = COMPort
            Me.m_com_device.PortOpen = True
        Catch ex As Exception
            Return False
        End Try

        If m_com_device.PortOpen Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Returns False only if closing throws.
    ''' </summary>
    Public Function ClosePort() As Boolean
        Try
            Me.m_com_device.PortOpen = False
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    Protected Sub WriteComms(ByVal Value() As Byte)
        m_com_device.Output(Value)
    End Sub

    Public Sub WriteComms(ByVal Value As String)
        WriteComms(StringToByteArray(Value))
    End Sub

    ''' <summary>
    ''' Waits until the shared buffer contains ACK and returns the whole buffer without removing
    ''' anything; returns Nothing when the countdown reaches zero. A WaitTime_ms of zero or less
    ''' skips the timeout check, so only ACK or cancellation ends the wait.
    ''' </summary>
    Protected Function WaitForCommsString(ByVal WaitTime_ms As Integer, ByVal ACK As String) As String
        ' Converts milliseconds to ticks, with waits under one interval getting one tick; the
        ' quotient is rounded to an Integer, e.g. 5000 ms gives 50 ticks and 250 ms gives 2, since
        ' 2.5 rounds to even.
        If WaitTime_ms < Me.m_timer.Interval Then
            Me.m_timer_ticks = 1
        Else
            Me.m_timer_ticks = WaitTime_ms / Me.m_timer.Interval
        End If

        Me.m_timer_value = Me.m_timer_ticks

        Dim ComDataString As String

        Do
            Application.DoEvents()

            If WaitTime_ms > 0 Then
                Select Case m_timer_value
                    Case 0
                        Return Nothing
                End Select
            End If

            ' Throwing here unwinds to the caller's Catch, which maps it to
            ' TRANSPORTRESULT_CANCELLED.
            If Me.m_is_task_cancelled() Then Throw New CancellationException("WaitForCommsString Cancelled")

            ComDataString = Me.m_com_data.ToString
        Loop While ComDataString.IndexOf(ACK) = -1

        Return ComDataString
    End Function

    ''' <summary>
    ''' Waits until the buffer holds at least DataLength characters, reporting progress as it grows.
    ''' Returns True with the entire buffer in Result, which may be longer than DataLength, and
    ''' False on a silence timeout or cancellation.
    ''' </summary>
    Protected Function ReadData(ByRef Result As String, ByVal DataLength As Integer, ByVal WaitTime_ms As Integer) As Boolean
        Dim OldDataLength As Integer
        Dim NewDataLength As Integer
        Dim TimerValue As Integer

        If WaitTime_ms < Me.m_timer.Interval Then
            Me.m_timer_ticks = 1
        Else
            Me.m_timer_ticks = WaitTime_ms / Me.m_timer.Interval
        End If

        Me.m_timer_value = Me.m_timer_ticks

        Result = String.Empty

        Do
            Application.DoEvents()
            TimerValue = Me.m_timer_value
            ' On silence the loop exits with NewDataLength still holding the length read on the
            ' previous pass, and that value decides the result below.
            If TimerValue = 0 Then Exit Do

            If Me.m_is_task_cancelled() Then Throw New CancellationException("ReadData Cancelled")

            OldDataLength = NewDataLength
            NewDataLength = Me.m_com_data.Length
            ' Progress as a percentage of the expected length, e.g. 52 of 104 characters gives 50.
            Me.PercentComplete = NewDataLength * 100 / DataLength
        Loop Until NewDataLength >= DataLength Or TimerValue = 0 Or Me.m_is_task_cancelled()

        If Me.m_is_task_cancelled() Then Return False

        If NewDataLength >= DataLength Then
            Result = Me.m_com_data.ToString
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sends Command and expects DataSize data characters followed by a four-byte big-endian
    ''' checksum, allowing up to 5 s of silence. The checksum is the plain sum of the data character
    ''' codes, e.g. data "AB" sums to 65 + 66 = 131 and must arrive as bytes 0, 0, 0, 131.
    ''' </summary>
    Protected Overridable Function DownloadData(ByVal Command As String, ByVal DataSize As Integer, ByRef TargetData As String) As TransportResultEnum
        Try
            Dim ReadDataString As String

            Try
                Me.m_com_mode = ComModeEnum.COMMODE_DOWNLOAD
                ' A fresh buffer sized for the block, so leftovers from an earlier exchange are
                ' not counted toward it.
                Me.m_com_data = New System.Text.StringBuilder(DataSize + CHKSUM_SIZE)
                WriteComms(Command)

                If Me.ReadData(ReadDataString, DataSize + CHKSUM_SIZE, 5000) Then
                    ' Drops the block from the buffer so that only later bytes remain for the XON
                    ' wait; the copy in ReadDataString is what gets checked.
                    Me.m_com_data.Remove(0, DataSize + CHKSUM_SIZE)
                    ' Lets the device's trailing XON arrive, for up to 5 s of silence; the
                    ' returned text is not used.
                    WaitForCommsString(5000, XON)

                    Dim DataCounter As Integer
                    Dim Chksum As Integer
                    For DataCounter = 0 To DataSize - 1
                        Chksum += Asc(ReadDataString.Chars(DataCounter))
                    Next

                    Dim ChksumCounter As Integer
                    Dim ChksumRX As Integer
                    ' Assembles the received checksum most significant byte first, multiplying the
                    ' total by 256 before adding each byte.
                    For ChksumCounter = 0 To CHKSUM_SIZE - 1
                        ChksumRX *= 256
                        ChksumRX += Asc(ReadDataString.Chars(DataSize + ChksumCounter))
                    Next

                    If ChksumRX = Chksum Then
                        TargetData = ReadDataString.Substring(0, DataSize)
                        Return TransportResultEnum.TRANSPORTRESULT_OK
                    Else
                        Return TransportResultEnum.TRANSPORTRESULT_ERROR_CHKSUM
                    End If
                Else
                    Return TransportResultEnum.TRANSPORTRESULT_ERROR_TIMEOUT
                End If
            Catch ex As CancellationException
                Return TransportResultEnum.TRANSPORTRESULT_CANCELLED
            Catch ex As Exception
                Return TransportResultEnum.TRANSPORTRESULT_ERROR
            End Try
        Finally
            ' Returns to idle mode whatever the outcome, so carrier loss is watched again after
            ' the transfer.
            Me.m_com_mode = ComModeEnum.COMMODE_IDLE
        End Try
    End Function

    ''' <summary>
    ''' Sends Command and requires an "OK" CRLF reply ending in XON within 5 s of silence. It then
    ''' streams SourceData in PacketSize chunks, appends a four-byte big-endian sum of the character
    ''' codes, and maps the device's final XOFF-framed reply to a result. A FinalWaitTime_ms of 0
    ''' waits for that reply without limit.
    ''' </summary>
    Protected Overridable Function UploadData(ByVal Command As String, ByRef SourceData As String, ByVal PacketSize As Integer, ByVal FinalWaitTime_ms As Integer) As TransportResultEnum
        Dim DataCounter As Integer

        Try
            Dim Chksum As Integer
            For DataCounter = 0 To SourceData.Length - 1
                Chksum += Asc(SourceData.Chars(DataCounter))
            Next

            Dim ReadResultString As String
            ' MyClass calls this class's SendCommand even from a subclass that overrides it, so a
            ' port already opened by a subclass is not reopened or closed here. The handshake also
            ' clears the receive buffer before any packets go out.
            If MyClass.SendCommand(Command, New String() {}, New String() {"OK" & vbCrLf}, 5000, XON, ReadResultString) = TransportResultEnum.TRANSPORTRESULT_OK Then
                Dim CurrentPercent As Integer = 0
                Dim LastPercent As Integer = -1
                ' Set only after the handshake, because SendCommand resets the mode to idle in its
                ' Finally.
                Me.m_com_mode = ComModeEnum.COMMODE_UPLOAD

                Dim PacketCounter As Integer

                ' Sends the whole packets; e.g. 1000 characters at 256 per packet gives packets 0
                ' to 2 (768 characters) and leaves PacketCounter at 3 after the loop.
                For PacketCounter = 0 To (Math.Floor(SourceData.Length / PacketSize) - 1)
                    WriteComms(Mid(SourceData, PacketCounter * PacketSize + 1, PacketSize))
                    ' Progress at the start of each packet, e.g. packet 1 gives 100 * 257 / 1000 =
                    ' 25.7, stored as 26; only changed values are raised.
                    CurrentPercent = (100 * ((PacketCounter * PacketSize) + 1)) / SourceData.Length
                    If CurrentPercent <> LastPercent Then
                        LastPercent = CurrentPercent
                        PercentComplete = CurrentPercent
                    End If
                    Application.DoEvents()
                    If m_is_task_cancelled() Then Throw New CancellationException("WriteData Cancelled")

                    ' The device can report a timeout mid-stream as XOFF, "ETT", CRLF, XON, and
                    ' the transfer stops as soon as that appears in the buffer.
                    If Me.m_com_data.ToString.IndexOf(XOFF & "ETT" & vbCrLf & XON) <> -1 Then Return TransportResultEnum.TRANSPORTRESULT_ERROR_TIMEOUT
                Next

                ' Sends the remaining partial packet, 232 characters in the example above; nothing
                ' is sent when the length is an exact multiple of PacketSize.
                If PacketCounter * PacketSize < SourceData.Length Then
                    WriteComms(Mid(SourceData, (PacketCounter * PacketSize) + 1, SourceData.Length - (PacketCounter * PacketSize)))
                End If

                Dim Chksum2(CHKSUM_SIZE - 1) As Byte

                For DataCounter = 0 To CHKSUM_SIZE - 1
                    ' Byte 0 takes bits 24 to 31 and byte 3 takes bits 0 to 7, e.g. a sum of 300
                    ' gives 0, 0, 1, 44.
                    Chksum2(DataCounter) = CByte((Chksum >> (8 * ((CHKSUM_SIZE - 1) - DataCounter))) And &HFF)
                Next

                WriteComms(Chksum2)
                PercentComplete = 100

                ' Waits for the device's verdict, which is framed by XOFF and XON: POK for
                ' success, ETC for a checksum failure and ETT for a timeout.
                ReadResultString = WaitForCommsString(FinalWaitTime_ms, XON)
                If Not ReadResultString Is Nothing Then
                    If ReadResultString.IndexOf(XOFF & "POK" & vbCrLf & XON) <> -1 Then
                        Application.DoEvents()
                        Return TransportResultEnum.TRANSPORTRESULT_OK
                    ElseIf ReadResultString.IndexOf(XOFF & "ETC" & vbCrLf & XON) <> -1 Then
                        Return TransportResultEnum.TRANSPORTRESULT_ERROR_CHKSUM
                    ElseIf ReadResultString.IndexOf(XOFF & "ETT" & vbCrLf & XON) <> -1 Then
                        Return TransportResultEnum.TRANSPORTRESULT_ERROR_TIMEOUT
                    Else
                        Return TransportResultEnum.TRANSPORTRESULT_ERROR
                    End If
                Else
                    ' Nothing here means the countdown expired without an XON arriving.
                    Return TransportResultEnum.TRANSPORTRESULT_ERROR_TIMEOUT
                End If
            Else
                Return TransportResultEnum.TRANSPORTRESULT_ERROR_TIMEOUT
            End If
        Catch ex As CancellationException
            Return TransportResultEnum.TRANSPORTRESULT_CANCELLED
        Catch ex As Exception
            Return TransportResultEnum.TRANSPORTRESULT_ERROR
        Finally
            Me.m_com_mode = ComModeEnum.COMMODE_IDLE
        End Try
    End Function

    ''' <summary>
    ''' Clears the buffer, writes Command, then reads XON-terminated replies one at a time until one
    ''' contains a search string or the time runs out. Each reply is removed from the buffer up to
    ''' and including its first ACK. Every special string it contains raises SpecialEvent before the
    ''' search strings are checked. A WaitTime_ms of zero or less keeps looking without limit.
    ''' </summary>
    Public Overridable Function SendCommand(ByVal Command As String, ByVal SpecialEventStrings() As String, ByVal SearchStrings() As String, ByVal WaitTime_ms As Integer, ByVal ACK As String, ByRef StringFound As String) As TransportResultEnum
        Dim TimeToWait As Integer = WaitTime_ms

        Try
            Me.m_com_mode = ComModeEnum.COMMODE_IDLE
            Me.m_com_data = New System.Text.StringBuilder
            WriteComms(Command)

            Do
                StringFound = WaitForCommsString(TimeToWait, ACK)
                If StringFound IsNot Nothing Then
                    Me.m_com_data.Remove(0, StringFound.IndexOf(ACK) + ACK.Length)
                    Dim SpecialEventString As String
                    For Each SpecialEventString In SpecialEventStrings
                        If StringFound.IndexOf(SpecialEventString) <> -1 Then
                            RaiseEvent SpecialEvent(SpecialEventString)
                        End If
                    Next

                    Dim SearchString As String
                    For Each SearchString In SearchStrings
                        If StringFound.IndexOf(SearchString) <> -1 Then
                            Return TransportResultEnum.TRANSPORTRESULT_OK
                        End If
                    Next
                End If

                ' Carries the unused countdown into the next wait, e.g. 7 ticks left becomes 700
                ' ms; a countdown of zero ends the loop with a timeout.
                TimeToWait = Me.m_timer_value * Me.m_timer.Interval
            Loop While WaitTime_ms <= 0 OrElse TimeToWait <> 0

            Return TransportResultEnum.TRANSPORTRESULT_ERROR_TIMEOUT
        Catch ex As CancellationException
            Return TransportResultEnum.TRANSPORTRESULT_CANCELLED
        Catch ex As Exception
            Return TransportResultEnum.TRANSPORTRESULT_ERROR
        Finally
            Me.m_com_mode = ComModeEnum.COMMODE_IDLE
        End Try
    End Function

    ''' <summary>
    ''' Runs the same reply loop as SendCommand, but sends nothing, keeps the existing buffer and
    ''' raises no special events.
    ''' </summary>
    Public Overridable Function WaitForCommsString(ByVal SearchStrings() As String, ByVal WaitTime_ms As Integer, ByVal ACK As String, ByRef StringFound As String) As TransportResultEnum
        Dim TimeToWait As Integer = WaitTime_ms

        Try
            Do
                StringFound = WaitForCommsString(TimeToWait, ACK)
                If StringFound IsNot Nothing Then
                    Me.m_com_data.Remove(0, StringFound.IndexOf(ACK) + ACK.Length)
                    Dim SearchString As String
                    For Each SearchString In SearchStrings
                        If StringFound.IndexOf(SearchString) <> -1 Then
                            Return TransportResultEnum.TRANSPORTRESULT_OK
                        End If
                    Next
                End If

                TimeToWait = Me.m_timer_value * Me.m_timer.Interval
            Loop While WaitTime_ms <= 0 OrElse TimeToWait <> 0

            Return TransportResultEnum.TRANSPORTRESULT_ERROR_TIMEOUT
        Catch ex As CancellationException
            Return TransportResultEnum.TRANSPORTRESULT_CANCELLED
        Catch ex As Exception
            Return TransportResultEnum.TRANSPORTRESULT_ERROR
        Finally
            Me.m_com_mode = ComModeEnum.COMMODE_IDLE
        End Try
    End Function

    ''' <summary>
    ''' The Download methods differ only in the three-letter command they send, each ending in a
    ''' carriage return.
    ''' </summary>
    Public Function DownloadClientData(ByVal DataSize As Integer, ByRef TargetData As String) As TransportResultEnum
        Return Me.DownloadData("SEO" & vbCr, DataSize, TargetData)
    End Function

    Public Function DownloadPhoneAccessData(ByVal DataSize As Integer, ByRef TargetData As String) As TransportResultEnum
        Return Me.DownloadData("SEP" & vbCr, DataSize, TargetData)
    End Function

    Public Function DownloadTxcvrAccessData(ByVal DataSize As Integer, ByRef TargetData As String) As TransportResultEnum
        Return Me.DownloadData("SEZ" & vbCr, DataSize, TargetData)
    End Function

    Public Function DownloadSecureKeyData(ByVal DataSize As Integer, ByRef TargetData As String) As TransportResultEnum
        Return Me.DownloadData("SEL" & vbCr, DataSize, TargetData)
    End Function

    Public Function DownloadBillingSize(ByVal DataSize As Integer, ByRef TargetData As String) As TransportResultEnum
        Return Me.DownloadData("SES" & vbCr, DataSize, TargetData)
    End Function

    Public Function DownloadBillingData(ByVal DataSize As Integer, ByRef TargetData As String) As TransportResultEnum
        Return Me.DownloadData("SED" & vbCr, DataSize, TargetData)
    End Function

    ''' <summary>
    ''' Erases billing data on the device and succeeds on an "OK" CRLF reply within 1 s of silence.
    ''' </summary>
    Public Function ResetBillingData() As TransportResultEnum
        Dim ReadResultString As String
        Return Me.SendCommand("SBILLINGERASE" & vbCr, New String() {}, New String() {"OK" & vbCrLf}, 1000, XON, ReadResultString)
    End Function

    Public WriteOnly Property TimeDate() As Date
        Set(ByVal Value As Date)
            m_timedate = Value
        End Set
    End Property

    ''' <summary>
    ''' Sends "ST" followed by hour, minute, day and month as two digits each, then the third and
    ''' fourth characters of the year; e.g. hour 9 and minute 5 start the command "ST0905".
    ''' </summary>
    Public Function SendTimeDate() As TransportResultEnum
        Dim ReadResultString As String
        Return Me.SendCommand(String.Format("ST{0,-2:D2}{1,-2:D2}{2,-2:D2}{3,-2:D2}{4,-2:D2}" & vbCr, m_timedate.Hour, m_timedate.Minute, m_timedate.Day, m_timedate.Month, Mid(m_timedate.Year.ToString, 3, 2)), New String() {}, New String() {"OK" & vbCrLf}, 1000, XON, ReadResultString)
    End Function

    ''' <summary>
    ''' Client data uses a final wait of 0, so UploadData waits for the verdict without limit, while
    ''' the other uploads allow 5 s of silence.
    ''' </summary>
    Public Function UploadClientData(ByRef SourceData As String, ByVal PacketSize As Integer) As TransportResultEnum
        Return Me.UploadData("SIO" & vbCr, SourceData, PacketSize, 0)
    End Function

    Public Function UploadPhoneAccessData(ByRef SourceData As String, ByVal PacketSize As Integer) As TransportResultEnum
        Return Me.UploadData("SIP" & vbCr, SourceData, PacketSize, 5000)
    End Function

    Public Function UploadTxcvrAccessData(ByRef SourceData As String, ByVal PacketSize As Integer) As TransportResultEnum
        Return Me.UploadData("SIZ" & vbCr, SourceData, PacketSize, 5000)
    End Function

    Public Function UploadSecureKeyData(ByRef SourceData As String, ByVal PacketSize As Integer) As TransportResultEnum
        Return Me.UploadData("SIL" & vbCr, SourceData, PacketSize, 5000)
    End Function

    ''' <summary>
    ''' Runs when the device signals received data: it appends each byte as a character and reloads
    ''' the countdown so timeouts measure silence. For a connected modem in idle mode it treats "NO
    ''' CARRIER" anywhere in the buffer as a lost line, then clears Connected, closes the port and
    ''' raises Disconnected.
    ''' </summary>
    Private Sub m_com_device_OnComm() Handles m_com_device.OnComm
        Dim DataArray() As Byte
        Dim ByteCounter As Integer

        DataArray = Me.m_com_device.InputArray()

        For ByteCounter = 0 To DataArray.Length - 1
            Me.m_com_data.Append(Chr(DataArray(ByteCounter)))
        Next

        Me.m_timer_value = Me.m_timer_ticks

        If TypeOf Me Is ModemTransport Then
            Dim PortTransport As ModemTransport = CType(Me, ModemTransport)

            With PortTransport
                If .Connected Then
                    Select Case Me.m_com_mode
                        Case ComModeEnum.COMMODE_IDLE
                            If Me.m_com_data.ToString.IndexOf("NO CARRIER") <> -1 Then
                                .Connected = False
                                Me.ClosePort()

                                RaiseEvent Disconnected()
                            End If
                    End Select
                End If
            End With
        End If
    End Sub

End Class
