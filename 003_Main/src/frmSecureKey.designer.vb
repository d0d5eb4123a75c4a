Partial Class frmSecureKey
#Region " Windows Form Designer generated code "
    Inherits Series_2000_Controls.frmDialog 'frmDialog

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected Friend WithEvents btnCancel As System.Windows.Forms.Button
    Protected Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblStartID As System.Windows.Forms.Label
    Friend WithEvents lblEndID As System.Windows.Forms.Label
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Protected Friend WithEvents grpSecureCall As System.Windows.Forms.GroupBox
    Protected Friend WithEvents chkSecureCallIDEnabled As System.Windows.Forms.CheckBox
    Protected Friend WithEvents numStartID As Series_2000_Controls.NumericUpDown
    Protected Friend WithEvents numEndID As Series_2000_Controls.NumericUpDown
    Protected Friend WithEvents numKey As Series_2000_Controls.NumericUpDown
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.numStartID = New Series_2000_Controls.NumericUpDown
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblStartID = New System.Windows.Forms.Label
        Me.numEndID = New Series_2000_Controls.NumericUpDown
        Me.lblEndID = New System.Windows.Forms.Label
        Me.lblKey = New System.Windows.Forms.Label
        Me.numKey = New Series_2000_Controls.NumericUpDown
        Me.grpSecureCall = New System.Windows.Forms.GroupBox
        Me.chkSecureCallIDEnabled = New System.Windows.Forms.CheckBox
        Me.grpSecureCall.SuspendLayout()
        Me.SuspendLayout()
        '
        'numStartID
        '
        Me.numStartID.Location = New System.Drawing.Point(8, 32)
        Me.numStartID.Name = "numStartID"
        Me.numStartID.Size = New System.Drawing.Size(128, 20)
        Me.numStartID.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(210, 166)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnOK.Location = New System.Drawing.Point(130, 166)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        '
        'lblStartID
        '
        Me.lblStartID.Location = New System.Drawing.Point(8, 16)
        Me.lblStartID.Name = "lblStartID"
        Me.lblStartID.Size = New System.Drawing.Size(80, 16)
        Me.lblStartID.TabIndex = 0
        Me.lblStartID.Text = "Start ID"
        '
        'numEndID
        '
        Me.numEndID.Location = New System.Drawing.Point(144, 32)
        Me.numEndID.Name = "numEndID"
        Me.numEndID.Size = New System.Drawing.Size(128, 20)
        Me.numEndID.TabIndex = 1
        '
        'lblEndID
        '
        Me.lblEndID.Location = New System.Drawing.Point(144, 16)
        Me.lblEndID.Name = "lblEndID"
        Me.lblEndID.Size = New System.Drawing.Size(80, 16)
        Me.lblEndID.TabIndex = 0
        Me.lblEndID.Text = "End ID"
        '
        'lblKey
        '
        Me.lblKey.Location = New System.Drawing.Point(48, 40)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(80, 16)
        Me.lblKey.TabIndex = 0
        Me.lblKey.Text = "SecureCall ID"
        '
        'numKey
        '
        Me.numKey.Location = New System.Drawing.Point(128, 40)
        Me.numKey.Name = "numKey"
        Me.numKey.Size = New System.Drawing.Size(128, 20)
        Me.numKey.TabIndex = 1
        '
        'grpSecureCall
        '
        Me.grpSecureCall.Controls.Add(Me.chkSecureCallIDEnabled)
        Me.grpSecureCall.Controls.Add(Me.lblKey)
        Me.grpSecureCall.Controls.Add(Me.numKey)
        Me.grpSecureCall.Location = New System.Drawing.Point(8, 72)
        Me.grpSecureCall.Name = "grpSecureCall"
        Me.grpSecureCall.Size = New System.Drawing.Size(272, 72)
        Me.grpSecureCall.TabIndex = 2
        Me.grpSecureCall.TabStop = False
        Me.grpSecureCall.Text = "SecureCall"
        '
        'chkSecureCallIDEnabled
        '
        Me.chkSecureCallIDEnabled.Location = New System.Drawing.Point(8, 16)
        Me.chkSecureCallIDEnabled.Name = "chkSecureCallIDEnabled"
        Me.chkSecureCallIDEnabled.Size = New System.Drawing.Size(72, 16)
        Me.chkSecureCallIDEnabled.TabIndex = 0
        Me.chkSecureCallIDEnabled.Text = "Enabled"
        '
        'frmSecureKey
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(290, 199)
        Me.Controls.Add(Me.grpSecureCall)
        Me.Controls.Add(Me.numEndID)
        Me.Controls.Add(Me.numStartID)
        Me.Controls.Add(Me.lblEndID)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblStartID)
        Me.Name = "frmSecureKey"
        Me.Text = "frmAccess"
        Me.grpSecureCall.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
