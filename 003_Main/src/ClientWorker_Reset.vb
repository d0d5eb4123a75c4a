Public Class ClientWorker_Reset
    Inherits Series_2000_Controls.Worker

#Region "Private Variables..."
    Private WithEvents m_com_transport As Comms.ComTransport


#End Region

#Region "New(...)"
    Public Sub New(ByVal Title As String, ByVal COMTransport As Comms.ComTransport)
        MyBase.new(Title)


        m_com_transport = COMTransport


    End Sub

#End Region

#Region "CurrentTask/PercentComplete"
    Private Sub m_com_device_CurrentTaskChanged(ByVal Value As String) Handles m_com_transport.TaskChanged
        CurrentTask = Value
    End Sub
    Private Sub m_com_device_PercentCompleteChanged(ByVal Value As Integer) Handles m_com_transport.PercentChanged
        PercentComplete = Value
    End Sub

#End Region

#Region "IsTaskCancelled..."
    Public Function IsTaskCancelled() As Boolean

        Return TaskCancelled

    End Function
    ''' <summary>
    ''' Tries SendCommand up to 5 times and returns True only on success with no cancel. For
    ''' example, 4 failures and then a success leaves command_retries at 4, which passes.
    ''' </summary>
    Private Function Start_SendCommand(ByVal SendCommand As Comms.ComTransport.SendCommandDelegate) As Boolean

        ' Allow for a certain number of command retries
        Dim command_retries As Byte
        Do
            Dim result As Comms.TransportResultEnum = SendCommand()

            If (result = Comms.TransportResultEnum.TRANSPORTRESULT_OK) Then Exit Do

            ' Add to the number of retires
            command_retries += 1

            ' Lets pending UI messages, such as a cancel click, run between attempts so that
            ' TaskCancelled can see them.
            System.Windows.Forms.Application.DoEvents()

            ' If the user cancelled the command during SendCommand, exit NOW
            If (TaskCancelled()) Then

                ' Return false to exit the Worker_DoWork method
                Return (False)

            End If

        Loop While (command_retries <> 5)

        ' If the command has been tried unsuccessfully 5 times, exit
        If (command_retries = 5) Then

            ' Reached only after five failed attempts, because a success exits with fewer than 5.
            SetTaskAsFailed(String.Format("Communications Error on COM {0}", m_com_transport.COMPort), _
                            New String() {"Please check that the port is not in use by another program", _
                                        "Please check the physical connection"})
            Return (False)

        End If

        PercentComplete = 100

        ' A cancel set during the successful send still makes this return False.
        If (TaskCancelled()) Then

            Return (False)

        End If

        Return (True)

    End Function

#End Region

#Region "Start"
    ''' <summary>
    ''' Erases the Interconnect's call log.
    ''' </summary>
    Protected Overrides Sub Start()

        CurrentTask = "Resetting Billing Data..."
        Start_SendCommand(AddressOf m_com_transport.ResetBillingData)

    End Sub
#End Region

End Class
