Partial Class frmChannel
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
    Friend WithEvents grpSelcallFormat As System.Windows.Forms.GroupBox
    Friend WithEvents grpPower As System.Windows.Forms.GroupBox
    Friend WithEvents lblTxFrequencykHz As System.Windows.Forms.Label
    Friend WithEvents lblRxFrequencykHz As System.Windows.Forms.Label
    Friend WithEvents radOEM As Series_2000_Controls.RadioButton
    Friend WithEvents radCCIR As Series_2000_Controls.RadioButton
    Friend WithEvents radInternational As Series_2000_Controls.RadioButton
    Friend WithEvents numTxFrequency As Series_2000_Controls.NumericUpDown
    Friend WithEvents lblTxFrequency As System.Windows.Forms.Label
    Friend WithEvents lblRxFrequency As System.Windows.Forms.Label
    Friend WithEvents numRxFrequency As Series_2000_Controls.NumericUpDown
    Friend WithEvents radHigh As Series_2000_Controls.RadioButton
    Friend WithEvents radMedium As Series_2000_Controls.RadioButton
    Friend WithEvents radLow As Series_2000_Controls.RadioButton
    Friend WithEvents lblChannelNumber As System.Windows.Forms.Label
    Friend WithEvents numChannelNumber As Series_2000_Controls.NumericUpDown
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents cboMode As System.Windows.Forms.ComboBox
    Friend WithEvents grpAntenna As System.Windows.Forms.GroupBox
    Friend WithEvents radAnt1 As Series_2000_Controls.RadioButton
    Friend WithEvents radAnt2 As Series_2000_Controls.RadioButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpAntenna = New System.Windows.Forms.GroupBox
        Me.radAnt1 = New Series_2000_Controls.RadioButton
        Me.radAnt2 = New Series_2000_Controls.RadioButton
        Me.lblTxFrequencykHz = New System.Windows.Forms.Label
        Me.lblRxFrequencykHz = New System.Windows.Forms.Label
        Me.grpSelcallFormat = New System.Windows.Forms.GroupBox
        Me.radOEM = New Series_2000_Controls.RadioButton
        Me.radCCIR = New Series_2000_Controls.RadioButton
        Me.radInternational = New Series_2000_Controls.RadioButton
        Me.numTxFrequency = New Series_2000_Controls.NumericUpDown
        Me.lblTxFrequency = New System.Windows.Forms.Label
        Me.lblRxFrequency = New System.Windows.Forms.Label
        Me.numRxFrequency = New Series_2000_Controls.NumericUpDown
        Me.lblChannelNumber = New System.Windows.Forms.Label
        Me.grpPower = New System.Windows.Forms.GroupBox
        Me.radHigh = New Series_2000_Controls.RadioButton
        Me.radMedium = New Series_2000_Controls.RadioButton
        Me.radLow = New Series_2000_Controls.RadioButton
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.numChannelNumber = New Series_2000_Controls.NumericUpDown
        Me.lblMode = New System.Windows.Forms.Label
        Me.cboMode = New System.Windows.Forms.ComboBox
        Me.grpAntenna.SuspendLayout()
        Me.grpSelcallFormat.SuspendLayout()
        CType(Me.numTxFrequency, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRxFrequency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPower.SuspendLayout()
        CType(Me.numChannelNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpAntenna
        '
        Me.grpAntenna.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.grpAntenna.Controls.Add(Me.radAnt1)
        Me.grpAntenna.Controls.Add(Me.radAnt2)
        Me.grpAntenna.Location = New System.Drawing.Point(96, 128)
        Me.grpAntenna.Name = "grpAntenna"
        Me.grpAntenna.Size = New System.Drawing.Size(80, 72)
        Me.grpAntenna.TabIndex = 5
        Me.grpAntenna.TabStop = False
        Me.grpAntenna.Text = "Antenna"
        '
        'radAnt1
        '
        Me.radAnt1.Location = New System.Drawing.Point(8, 16)
        Me.radAnt1.Name = "radAnt1"
        Me.radAnt1.Size = New System.Drawing.Size(64, 16)
        Me.radAnt1.TabIndex = 0
        Me.radAnt1.Text = "Ant. 1"
        '
        'radAnt2
        '
        Me.radAnt2.Location = New System.Drawing.Point(8, 32)
        Me.radAnt2.Name = "radAnt2"
        Me.radAnt2.Size = New System.Drawing.Size(64, 16)
        Me.radAnt2.TabIndex = 1
        Me.radAnt2.Text = "Ant. 2"
        '
        'lblTxFrequencykHz
        '
        Me.lblTxFrequencykHz.Location = New System.Drawing.Point(232, 64)
        Me.lblTxFrequencykHz.Name = "lblTxFrequencykHz"
        Me.lblTxFrequencykHz.Size = New System.Drawing.Size(32, 16)
        Me.lblTxFrequencykHz.TabIndex = 0
        Me.lblTxFrequencykHz.Text = "kHz"
        '
        'lblRxFrequencykHz
        '
        Me.lblRxFrequencykHz.Location = New System.Drawing.Point(232, 40)
        Me.lblRxFrequencykHz.Name = "lblRxFrequencykHz"
        Me.lblRxFrequencykHz.Size = New System.Drawing.Size(32, 16)
        Me.lblRxFrequencykHz.TabIndex = 0
        Me.lblRxFrequencykHz.Text = "kHz"
        '
        'grpSelcallFormat
        '
        Me.grpSelcallFormat.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.grpSelcallFormat.Controls.Add(Me.radOEM)
        Me.grpSelcallFormat.Controls.Add(Me.radCCIR)
        Me.grpSelcallFormat.Controls.Add(Me.radInternational)
        Me.grpSelcallFormat.Location = New System.Drawing.Point(184, 128)
        Me.grpSelcallFormat.Name = "grpSelcallFormat"
        Me.grpSelcallFormat.Size = New System.Drawing.Size(120, 72)
        Me.grpSelcallFormat.TabIndex = 6
        Me.grpSelcallFormat.TabStop = False
        Me.grpSelcallFormat.Text = "Selcall Format"
        '
        'radOEM
        '
        Me.radOEM.Location = New System.Drawing.Point(8, 48)
        Me.radOEM.Name = "radOEM"
        Me.radOEM.Size = New System.Drawing.Size(104, 16)
        Me.radOEM.TabIndex = 3
        Me.radOEM.Text = "OEM"
        '
        'radCCIR
        '
        Me.radCCIR.Location = New System.Drawing.Point(8, 32)
        Me.radCCIR.Name = "radCCIR"
        Me.radCCIR.Size = New System.Drawing.Size(104, 16)
        Me.radCCIR.TabIndex = 2
        Me.radCCIR.Text = "CCIR"
        '
        'radInternational
        '
        Me.radInternational.Location = New System.Drawing.Point(8, 16)
        Me.radInternational.Name = "radInternational"
        Me.radInternational.Size = New System.Drawing.Size(104, 16)
        Me.radInternational.TabIndex = 1
        Me.radInternational.Text = "International"
        '
        'numTxFrequency
        '
        Me.numTxFrequency.DecimalPlaces = 3
        Me.numTxFrequency.Location = New System.Drawing.Point(112, 64)
        Me.numTxFrequency.Name = "numTxFrequency"
        Me.numTxFrequency.TabIndex = 2
        Me.numTxFrequency.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numTxFrequency.ValueLength = 0
        '
        'lblTxFrequency
        '
        Me.lblTxFrequency.Location = New System.Drawing.Point(8, 64)
        Me.lblTxFrequency.Name = "lblTxFrequency"
        Me.lblTxFrequency.Size = New System.Drawing.Size(100, 16)
        Me.lblTxFrequency.TabIndex = 0
        Me.lblTxFrequency.Text = "TX Frequency"
        '
        'lblRxFrequency
        '
        Me.lblRxFrequency.Location = New System.Drawing.Point(8, 40)
        Me.lblRxFrequency.Name = "lblRxFrequency"
        Me.lblRxFrequency.Size = New System.Drawing.Size(100, 16)
        Me.lblRxFrequency.TabIndex = 0
        Me.lblRxFrequency.Text = "RX Frequency"
        '
        'numRxFrequency
        '
        Me.numRxFrequency.DecimalPlaces = 3
        Me.numRxFrequency.Location = New System.Drawing.Point(112, 40)
        Me.numRxFrequency.Name = "numRxFrequency"
        Me.numRxFrequency.TabIndex = 1
        Me.numRxFrequency.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numRxFrequency.ValueLength = 0
        '
        'lblChannelNumber
        '
        Me.lblChannelNumber.Location = New System.Drawing.Point(8, 16)
        Me.lblChannelNumber.Name = "lblChannelNumber"
        Me.lblChannelNumber.Size = New System.Drawing.Size(100, 16)
        Me.lblChannelNumber.TabIndex = 0
        Me.lblChannelNumber.Text = "Channel Number"
        '
        'grpPower
        '
        Me.grpPower.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.grpPower.Controls.Add(Me.radHigh)
        Me.grpPower.Controls.Add(Me.radMedium)
        Me.grpPower.Controls.Add(Me.radLow)
        Me.grpPower.Location = New System.Drawing.Point(8, 128)
        Me.grpPower.Name = "grpPower"
        Me.grpPower.Size = New System.Drawing.Size(80, 72)
        Me.grpPower.TabIndex = 4
        Me.grpPower.TabStop = False
        Me.grpPower.Text = "Power"
        '
        'radHigh
        '
        Me.radHigh.Location = New System.Drawing.Point(8, 48)
        Me.radHigh.Name = "radHigh"
        Me.radHigh.Size = New System.Drawing.Size(64, 16)
        Me.radHigh.TabIndex = 2
        Me.radHigh.Text = "High"
        '
        'radMedium
        '
        Me.radMedium.Location = New System.Drawing.Point(8, 32)
        Me.radMedium.Name = "radMedium"
        Me.radMedium.Size = New System.Drawing.Size(64, 16)
        Me.radMedium.TabIndex = 1
        Me.radMedium.Text = "Medium"
        '
        'radLow
        '
        Me.radLow.Location = New System.Drawing.Point(8, 16)
        Me.radLow.Name = "radLow"
        Me.radLow.Size = New System.Drawing.Size(64, 16)
        Me.radLow.TabIndex = 0
        Me.radLow.Text = "Low"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(232, 218)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.Location = New System.Drawing.Point(152, 218)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        '
        'numChannelNumber
        '
        Me.numChannelNumber.Location = New System.Drawing.Point(112, 16)
        Me.numChannelNumber.Name = "numChannelNumber"
        Me.numChannelNumber.Size = New System.Drawing.Size(96, 20)
        Me.numChannelNumber.TabIndex = 0
        Me.numChannelNumber.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numChannelNumber.ValueLength = 0
        '
        'lblMode
        '
        Me.lblMode.Location = New System.Drawing.Point(8, 88)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(104, 16)
        Me.lblMode.TabIndex = 8
        Me.lblMode.Text = "Operating Mode"
        '
        'cboMode
        '
        Me.cboMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMode.Items.AddRange(New Object() {"USB", "LSB", "AM"})
        Me.cboMode.Location = New System.Drawing.Point(112, 88)
        Me.cboMode.Name = "cboMode"
        Me.cboMode.Size = New System.Drawing.Size(96, 21)
        Me.cboMode.TabIndex = 3
        '
        'frmChannel
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(312, 247)
        Me.Controls.Add(Me.lblMode)
        Me.Controls.Add(Me.cboMode)
        Me.Controls.Add(Me.numChannelNumber)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpPower)
        Me.Controls.Add(Me.grpAntenna)
        Me.Controls.Add(Me.lblTxFrequencykHz)
        Me.Controls.Add(Me.lblRxFrequencykHz)
        Me.Controls.Add(Me.grpSelcallFormat)
        Me.Controls.Add(Me.numTxFrequency)
        Me.Controls.Add(Me.lblTxFrequency)
        Me.Controls.Add(Me.lblRxFrequency)
        Me.Controls.Add(Me.numRxFrequency)
        Me.Controls.Add(Me.lblChannelNumber)
        Me.Name = "frmChannel"
        Me.Text = "frmChannel"
        Me.grpAntenna.ResumeLayout(False)
        Me.grpSelcallFormat.ResumeLayout(False)
        CType(Me.numTxFrequency, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRxFrequency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPower.ResumeLayout(False)
        CType(Me.numChannelNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
