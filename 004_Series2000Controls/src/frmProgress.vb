''' <summary>
''' Runs a worker on a thread of its own and shows its task, progress and result. It closes with
''' DialogResult.OK when the work is over, whether it failed or not.
''' </summary>
Public Class frmProgress

#Region " Data Members "

    Private WithEvents m_worker As Worker
#End Region

#Region " Construction & Destruction "

    Public Sub New(ByVal Worker As Worker)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Text = Worker.Title
        m_worker = Worker
    End Sub

#End Region

#Region " Public Interface "

    Public WriteOnly Property CurrentTask() As String
        Set(ByVal Value As String)
            lblTask.Text = Value

            ' A new task starts with an empty bar and no result.
            PercentComplete = 0
            CurrentResult = String.Empty

            Me.Invalidate()
        End Set
    End Property
    Public WriteOnly Property PercentComplete() As Integer
        Set(ByVal Value As Integer)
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
    Private Sub m_worker_AllowCancelChanged(ByVal Value As Boolean) Handles m_worker.AllowCancelChanged
        Me.Invoke(Sub() btnCancel.Visible = Value)
    End Sub
    ''' <summary>
    ''' MsgResult passes the user's Abort, Retry or Ignore choice back to the worker.
    ''' </summary>
    Private Sub m_worker_ShowWarning(ByVal Warning As String, ByVal SpecificPoints() As String, ByRef MsgResult As MsgBoxResult) Handles m_worker.ShowWarning
        Dim Msg As String = Warning
        If Not SpecificPoints Is Nothing Then
            Msg &= vbCrLf
            For i As Integer = 0 To SpecificPoints.Length - 1
                Msg &= vbCrLf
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

#End Region

#Region " Form Event Handlers "

    ''' <summary>
    ''' Runs on the thread started in Load, which may itself show dialogs.
    ''' </summary>
    Private Sub ActivateTask()
        m_worker.DoWork()
        Me.Invoke(Sub()
                      ' The worker may outlive the dialog (its transport still raises events).
                      m_worker = Nothing
                      PercentComplete = 100
                      Me.DialogResult = DialogResult.OK
                      Me.Close()
                  End Sub)
    End Sub
    Private Sub frmProgress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TaskThread As New Threading.Thread(AddressOf ActivateTask)
        TaskThread.SetApartmentState(Threading.ApartmentState.STA)
        TaskThread.Start()
    End Sub

#End Region

End Class
