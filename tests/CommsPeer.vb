Imports System.Threading

''' <summary>
''' The Interconnect's end of a serial line: a pseudo-terminal whose slave side is mapped to its own
''' COM number (DESKTOPSERIALIO_COMn). Each step waits until that many bytes have come in all, then
''' sends its reply.
''' </summary>
Friend Class CommsPeer : Implements IDisposable

    Private Declare Function posix_openpt Lib "libc" (ByVal Flags As Integer) As Integer
    Private Declare Function grantpt Lib "libc" (ByVal Fd As Integer) As Integer
    Private Declare Function unlockpt Lib "libc" (ByVal Fd As Integer) As Integer
    Private Declare Function ptsname Lib "libc" (ByVal Fd As Integer) As IntPtr
    Private Declare Function read Lib "libc" (ByVal Fd As Integer, ByVal Buffer() As Byte, ByVal Count As IntPtr) As IntPtr
    Private Declare Function write Lib "libc" (ByVal Fd As Integer, ByVal Buffer() As Byte, ByVal Count As IntPtr) As IntPtr
    Private Declare Function close Lib "libc" (ByVal Fd As Integer) As Integer

    Private Shared s_last_com As Integer = 100
    Public ReadOnly Com As Integer = Interlocked.Increment(s_last_com)
    Private ReadOnly m_received As New Text.StringBuilder
    Private ReadOnly m_fd As Integer
    Private ReadOnly m_thread As Thread
    Private m_stop As Boolean

    Public Sub New(ParamArray Steps() As (Count As Integer, Reply As String))
        ' O_RDWR Or O_NOCTTY Or O_NONBLOCK: a read with nothing to read returns at once.
        m_fd = posix_openpt(&H902)
        grantpt(m_fd)
        unlockpt(m_fd)
        Environment.SetEnvironmentVariable("DESKTOPSERIALIO_COM" & Com, Runtime.InteropServices.Marshal.PtrToStringAnsi(ptsname(m_fd)))
        m_thread = New Thread(Sub() Serve(Steps))
        m_thread.IsBackground = True
        m_thread.Start()
    End Sub

    Private Sub Serve(Steps() As (Count As Integer, Reply As String))
        Dim Buffer(4095) As Byte
        For Each [Step] In Steps
            Do While m_received.Length < [Step].Count
                If m_stop Then Return
                Dim Count As Integer = read(m_fd, Buffer, New IntPtr(Buffer.Length)).ToInt32()
                If Count <= 0 Then Thread.Sleep(5)
                For i = 0 To Count - 1
                    m_received.Append(ChrW(Buffer(i)))
                Next
            Loop
            Dim Reply() As Byte = [Step].Reply.Select(Function(C) CByte(AscW(C))).ToArray()
            write(m_fd, Reply, New IntPtr(Reply.Length))
        Next
    End Sub

    ''' <summary>
    ''' Stops the peer and returns every byte it read, one character per byte.
    ''' </summary>
    Public Function Finish() As String
        m_stop = True
        m_thread.Join()
        Return m_received.ToString()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Finish()
        close(m_fd)
        Environment.SetEnvironmentVariable("DESKTOPSERIALIO_COM" & Com, Nothing)
    End Sub

End Class

''' <summary>
''' What the program's UI thread has: a SynchronizationContext whose posts run on this thread when
''' it pumps messages (Application.DoEvents). Mono's own WindowsFormsSynchronizationContext posts
''' to the first thread that made one, so each test thread gets its own.
''' </summary>
Friend Class UiThreadContext : Inherits SynchronizationContext : Implements IDisposable

    Private ReadOnly m_previous As SynchronizationContext = Current
    Private ReadOnly m_control As New Windows.Forms.Control()

    Public Sub New()
        ' Nor may WinForms put its own in place of this one when a form is shown.
        Windows.Forms.WindowsFormsSynchronizationContext.AutoInstall = False
        m_control.CreateControl()
        SetSynchronizationContext(Me)
    End Sub

    Public Overrides Sub Post(ByVal Callback As SendOrPostCallback, ByVal State As Object)
        m_control.BeginInvoke(Callback, State)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SetSynchronizationContext(m_previous)
        m_control.Dispose()
    End Sub

End Class
