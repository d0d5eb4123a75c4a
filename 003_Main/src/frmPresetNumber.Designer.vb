Partial Class frmPresetNumber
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
    Friend WithEvents lblPresetNumber As System.Windows.Forms.Label
    Friend WithEvents txtPresetNumber As Series_2000_Controls.NumberBox
    Friend WithEvents lblEntry As System.Windows.Forms.Label
    Friend WithEvents txtEntry As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Overloads Sub InitializeComponent()
        Me.lblPresetNumber = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.txtPresetNumber = New Series_2000_Controls.NumberBox
        Me.lblEntry = New System.Windows.Forms.Label
        Me.txtEntry = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblPresetNumber
        '
        Me.lblPresetNumber.Location = New System.Drawing.Point(8, 40)
        Me.lblPresetNumber.Name = "lblPresetNumber"
        Me.lblPresetNumber.Size = New System.Drawing.Size(80, 16)
        Me.lblPresetNumber.TabIndex = 0
        Me.lblPresetNumber.Text = "Preset Number"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = (CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(154, 82)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = (CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
        Me.btnOK.Location = New System.Drawing.Point(74, 82)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'txtPresetNumber
        '
        Me.txtPresetNumber.Location = New System.Drawing.Point(96, 40)
        Me.txtPresetNumber.MaxLength = 16
        Me.txtPresetNumber.Name = "txtPresetNumber"
        Me.txtPresetNumber.Size = New System.Drawing.Size(128, 20)
        Me.txtPresetNumber.TabIndex = 1
        Me.txtPresetNumber.Text = ""
        '
        'lblEntry
        '
        Me.lblEntry.Location = New System.Drawing.Point(8, 16)
        Me.lblEntry.Name = "lblEntry"
        Me.lblEntry.Size = New System.Drawing.Size(80, 16)
        Me.lblEntry.TabIndex = 0
        Me.lblEntry.Text = "Entry"
        '
        'txtEntry
        '
        Me.txtEntry.Location = New System.Drawing.Point(96, 16)
        Me.txtEntry.Name = "txtEntry"
        Me.txtEntry.Size = New System.Drawing.Size(48, 20)
        Me.txtEntry.TabIndex = 6
        Me.txtEntry.Text = ""
        '
        'frmPresetNumber
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(234, 111)
        Me.Controls.Add(Me.txtEntry)
        Me.Controls.Add(Me.lblEntry)
        Me.Controls.Add(Me.txtPresetNumber)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblPresetNumber)
        Me.Name = "frmPresetNumber"
        Me.Text = "frmPresetNumber"
        Me.ResumeLayout(False)

    End Sub

End Class
