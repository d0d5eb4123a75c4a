' Runs a ClientWorker_Connect job on a background thread and shows its progress in this dialog.
' Loading the form starts a thread that calls the worker's DoWork. The worker's events are routed
' back onto the dialog's thread to update the task label, progress bar, result text and button
' visibility. Cancel and Kick Modem clicks are passed straight to the worker. When DoWork returns,
' the dialog drops the worker, fills the bar and closes itself.
Option Strict On

Public Class frmConnect

#Region " Data Members "

    Private WithEvents m_worker As ClientWorker_Connect
#End Region

#Region " Construction & Destruction "

    Public Sub New(ByRef Worker As ClientWorker_Connect)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Text = Worker.Title
        m_worker = Worker
    End Sub

#End Region

#Region " Public Interface "

    Public WriteOnly Property CurrentTask() As String
        Set(ByVal Value As String)
            lblTask.Text = Value

            ' Starting a new task resets progress and result, so values left over from the
            ' previous task are not shown next to the new label.
            PercentComplete = 0
            CurrentResult = String.Empty

            Me.Invalidate()
        End Set
    End Property
    Public WriteOnly Property PercentComplete() As Integer
        Set(ByVal Value As Integer)
            ' Clamping keeps the bar and the label in step, so 150 shows as 100% and -5 shows as
            ' 0%.
            If Value > 100 Then Value = 100
            If Value < 0 Then Value = 0

            barProgress.Value = Value
            lblPercentComplete.Text = CStr(Value) & "%"
        End Set
    End Property
    Public WriteOnly Property CurrentResult() As String
        Set(ByVal Value As String)
            lblResult.Text = Value
        End Set
    End Property

#End Region

#Region " Worker Event Handlers "

    ' The worker raises its events on its own thread; the controls change on the dialog's.
    Private Sub m_worker_TaskChanged(ByVal Task As String) Handles m_worker.TaskChanged
        Me.Invoke(Sub() CurrentTask = Task)
    End Sub
    Private Sub m_worker_PercentChanged(ByVal Value As Integer) Handles m_worker.PercentChanged
        Me.Invoke(Sub() PercentComplete = Value)
    End Sub
    Private Sub m_worker_ResultChanged(ByVal Result As String) Handles m_worker.ResultChanged
        Me.Invoke(Sub() CurrentResult = Result)
    End Sub
    Private Sub m_worker_AllowKickModemChanged(ByVal Value As Boolean) Handles m_worker.AllowKickModemChanged
        Me.Invoke(Sub() btnKickModem.Visible = Value)
    End Sub
    Private Sub m_worker_AllowCancelChanged(ByVal Value As Boolean) Handles m_worker.AllowCancelChanged
        Me.Invoke(Sub() btnCancel.Visible = Value)
    End Sub
    ''' <summary>
    ''' MsgResult is passed ByRef, so the button the user picks goes back to the worker that raised
    ''' the event.
    ''' </summary>
    Private Sub m_worker_ShowWarning(ByVal Warning As String, ByVal SpecificPoints() As String, ByRef MsgResult As MsgBoxResult) Handles m_worker.ShowWarning
        Dim Msg As String = Warning
        ' Expand out specific points
        If Not SpecificPoints Is Nothing Then
            Msg &= vbCrLf
            For i As Integer = 0 To SpecificPoints.Length - 1
                Msg &= vbCrLf
                ' Limit the number of points reported
                If i = 19 Then
                    Msg &= "(more points than can be displayed)"
                    Exit For
                Else
                    Msg &= "- " + SpecificPoints(i)
                End If
            Next
        End If
        MsgResult = MsgBox(Msg, MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore, "WARNING - " & Warning)
    End Sub

#End Region

#Region " Control Event Handlers "

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_worker.CancelTask()
    End Sub
    Private Sub btnKickModem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKickModem.Click
        m_worker.KickModem()
    End Sub

#End Region

#Region " Form Event Handlers "

    ''' <summary>
    ''' Runs on the thread started in Load. DoWork blocks until the job ends, and only then are the
    ''' closing steps marshalled to the dialog's thread.
    ''' </summary>
    Public Sub ActivateTask()
        m_worker.DoWork()
        Me.Invoke(Sub()
                      ' The worker's transport outlives this dialog and still raises its events.
                      m_worker = Nothing
                      PercentComplete = 100
                      Me.Close()
                  End Sub)
    End Sub
    Private Sub frmConnect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' DoWork runs off the UI thread, so the dialog keeps painting and the Cancel and Kick
        ' Modem buttons still respond while the job runs.
        Dim TaskThread As New Threading.Thread(AddressOf ActivateTask)
        TaskThread.Start()
    End Sub

#End Region

End Class
