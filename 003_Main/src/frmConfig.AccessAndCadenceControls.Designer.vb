Partial Class frmConfig
    Inherits Series_2000_Controls.frmDialog

#Region "Windows Form Designer generated code "
    Friend WithEvents btnEditSecureKey As System.Windows.Forms.Button
    Friend WithEvents btnInsertSecureKey As System.Windows.Forms.Button
    Friend WithEvents dgSecureKeys As Series_2000_Controls.DataGrid
    Friend WithEvents tabALEPhoneAccess As System.Windows.Forms.TabPage
    Friend WithEvents lblALEPhoneAccessCountInfo As System.Windows.Forms.Label
    Friend WithEvents btnEditALEPhoneAccess As System.Windows.Forms.Button
    Friend WithEvents dgALEPhoneAccess As Series_2000_Controls.DataGrid
    Friend WithEvents tabALETxcvrAccess As System.Windows.Forms.TabPage
    Friend WithEvents lblALETxcvrAccessCountInfo As System.Windows.Forms.Label
    Friend WithEvents btnEditALETxcvrAccess As System.Windows.Forms.Button
    Friend WithEvents dgALETxcvrAccess As Series_2000_Controls.DataGrid
    Friend WithEvents numBusyOnTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblBusyOnTimeInfo As System.Windows.Forms.Label
    Friend WithEvents numRingOnTime2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numBusyOffTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents numRingOffTime2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numRingOnTime1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numRingOffTime1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblBusyOffTimeInfo As System.Windows.Forms.Label
    Friend WithEvents lblRingOffTime1 As System.Windows.Forms.Label
    Friend WithEvents lblRingOffTime2Info As System.Windows.Forms.Label
    Friend WithEvents lblRingOnTime1 As System.Windows.Forms.Label
    Friend WithEvents lblRingOnTime1Info As System.Windows.Forms.Label
    Friend WithEvents lblRingOnTime2 As System.Windows.Forms.Label
    Friend WithEvents lblBusyOffTime As System.Windows.Forms.Label
    Friend WithEvents lblRingOffTime1Info As System.Windows.Forms.Label
    Friend WithEvents lblRingOffTime2 As System.Windows.Forms.Label
    Friend WithEvents lblBusyOnTime As System.Windows.Forms.Label
    Friend WithEvents lblRingOnTime2Info As System.Windows.Forms.Label
    Friend WithEvents grpCadences As System.Windows.Forms.GroupBox
#End Region 
End Class
