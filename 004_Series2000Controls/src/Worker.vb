''' <summary>
''' Base for a long-running job: a caller runs DoWork, which runs the subclass's Start. Start
''' reports progress, current task, result text and whether cancelling is allowed by assigning the
''' write-only properties, each of which only raises its matching event. Cancelling is a flag that
''' Start must poll itself. Failure is stored by SetTaskAsFailed and read back through TaskFailed,
''' ErrorMessage and ErrorSuggestedAction.
''' </summary>
Public MustInherit Class Worker

    Protected m_title As String

    ''' <summary>
    ''' MsgResult is passed ByRef so a handler can write the user's answer back, and QueryContinue
    ''' returns it.
    ''' </summary>
    Public Event ShowWarning(ByVal Warning As String, ByVal SpecificPoints() As String, ByRef MsgResult As MsgBoxResult)
    Public Event PercentChanged(ByVal Value As Integer)
    Public Event AllowCancelChanged(ByVal Value As Boolean)
    Public Event ResultChanged(ByVal Result As String)
    Public Event TaskChanged(ByVal Task As String)

    Protected MustOverride Sub Start()

    Public Sub New(ByVal Title As String)
        m_title = Title
    End Sub

    Public ReadOnly Property Title() As String
        Get
            Return m_title
        End Get
    End Property

    Private m_task_cancelled As Boolean
    Public Property TaskCancelled() As Boolean
        Get
            Return m_task_cancelled
        End Get
        Set(ByVal Value As Boolean)
            ' Once set, the flag is cleared only through this setter.
            m_task_cancelled = Value
        End Set
    End Property

    Private m_task_failed As Boolean
    Public ReadOnly Property TaskFailed() As Boolean
        Get
            Return m_task_failed
        End Get
    End Property

    Protected m_error_message As String
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return m_error_message
        End Get
    End Property

    Protected m_error_suggested_action() As String
    Public ReadOnly Property ErrorSuggestedAction() As String()
        Get
            Return m_error_suggested_action
        End Get
    End Property

    Protected WriteOnly Property AllowCancel() As Boolean
        Set(ByVal Value As Boolean)
            RaiseEvent AllowCancelChanged(Value)
        End Set
    End Property

    Protected WriteOnly Property CurrentTask() As String
        Set(ByVal Value As String)
            RaiseEvent TaskChanged(Value)
        End Set
    End Property

    Protected WriteOnly Property CurrentResult() As String
        Set(ByVal Value As String)
            RaiseEvent ResultChanged(Value)
        End Set
    End Property

    Protected WriteOnly Property PercentComplete() As Integer
        Set(ByVal Value As Integer)
            RaiseEvent PercentChanged(Value)
        End Set
    End Property

    '---------------------------------------------------------------------

    Public Sub DoWork()
        ' Start runs on the caller's thread, and every event it raises is handled on that same
        ' thread before the next step runs.
        Start()
    End Sub

    Public Sub CancelTask()
        m_task_cancelled = True
    End Sub

    Public Sub SetTaskAsFailed( _
        ByVal ErrorMessage As String, _
        ByVal ParamArray ErrorSuggestedAction() As String)
        m_error_message = ErrorMessage
        ' With no actions passed, ParamArray supplies an empty array rather than Nothing.
        m_error_suggested_action = ErrorSuggestedAction
        m_task_failed = True
    End Sub

    Public Function QueryContinue( _
        ByVal Warning As String, _
        ByVal SpecificPoints() As String) As MsgBoxResult
        Dim MsgResult As MsgBoxResult
        ' If no handler is attached, MsgResult keeps its default of 0, which matches no
        ' MsgBoxResult member.
        RaiseEvent ShowWarning(Warning, SpecificPoints, MsgResult)
        Return MsgResult
    End Function

End Class
