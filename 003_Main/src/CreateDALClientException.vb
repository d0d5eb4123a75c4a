''' <summary>
''' A worker exception that passes its message and suggested actions unchanged to the base class.
''' </summary>
Friend Class CreateDALClientException
    Inherits Series_2000_Controls.WorkerException

    Public Sub New(ByVal ErrorMessage As String, ByVal ErrorSuggestedAction As String())

        MyBase.new(ErrorMessage, ErrorSuggestedAction)

    End Sub

End Class
