Partial Class frmAbout
    Inherits Series_2000_Controls.frmDialog
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtMultiline As System.Windows.Forms.TextBox
    Friend WithEvents CompanyURL As System.Windows.Forms.LinkLabel
    Friend WithEvents pboTitle As System.Windows.Forms.PictureBox
    Friend WithEvents lblProgram As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAbout))
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblProgram = New System.Windows.Forms.Label
        Me.txtMultiline = New System.Windows.Forms.TextBox
        Me.CompanyURL = New System.Windows.Forms.LinkLabel
        Me.pboTitle = New System.Windows.Forms.PictureBox
        Me.lblVersion = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Location = New System.Drawing.Point(240, 235)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'lblProgram
        '
        Me.lblProgram.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgram.Location = New System.Drawing.Point(0, 73)
        Me.lblProgram.Name = "lblProgram"
        Me.lblProgram.Size = New System.Drawing.Size(312, 22)
        Me.lblProgram.TabIndex = 2
        Me.lblProgram.Text = "2060 Remote Supervisory Software"
        Me.lblProgram.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMultiline
        '
        Me.txtMultiline.Location = New System.Drawing.Point(24, 145)
        Me.txtMultiline.Multiline = True
        Me.txtMultiline.Name = "txtMultiline"
        Me.txtMultiline.ReadOnly = True
        Me.txtMultiline.Size = New System.Drawing.Size(264, 47)
        Me.txtMultiline.TabIndex = 3
        Me.txtMultiline.TabStop = False
        Me.txtMultiline.Text = ""
        '
        'CompanyURL
        '
        Me.CompanyURL.ActiveLinkColor = System.Drawing.Color.Red
        Me.CompanyURL.LinkColor = System.Drawing.Color.DarkRed
        Me.CompanyURL.Location = New System.Drawing.Point(0, 200)
        Me.CompanyURL.Name = "CompanyURL"
        Me.CompanyURL.Size = New System.Drawing.Size(320, 16)
        Me.CompanyURL.TabIndex = 4
        Me.CompanyURL.TabStop = True
        Me.CompanyURL.Text = "http://www.contoso-radio.example"
        Me.CompanyURL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pboTitle
        '
        Me.pboTitle.Image = CType(resources.GetObject("pboTitle.Image"), System.Drawing.Image)
        Me.pboTitle.Location = New System.Drawing.Point(0, 0)
        Me.pboTitle.Name = "pboTitle"
        Me.pboTitle.Size = New System.Drawing.Size(320, 42)
        Me.pboTitle.TabIndex = 5
        Me.pboTitle.TabStop = False
        '
        'lblVersion
        '
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(0, 97)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(312, 22)
        Me.lblVersion.TabIndex = 6
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmAbout
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(314, 266)
        Me.ControlBox = False
        Me.Controls.Add(Me.pboTitle)
        Me.Controls.Add(Me.CompanyURL)
        Me.Controls.Add(Me.txtMultiline)
        Me.Controls.Add(Me.lblProgram)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblVersion)
        Me.KeyPreview = True
        Me.Name = "frmAbout"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblVersion As System.Windows.Forms.Label
End Class
