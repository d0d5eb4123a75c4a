<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmClient
    Inherits Series_2000_Controls.frmDialog

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtHoppingCode As Series_2000_Controls.NumberBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtClientName As Series_2000_Controls.TextBox
    Friend WithEvents txtSerialNumber As Series_2000_Controls.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button

    Friend WithEvents grpDetails As System.Windows.Forms.GroupBox
    Friend WithEvents grpCodes As System.Windows.Forms.GroupBox
    Friend WithEvents grpSelcalls As System.Windows.Forms.GroupBox
    Friend WithEvents txtSelcallID As Series_2000_Controls.NumberBox
    Friend WithEvents txtSixDigitID As Series_2000_Controls.NumberBox
    Friend WithEvents txtSecureCode As Series_2000_Controls.NumberBox
    Friend WithEvents txtEmailAddress As Series_2000_Controls.TextBox
    Friend WithEvents txtFaxNumber As Series_2000_Controls.TextBox
    Friend WithEvents txtPhoneNumber As Series_2000_Controls.TextBox
    Friend WithEvents txtRemoteAccessPin As Series_2000_Controls.NumberBox
    Friend WithEvents lblRemoteAccessPin As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpDetails = New System.Windows.Forms.GroupBox
        Me.txtSerialNumber = New Series_2000_Controls.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtEmailAddress = New Series_2000_Controls.TextBox
        Me.txtFaxNumber = New Series_2000_Controls.TextBox
        Me.txtPhoneNumber = New Series_2000_Controls.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtClientName = New Series_2000_Controls.TextBox
        Me.grpCodes = New System.Windows.Forms.GroupBox
        Me.txtRemoteAccessPin = New Series_2000_Controls.NumberBox
        Me.lblRemoteAccessPin = New System.Windows.Forms.Label
        Me.txtSecureCode = New Series_2000_Controls.NumberBox
        Me.txtHoppingCode = New Series_2000_Controls.NumberBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.grpSelcalls = New System.Windows.Forms.GroupBox
        Me.txtSixDigitID = New Series_2000_Controls.NumberBox
        Me.txtSelcallID = New Series_2000_Controls.NumberBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.grpDetails.SuspendLayout()
        Me.grpCodes.SuspendLayout()
        Me.grpSelcalls.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpDetails
        '
        Me.grpDetails.Controls.Add(Me.txtSerialNumber)
        Me.grpDetails.Controls.Add(Me.Label5)
        Me.grpDetails.Controls.Add(Me.Label4)
        Me.grpDetails.Controls.Add(Me.Label3)
        Me.grpDetails.Controls.Add(Me.txtEmailAddress)
        Me.grpDetails.Controls.Add(Me.txtFaxNumber)
        Me.grpDetails.Controls.Add(Me.txtPhoneNumber)
        Me.grpDetails.Controls.Add(Me.Label1)
        Me.grpDetails.Controls.Add(Me.Label2)
        Me.grpDetails.Controls.Add(Me.txtClientName)
        Me.grpDetails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpDetails.Location = New System.Drawing.Point(8, 0)
        Me.grpDetails.Name = "grpDetails"
        Me.grpDetails.Size = New System.Drawing.Size(288, 145)
        Me.grpDetails.TabIndex = 0
        Me.grpDetails.TabStop = False
        Me.grpDetails.Text = "Details"
        '
        'txtSerialNumber
        '
        Me.txtSerialNumber.Location = New System.Drawing.Point(112, 112)
        Me.txtSerialNumber.MaxLength = 255
        Me.txtSerialNumber.Name = "txtSerialNumber"
        Me.txtSerialNumber.Size = New System.Drawing.Size(160, 20)
        Me.txtSerialNumber.TabIndex = 4
        Me.txtSerialNumber.Text = ""
        '
        'Label5
        '
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Location = New System.Drawing.Point(16, 112)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Serial Number"
        '
        'Label4
        '
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(16, 89)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 16)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Fax"
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(16, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Phone"
        '
        'txtEmailAddress
        '
        Me.txtEmailAddress.Location = New System.Drawing.Point(112, 40)
        Me.txtEmailAddress.MaxLength = 255
        Me.txtEmailAddress.Name = "txtEmailAddress"
        Me.txtEmailAddress.Size = New System.Drawing.Size(160, 20)
        Me.txtEmailAddress.TabIndex = 1
        Me.txtEmailAddress.Text = ""
        '
        'txtFaxNumber
        '
        Me.txtFaxNumber.Location = New System.Drawing.Point(112, 88)
        Me.txtFaxNumber.MaxLength = 255
        Me.txtFaxNumber.Name = "txtFaxNumber"
        Me.txtFaxNumber.Size = New System.Drawing.Size(160, 20)
        Me.txtFaxNumber.TabIndex = 3
        Me.txtFaxNumber.Text = ""
        '
        'txtPhoneNumber
        '
        Me.txtPhoneNumber.Location = New System.Drawing.Point(112, 64)
        Me.txtPhoneNumber.MaxLength = 255
        Me.txtPhoneNumber.Name = "txtPhoneNumber"
        Me.txtPhoneNumber.Size = New System.Drawing.Size(160, 20)
        Me.txtPhoneNumber.TabIndex = 2
        Me.txtPhoneNumber.Text = ""
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(16, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Client Name"
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(16, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Email Address"
        '
        'txtClientName
        '
        Me.txtClientName.Location = New System.Drawing.Point(112, 16)
        Me.txtClientName.MaxLength = 50
        Me.txtClientName.Name = "txtClientName"
        Me.txtClientName.Size = New System.Drawing.Size(160, 20)
        Me.txtClientName.TabIndex = 0
        Me.txtClientName.Text = ""
        '
        'grpCodes
        '
        Me.grpCodes.Controls.Add(Me.txtRemoteAccessPin)
        Me.grpCodes.Controls.Add(Me.lblRemoteAccessPin)
        Me.grpCodes.Controls.Add(Me.txtSecureCode)
        Me.grpCodes.Controls.Add(Me.txtHoppingCode)
        Me.grpCodes.Controls.Add(Me.Label9)
        Me.grpCodes.Controls.Add(Me.Label8)
        Me.grpCodes.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpCodes.Location = New System.Drawing.Point(8, 144)
        Me.grpCodes.Name = "grpCodes"
        Me.grpCodes.Size = New System.Drawing.Size(288, 96)
        Me.grpCodes.TabIndex = 1
        Me.grpCodes.TabStop = False
        Me.grpCodes.Text = "Codes"
        '
        'txtRemoteAccessPin
        '
        Me.txtRemoteAccessPin.Location = New System.Drawing.Point(112, 16)
        Me.txtRemoteAccessPin.MaxLength = 4
        Me.txtRemoteAccessPin.Name = "txtRemoteAccessPin"
        Me.txtRemoteAccessPin.Size = New System.Drawing.Size(160, 20)
        Me.txtRemoteAccessPin.TabIndex = 0
        Me.txtRemoteAccessPin.Text = ""
        '
        'lblRemoteAccessPin
        '
        Me.lblRemoteAccessPin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRemoteAccessPin.Location = New System.Drawing.Point(16, 16)
        Me.lblRemoteAccessPin.Name = "lblRemoteAccessPin"
        Me.lblRemoteAccessPin.Size = New System.Drawing.Size(80, 16)
        Me.lblRemoteAccessPin.TabIndex = 2
        Me.lblRemoteAccessPin.Text = "Access Pin"
        '
        'txtSecureCode
        '
        Me.txtSecureCode.Location = New System.Drawing.Point(112, 64)
        Me.txtSecureCode.MaxLength = 4
        Me.txtSecureCode.Name = "txtSecureCode"
        Me.txtSecureCode.Size = New System.Drawing.Size(160, 20)
        Me.txtSecureCode.TabIndex = 2
        Me.txtSecureCode.Text = ""
        '
        'txtHoppingCode
        '
        Me.txtHoppingCode.Location = New System.Drawing.Point(112, 40)
        Me.txtHoppingCode.MaxLength = 4
        Me.txtHoppingCode.Name = "txtHoppingCode"
        Me.txtHoppingCode.Size = New System.Drawing.Size(160, 20)
        Me.txtHoppingCode.TabIndex = 1
        Me.txtHoppingCode.Text = ""
        '
        'Label9
        '
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label9.Location = New System.Drawing.Point(16, 40)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 16)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Hopping"
        '
        'Label8
        '
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label8.Location = New System.Drawing.Point(16, 64)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 16)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Secure"
        '
        'grpSelcalls
        '
        Me.grpSelcalls.Controls.Add(Me.txtSixDigitID)
        Me.grpSelcalls.Controls.Add(Me.txtSelcallID)
        Me.grpSelcalls.Controls.Add(Me.Label12)
        Me.grpSelcalls.Controls.Add(Me.Label10)
        Me.grpSelcalls.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpSelcalls.Location = New System.Drawing.Point(8, 240)
        Me.grpSelcalls.Name = "grpSelcalls"
        Me.grpSelcalls.Size = New System.Drawing.Size(288, 72)
        Me.grpSelcalls.TabIndex = 2
        Me.grpSelcalls.TabStop = False
        Me.grpSelcalls.Text = "Selcalls"
        '
        'txtSixDigitID
        '
        Me.txtSixDigitID.Location = New System.Drawing.Point(112, 40)
        Me.txtSixDigitID.MaxLength = 4
        Me.txtSixDigitID.Name = "txtSixDigitID"
        Me.txtSixDigitID.Size = New System.Drawing.Size(160, 20)
        Me.txtSixDigitID.TabIndex = 1
        Me.txtSixDigitID.Text = ""
        '
        'txtSelcallID
        '
        Me.txtSelcallID.Location = New System.Drawing.Point(112, 17)
        Me.txtSelcallID.MaxLength = 2
        Me.txtSelcallID.Name = "txtSelcallID"
        Me.txtSelcallID.Size = New System.Drawing.Size(160, 20)
        Me.txtSelcallID.TabIndex = 0
        Me.txtSelcallID.Text = ""
        '
        'Label12
        '
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label12.Location = New System.Drawing.Point(16, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 16)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Six-Digit ID"
        '
        'Label10
        '
        Me.Label10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label10.Location = New System.Drawing.Point(16, 21)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 16)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "International"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(224, 328)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(146, 328)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        '
        'frmClient
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(306, 359)
        Me.Controls.Add(Me.grpDetails)
        Me.Controls.Add(Me.grpCodes)
        Me.Controls.Add(Me.grpSelcalls)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Name = "frmClient"
        Me.Text = "frmClient"
        Me.grpDetails.ResumeLayout(False)
        Me.grpCodes.ResumeLayout(False)
        Me.grpSelcalls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
