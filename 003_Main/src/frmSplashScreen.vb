Imports System.Threading

Public Class frmSplashScreen

#Region "Constructors"
    Public Sub New(ByRef Worker As Series_2000_Controls.Worker)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'Modifiy the forms properties
        Me.AcceptButton = Nothing
        ' Clearing both buttons stops Enter and Esc from closing the splash while the work
        ' runs.
        Me.CancelButton = Nothing
        btnOK.Visible = False
        Me.Text = Worker.Title

        'Set the class's worker
        m_worker = Worker

    End Sub
#End Region

#Region "Members Variables"
    Private WithEvents m_worker As Series_2000_Controls.Worker
#End Region

#Region "Properties"
    ''' <summary>
    ''' A new task restarts the progress at zero.
    ''' </summary>
    Public WriteOnly Property CurrentTask() As String
        Set(ByVal Value As String)
            Me.PercentComplete = 0
        End Set
    End Property
    ''' <summary>
    ''' Clamps to 0..100, so 130 becomes 100 and -5 becomes 0.
    ''' </summary>
    Public WriteOnly Property PercentComplete() As Integer
        Set(ByVal Value As Integer)
            If (Value > 100) Then Value = 100
            If (Value < 0) Then Value = 0
        End Set
    End Property
#End Region

#Region "Event Handlers"
    Private Sub m_worker_TaskChanged(ByVal Task As String) Handles m_worker.TaskChanged
        Me.CurrentTask = Task
    End Sub
    Private Sub m_worker_PercentChanged(ByVal Value As Integer) Handles m_worker.PercentChanged
        Me.PercentComplete = Value
    End Sub
#End Region

    ''' <summary>
    ''' Runs on the thread started in Load, not on the form's own thread, so the form is closed
    ''' on its own thread.
    ''' </summary>
    Public Sub ActivateTask()
        'Do the work
        m_worker.DoWork()

        'Tell the form it's done the requried task
        Me.Invoke(Sub()
                      Me.PercentComplete = 100
                      Me.Close()
                      Me.Invalidate()
                  End Sub)
    End Sub
    Private Sub frmSplashScreen_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Load returns straight away, so the form can show while DoWork runs.
        Dim newThread As New Thread(AddressOf ActivateTask)
        newThread.Start()
    End Sub

End Class
