Partial Public Class frmAccess_Edit
	Inherits frmAccess

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        '
        'frmAccess_Edit
        '
    End Sub

End Class
