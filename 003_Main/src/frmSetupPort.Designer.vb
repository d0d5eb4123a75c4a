Imports Series_2000_Controls

Partial Class frmSetupPort
    Inherits frmDialog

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
    Friend WithEvents cboCOMPort As System.Windows.Forms.ComboBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents lblConnectionType As System.Windows.Forms.Label
    Friend WithEvents txtModemInitialisationString As System.Windows.Forms.TextBox
    Friend WithEvents lblModemInitialisationString As System.Windows.Forms.Label
    Friend WithEvents cboConnectionType As System.Windows.Forms.ComboBox
    Friend WithEvents lblCOMPort As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.cboCOMPort = New System.Windows.Forms.ComboBox
        Me.lblCOMPort = New System.Windows.Forms.Label
        Me.btnSearch = New System.Windows.Forms.Button
        Me.lblConnectionType = New System.Windows.Forms.Label
        Me.cboConnectionType = New System.Windows.Forms.ComboBox
        Me.txtModemInitialisationString = New System.Windows.Forms.TextBox
        Me.lblModemInitialisationString = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(136, 168)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.btnOK.Location = New System.Drawing.Point(58, 168)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        '
        'cboCOMPort
        '
        Me.cboCOMPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCOMPort.Location = New System.Drawing.Point(8, 32)
        Me.cboCOMPort.Name = "cboCOMPort"
        Me.cboCOMPort.Size = New System.Drawing.Size(88, 21)
        Me.cboCOMPort.TabIndex = 0
        '
        'lblCOMPort
        '
        Me.lblCOMPort.Location = New System.Drawing.Point(8, 16)
        Me.lblCOMPort.Name = "lblCOMPort"
        Me.lblCOMPort.Size = New System.Drawing.Size(88, 16)
        Me.lblCOMPort.TabIndex = 0
        Me.lblCOMPort.Text = "COM Port"
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(104, 32)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.TabIndex = 1
        Me.btnSearch.Text = "Search"
        '
        'lblConnectionType
        '
        Me.lblConnectionType.Location = New System.Drawing.Point(8, 64)
        Me.lblConnectionType.Name = "lblConnectionType"
        Me.lblConnectionType.Size = New System.Drawing.Size(96, 16)
        Me.lblConnectionType.TabIndex = 0
        Me.lblConnectionType.Text = "Connection Type"
        '
        'cboConnectionType
        '
        Me.cboConnectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConnectionType.Location = New System.Drawing.Point(8, 80)
        Me.cboConnectionType.Name = "cboConnectionType"
        Me.cboConnectionType.Size = New System.Drawing.Size(200, 21)
        Me.cboConnectionType.TabIndex = 2
        '
        'txtModemInitialisationString
        '
        Me.txtModemInitialisationString.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.txtModemInitialisationString.Location = New System.Drawing.Point(8, 128)
        Me.txtModemInitialisationString.Name = "txtModemInitialisationString"
        Me.txtModemInitialisationString.Size = New System.Drawing.Size(200, 20)
        Me.txtModemInitialisationString.TabIndex = 5
        Me.txtModemInitialisationString.Text = ""
        '
        'lblModemInitialisationString
        '
        Me.lblModemInitialisationString.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.lblModemInitialisationString.Location = New System.Drawing.Point(8, 112)
        Me.lblModemInitialisationString.Name = "lblModemInitialisationString"
        Me.lblModemInitialisationString.Size = New System.Drawing.Size(144, 16)
        Me.lblModemInitialisationString.TabIndex = 0
        Me.lblModemInitialisationString.Text = "Modem Initialisation String"
        '
        'frmSetupPort
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(218, 199)
        Me.Controls.Add(Me.lblConnectionType)
        Me.Controls.Add(Me.cboConnectionType)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.lblCOMPort)
        Me.Controls.Add(Me.cboCOMPort)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblModemInitialisationString)
        Me.Controls.Add(Me.txtModemInitialisationString)
        Me.Name = "frmSetupPort"
        Me.Text = "Setup Port"
        Me.ResumeLayout(False)

    End Sub

End Class
