Partial Class frmClone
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblItemsToCreate As System.Windows.Forms.Label
    Friend WithEvents numItemsToCreate As System.Windows.Forms.NumericUpDown
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblItemsToCreate = New System.Windows.Forms.Label
        Me.numItemsToCreate = New System.Windows.Forms.NumericUpDown
        CType(Me.numItemsToCreate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(88, 56)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.btnOK.Location = New System.Drawing.Point(10, 56)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'lblItemsToCreate
        '
        Me.lblItemsToCreate.Location = New System.Drawing.Point(8, 16)
        Me.lblItemsToCreate.Name = "lblItemsToCreate"
        Me.lblItemsToCreate.Size = New System.Drawing.Size(88, 23)
        Me.lblItemsToCreate.TabIndex = 0
        Me.lblItemsToCreate.Text = "Items to Create"
        '
        'numItemsToCreate
        '
        Me.numItemsToCreate.Location = New System.Drawing.Point(112, 16)
        Me.numItemsToCreate.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numItemsToCreate.Name = "numItemsToCreate"
        Me.numItemsToCreate.Size = New System.Drawing.Size(48, 20)
        Me.numItemsToCreate.TabIndex = 0
        Me.numItemsToCreate.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'frmClone
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(170, 87)
        Me.Controls.Add(Me.numItemsToCreate)
        Me.Controls.Add(Me.lblItemsToCreate)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Name = "frmClone"
        Me.Text = "frmClone"
        CType(Me.numItemsToCreate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
