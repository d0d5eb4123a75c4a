''' <summary>
''' Thrown inside a worker's Start to end the task; the worker hands the message and suggested
''' actions to SetTaskAsFailed.
''' </summary>
Public Class WorkerException
    Inherits System.Exception

    Private m_error_suggested_action() As String

    Public Sub New(ByVal ErrorMessage As String, ByVal ErrorSuggestedAction() As String)
        MyBase.New(ErrorMessage)
        m_error_suggested_action = ErrorSuggestedAction
    End Sub

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return MyBase.Message
        End Get
    End Property

    Public ReadOnly Property ErrorSuggestedAction() As String()
        Get
            Return m_error_suggested_action
        End Get
    End Property

End Class
