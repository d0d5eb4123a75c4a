''' <summary>
''' Holds the application's software version as a compile-time string constant.
''' </summary>
Public Class ApplicationConstants
  Public Const SOFTWARE_VERSION As String = "2.4"
End Class
