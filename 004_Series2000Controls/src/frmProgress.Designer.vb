Partial Class frmProgress
    Inherits System.Windows.Forms.Form
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents barProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblTask As System.Windows.Forms.Label
    Friend WithEvents lblPercentComplete As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.barProgress = New System.Windows.Forms.ProgressBar
        Me.lblTask = New System.Windows.Forms.Label
        Me.lblPercentComplete = New System.Windows.Forms.Label
        Me.lblResult = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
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
        Me.lblTask.Location = New System.Drawing.Point(8, 8)
        Me.lblTask.Name = "lblTask"
        Me.lblTask.Size = New System.Drawing.Size(216, 24)
        Me.lblTask.TabIndex = 0
        '
        'lblPercentComplete
        '
        Me.lblPercentComplete.Location = New System.Drawing.Point(224, 8)
        Me.lblPercentComplete.Name = "lblPercentComplete"
        Me.lblPercentComplete.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblPercentComplete.Size = New System.Drawing.Size(40, 23)
        Me.lblPercentComplete.TabIndex = 9
        '
        'lblResult
        '
        Me.lblResult.Location = New System.Drawing.Point(8, 64)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(176, 24)
        Me.lblResult.TabIndex = 10
        '
        'frmProgress
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(272, 101)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.barProgress)
        Me.Controls.Add(Me.lblPercentComplete)
        Me.Controls.Add(Me.lblTask)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmProgress"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)

    End Sub

End Class
