''' <summary>
''' Read-only record of one configuration problem: a group naming where it arose, a general message
''' and an optional specific detail. All three are fixed by the constructor. When the detail is
''' omitted it defaults to vbNullString, so SpecificErrorMessage then returns Nothing rather than an
''' empty string.
''' </summary>
Public Class ConfigError
    Private m_error_group As String
    Private m_error_message As String
    Private m_error_message_specific As String

    Public Sub New(ByVal ErrorGroup As String, ByVal ErrorMessage As String, Optional ByVal SpecificErrorMessage As String = vbNullString)
        m_error_group = ErrorGroup
        m_error_message = ErrorMessage
        m_error_message_specific = SpecificErrorMessage
    End Sub

    Public ReadOnly Property ErrorGroup() As String
        Get
            Return m_error_group
        End Get
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return m_error_message
        End Get
    End Property

    Public ReadOnly Property SpecificErrorMessage() As String
        Get
            Return m_error_message_specific
        End Get
    End Property
End Class
