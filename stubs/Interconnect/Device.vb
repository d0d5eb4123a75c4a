' STAND-IN for the Interconnect device (and its modem), which is not available here. It answers
' the commands of 001_Comms/src/ComTransport.vb, and in modem mode the Hayes commands of
' 003_Main/src/ClientWorker.vb, on a pseudo-terminal that the serial-port stand-in
' (stubs/DesktopSerialIO) opens as COMn. Image sizes come from the ClientData stand-in
' (stubs/ClientData/ClientData.c), whose top comment describes the memory and billing layouts.
'
' Memory folder, one file per image (raw bytes); a missing file is blank memory:
'   client.bin        SIO / SEO   E2_SIZE bytes                                    blank: all 00
'   phone-access.bin  SIP / SEP   ACCESS_NUMBER * ACCESS_ENTRY_SIZE bytes          blank: all FF
'   txcvr-access.bin  SIZ / SEZ   ACCESS_NUMBER * ACCESS_ENTRY_SIZE bytes          blank: all FF
'   secure-keys.bin   SIL / SEL   SECURE_ID_NUMBER * SECURE_ID_ENTRY_SIZE bytes    blank: all FF
'   clock.txt         ST          the time set, then the host's UTC time when it was set
' The call log is a text file (format in Program.vb), reread at every SES and SED.
' In modem mode, once connected, the device commands are ignored until the right PIN was sent.
Imports System.IO
Imports System.Linq
Imports System.Threading

