Imports Series_2000_Controls

Public Class frmSetupPortWorker_Search
  Inherits Worker

#Region "Declarations"

  ' Class variables
  Private m_com_ports As Integer()

#End Region

  ' Initializes a new instance of the frmSetupPortWorker_Search class.
  Public Sub New(ByVal Title As String)
    MyBase.New(Title)
  End Sub

  ' Gets a list of available COM ports
  Public ReadOnly Property COMPorts() As Integer()
    Get
      Return m_com_ports
    End Get
  End Property

  Protected Overrides Sub Start()

    Try
      ' Set the current task
      MyBase.CurrentTask = "Searching for COM Ports..."
      Dim ports As New Collections.ArrayList
      ' Create a new com device
      Dim port As DesktopSerialIO.SerialIO.SerialPort = Comms.ComTransport.CreateComDevice
      ' Each port from 1 to 256 is probed by opening and closing it. Any exception counts as
      ' unavailable. Progress is 100 * xx / 256, e.g. port 128 gives 50.
      Dim xx As Integer = 1
      Do
        Try
          ' Set the port number
          port.CommPort = xx
          port.PortOpen = True
          port.PortOpen = False
          ports.Add(xx)
        Catch Ex As Exception
          ' Ignore exception
        End Try
        ' Set the calculated percent complete
        MyBase.PercentComplete = CInt(100 * xx / 256)
        ' Check if the task has been cancelled
        If MyBase.TaskCancelled Then Exit Do
        xx += 1
      Loop While xx <= 256
      ' With no ports found this becomes ReDim(-1), which gives an empty array rather than
      ' Nothing.
      ReDim m_com_ports(ports.Count - 1)
      For xx = 0 To m_com_ports.Length - 1
        m_com_ports(xx) = CType(ports.Item(xx), Integer)
      Next
    Catch Ex As Exception
      MyBase.SetTaskAsFailed("Failed to Find Ports", Nothing)
    End Try

  End Sub

End Class
