Partial Class frmDateTime
    Inherits Series_2000_Controls.frmDialog
    Protected Friend WithEvents btnCancel As System.Windows.Forms.Button
    Protected Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents numTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents numDate As System.Windows.Forms.DateTimePicker

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblTime = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.numTime = New System.Windows.Forms.DateTimePicker
        Me.numDate = New System.Windows.Forms.DateTimePicker
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(138, 78)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(58, 78)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'lblTime
        '
        Me.lblTime.Location = New System.Drawing.Point(16, 16)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(64, 16)
        Me.lblTime.TabIndex = 0
        Me.lblTime.Text = "Time"
        '
        'lblDate
        '
        Me.lblDate.Location = New System.Drawing.Point(88, 16)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(64, 16)
        Me.lblDate.TabIndex = 0
        Me.lblDate.Text = "Date"
        '
        'numTime
        '
        Me.numTime.CustomFormat = "HH:mm"
        Me.numTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.numTime.Location = New System.Drawing.Point(16, 32)
        Me.numTime.Name = "numTime"
        Me.numTime.ShowUpDown = True
        Me.numTime.Size = New System.Drawing.Size(64, 20)
        Me.numTime.TabIndex = 0
        '
        'numDate
        '
        Me.numDate.CustomFormat = ""
        Me.numDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.numDate.Location = New System.Drawing.Point(88, 32)
        Me.numDate.Name = "numDate"
        Me.numDate.ShowUpDown = True
        Me.numDate.Size = New System.Drawing.Size(112, 20)
        Me.numDate.TabIndex = 1
        '
        'frmDateTime
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(218, 111)
        Me.Controls.Add(Me.numTime)
        Me.Controls.Add(Me.numDate)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblTime)
        Me.Name = "frmDateTime"
        Me.Text = "frmDateTime"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
