''' <summary>
''' Worker exception whose message quotes the name of a constant the DLL does not contain, and which
''' offers no suggested actions.
''' </summary>
Friend Class DLLConstantException
  Inherits Series_2000_Controls.WorkerException
  Public Sub New(ByVal Constant As String)
    MyBase.New(String.Format("DLL does not contain constant {0}{1}{2}", Chr(34), Constant, Chr(34)), New String() {})
  End Sub
End Class
