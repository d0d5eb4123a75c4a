Partial Class frmAccess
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

    Protected Friend WithEvents btnCancel As System.Windows.Forms.Button
    Protected Friend WithEvents numStartID As Series_2000_Controls.NumericUpDown
    Protected Friend WithEvents btnOK As System.Windows.Forms.Button
    Protected Friend WithEvents cboAccessLevel As System.Windows.Forms.ComboBox
    Friend WithEvents lblStartID As System.Windows.Forms.Label
    Friend WithEvents lblEndID As System.Windows.Forms.Label
    Friend WithEvents lblAccessLevel As System.Windows.Forms.Label
    Protected Friend WithEvents numEndID As Series_2000_Controls.NumericUpDown
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.numStartID = New Series_2000_Controls.NumericUpDown()
        Me.numEndID = New Series_2000_Controls.NumericUpDown()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblStartID = New System.Windows.Forms.Label()
        Me.lblEndID = New System.Windows.Forms.Label()
        Me.cboAccessLevel = New System.Windows.Forms.ComboBox()
        Me.lblAccessLevel = New System.Windows.Forms.Label()
        CType(Me.numStartID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numEndID, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'numStartID
        '
        Me.numStartID.Location = New System.Drawing.Point(8, 32)
        Me.numStartID.Name = "numStartID"
        Me.numStartID.Size = New System.Drawing.Size(128, 20)
        Me.numStartID.TabIndex = 0
        '
        'numEndID
        '
        Me.numEndID.Location = New System.Drawing.Point(144, 32)
        Me.numEndID.Name = "numEndID"
        Me.numEndID.Size = New System.Drawing.Size(128, 20)
        Me.numEndID.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(210, 134)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(130, 134)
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
        'lblEndID
        '
        Me.lblEndID.Location = New System.Drawing.Point(144, 16)
        Me.lblEndID.Name = "lblEndID"
        Me.lblEndID.Size = New System.Drawing.Size(80, 16)
        Me.lblEndID.TabIndex = 0
        Me.lblEndID.Text = "End ID"
        '
        'cboAccessLevel
        '
        Me.cboAccessLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccessLevel.Location = New System.Drawing.Point(8, 80)
        Me.cboAccessLevel.Name = "cboAccessLevel"
        Me.cboAccessLevel.Size = New System.Drawing.Size(128, 21)
        Me.cboAccessLevel.TabIndex = 2
        '
        'lblAccessLevel
        '
        Me.lblAccessLevel.Location = New System.Drawing.Point(8, 64)
        Me.lblAccessLevel.Name = "lblAccessLevel"
        Me.lblAccessLevel.Size = New System.Drawing.Size(80, 16)
        Me.lblAccessLevel.TabIndex = 0
        Me.lblAccessLevel.Text = "Access Level"
        '
        'frmAccess
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(290, 167)
        Me.Controls.Add(Me.lblAccessLevel)
        Me.Controls.Add(Me.cboAccessLevel)
        Me.Controls.Add(Me.numStartID)
        Me.Controls.Add(Me.numEndID)
        Me.Controls.Add(Me.lblEndID)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblStartID)
        Me.Name = "frmAccess"
        Me.Text = "frmAccess"
        CType(Me.numStartID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numEndID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
