Partial Class frmConnect
    Inherits System.Windows.Forms.Form
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents barProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblTask As System.Windows.Forms.Label
    Friend WithEvents lblPercentComplete As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnKickModem As System.Windows.Forms.Button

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
        Me.barProgress = New System.Windows.Forms.ProgressBar
        Me.lblTask = New System.Windows.Forms.Label
        Me.lblPercentComplete = New System.Windows.Forms.Label
        Me.lblResult = New System.Windows.Forms.Label
        Me.btnKickModem = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(192, 72)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'barProgress
        '
        Me.barProgress.Location = New System.Drawing.Point(8, 32)
        Me.barProgress.Name = "barProgress"
        Me.barProgress.Size = New System.Drawing.Size(256, 23)
        Me.barProgress.TabIndex = 0
        '
        'lblTask
        '
        Me.lblTask.Location = New System.Drawing.Point(8, 16)
        Me.lblTask.Name = "lblTask"
        Me.lblTask.Size = New System.Drawing.Size(216, 24)
        Me.lblTask.TabIndex = 0
        Me.lblTask.Text = "Task"
        '
        'lblPercentComplete
        '
        Me.lblPercentComplete.Location = New System.Drawing.Point(224, 16)
        Me.lblPercentComplete.Name = "lblPercentComplete"
        Me.lblPercentComplete.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblPercentComplete.Size = New System.Drawing.Size(40, 23)
        Me.lblPercentComplete.TabIndex = 9
        '
        'lblResult
        '
        Me.lblResult.Location = New System.Drawing.Point(8, 64)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(216, 24)
        Me.lblResult.TabIndex = 10
        Me.lblResult.Text = "Result"
        '
        'btnKickModem
        '
        Me.btnKickModem.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnKickModem.Location = New System.Drawing.Point(112, 72)
        Me.btnKickModem.Name = "btnKickModem"
        Me.btnKickModem.TabIndex = 0
        Me.btnKickModem.Text = "Kick Modem"
        Me.btnKickModem.Visible = False
        '
        'frmConnect
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(272, 101)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnKickModem)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.barProgress)
        Me.Controls.Add(Me.lblPercentComplete)
        Me.Controls.Add(Me.lblTask)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmConnect"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmProgress"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