Public Class Device

    Private Declare Function posix_openpt Lib "libc" (ByVal Flags As Integer) As Integer
    Private Declare Function grantpt Lib "libc" (ByVal Fd As Integer) As Integer
    Private Declare Function unlockpt Lib "libc" (ByVal Fd As Integer) As Integer
    Private Declare Function ptsname Lib "libc" (ByVal Fd As Integer) As IntPtr
    Private Declare Function open Lib "libc" (ByVal Path As String, ByVal Flags As Integer) As Integer
    Private Declare Function close Lib "libc" (ByVal Fd As Integer) As Integer
    Private Declare Function read Lib "libc" (ByVal Fd As Integer, ByVal Buffer() As Byte, ByVal Count As IntPtr) As IntPtr
    Private Declare Function write Lib "libc" (ByVal Fd As Integer, ByVal Buffer() As Byte, ByVal Count As IntPtr) As IntPtr
    Private Declare Function ioctl Lib "libc" (ByVal Fd As Integer, ByVal Request As Integer, ByRef Count As Integer) As Integer
    Private Declare Function fcntl Lib "libc" (ByVal Fd As Integer, ByVal Command As Integer, ByVal Arg As Integer) As Integer
    Private Declare Function tcgetattr Lib "libc" (ByVal Fd As Integer, ByVal Termios() As Byte) As Integer
    Private Declare Function tcsetattr Lib "libc" (ByVal Fd As Integer, ByVal Action As Integer, ByVal Termios() As Byte) As Integer
    Private Declare Sub cfmakeraw Lib "libc" (ByVal Termios() As Byte)
    Private Declare Function symlink Lib "libc" (ByVal Target As String, ByVal LinkPath As String) As Integer
    Private Declare Function unlink Lib "libc" (ByVal Path As String) As Integer
    Private Declare Function readlink Lib "libc" (ByVal Path As String, ByVal Buffer() As Byte, ByVal Size As IntPtr) As IntPtr
    Private Declare Function GetConstant Lib "ClientData.dll" (ByVal pName As String, ByRef Target As Integer) As Boolean

    Private Const XON As Char = ChrW(17)
    Private Const XOFF As Char = ChrW(19)
    ''' <summary>
    ''' Silence during an upload after which the device answers ETT.
    ''' </summary>
    Private Const UPLOAD_TIMEOUT_MS As Integer = 3000

    Private Shared ReadOnly Latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)
    Private Shared ReadOnly CallTypes() As String = {"Local", "STD", "TollFree", "LongDistance", "Barred"}
    Private Shared ReadOnly HangupReasons() As String = {"Busy", "PhoneDTMF", "HangupCall", "CallTimeout", "VoxTimeout", "LineReversal"}

    Private ReadOnly m_memory As String
    Private ReadOnly m_calls As String
    Private ReadOnly m_modem As Boolean
    Private ReadOnly m_pin As String
    Private ReadOnly m_input As New List(Of Byte)
    Private m_master As Integer = -1
    Private m_slave As Integer = -1
    Private m_link As String
    Private m_thread As Thread
    Private m_serving As Boolean
    Private m_stopping As Boolean
    Private m_drop As Boolean
    Private m_connected As Boolean
    Private m_pin_ok As Boolean

    ''' <summary>
    ''' MemoryFolder holds the images (created if missing); CallLog is the call-log text file (may
    ''' be missing or Nothing: no calls). With Modem the device first plays a Hayes modem and
    ''' wants Pin after the connection.
    ''' </summary>
    Public Sub New(ByVal MemoryFolder As String, ByVal CallLog As String, ByVal Modem As Boolean, ByVal Pin As String)
        m_memory = MemoryFolder
        m_calls = CallLog
        m_modem = Modem
        m_pin = Pin
        Directory.CreateDirectory(MemoryFolder)
    End Sub

    Public Property SlavePath As String

    ''' <summary>
    ''' True while the modem line is connected (after a dial, until TC or a dropped carrier).
    ''' </summary>
    Public ReadOnly Property Connected As Boolean
        Get
            Return m_connected
        End Get
    End Property

    ''' <summary>
    ''' The device clock: the time last set by ST plus the time passed since; the host's time if
    ''' it was never set.
    ''' </summary>
    Public ReadOnly Property Clock As Date
        Get
            Dim FileName As String = Path.Combine(m_memory, "clock.txt")
            If Not File.Exists(FileName) Then Return Date.Now
            Dim Lines() As String = File.ReadAllLines(FileName)
            Dim SetTo As Date = Date.ParseExact(Lines(0), "yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            Dim SetAt As Date = Date.Parse(Lines(1), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.RoundtripKind)
            Return SetTo + (Date.UtcNow - SetAt)
        End Get
    End Property

    ''' <summary>
    ''' Opens a pseudo-terminal and returns its slave's path, the device file the program opens.
    ''' With LinkPath a symbolic link there points at the slave (a link left there is replaced).
    ''' </summary>
    Public Function Open(Optional ByVal LinkPath As String = Nothing) As String
        ' O_RDWR Or O_NOCTTY
        m_master = posix_openpt(&H102)
        If m_master < 0 OrElse grantpt(m_master) <> 0 OrElse unlockpt(m_master) <> 0 Then Throw New IOException("cannot open a pseudo-terminal")
        SlavePath = Runtime.InteropServices.Marshal.PtrToStringAnsi(ptsname(m_master))
        ' F_SETFL O_NONBLOCK: a reply nobody reads must not block the device for ever.
        fcntl(m_master, 4, fcntl(m_master, 3, 0) Or &H800)
        ' The device keeps the slave open itself (without a lock), so the master does not hang up
        ' when the program closes the port after each exchange.
        m_slave = open(SlavePath, &H102)
        Dim Termios(255) As Byte
        If m_slave < 0 OrElse tcgetattr(m_slave, Termios) <> 0 Then Throw New IOException("cannot open " & SlavePath)
        cfmakeraw(Termios)
        tcsetattr(m_slave, 0, Termios)
        If LinkPath IsNot Nothing Then
            If readlink(LinkPath, New Byte(0) {}, New IntPtr(1)).ToInt64() >= 0 Then unlink(LinkPath)
            If symlink(SlavePath, LinkPath) <> 0 Then Throw New IOException("cannot create the link " & LinkPath)
            m_link = LinkPath
        End If
        Return SlavePath
    End Function

    ''' <summary>
    ''' Serves on a background thread.
    ''' </summary>
    Public Sub Start()
        m_thread = New Thread(AddressOf Serve)
        m_thread.IsBackground = True
        m_thread.Start()
    End Sub

    ''' <summary>
    ''' Serves on the calling thread until Stop, then closes the pseudo-terminal and the link.
    ''' </summary>
    Public Sub Serve()
        If m_master < 0 Then Throw New InvalidOperationException("Open the device first")
        m_serving = True
        Try
            Do Until m_stopping
                If m_drop Then Drop()
                Dim Line As String = TakeLine()
                If Line IsNot Nothing Then
                    Try
                        HandleLine(Line)
                    Catch ex As Exception
                        Log("  error: " & ex.Message)
                    End Try
                ElseIf Not Receive() Then
                    Thread.Sleep(10)
                End If
            Loop
        Finally
            CloseDevice()
            m_serving = False
        End Try
    End Sub

    ''' <summary>
    ''' In modem mode, while connected: sends NO CARRIER and goes back to modem command mode.
    ''' </summary>
    Public Sub DropCarrier()
        m_drop = True
    End Sub

    Public Sub [Stop]()
        m_stopping = True
        If m_thread IsNot Nothing AndAlso m_thread IsNot Thread.CurrentThread Then m_thread.Join()
        If Not m_serving Then CloseDevice()
    End Sub

    Private Sub CloseDevice()
        SyncLock m_input
            If m_link IsNot Nothing Then unlink(m_link)
            If m_slave >= 0 Then close(m_slave)
            If m_master >= 0 Then close(m_master)
            m_link = Nothing
            m_slave = -1
            m_master = -1
        End SyncLock
    End Sub

    Private Sub Drop()
        m_drop = False
        m_input.Clear()
        If m_connected Then
            Log("drop: NO CARRIER")
            m_connected = False
            Send(Latin1.GetBytes(vbCrLf & "NO CARRIER" & vbCrLf))
        Else
            Log("drop: not connected")
        End If
    End Sub

    Private Sub HandleLine(ByVal Line As String)
        If m_modem AndAlso Not m_connected Then
            ModemCommand(Line)
        ElseIf m_modem AndAlso Line = "TC" Then
            Log("TC: hang up")
            m_connected = False
            Send(Latin1.GetBytes("OK" & vbCrLf & XON))
        ElseIf m_modem AndAlso IsDigits(Line) Then
            m_pin_ok = (Line = m_pin)
            Log("PIN " & Line & If(m_pin_ok, ": accepted", ": refused"))
            Send(Latin1.GetBytes(If(m_pin_ok, "OK", "D0") & vbCrLf & XON))
        ElseIf m_modem AndAlso Not m_pin_ok Then
            Log(Shown(Line) & ": ignored, no PIN given")
        Else
            DeviceCommand(Line)
        End If
    End Sub

    ''' <summary>
    ''' The modem in command mode: ATDTW... connects, any other AT command is OK.
    ''' </summary>
    Private Sub ModemCommand(ByVal Line As String)
        Dim Command As String = Line.ToUpperInvariant()
        If Command.StartsWith("ATDTW") Then
            Log(Line & ": CONNECT")
            Send(Latin1.GetBytes("CONNECT" & vbCrLf))
            ' The modem connects, then the Interconnect greets.
            Thread.Sleep(300)
            Send(Latin1.GetBytes("CONNECTED" & vbCrLf & XON))
            m_connected = True
            m_pin_ok = False
        ElseIf Command.StartsWith("AT") Then
            Log(Line & ": OK")
            Send(Latin1.GetBytes("OK" & vbCrLf))
        ElseIf Line <> "" Then
            Log(Shown(Line) & ": ignored")
        End If
    End Sub

    Private Sub DeviceCommand(ByVal Line As String)
        Select Case Line
            Case "SEO", "SEP", "SEZ", "SEL"
                Dim FileName As String = Nothing
                Dim Blank As Byte
                Dim Data(ImageSize(Line(2), FileName, Blank) - 1) As Byte
                For i = 0 To Data.Length - 1
                    Data(i) = Blank
                Next
                Dim FilePath As String = Path.Combine(m_memory, FileName)
                If File.Exists(FilePath) Then
                    Dim Stored() As Byte = File.ReadAllBytes(FilePath)
                    Array.Copy(Stored, Data, Math.Min(Stored.Length, Data.Length))
                End If
                Log(String.Format("{0}: sent {1} ({2} bytes)", Line, FileName, Data.Length))
                SendData(Data)
            Case "SIO", "SIP", "SIZ", "SIL"
                ReceiveImage(Line)
            Case "SES"
                Dim Count As Integer = ReadCalls().Count
                Dim Data(Constant("BILLING_COUNT_SIZE") - 1) As Byte
                For i = 0 To Data.Length - 1
                    Data(i) = CByte((Count >> (8 * (Data.Length - 1 - i))) And &HFF)
                Next
                Log(String.Format("SES: {0} calls", Count))
                SendData(Data)
            Case "SED"
                Dim Data() As Byte = ReadCalls().SelectMany(Function(Entry) Entry).ToArray()
                Log(String.Format("SED: sent the calls ({0} bytes)", Data.Length))
                SendData(Data)
            Case "SBILLINGERASE"
                If m_calls IsNot Nothing AndAlso File.Exists(m_calls) Then File.WriteAllText(m_calls, "")
                Log("SBILLINGERASE: call log emptied")
                Send(Frame("OK"))
            Case Else
                If Line.Length = 12 AndAlso Line.StartsWith("ST") AndAlso IsDigits(Line.Substring(2)) AndAlso SetClock(Line) Then Return
                If Line <> "" Then Log(Shown(Line) & ": ignored")
        End Select
    End Sub

    ''' <summary>
    ''' SIO, SIP, SIZ, SIL: OK, then the image and its checksum; POK stores it, ETC does not.
    ''' </summary>
    Private Sub ReceiveImage(ByVal Command As String)
        Dim FileName As String = Nothing
        Dim Blank As Byte
        Dim Size As Integer = ImageSize(Command(2), FileName, Blank)
        Send(Frame("OK"))
        Dim Data() As Byte = ReceiveBytes(Size + 4)
        If Data Is Nothing Then
            If m_stopping OrElse m_drop Then Return
            Log(String.Format("{0}: timed out after {1} of {2} bytes (ETT)", Command, m_input.Count, Size + 4))
            m_input.Clear()
            Send(Frame("ETT"))
        ElseIf Checksum(Data, Size).SequenceEqual(Data.Skip(Size)) Then
            Directory.CreateDirectory(m_memory)
            File.WriteAllBytes(Path.Combine(m_memory, FileName), Data.Take(Size).ToArray())
            Log(String.Format("{0}: stored {1} ({2} bytes, POK)", Command, FileName, Size))
            Send(Frame("POK"))
        Else
            Log(String.Format("{0}: bad checksum (ETC)", Command))
            Send(Frame("ETC"))
        End If
    End Sub

    ''' <summary>
    ''' ST hhmmDDMMYY: the clock is kept in the memory folder.
    ''' </summary>
    Private Function SetClock(ByVal Line As String) As Boolean
        Dim Part = Function(Index As Integer) Integer.Parse(Line.Substring(2 + 2 * Index, 2))
        Dim Time As Date
        Try
            Time = New Date(2000 + Part(4), Part(3), Part(2), Part(0), Part(1), 0)
        Catch ex As ArgumentOutOfRangeException
            Return False
        End Try
        Directory.CreateDirectory(m_memory)
        File.WriteAllLines(Path.Combine(m_memory, "clock.txt"), {Time.ToString("yyyy-MM-dd HH:mm:ss"), Date.UtcNow.ToString("o")})
        Log(String.Format("{0}: clock set to {1:yyyy-MM-dd HH:mm}", Line, Time))
        Send(Frame("OK"))
        Return True
    End Function

    ''' <summary>
    ''' The size, file and blank byte of the image named by the command's last letter.
    ''' </summary>
    Private Function ImageSize(ByVal Letter As Char, ByRef FileName As String, ByRef Blank As Byte) As Integer
        Blank = &HFF
        Select Case Letter
            Case "O"c
                FileName = "client.bin"
                Blank = 0
                Return Constant("E2_SIZE")
            Case "P"c
                FileName = "phone-access.bin"
                Return Constant("ACCESS_NUMBER") * Constant("ACCESS_ENTRY_SIZE")
            Case "Z"c
                FileName = "txcvr-access.bin"
                Return Constant("ACCESS_NUMBER") * Constant("ACCESS_ENTRY_SIZE")
            Case Else
                FileName = "secure-keys.bin"
                Return Constant("SECURE_ID_NUMBER") * Constant("SECURE_ID_ENTRY_SIZE")
        End Select
    End Function

    Private Shared Function Constant(ByVal Name As String) As Integer
        Dim Value As Integer
        If Not GetConstant(Name, Value) Then Throw New InvalidOperationException("ClientData has no constant " & Name)
        Return Value
    End Function

    ''' <summary>
    ''' The call log's lines as billing entries; a line that does not parse is left out.
    ''' </summary>
    Private Function ReadCalls() As List(Of Byte())
        Dim Calls As New List(Of Byte())
        If m_calls Is Nothing OrElse Not File.Exists(m_calls) Then Return Calls
        Dim Lines() As String = File.ReadAllLines(m_calls)
        For i = 0 To Lines.Length - 1
            If Lines(i).Trim() = "" Then Continue For
            Try
                Calls.Add(EncodeCall(Lines(i)))
            Catch ex As FormatException
                Log(String.Format("  {0} line {1} left out: {2}", m_calls, i + 1, ex.Message))
            End Try
        Next
        Dim Most As Integer = Constant("BILLING_ENTRY_NUMBER")
        If Calls.Count > Most Then Calls.RemoveRange(Most, Calls.Count - Most)
        Return Calls
    End Function

    ''' <summary>
    ''' type,yyyy-MM-dd HH:mm:ss,caller id,duration,pulses,hang-up reason,phone number as a billing
    ''' entry of ClientData.c.
    ''' </summary>
    Private Shared Function EncodeCall(ByVal Line As String) As Byte()
        Dim Field() As String = Line.Split(","c).Select(Function(Text) Text.Trim()).ToArray()
        If Field.Length <> 7 Then Throw New FormatException("7 fields expected")
        Dim Entry(Constant("BILLING_ENTRY_SIZE") - 1) As Byte
        Entry(0) = NameIndex(Field(0), CallTypes, "call type")
        Dim Time As Date
        If Not Date.TryParseExact(Field(1), "yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Time) OrElse Time.Year < 2000 OrElse Time.Year > 2099 Then
            Throw New FormatException("bad date and time " & Field(1))
        End If
        ' Seconds binary, the rest BCD; day of the week 1 = Sunday.
        Entry(1) = CByte(Time.Second)
        Entry(2) = Bcd(Time.Minute)
        Entry(3) = Bcd(Time.Hour)
        Entry(4) = Bcd(CInt(Time.DayOfWeek) + 1)
        Entry(5) = Bcd(Time.Day)
        Entry(6) = Bcd(Time.Month)
        Entry(7) = Bcd(Time.Year - 2000)
        ' 3 bytes of BCD digits, F padded: 1234 -> FF 12 34, 123456 -> 12 34 56, 07 -> FF FF 07.
        Dim Id As String = Field(2)
        If Not IsDigits(Id) OrElse (Id.Length <> 2 AndAlso Id.Length <> 4 AndAlso Id.Length <> 6) Then Throw New FormatException("bad caller id " & Id)
        Id = Id.PadLeft(6, "F"c)
        For i = 0 To 2
            Entry(8 + i) = Convert.ToByte(Id.Substring(2 * i, 2), 16)
        Next
        Dim Duration, Pulses As UShort
        If Not UShort.TryParse(Field(3), Duration) Then Throw New FormatException("bad duration " & Field(3))
        If Not UShort.TryParse(Field(4), Pulses) Then Throw New FormatException("bad pulses " & Field(4))
        Entry(11) = CByte(Duration >> 8)
        Entry(12) = CByte(Duration And &HFF)
        Entry(13) = CByte(Pulses >> 8)
        Entry(14) = CByte(Pulses And &HFF)
        Entry(15) = NameIndex(Field(5), HangupReasons, "hang-up reason")
        If Field(6).Length > 16 OrElse (Field(6) <> "" AndAlso Not IsDigits(Field(6))) Then Throw New FormatException("bad phone number " & Field(6))
        Text.Encoding.ASCII.GetBytes(Field(6)).CopyTo(Entry, 16)
        Return Entry
    End Function

    Private Shared Function NameIndex(ByVal Name As String, ByVal Names() As String, ByVal What As String) As Byte
        Dim Index As Integer = Array.FindIndex(Names, Function(Known) String.Equals(Known, Name, StringComparison.OrdinalIgnoreCase))
        If Index < 0 Then Throw New FormatException("unknown " & What & " " & Name)
        Return CByte(Index)
    End Function

    Private Shared Function Bcd(ByVal Value As Integer) As Byte
        Return CByte((Value \ 10) * 16 + Value Mod 10)
    End Function

    Private Shared Function IsDigits(ByVal Text As String) As Boolean
        Return Text.Length > 0 AndAlso Text.All(Function(C) C >= "0"c AndAlso C <= "9"c)
    End Function

    ''' <summary>
    ''' The sum of the first Count bytes as an unsigned 32-bit number, high byte first.
    ''' </summary>
    Private Shared Function Checksum(ByVal Data() As Byte, ByVal Count As Integer) As Byte()
        Dim Sum As Long
        For i = 0 To Count - 1
            Sum = (Sum + Data(i)) And &HFFFFFFFFL
        Next
        Return {CByte(Sum >> 24), CByte((Sum >> 16) And &HFF), CByte((Sum >> 8) And &HFF), CByte(Sum And &HFF)}
    End Function

    Private Shared Function Frame(ByVal Status As String) As Byte()
        Return Latin1.GetBytes(XOFF & Status & vbCrLf & XON)
    End Function

    Private Shared Function Shown(ByVal Line As String) As String
        Dim Text As New String(Line.Select(Function(C) If(C < " "c OrElse C > "~"c, "?"c, C)).ToArray())
        Return If(Text.Length > 40, Text.Substring(0, 40) & "...", Text)
    End Function

    Private Shared Sub Log(ByVal Text As String)
        Console.WriteLine(Date.Now.ToString("HH:mm:ss ") & Text)
    End Sub

    ''' <summary>
    ''' A download reply: the data, its checksum, XON.
    ''' </summary>
    Private Sub SendData(ByVal Data() As Byte)
        Send(Data.Concat(Checksum(Data, Data.Length)).Concat({CByte(17)}).ToArray())
    End Sub

    Private Sub Send(ByVal Data() As Byte)
        Dim Done As Integer
        Dim Progress As Date = Date.UtcNow
        Do While Done < Data.Length
            Dim Rest() As Byte = Data.Skip(Done).ToArray()
            Dim Count As Integer = write(m_master, Rest, New IntPtr(Rest.Length)).ToInt32()
            If Count > 0 Then
                Done += Count
                Progress = Date.UtcNow
            ElseIf m_stopping OrElse (Date.UtcNow - Progress).TotalSeconds > 10 Then
                Log("  reply cut short: nobody reads the port")
                Return
            Else
                Thread.Sleep(10)
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Adds the bytes waiting on the master to m_input; False if there were none.
    ''' </summary>
    Private Function Receive() As Boolean
        Dim Count As Integer
        ' FIONREAD: bytes waiting.
        If ioctl(m_master, &H541B, Count) <> 0 OrElse Count = 0 Then Return False
        Dim Data(Count - 1) As Byte
        Count = read(m_master, Data, New IntPtr(Count)).ToInt32()
        If Count <= 0 Then Return False
        m_input.AddRange(Data.Take(Count))
        Return True
    End Function

    ''' <summary>
    ''' The next line up to CR (without it), or Nothing if no whole line has arrived.
    ''' </summary>
    Private Function TakeLine() As String
        Dim Index As Integer = m_input.IndexOf(13)
        If Index < 0 Then Return Nothing
        Dim Line As String = Latin1.GetString(m_input.ToArray(), 0, Index)
        m_input.RemoveRange(0, Index + 1)
        Return Line.Trim(ChrW(10), " "c, ChrW(0))
    End Function

    ''' <summary>
    ''' Count bytes, or Nothing after UPLOAD_TIMEOUT_MS of silence, on Stop or on a dropped carrier.
    ''' </summary>
    Private Function ReceiveBytes(ByVal Count As Integer) As Byte()
        Dim LastData As Date = Date.UtcNow
        Do While m_input.Count < Count
            If m_stopping OrElse m_drop Then Return Nothing
            If Receive() Then
                LastData = Date.UtcNow
            ElseIf (Date.UtcNow - LastData).TotalMilliseconds > UPLOAD_TIMEOUT_MS Then
                Return Nothing
            Else
                Thread.Sleep(10)
            End If
        Loop
        Dim Data() As Byte = m_input.GetRange(0, Count).ToArray()
        m_input.RemoveRange(0, Count)
        Return Data
    End Function

End Class
