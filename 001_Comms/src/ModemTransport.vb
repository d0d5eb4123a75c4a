''' <summary>
''' Runs ComTransport at 9600 bit/s and holds a Connected flag, which the base receive handler
''' clears on NO CARRIER.
''' </summary>
Public Class ModemTransport : Inherits ComTransport

    Private m_connected As Boolean

    Public Sub New(ByVal COMPort As Integer)
        MyBase.New(9600, COMPort)
    End Sub

    Public Property Connected() As Boolean
        Get
            Return m_connected
        End Get
        Set(ByVal Value As Boolean)
            m_connected = Value
        End Set
    End Property
End Class
