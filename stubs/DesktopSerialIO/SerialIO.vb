' Stands in for the DesktopSerialIO serial-port library (DesktopSerialIO.SerialIO.SerialPort),
' which is not available here. Only the members the program calls. COMn is the device file named
' by the environment variable DESKTOPSERIALIO_COMn, read when the port is opened, for example
' DESKTOPSERIALIO_COM3=/dev/pts/4. An unmapped, absent or busy port does not open.
' The device is driven through libc: Mono's System.IO.Ports.SerialPort.Open always sets the DTR
' line, which a pseudo-terminal does not have, so it cannot open one.
Imports System.Threading

Namespace SerialIO

    Public Class SerialPort

        Private Declare Function open Lib "libc" (ByVal Path As String, ByVal Flags As Integer) As Integer
        Private Declare Function close Lib "libc" (ByVal Fd As Integer) As Integer
        Private Declare Function read Lib "libc" (ByVal Fd As Integer, ByVal Buffer() As Byte, ByVal Count As IntPtr) As IntPtr
        Private Declare Function write Lib "libc" (ByVal Fd As Integer, ByVal Buffer() As Byte, ByVal Count As IntPtr) As IntPtr
        Private Declare Function ioctl Lib "libc" (ByVal Fd As Integer, ByVal Request As Integer, ByRef Count As Integer) As Integer
        Private Declare Function flock Lib "libc" (ByVal Fd As Integer, ByVal Operation As Integer) As Integer
        Private Declare Function tcgetattr Lib "libc" (ByVal Fd As Integer, ByVal Termios() As Byte) As Integer
        Private Declare Function tcsetattr Lib "libc" (ByVal Fd As Integer, ByVal Action As Integer, ByVal Termios() As Byte) As Integer
        Private Declare Sub cfmakeraw Lib "libc" (ByVal Termios() As Byte)
        Private Declare Function cfsetspeed Lib "libc" (ByVal Termios() As Byte, ByVal Speed As Integer) As Integer

        ''' <summary>
        ''' Raised when bytes arrive while the port is open: on the thread that last wrote to the
        ''' port while it lives (a worker, whose waits pump messages and read what OnComm
        ''' gathers), else on the thread that created the port if that thread has a
        ''' SynchronizationContext (the UI thread), else on the reader thread.
        ''' </summary>
        Public Event OnComm()

        Public Property DataBits As Integer = 8
        Public Property StopBits As Integer = 1
        Public Property BitRate As Integer = 9600
        Public Property CommPort As Integer
        Public Property EnableOnComm As Boolean

        Private ReadOnly m_context As SynchronizationContext = SynchronizationContext.Current
        Private ReadOnly m_input As New List(Of Byte)
        Private m_fd As Integer = -1
        Private m_reader As Thread
        Private m_reading As Boolean
        Private m_writer As Thread
        Private m_writer_control As Windows.Forms.Control

        Public Property PortOpen As Boolean
            Get
                Return m_fd >= 0
            End Get
            Set(ByVal Value As Boolean)
                If Value = PortOpen Then Return
                If Value Then OpenPort() Else ClosePort()
            End Set
        End Property

        Private Sub OpenPort()
            Dim Path As String = Environment.GetEnvironmentVariable("DESKTOPSERIALIO_COM" & CommPort)
            If String.IsNullOrEmpty(Path) Then Throw New System.IO.IOException("COM" & CommPort & " is not mapped")
            ' O_RDWR Or O_NOCTTY
            Dim Fd As Integer = open(Path, &H102)
            If Fd < 0 Then Throw New System.IO.IOException("COM" & CommPort & ": cannot open " & Path)
            ' Raw 8N1 at BitRate: no parity, no handshake, XON and XOFF are data. The lock
            ' (LOCK_EX Or LOCK_NB) makes a port held elsewhere busy.
            Dim Termios(255) As Byte
            If flock(Fd, 6) <> 0 OrElse tcgetattr(Fd, Termios) <> 0 Then
                close(Fd)
                Throw New System.IO.IOException("COM" & CommPort & " is busy or not a serial port")
            End If
            cfmakeraw(Termios)
            cfsetspeed(Termios, BitRate)
            tcsetattr(Fd, 0, Termios)
            m_fd = Fd
            m_reading = True
            m_reader = New Thread(AddressOf ReadLoop)
            m_reader.IsBackground = True
            m_reader.Start()
        End Sub

        Private Sub ClosePort()
            m_reading = False
            ' From inside an OnComm raised on the reader thread the loop ends by itself.
            If Thread.CurrentThread IsNot m_reader Then m_reader.Join()
            close(m_fd)
            m_fd = -1
        End Sub

        Private Sub ReadLoop()
            Dim Count As Integer
            Do While m_reading
                ' FIONREAD: bytes waiting.
                If ioctl(m_fd, &H541B, Count) <> 0 OrElse Count = 0 Then
                    Thread.Sleep(10)
                    Continue Do
                End If
                Dim Data(Count - 1) As Byte
                Count = read(m_fd, Data, New IntPtr(Count)).ToInt32()
                SyncLock m_input
                    m_input.AddRange(Data.Take(Count))
                End SyncLock
                If EnableOnComm Then
                    Dim Writer As Thread = m_writer, WriterControl As Windows.Forms.Control = m_writer_control
                    If Writer IsNot Nothing AndAlso Writer.IsAlive AndAlso WriterControl.IsHandleCreated Then
                        WriterControl.BeginInvoke(New Windows.Forms.MethodInvoker(Sub() RaiseEvent OnComm()))
                    ElseIf m_context Is Nothing Then
                        RaiseEvent OnComm()
                    Else
                        m_context.Post(Sub(State) RaiseEvent OnComm(), Nothing)
                    End If
                End If
            Loop
        End Sub

        ''' <summary>
        ''' Writes the bytes in order.
        ''' </summary>
        Public Sub Output(ByVal Data() As Byte)
            If m_writer IsNot Thread.CurrentThread Then
                Dim WriterControl As New Windows.Forms.Control()
                WriterControl.CreateControl()
                m_writer_control = WriterControl
                m_writer = Thread.CurrentThread
            End If
            If write(m_fd, Data, New IntPtr(Data.Length)).ToInt32() <> Data.Length Then
                Throw New System.IO.IOException("COM" & CommPort & ": write failed")
            End If
        End Sub

        ''' <summary>
        ''' Every byte received since the last call, removed from the buffer.
        ''' </summary>
        Public Function InputArray() As Byte()
            SyncLock m_input
                Dim Data() As Byte = m_input.ToArray()
                m_input.Clear()
                Return Data
            End SyncLock
        End Function

    End Class

End Namespace
