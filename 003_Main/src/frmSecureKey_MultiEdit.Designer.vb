Partial Class frmSecureKey_MultiEdit
    Inherits frmSecureKey

    <Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

    End Sub

End Class
