Partial Public Class frmALEAccess
	Inherits Series_2000_Controls.frmDialog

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

	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents lblAccessLevel As System.Windows.Forms.Label
	Friend WithEvents cboAccessLevel As System.Windows.Forms.ComboBox
	Friend WithEvents lblSlot As System.Windows.Forms.Label
	Friend WithEvents txtSlot As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.btnCancel = New System.Windows.Forms.Button
		Me.btnOK = New System.Windows.Forms.Button
		Me.lblSlot = New System.Windows.Forms.Label
		Me.cboAccessLevel = New System.Windows.Forms.ComboBox
		Me.lblAccessLevel = New System.Windows.Forms.Label
		Me.txtSlot = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'btnCancel
		'
		Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(154, 82)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.TabIndex = 3
		Me.btnCancel.Text = "Cancel"
		'
		'btnOK
		'
		Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnOK.Location = New System.Drawing.Point(74, 82)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.TabIndex = 2
		Me.btnOK.Text = "OK"
		'
		'lblSlot
		'
		Me.lblSlot.Location = New System.Drawing.Point(8, 16)
		Me.lblSlot.Name = "lblSlot"
		Me.lblSlot.Size = New System.Drawing.Size(80, 16)
		Me.lblSlot.TabIndex = 0
		Me.lblSlot.Text = "Address ID"
		'
		'cboAccessLevel
		'
		Me.cboAccessLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboAccessLevel.Location = New System.Drawing.Point(96, 40)
		Me.cboAccessLevel.Name = "cboAccessLevel"
		Me.cboAccessLevel.Size = New System.Drawing.Size(128, 21)
		Me.cboAccessLevel.TabIndex = 1
		'
		'lblAccessLevel
		'
		Me.lblAccessLevel.Location = New System.Drawing.Point(8, 40)
		Me.lblAccessLevel.Name = "lblAccessLevel"
		Me.lblAccessLevel.Size = New System.Drawing.Size(80, 16)
		Me.lblAccessLevel.TabIndex = 0
		Me.lblAccessLevel.Text = "Access Level"
		'
		'txtSlot
		'
		Me.txtSlot.Location = New System.Drawing.Point(96, 16)
		Me.txtSlot.Name = "txtSlot"
		Me.txtSlot.Size = New System.Drawing.Size(48, 20)
		Me.txtSlot.TabIndex = 0
		'
		'frmALEAccess
		'
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(234, 111)
		Me.Controls.Add(Me.txtSlot)
		Me.Controls.Add(Me.lblAccessLevel)
		Me.Controls.Add(Me.cboAccessLevel)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.lblSlot)
		Me.Name = "frmALEAccess"
		Me.Text = "frmALEAccess"
		Me.ResumeLayout(False)

	End Sub

End Class
