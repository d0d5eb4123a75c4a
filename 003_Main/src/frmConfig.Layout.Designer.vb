Partial Public Class frmConfig
    Inherits Series_2000_Controls.frmDialog

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.myTabControl = New System.Windows.Forms.TabControl()
        Me.tabChannels = New System.Windows.Forms.TabPage()
        Me.lblChannelCountInfo = New System.Windows.Forms.Label()
        Me.btnDeleteChannel = New System.Windows.Forms.Button()
        Me.btnEditChannel = New System.Windows.Forms.Button()
        Me.btnAddChannel = New System.Windows.Forms.Button()
        Me.dgChannels = New Series_2000_Controls.DataGrid()
        Me.tabScanTable = New System.Windows.Forms.TabPage()
        Me.chkScanMute = New System.Windows.Forms.CheckBox()
        Me.lblScanResumeTimeInfo = New System.Windows.Forms.Label()
        Me.lblScanDwellInfo = New System.Windows.Forms.Label()
        Me.lblScanResumeTime = New System.Windows.Forms.Label()
        Me.lblScanDwell = New System.Windows.Forms.Label()
        Me.trkScanResumeTime = New System.Windows.Forms.TrackBar()
        Me.trkScanDwell = New System.Windows.Forms.TrackBar()
        Me.chkScanOnStartup = New System.Windows.Forms.CheckBox()
        Me.grpChannelInformation = New System.Windows.Forms.GroupBox()
        Me.lblPowerSettingInfo = New System.Windows.Forms.Label()
        Me.lblSelcallFormatInfo = New System.Windows.Forms.Label()
        Me.lblOperatingModeInfo = New System.Windows.Forms.Label()
        Me.lblPowerSetting = New System.Windows.Forms.Label()
        Me.lblSelcallFormat = New System.Windows.Forms.Label()
        Me.lblOperatingMode = New System.Windows.Forms.Label()
        Me.lblTxFrequencyInfo = New System.Windows.Forms.Label()
        Me.lblRxFrequencyInfo = New System.Windows.Forms.Label()
        Me.lblChannelInfo = New System.Windows.Forms.Label()
        Me.lblTxFrequency = New System.Windows.Forms.Label()
        Me.lblRxFrequency = New System.Windows.Forms.Label()
        Me.lblChannel = New System.Windows.Forms.Label()
        Me.lblScanChannels = New System.Windows.Forms.Label()
        Me.lblAvailableChannels = New System.Windows.Forms.Label()
        Me.btnRemoveFromScanTable = New System.Windows.Forms.Button()
        Me.btnAddToScanTable = New System.Windows.Forms.Button()
        Me.lstChannelsUnavailable = New System.Windows.Forms.ListBox()
        Me.lstChannelsAvailable = New System.Windows.Forms.ListBox()
        Me.tabStandardSettings = New System.Windows.Forms.TabPage()
        Me.grpAudioSettings = New System.Windows.Forms.GroupBox()
        Me.lblAuxLineOutLevelInfo = New System.Windows.Forms.Label()
        Me.lblAuxLineOutLevel = New System.Windows.Forms.Label()
        Me.trkAuxLineOutLevel = New System.Windows.Forms.TrackBar()
        Me.lblLocalLineInLevelInfo = New System.Windows.Forms.Label()
        Me.lblLocalLineInLevel = New System.Windows.Forms.Label()
        Me.trkLocalLineInLevel = New System.Windows.Forms.TrackBar()
        Me.lblLocalLineOutLevelInfo = New System.Windows.Forms.Label()
        Me.lblLocalLineOutLevel = New System.Windows.Forms.Label()
        Me.trkLocalLineOutLevel = New System.Windows.Forms.TrackBar()
        Me.lblRxTxConfig = New System.Windows.Forms.Label()
        Me.cboRxTxConfig = New System.Windows.Forms.ComboBox()
        Me.grpNoiseReduction = New System.Windows.Forms.GroupBox()
        Me.radNoiseReductionStrong = New System.Windows.Forms.RadioButton()
        Me.radNoiseReductionMedium = New System.Windows.Forms.RadioButton()
        Me.radNoiseReductionWeak = New System.Windows.Forms.RadioButton()
        Me.grpSelcallSettings = New System.Windows.Forms.GroupBox()
        Me.grpPeriodicBeacon = New System.Windows.Forms.GroupBox()
        Me.lblPeriodicBeaconInfo = New System.Windows.Forms.Label()
        Me.numPeriodicBeacon = New System.Windows.Forms.NumericUpDown()
        Me.chkPeriodicBeaconEnabled = New System.Windows.Forms.CheckBox()
        Me.grpGeneral = New System.Windows.Forms.GroupBox()
        Me.grpVOXTimeout = New System.Windows.Forms.GroupBox()
        Me.lblVOXTimeoutInfo = New System.Windows.Forms.Label()
        Me.numVOXTimeout = New System.Windows.Forms.NumericUpDown()
        Me.chkVOXTImeoutEnabled = New System.Windows.Forms.CheckBox()
        Me.lblChargingMethodInfo = New System.Windows.Forms.Label()
        Me.lblVOXSensitivityInfo = New System.Windows.Forms.Label()
        Me.lblVOXHangTimeInfo = New System.Windows.Forms.Label()
        Me.lblChargingMethod = New System.Windows.Forms.Label()
        Me.trkChargingMethod = New System.Windows.Forms.TrackBar()
        Me.chkALEEnabled = New System.Windows.Forms.CheckBox()
        Me.trkVOXSensitivity = New System.Windows.Forms.TrackBar()
        Me.trkVOXHangTime = New System.Windows.Forms.TrackBar()
        Me.chkAutomaticVOX = New System.Windows.Forms.CheckBox()
        Me.lblVOXSensitivity = New System.Windows.Forms.Label()
        Me.lblVOXHangTime = New System.Windows.Forms.Label()
        Me.grpDisplayOptions = New System.Windows.Forms.GroupBox()
        Me.lblBacklightTimeoutInfo = New System.Windows.Forms.Label()
        Me.lblBacklightTimeout = New System.Windows.Forms.Label()
        Me.trkBacklightTimeout = New System.Windows.Forms.TrackBar()
        Me.lblBacklightLevelInfo = New System.Windows.Forms.Label()
        Me.lblBacklightLevel = New System.Windows.Forms.Label()
        Me.trkBacklightLevel = New System.Windows.Forms.TrackBar()
        Me.tabPhoneSettings = New System.Windows.Forms.TabPage()
        Me.lblTelcallNumLengthInfo = New System.Windows.Forms.Label()
        Me.lblTelcallNumLength = New System.Windows.Forms.Label()
        Me.trkTelcallNumLength = New System.Windows.Forms.TrackBar()
        Me.lblSTDNumLengthInfo = New System.Windows.Forms.Label()
        Me.lblSTDNumLength = New System.Windows.Forms.Label()
        Me.trkSTDNumLength = New System.Windows.Forms.TrackBar()
        Me.txtPABXPrefix = New Series_2000_Controls.NumberBox()
        Me.lblPABXPrefix = New System.Windows.Forms.Label()
        Me.lblHangupCountsInfo = New System.Windows.Forms.Label()
        Me.lblHangupCounts = New System.Windows.Forms.Label()
        Me.trkHangupCounts = New System.Windows.Forms.TrackBar()
        Me.grpCallLength = New System.Windows.Forms.GroupBox()
        Me.lblCallLengthInfo = New System.Windows.Forms.Label()
        Me.numCallLength = New System.Windows.Forms.NumericUpDown()
        Me.chkCallLengthLimited = New System.Windows.Forms.CheckBox()
        Me.lblRingTillAnswerInfo = New System.Windows.Forms.Label()
        Me.lblRingTillAnswer = New System.Windows.Forms.Label()
        Me.trkRingTillAnswer = New System.Windows.Forms.TrackBar()
        Me.lblRingTillHangupInfo = New System.Windows.Forms.Label()
        Me.lblRingTillHangup = New System.Windows.Forms.Label()
        Me.trkRingTillHangup = New System.Windows.Forms.TrackBar()
        Me.chkLineReversal = New System.Windows.Forms.CheckBox()
        Me.lblWaitForAnswerInfo = New System.Windows.Forms.Label()
        Me.lblWaitForAnswer = New System.Windows.Forms.Label()
        Me.trkWaitForAnswer = New System.Windows.Forms.TrackBar()
        Me.lblWaitForRingInfo = New System.Windows.Forms.Label()
        Me.lblWaitForRing = New System.Windows.Forms.Label()
        Me.trkWaitForRing = New System.Windows.Forms.TrackBar()
        Me.lblDTMFToneLengthInfo = New System.Windows.Forms.Label()
        Me.lblDTMFToneLength = New System.Windows.Forms.Label()
        Me.trkDTMFToneLength = New System.Windows.Forms.TrackBar()
        Me.grpDialToneWait = New System.Windows.Forms.GroupBox()
        Me.lblDialToneWaitInfo = New System.Windows.Forms.Label()
        Me.numDialToneWait = New System.Windows.Forms.NumericUpDown()
        Me.chkDialToneWaitEnabled = New System.Windows.Forms.CheckBox()
        Me.lblDiallingMethod = New System.Windows.Forms.Label()
        Me.cboDiallingMethod = New System.Windows.Forms.ComboBox()
        Me.tabPrefixes = New System.Windows.Forms.TabPage()
        Me.btnDeleteSTDPrefix = New System.Windows.Forms.Button()
        Me.btnAddSTDPrefix = New System.Windows.Forms.Button()
        Me.lblSTDPrefixes = New System.Windows.Forms.Label()
        Me.lstSTDPrefixes = New ListBox()
        Me.btnDeleteTollFreePrefix = New System.Windows.Forms.Button()
        Me.btnAddTollFreePrefix = New System.Windows.Forms.Button()
        Me.lblTollFreePrefixes = New System.Windows.Forms.Label()
        Me.lstTollFreePrefixes = New ListBox()
        Me.btnDeleteBarredPrefix = New System.Windows.Forms.Button()
        Me.btnAddBarredPrefix = New System.Windows.Forms.Button()
        Me.lblBarredPrefixes = New System.Windows.Forms.Label()
        Me.lstBarredPrefixes = New ListBox()
        Me.tabPresetNumbers = New System.Windows.Forms.TabPage()
        Me.lblPresetNumberCountInfo = New System.Windows.Forms.Label()
        Me.btnEditPresetNumber = New System.Windows.Forms.Button()
        Me.dgPresetNumbers = New Series_2000_Controls.DataGrid()
        Me.tabCadenceSettings = New System.Windows.Forms.TabPage()
        Me.cboCountryCadence = New System.Windows.Forms.ComboBox()
        Me.grpCadences = New System.Windows.Forms.GroupBox()
        Me.numRingOnTime2 = New System.Windows.Forms.NumericUpDown()
        Me.numBusyOffTime = New System.Windows.Forms.NumericUpDown()
        Me.numRingOffTime2 = New System.Windows.Forms.NumericUpDown()
        Me.numRingOnTime1 = New System.Windows.Forms.NumericUpDown()
        Me.numRingOffTime1 = New System.Windows.Forms.NumericUpDown()
        Me.numBusyOnTime = New System.Windows.Forms.NumericUpDown()
        Me.lblBusyOffTimeInfo = New System.Windows.Forms.Label()
        Me.lblRingOffTime1 = New System.Windows.Forms.Label()
        Me.lblRingOffTime2Info = New System.Windows.Forms.Label()
        Me.lblRingOnTime1 = New System.Windows.Forms.Label()
        Me.lblRingOnTime1Info = New System.Windows.Forms.Label()
        Me.lblRingOnTime2 = New System.Windows.Forms.Label()
        Me.lblBusyOffTime = New System.Windows.Forms.Label()
        Me.lblRingOffTime1Info = New System.Windows.Forms.Label()
        Me.lblBusyOnTimeInfo = New System.Windows.Forms.Label()
        Me.lblRingOffTime2 = New System.Windows.Forms.Label()
        Me.lblBusyOnTime = New System.Windows.Forms.Label()
        Me.lblRingOnTime2Info = New System.Windows.Forms.Label()
        Me.lblCountryCadence = New System.Windows.Forms.Label()
        Me.tabPhoneAccess = New System.Windows.Forms.TabPage()
        Me.lblPhoneAccessCountInfo = New System.Windows.Forms.Label()
        Me.btnDeletePhoneAccess = New System.Windows.Forms.Button()
        Me.btnEditPhoneAccess = New System.Windows.Forms.Button()
        Me.btnInsertPhoneAccess = New System.Windows.Forms.Button()
        Me.dgPhoneAccess = New Series_2000_Controls.DataGrid()
        Me.tabTxcvrAccess = New System.Windows.Forms.TabPage()
        Me.lblTxcvrAccessCountInfo = New System.Windows.Forms.Label()
        Me.btnDeleteTxcvrAccess = New System.Windows.Forms.Button()
        Me.btnEditTxcvrAccess = New System.Windows.Forms.Button()
        Me.btnInsertTxcvrAccess = New System.Windows.Forms.Button()
        Me.dgTxcvrAccess = New Series_2000_Controls.DataGrid()
        Me.tabSecureKeys = New System.Windows.Forms.TabPage()
        Me.lblSecureKeyCountInfo = New System.Windows.Forms.Label()
        Me.btnDeleteSecureKey = New System.Windows.Forms.Button()
        Me.btnEditSecureKey = New System.Windows.Forms.Button()
        Me.btnInsertSecureKey = New System.Windows.Forms.Button()
        Me.dgSecureKeys = New Series_2000_Controls.DataGrid()
        Me.tabALEPhoneAccess = New System.Windows.Forms.TabPage()
        Me.lblALEPhoneAccessCountInfo = New System.Windows.Forms.Label()
        Me.btnEditALEPhoneAccess = New System.Windows.Forms.Button()
        Me.dgALEPhoneAccess = New Series_2000_Controls.DataGrid()
        Me.tabALETxcvrAccess = New System.Windows.Forms.TabPage()
        Me.lblALETxcvrAccessCountInfo = New System.Windows.Forms.Label()
        Me.btnEditALETxcvrAccess = New System.Windows.Forms.Button()
        Me.dgALETxcvrAccess = New Series_2000_Controls.DataGrid()
        Me.tabAudioSettings = New System.Windows.Forms.TabPage()
        Me.tabSelcallSettings = New System.Windows.Forms.TabPage()
        Me.tabTelcallSettings = New System.Windows.Forms.TabPage()
        Me.tabPhoneSettings2 = New System.Windows.Forms.TabPage()
        Me.myTabControl.SuspendLayout()
        Me.tabChannels.SuspendLayout()
        CType(Me.dgChannels, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabScanTable.SuspendLayout()
        CType(Me.trkScanResumeTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkScanDwell, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpChannelInformation.SuspendLayout()
        Me.tabStandardSettings.SuspendLayout()
        Me.grpAudioSettings.SuspendLayout()
        CType(Me.trkAuxLineOutLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkLocalLineInLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkLocalLineOutLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpNoiseReduction.SuspendLayout()
        Me.grpSelcallSettings.SuspendLayout()
        Me.grpPeriodicBeacon.SuspendLayout()
        CType(Me.numPeriodicBeacon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpGeneral.SuspendLayout()
        Me.grpVOXTimeout.SuspendLayout()
        CType(Me.numVOXTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkChargingMethod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkVOXSensitivity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkVOXHangTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDisplayOptions.SuspendLayout()
        CType(Me.trkBacklightTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkBacklightLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPhoneSettings.SuspendLayout()
        CType(Me.trkTelcallNumLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkSTDNumLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkHangupCounts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCallLength.SuspendLayout()
        CType(Me.numCallLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkRingTillAnswer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkRingTillHangup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkWaitForAnswer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkWaitForRing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkDTMFToneLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDialToneWait.SuspendLayout()
        CType(Me.numDialToneWait, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrefixes.SuspendLayout()
        Me.tabPresetNumbers.SuspendLayout()
        CType(Me.dgPresetNumbers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabCadenceSettings.SuspendLayout()
        Me.grpCadences.SuspendLayout()
        CType(Me.numRingOnTime2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBusyOffTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRingOffTime2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRingOnTime1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRingOffTime1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBusyOnTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPhoneAccess.SuspendLayout()
        CType(Me.dgPhoneAccess, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabTxcvrAccess.SuspendLayout()
        CType(Me.dgTxcvrAccess, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSecureKeys.SuspendLayout()
        CType(Me.dgSecureKeys, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabALEPhoneAccess.SuspendLayout()
        CType(Me.dgALEPhoneAccess, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabALETxcvrAccess.SuspendLayout()
        CType(Me.dgALETxcvrAccess, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(712, 448)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnOK.Location = New System.Drawing.Point(634, 448)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'myTabControl
        '
        Me.myTabControl.Controls.Add(Me.tabChannels)
        Me.myTabControl.Controls.Add(Me.tabScanTable)
        Me.myTabControl.Controls.Add(Me.tabStandardSettings)
        Me.myTabControl.Controls.Add(Me.tabPhoneSettings)
        Me.myTabControl.Controls.Add(Me.tabPrefixes)
        Me.myTabControl.Controls.Add(Me.tabPresetNumbers)
        Me.myTabControl.Controls.Add(Me.tabCadenceSettings)
        Me.myTabControl.Controls.Add(Me.tabPhoneAccess)
        Me.myTabControl.Controls.Add(Me.tabTxcvrAccess)
        Me.myTabControl.Controls.Add(Me.tabSecureKeys)
        Me.myTabControl.Controls.Add(Me.tabALEPhoneAccess)
        Me.myTabControl.Controls.Add(Me.tabALETxcvrAccess)
        Me.myTabControl.Location = New System.Drawing.Point(8, 8)
        Me.myTabControl.Name = "myTabControl"
        Me.myTabControl.SelectedIndex = 0
        Me.myTabControl.Size = New System.Drawing.Size(776, 432)
        Me.myTabControl.TabIndex = 0
        '
        'tabChannels
        '
        Me.tabChannels.Controls.Add(Me.lblChannelCountInfo)
        Me.tabChannels.Controls.Add(Me.btnDeleteChannel)
        Me.tabChannels.Controls.Add(Me.btnEditChannel)
        Me.tabChannels.Controls.Add(Me.btnAddChannel)
        Me.tabChannels.Controls.Add(Me.dgChannels)
        Me.tabChannels.Location = New System.Drawing.Point(4, 22)
        Me.tabChannels.Name = "tabChannels"
        Me.tabChannels.Size = New System.Drawing.Size(768, 406)
        Me.tabChannels.TabIndex = 6
        Me.tabChannels.Text = "Channels"
        '
        'lblChannelCountInfo
        '
        Me.lblChannelCountInfo.Location = New System.Drawing.Point(544, 368)
        Me.lblChannelCountInfo.Name = "lblChannelCountInfo"
        Me.lblChannelCountInfo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblChannelCountInfo.Size = New System.Drawing.Size(208, 23)
        Me.lblChannelCountInfo.TabIndex = 4
        '
        'btnDeleteChannel
        '
        Me.btnDeleteChannel.BackColor = System.Drawing.SystemColors.Control
        Me.btnDeleteChannel.Location = New System.Drawing.Point(168, 368)
        Me.btnDeleteChannel.Name = "btnDeleteChannel"
        Me.btnDeleteChannel.TabIndex = 3
        Me.btnDeleteChannel.Text = "Delete"
        '
        'btnEditChannel
        '
        Me.btnEditChannel.BackColor = System.Drawing.SystemColors.Control
        Me.btnEditChannel.Location = New System.Drawing.Point(88, 368)
        Me.btnEditChannel.Name = "btnEditChannel"
        Me.btnEditChannel.TabIndex = 2
        Me.btnEditChannel.Text = "Edit"
        '
        'btnAddChannel
        '
        Me.btnAddChannel.BackColor = System.Drawing.SystemColors.Control
        Me.btnAddChannel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAddChannel.Location = New System.Drawing.Point(8, 368)
        Me.btnAddChannel.Name = "btnAddChannel"
        Me.btnAddChannel.TabIndex = 1
        Me.btnAddChannel.Text = "Add"
        '
        'dgChannels
        '
        Me.dgChannels.CaptionVisible = False
        Me.dgChannels.DataMember = ""
        Me.dgChannels.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgChannels.Location = New System.Drawing.Point(8, 8)
        Me.dgChannels.Name = "dgChannels"
        Me.dgChannels.RowHeadersVisible = False
        Me.dgChannels.Size = New System.Drawing.Size(752, 352)
        Me.dgChannels.TabIndex = 0
        '
        'tabScanTable
        '
        Me.tabScanTable.Controls.Add(Me.chkScanMute)
        Me.tabScanTable.Controls.Add(Me.lblScanResumeTimeInfo)
        Me.tabScanTable.Controls.Add(Me.lblScanDwellInfo)
        Me.tabScanTable.Controls.Add(Me.lblScanResumeTime)
        Me.tabScanTable.Controls.Add(Me.lblScanDwell)
        Me.tabScanTable.Controls.Add(Me.trkScanResumeTime)
        Me.tabScanTable.Controls.Add(Me.trkScanDwell)
        Me.tabScanTable.Controls.Add(Me.chkScanOnStartup)
        Me.tabScanTable.Controls.Add(Me.grpChannelInformation)
        Me.tabScanTable.Controls.Add(Me.lblScanChannels)
        Me.tabScanTable.Controls.Add(Me.lblAvailableChannels)
        Me.tabScanTable.Controls.Add(Me.btnRemoveFromScanTable)
        Me.tabScanTable.Controls.Add(Me.btnAddToScanTable)
        Me.tabScanTable.Controls.Add(Me.lstChannelsUnavailable)
        Me.tabScanTable.Controls.Add(Me.lstChannelsAvailable)
        Me.tabScanTable.Location = New System.Drawing.Point(4, 22)
        Me.tabScanTable.Name = "tabScanTable"
        Me.tabScanTable.Size = New System.Drawing.Size(768, 406)
        Me.tabScanTable.TabIndex = 7
        Me.tabScanTable.Text = "Scan Table"
        '
        'chkScanMute
        '
        Me.chkScanMute.Location = New System.Drawing.Point(24, 128)
        Me.chkScanMute.Name = "chkScanMute"
        Me.chkScanMute.Size = New System.Drawing.Size(116, 16)
        Me.chkScanMute.TabIndex = 3
        Me.chkScanMute.Text = "Scan Mute"
        '
        'lblScanResumeTimeInfo
        '
        Me.lblScanResumeTimeInfo.Location = New System.Drawing.Point(200, 64)
        Me.lblScanResumeTimeInfo.Name = "lblScanResumeTimeInfo"
        Me.lblScanResumeTimeInfo.Size = New System.Drawing.Size(48, 16)
        Me.lblScanResumeTimeInfo.TabIndex = 0
        '
        'lblScanDwellInfo
        '
        Me.lblScanDwellInfo.Location = New System.Drawing.Point(200, 40)
        Me.lblScanDwellInfo.Name = "lblScanDwellInfo"
        Me.lblScanDwellInfo.Size = New System.Drawing.Size(48, 16)
        Me.lblScanDwellInfo.TabIndex = 0
        '
        'lblScanResumeTime
        '
        Me.lblScanResumeTime.Location = New System.Drawing.Point(24, 64)
        Me.lblScanResumeTime.Name = "lblScanResumeTime"
        Me.lblScanResumeTime.Size = New System.Drawing.Size(72, 24)
        Me.lblScanResumeTime.TabIndex = 0
        Me.lblScanResumeTime.Text = "Scan Resume"
        '
        'lblScanDwell
        '
        Me.lblScanDwell.Location = New System.Drawing.Point(24, 40)
        Me.lblScanDwell.Name = "lblScanDwell"
        Me.lblScanDwell.Size = New System.Drawing.Size(72, 16)
        Me.lblScanDwell.TabIndex = 0
        Me.lblScanDwell.Text = "Scan Dwell"
        '
        'trkScanResumeTime
        '
        Me.trkScanResumeTime.AutoSize = False
        Me.trkScanResumeTime.LargeChange = 1
        Me.trkScanResumeTime.Location = New System.Drawing.Point(112, 64)
        Me.trkScanResumeTime.Name = "trkScanResumeTime"
        Me.trkScanResumeTime.Size = New System.Drawing.Size(80, 16)
        Me.trkScanResumeTime.TabIndex = 1
        '
        'trkScanDwell
        '
        Me.trkScanDwell.AutoSize = False
        Me.trkScanDwell.LargeChange = 1
        Me.trkScanDwell.Location = New System.Drawing.Point(112, 40)
        Me.trkScanDwell.Name = "trkScanDwell"
        Me.trkScanDwell.Size = New System.Drawing.Size(80, 16)
        Me.trkScanDwell.TabIndex = 0
        '
        'chkScanOnStartup
        '
        Me.chkScanOnStartup.Location = New System.Drawing.Point(24, 104)
        Me.chkScanOnStartup.Name = "chkScanOnStartup"
        Me.chkScanOnStartup.Size = New System.Drawing.Size(116, 16)
        Me.chkScanOnStartup.TabIndex = 2
        Me.chkScanOnStartup.Text = "Scan on Startup"
        '
        'grpChannelInformation
        '
        Me.grpChannelInformation.Controls.Add(Me.lblPowerSettingInfo)
        Me.grpChannelInformation.Controls.Add(Me.lblSelcallFormatInfo)
        Me.grpChannelInformation.Controls.Add(Me.lblOperatingModeInfo)
        Me.grpChannelInformation.Controls.Add(Me.lblPowerSetting)
        Me.grpChannelInformation.Controls.Add(Me.lblSelcallFormat)
        Me.grpChannelInformation.Controls.Add(Me.lblOperatingMode)
        Me.grpChannelInformation.Controls.Add(Me.lblTxFrequencyInfo)
        Me.grpChannelInformation.Controls.Add(Me.lblRxFrequencyInfo)
        Me.grpChannelInformation.Controls.Add(Me.lblChannelInfo)
        Me.grpChannelInformation.Controls.Add(Me.lblTxFrequency)
        Me.grpChannelInformation.Controls.Add(Me.lblRxFrequency)
        Me.grpChannelInformation.Controls.Add(Me.lblChannel)
        Me.grpChannelInformation.Location = New System.Drawing.Point(568, 32)
        Me.grpChannelInformation.Name = "grpChannelInformation"
        Me.grpChannelInformation.Size = New System.Drawing.Size(184, 355)
        Me.grpChannelInformation.TabIndex = 8
        Me.grpChannelInformation.TabStop = False
        Me.grpChannelInformation.Text = "Channel Information"
        '
        'lblPowerSettingInfo
        '
        Me.lblPowerSettingInfo.Location = New System.Drawing.Point(96, 120)
        Me.lblPowerSettingInfo.Name = "lblPowerSettingInfo"
        Me.lblPowerSettingInfo.Size = New System.Drawing.Size(80, 16)
        Me.lblPowerSettingInfo.TabIndex = 0
        '
        'lblSelcallFormatInfo
        '
        Me.lblSelcallFormatInfo.Location = New System.Drawing.Point(96, 144)
        Me.lblSelcallFormatInfo.Name = "lblSelcallFormatInfo"
        Me.lblSelcallFormatInfo.Size = New System.Drawing.Size(80, 16)
        Me.lblSelcallFormatInfo.TabIndex = 0
        '
        'lblOperatingModeInfo
        '
        Me.lblOperatingModeInfo.Location = New System.Drawing.Point(96, 96)
        Me.lblOperatingModeInfo.Name = "lblOperatingModeInfo"
        Me.lblOperatingModeInfo.Size = New System.Drawing.Size(80, 16)
        Me.lblOperatingModeInfo.TabIndex = 0
        '
        'lblPowerSetting
        '
        Me.lblPowerSetting.Location = New System.Drawing.Point(8, 120)
        Me.lblPowerSetting.Name = "lblPowerSetting"
        Me.lblPowerSetting.Size = New System.Drawing.Size(80, 16)
        Me.lblPowerSetting.TabIndex = 0
        Me.lblPowerSetting.Text = "Power Setting:"
        '
        'lblSelcallFormat
        '
        Me.lblSelcallFormat.Location = New System.Drawing.Point(8, 144)
        Me.lblSelcallFormat.Name = "lblSelcallFormat"
        Me.lblSelcallFormat.Size = New System.Drawing.Size(80, 16)
        Me.lblSelcallFormat.TabIndex = 0
        Me.lblSelcallFormat.Text = "Selcall Format:"
        '
        'lblOperatingMode
        '
        Me.lblOperatingMode.Location = New System.Drawing.Point(8, 96)
        Me.lblOperatingMode.Name = "lblOperatingMode"
        Me.lblOperatingMode.Size = New System.Drawing.Size(80, 16)
        Me.lblOperatingMode.TabIndex = 0
        Me.lblOperatingMode.Text = "Mode:"
        '
        'lblTxFrequencyInfo
        '
        Me.lblTxFrequencyInfo.Location = New System.Drawing.Point(96, 72)
        Me.lblTxFrequencyInfo.Name = "lblTxFrequencyInfo"
        Me.lblTxFrequencyInfo.Size = New System.Drawing.Size(80, 16)
        Me.lblTxFrequencyInfo.TabIndex = 0
        '
        'lblRxFrequencyInfo
        '
        Me.lblRxFrequencyInfo.Location = New System.Drawing.Point(96, 48)
        Me.lblRxFrequencyInfo.Name = "lblRxFrequencyInfo"
        Me.lblRxFrequencyInfo.Size = New System.Drawing.Size(80, 16)
        Me.lblRxFrequencyInfo.TabIndex = 0
        '
        'lblChannelInfo
        '
        Me.lblChannelInfo.Location = New System.Drawing.Point(96, 24)
        Me.lblChannelInfo.Name = "lblChannelInfo"
        Me.lblChannelInfo.Size = New System.Drawing.Size(80, 16)
        Me.lblChannelInfo.TabIndex = 0
        '
        'lblTxFrequency
        '
        Me.lblTxFrequency.Location = New System.Drawing.Point(8, 72)
        Me.lblTxFrequency.Name = "lblTxFrequency"
        Me.lblTxFrequency.Size = New System.Drawing.Size(80, 16)
        Me.lblTxFrequency.TabIndex = 0
        Me.lblTxFrequency.Text = "Tx Frequency:"
        '
        'lblRxFrequency
        '
        Me.lblRxFrequency.Location = New System.Drawing.Point(8, 48)
        Me.lblRxFrequency.Name = "lblRxFrequency"
        Me.lblRxFrequency.Size = New System.Drawing.Size(80, 16)
        Me.lblRxFrequency.TabIndex = 0
        Me.lblRxFrequency.Text = "Rx Frequency:"
        '
        'lblChannel
        '
        Me.lblChannel.Location = New System.Drawing.Point(8, 24)
        Me.lblChannel.Name = "lblChannel"
        Me.lblChannel.Size = New System.Drawing.Size(80, 16)
        Me.lblChannel.TabIndex = 0
        Me.lblChannel.Text = "Channel:"
        '
        'lblScanChannels
        '
        Me.lblScanChannels.Location = New System.Drawing.Point(432, 16)
        Me.lblScanChannels.Name = "lblScanChannels"
        Me.lblScanChannels.Size = New System.Drawing.Size(100, 16)
        Me.lblScanChannels.TabIndex = 0
        Me.lblScanChannels.Text = "Scan Channels"
        '
        'lblAvailableChannels
        '
        Me.lblAvailableChannels.Location = New System.Drawing.Point(256, 16)
        Me.lblAvailableChannels.Name = "lblAvailableChannels"
        Me.lblAvailableChannels.Size = New System.Drawing.Size(112, 16)
        Me.lblAvailableChannels.TabIndex = 0
        Me.lblAvailableChannels.Text = "Available Channels"
        '
        'btnRemoveFromScanTable
        '
        Me.btnRemoveFromScanTable.Location = New System.Drawing.Point(384, 120)
        Me.btnRemoveFromScanTable.Name = "btnRemoveFromScanTable"
        Me.btnRemoveFromScanTable.Size = New System.Drawing.Size(40, 23)
        Me.btnRemoveFromScanTable.TabIndex = 6
        Me.btnRemoveFromScanTable.Text = "<<"
        '
        'btnAddToScanTable
        '
        Me.btnAddToScanTable.Location = New System.Drawing.Point(384, 88)
        Me.btnAddToScanTable.Name = "btnAddToScanTable"
        Me.btnAddToScanTable.Size = New System.Drawing.Size(40, 23)
        Me.btnAddToScanTable.TabIndex = 5
        Me.btnAddToScanTable.Text = ">>"
        '
        'lstChannelsUnavailable
        '
        Me.lstChannelsUnavailable.Location = New System.Drawing.Point(432, 32)
        Me.lstChannelsUnavailable.Name = "lstChannelsUnavailable"
        Me.lstChannelsUnavailable.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstChannelsUnavailable.Size = New System.Drawing.Size(120, 355)
        Me.lstChannelsUnavailable.TabIndex = 7
        Me.lstChannelsUnavailable.TabStop = False
        '
        'lstChannelsAvailable
        '
        Me.lstChannelsAvailable.Location = New System.Drawing.Point(256, 32)
        Me.lstChannelsAvailable.Name = "lstChannelsAvailable"
        Me.lstChannelsAvailable.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstChannelsAvailable.Size = New System.Drawing.Size(120, 355)
        Me.lstChannelsAvailable.TabIndex = 4
        '
        'tabStandardSettings
        '
        Me.tabStandardSettings.Controls.Add(Me.grpAudioSettings)
        Me.tabStandardSettings.Controls.Add(Me.grpSelcallSettings)
        Me.tabStandardSettings.Controls.Add(Me.grpGeneral)
        Me.tabStandardSettings.Controls.Add(Me.grpDisplayOptions)
        Me.tabStandardSettings.Location = New System.Drawing.Point(4, 22)
        Me.tabStandardSettings.Name = "tabStandardSettings"
        Me.tabStandardSettings.Size = New System.Drawing.Size(768, 406)
        Me.tabStandardSettings.TabIndex = 0
        Me.tabStandardSettings.Text = "Standard Settings"
        '
        'grpAudioSettings
        '
        Me.grpAudioSettings.Controls.Add(Me.lblAuxLineOutLevelInfo)
        Me.grpAudioSettings.Controls.Add(Me.lblAuxLineOutLevel)
        Me.grpAudioSettings.Controls.Add(Me.trkAuxLineOutLevel)
        Me.grpAudioSettings.Controls.Add(Me.lblLocalLineInLevelInfo)
        Me.grpAudioSettings.Controls.Add(Me.lblLocalLineInLevel)
        Me.grpAudioSettings.Controls.Add(Me.trkLocalLineInLevel)
        Me.grpAudioSettings.Controls.Add(Me.lblLocalLineOutLevelInfo)
        Me.grpAudioSettings.Controls.Add(Me.lblLocalLineOutLevel)
        Me.grpAudioSettings.Controls.Add(Me.trkLocalLineOutLevel)
        Me.grpAudioSettings.Controls.Add(Me.lblRxTxConfig)
        Me.grpAudioSettings.Controls.Add(Me.cboRxTxConfig)
        Me.grpAudioSettings.Controls.Add(Me.grpNoiseReduction)
        Me.grpAudioSettings.Location = New System.Drawing.Point(304, 8)
        Me.grpAudioSettings.Name = "grpAudioSettings"
        Me.grpAudioSettings.Size = New System.Drawing.Size(288, 256)
        Me.grpAudioSettings.TabIndex = 2
        Me.grpAudioSettings.TabStop = False
        Me.grpAudioSettings.Text = "Audio Settings"
        '
        'lblAuxLineOutLevelInfo
        '
        Me.lblAuxLineOutLevelInfo.Location = New System.Drawing.Point(192, 136)
        Me.lblAuxLineOutLevelInfo.Name = "lblAuxLineOutLevelInfo"
        Me.lblAuxLineOutLevelInfo.Size = New System.Drawing.Size(88, 16)
        Me.lblAuxLineOutLevelInfo.TabIndex = 0
        '
        'lblAuxLineOutLevel
        '
        Me.lblAuxLineOutLevel.Location = New System.Drawing.Point(16, 136)
        Me.lblAuxLineOutLevel.Name = "lblAuxLineOutLevel"
        Me.lblAuxLineOutLevel.Size = New System.Drawing.Size(80, 32)
        Me.lblAuxLineOutLevel.TabIndex = 0
        Me.lblAuxLineOutLevel.Text = "Aux LineOut Level"
        '
        'trkAuxLineOutLevel
        '
        Me.trkAuxLineOutLevel.AutoSize = False
        Me.trkAuxLineOutLevel.LargeChange = 1
        Me.trkAuxLineOutLevel.Location = New System.Drawing.Point(104, 136)
        Me.trkAuxLineOutLevel.Maximum = 5
        Me.trkAuxLineOutLevel.Name = "trkAuxLineOutLevel"
        Me.trkAuxLineOutLevel.Size = New System.Drawing.Size(80, 16)
        Me.trkAuxLineOutLevel.TabIndex = 3
        '
        'lblLocalLineInLevelInfo
        '
        Me.lblLocalLineInLevelInfo.Location = New System.Drawing.Point(192, 104)
        Me.lblLocalLineInLevelInfo.Name = "lblLocalLineInLevelInfo"
        Me.lblLocalLineInLevelInfo.Size = New System.Drawing.Size(88, 16)
        Me.lblLocalLineInLevelInfo.TabIndex = 0
        '
        'lblLocalLineInLevel
        '
        Me.lblLocalLineInLevel.Location = New System.Drawing.Point(16, 104)
        Me.lblLocalLineInLevel.Name = "lblLocalLineInLevel"
        Me.lblLocalLineInLevel.Size = New System.Drawing.Size(80, 32)
        Me.lblLocalLineInLevel.TabIndex = 0
        Me.lblLocalLineInLevel.Text = "Local LineIn Level"
        '
        'trkLocalLineInLevel
        '
        Me.trkLocalLineInLevel.AutoSize = False
        Me.trkLocalLineInLevel.LargeChange = 1
        Me.trkLocalLineInLevel.Location = New System.Drawing.Point(104, 104)
        Me.trkLocalLineInLevel.Maximum = 4
        Me.trkLocalLineInLevel.Name = "trkLocalLineInLevel"
        Me.trkLocalLineInLevel.Size = New System.Drawing.Size(80, 16)
        Me.trkLocalLineInLevel.TabIndex = 2
        '
        'lblLocalLineOutLevelInfo
        '
        Me.lblLocalLineOutLevelInfo.Location = New System.Drawing.Point(192, 72)
        Me.lblLocalLineOutLevelInfo.Name = "lblLocalLineOutLevelInfo"
        Me.lblLocalLineOutLevelInfo.Size = New System.Drawing.Size(88, 16)
        Me.lblLocalLineOutLevelInfo.TabIndex = 0
        '
        'lblLocalLineOutLevel
        '
        Me.lblLocalLineOutLevel.Location = New System.Drawing.Point(16, 72)
        Me.lblLocalLineOutLevel.Name = "lblLocalLineOutLevel"
        Me.lblLocalLineOutLevel.Size = New System.Drawing.Size(80, 32)
        Me.lblLocalLineOutLevel.TabIndex = 0
        Me.lblLocalLineOutLevel.Text = "Local LineOut Level"
        '
        'trkLocalLineOutLevel
        '
        Me.trkLocalLineOutLevel.AutoSize = False
        Me.trkLocalLineOutLevel.LargeChange = 1
        Me.trkLocalLineOutLevel.Location = New System.Drawing.Point(104, 72)
        Me.trkLocalLineOutLevel.Maximum = 5
        Me.trkLocalLineOutLevel.Name = "trkLocalLineOutLevel"
        Me.trkLocalLineOutLevel.Size = New System.Drawing.Size(80, 16)
        Me.trkLocalLineOutLevel.TabIndex = 1
        '
        'lblRxTxConfig
        '
        Me.lblRxTxConfig.Location = New System.Drawing.Point(16, 32)
        Me.lblRxTxConfig.Name = "lblRxTxConfig"
        Me.lblRxTxConfig.Size = New System.Drawing.Size(88, 23)
        Me.lblRxTxConfig.TabIndex = 0
        Me.lblRxTxConfig.Text = "Rx/Tx Config"
        '
        'cboRxTxConfig
        '
        Me.cboRxTxConfig.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRxTxConfig.ItemHeight = 13
        Me.cboRxTxConfig.Location = New System.Drawing.Point(104, 32)
        Me.cboRxTxConfig.Name = "cboRxTxConfig"
        Me.cboRxTxConfig.Size = New System.Drawing.Size(121, 21)
        Me.cboRxTxConfig.TabIndex = 0
        '
        'grpNoiseReduction
        '
        Me.grpNoiseReduction.Controls.Add(Me.radNoiseReductionStrong)
        Me.grpNoiseReduction.Controls.Add(Me.radNoiseReductionMedium)
        Me.grpNoiseReduction.Controls.Add(Me.radNoiseReductionWeak)
        Me.grpNoiseReduction.Location = New System.Drawing.Point(8, 176)
        Me.grpNoiseReduction.Name = "grpNoiseReduction"
        Me.grpNoiseReduction.Size = New System.Drawing.Size(272, 72)
        Me.grpNoiseReduction.TabIndex = 4
        Me.grpNoiseReduction.TabStop = False
        Me.grpNoiseReduction.Text = "Noise Reduction"
        '
        'radNoiseReductionStrong
        '
        Me.radNoiseReductionStrong.Location = New System.Drawing.Point(16, 48)
        Me.radNoiseReductionStrong.Name = "radNoiseReductionStrong"
        Me.radNoiseReductionStrong.Size = New System.Drawing.Size(72, 16)
        Me.radNoiseReductionStrong.TabIndex = 2
        Me.radNoiseReductionStrong.Text = "Strong"
        '
        'radNoiseReductionMedium
        '
        Me.radNoiseReductionMedium.Location = New System.Drawing.Point(16, 32)
        Me.radNoiseReductionMedium.Name = "radNoiseReductionMedium"
        Me.radNoiseReductionMedium.Size = New System.Drawing.Size(72, 16)
        Me.radNoiseReductionMedium.TabIndex = 1
        Me.radNoiseReductionMedium.Text = "Medium"
        '
        'radNoiseReductionWeak
        '
        Me.radNoiseReductionWeak.Location = New System.Drawing.Point(16, 16)
        Me.radNoiseReductionWeak.Name = "radNoiseReductionWeak"
        Me.radNoiseReductionWeak.Size = New System.Drawing.Size(72, 16)
        Me.radNoiseReductionWeak.TabIndex = 0
        Me.radNoiseReductionWeak.Text = "Weak"
        '
        'grpSelcallSettings
        '
        Me.grpSelcallSettings.Controls.Add(Me.grpPeriodicBeacon)
        Me.grpSelcallSettings.Location = New System.Drawing.Point(600, 8)
        Me.grpSelcallSettings.Name = "grpSelcallSettings"
        Me.grpSelcallSettings.Size = New System.Drawing.Size(160, 112)
        Me.grpSelcallSettings.TabIndex = 3
        Me.grpSelcallSettings.TabStop = False
        Me.grpSelcallSettings.Text = "Selcall Settings"
        '
        'grpPeriodicBeacon
        '
        Me.grpPeriodicBeacon.Controls.Add(Me.lblPeriodicBeaconInfo)
        Me.grpPeriodicBeacon.Controls.Add(Me.numPeriodicBeacon)
        Me.grpPeriodicBeacon.Controls.Add(Me.chkPeriodicBeaconEnabled)
        Me.grpPeriodicBeacon.Location = New System.Drawing.Point(8, 16)
        Me.grpPeriodicBeacon.Name = "grpPeriodicBeacon"
        Me.grpPeriodicBeacon.Size = New System.Drawing.Size(144, 88)
        Me.grpPeriodicBeacon.TabIndex = 0
        Me.grpPeriodicBeacon.TabStop = False
        Me.grpPeriodicBeacon.Text = "Periodic Beacon"
        '
        'lblPeriodicBeaconInfo
        '
        Me.lblPeriodicBeaconInfo.Location = New System.Drawing.Point(80, 40)
        Me.lblPeriodicBeaconInfo.Name = "lblPeriodicBeaconInfo"
        Me.lblPeriodicBeaconInfo.Size = New System.Drawing.Size(32, 23)
        Me.lblPeriodicBeaconInfo.TabIndex = 0
        '
        'numPeriodicBeacon
        '
        Me.numPeriodicBeacon.Location = New System.Drawing.Point(32, 40)
        Me.numPeriodicBeacon.Name = "numPeriodicBeacon"
        Me.numPeriodicBeacon.Size = New System.Drawing.Size(48, 20)
        Me.numPeriodicBeacon.TabIndex = 1
        '
        'chkPeriodicBeaconEnabled
        '
        Me.chkPeriodicBeaconEnabled.Location = New System.Drawing.Point(8, 16)
        Me.chkPeriodicBeaconEnabled.Name = "chkPeriodicBeaconEnabled"
        Me.chkPeriodicBeaconEnabled.Size = New System.Drawing.Size(72, 16)
        Me.chkPeriodicBeaconEnabled.TabIndex = 0
        Me.chkPeriodicBeaconEnabled.Text = "Enabled"
        '
        'grpGeneral
        '
        Me.grpGeneral.Controls.Add(Me.grpVOXTimeout)
        Me.grpGeneral.Controls.Add(Me.lblChargingMethodInfo)
        Me.grpGeneral.Controls.Add(Me.lblVOXSensitivityInfo)
        Me.grpGeneral.Controls.Add(Me.lblVOXHangTimeInfo)
        Me.grpGeneral.Controls.Add(Me.lblChargingMethod)
        Me.grpGeneral.Controls.Add(Me.trkChargingMethod)
        Me.grpGeneral.Controls.Add(Me.chkALEEnabled)
        Me.grpGeneral.Controls.Add(Me.trkVOXSensitivity)
        Me.grpGeneral.Controls.Add(Me.trkVOXHangTime)
        Me.grpGeneral.Controls.Add(Me.chkAutomaticVOX)
        Me.grpGeneral.Controls.Add(Me.lblVOXSensitivity)
        Me.grpGeneral.Controls.Add(Me.lblVOXHangTime)
        Me.grpGeneral.Location = New System.Drawing.Point(8, 112)
        Me.grpGeneral.Name = "grpGeneral"
        Me.grpGeneral.Size = New System.Drawing.Size(288, 288)
        Me.grpGeneral.TabIndex = 1
        Me.grpGeneral.TabStop = False
        Me.grpGeneral.Text = "General"
        '
        'grpVOXTimeout
        '
        Me.grpVOXTimeout.Controls.Add(Me.lblVOXTimeoutInfo)
        Me.grpVOXTimeout.Controls.Add(Me.numVOXTimeout)
        Me.grpVOXTimeout.Controls.Add(Me.chkVOXTImeoutEnabled)
        Me.grpVOXTimeout.Location = New System.Drawing.Point(8, 56)
        Me.grpVOXTimeout.Name = "grpVOXTimeout"
        Me.grpVOXTimeout.Size = New System.Drawing.Size(272, 72)
        Me.grpVOXTimeout.TabIndex = 1
        Me.grpVOXTimeout.TabStop = False
        Me.grpVOXTimeout.Text = "VOX Timeout"
        '
        'lblVOXTimeoutInfo
        '
        Me.lblVOXTimeoutInfo.Location = New System.Drawing.Point(80, 40)
        Me.lblVOXTimeoutInfo.Name = "lblVOXTimeoutInfo"
        Me.lblVOXTimeoutInfo.Size = New System.Drawing.Size(32, 23)
        Me.lblVOXTimeoutInfo.TabIndex = 0
        '
        'numVOXTimeout
        '
        Me.numVOXTimeout.Location = New System.Drawing.Point(32, 40)
        Me.numVOXTimeout.Name = "numVOXTimeout"
        Me.numVOXTimeout.Size = New System.Drawing.Size(48, 20)
        Me.numVOXTimeout.TabIndex = 1
        '
        'chkVOXTImeoutEnabled
        '
        Me.chkVOXTImeoutEnabled.Location = New System.Drawing.Point(8, 16)
        Me.chkVOXTImeoutEnabled.Name = "chkVOXTImeoutEnabled"
        Me.chkVOXTImeoutEnabled.Size = New System.Drawing.Size(72, 16)
        Me.chkVOXTImeoutEnabled.TabIndex = 0
        Me.chkVOXTImeoutEnabled.Text = "Enabled"
        '
        'lblChargingMethodInfo
        '
        Me.lblChargingMethodInfo.Location = New System.Drawing.Point(192, 208)
        Me.lblChargingMethodInfo.Name = "lblChargingMethodInfo"
        Me.lblChargingMethodInfo.Size = New System.Drawing.Size(88, 16)
        Me.lblChargingMethodInfo.TabIndex = 0
        '
        'lblVOXSensitivityInfo
        '
        Me.lblVOXSensitivityInfo.Location = New System.Drawing.Point(192, 184)
        Me.lblVOXSensitivityInfo.Name = "lblVOXSensitivityInfo"
        Me.lblVOXSensitivityInfo.Size = New System.Drawing.Size(88, 16)
        Me.lblVOXSensitivityInfo.TabIndex = 0
        '
        'lblVOXHangTimeInfo
        '
        Me.lblVOXHangTimeInfo.Location = New System.Drawing.Point(192, 144)
        Me.lblVOXHangTimeInfo.Name = "lblVOXHangTimeInfo"
        Me.lblVOXHangTimeInfo.Size = New System.Drawing.Size(88, 16)
        Me.lblVOXHangTimeInfo.TabIndex = 0
        '
        'lblChargingMethod
        '
        Me.lblChargingMethod.Location = New System.Drawing.Point(16, 208)
        Me.lblChargingMethod.Name = "lblChargingMethod"
        Me.lblChargingMethod.Size = New System.Drawing.Size(88, 32)
        Me.lblChargingMethod.TabIndex = 0
        Me.lblChargingMethod.Text = "Charging Method"
        '
        'trkChargingMethod
        '
        Me.trkChargingMethod.AutoSize = False
        Me.trkChargingMethod.LargeChange = 1
        Me.trkChargingMethod.Location = New System.Drawing.Point(104, 208)
        Me.trkChargingMethod.Name = "trkChargingMethod"
        Me.trkChargingMethod.Size = New System.Drawing.Size(80, 16)
        Me.trkChargingMethod.TabIndex = 4
        '
        'chkALEEnabled
        '
        Me.chkALEEnabled.Location = New System.Drawing.Point(16, 248)
        Me.chkALEEnabled.Name = "chkALEEnabled"
        Me.chkALEEnabled.TabIndex = 5
        Me.chkALEEnabled.Text = "ALE Enabled"
        '
        'trkVOXSensitivity
        '
        Me.trkVOXSensitivity.AutoSize = False
        Me.trkVOXSensitivity.LargeChange = 1
        Me.trkVOXSensitivity.Location = New System.Drawing.Point(104, 184)
        Me.trkVOXSensitivity.Name = "trkVOXSensitivity"
        Me.trkVOXSensitivity.Size = New System.Drawing.Size(80, 16)
        Me.trkVOXSensitivity.TabIndex = 3
        '
        'trkVOXHangTime
        '
        Me.trkVOXHangTime.AutoSize = False
        Me.trkVOXHangTime.LargeChange = 1
        Me.trkVOXHangTime.Location = New System.Drawing.Point(104, 144)
        Me.trkVOXHangTime.Name = "trkVOXHangTime"
        Me.trkVOXHangTime.Size = New System.Drawing.Size(80, 16)
        Me.trkVOXHangTime.TabIndex = 2
        '
        'chkAutomaticVOX
        '
        Me.chkAutomaticVOX.Location = New System.Drawing.Point(16, 24)
        Me.chkAutomaticVOX.Name = "chkAutomaticVOX"
        Me.chkAutomaticVOX.TabIndex = 0
        Me.chkAutomaticVOX.Text = "Automatic VOX"
        '
        'lblVOXSensitivity
        '
        Me.lblVOXSensitivity.Location = New System.Drawing.Point(16, 184)
        Me.lblVOXSensitivity.Name = "lblVOXSensitivity"
        Me.lblVOXSensitivity.Size = New System.Drawing.Size(88, 16)
        Me.lblVOXSensitivity.TabIndex = 0
        Me.lblVOXSensitivity.Text = "VOX Sensitivity"
        '
        'lblVOXHangTime
        '
        Me.lblVOXHangTime.Location = New System.Drawing.Point(16, 144)
        Me.lblVOXHangTime.Name = "lblVOXHangTime"
        Me.lblVOXHangTime.Size = New System.Drawing.Size(80, 32)
        Me.lblVOXHangTime.TabIndex = 0
        Me.lblVOXHangTime.Text = "VOX Hang Time"
        '
        'grpDisplayOptions
        '
        Me.grpDisplayOptions.Controls.Add(Me.lblBacklightTimeoutInfo)
        Me.grpDisplayOptions.Controls.Add(Me.lblBacklightTimeout)
        Me.grpDisplayOptions.Controls.Add(Me.trkBacklightTimeout)
        Me.grpDisplayOptions.Controls.Add(Me.lblBacklightLevelInfo)
        Me.grpDisplayOptions.Controls.Add(Me.lblBacklightLevel)
        Me.grpDisplayOptions.Controls.Add(Me.trkBacklightLevel)
        Me.grpDisplayOptions.Location = New System.Drawing.Point(8, 8)
        Me.grpDisplayOptions.Name = "grpDisplayOptions"
        Me.grpDisplayOptions.Size = New System.Drawing.Size(288, 96)
        Me.grpDisplayOptions.TabIndex = 0
        Me.grpDisplayOptions.TabStop = False
        Me.grpDisplayOptions.Text = "Display Options"
        '
        'lblBacklightTimeoutInfo
        '
        Me.lblBacklightTimeoutInfo.Location = New System.Drawing.Point(192, 56)
        Me.lblBacklightTimeoutInfo.Name = "lblBacklightTimeoutInfo"
        Me.lblBacklightTimeoutInfo.Size = New System.Drawing.Size(88, 16)
        Me.lblBacklightTimeoutInfo.TabIndex = 0
        '
        'lblBacklightTimeout
        '
        Me.lblBacklightTimeout.Location = New System.Drawing.Point(16, 56)
        Me.lblBacklightTimeout.Name = "lblBacklightTimeout"
        Me.lblBacklightTimeout.Size = New System.Drawing.Size(88, 32)
        Me.lblBacklightTimeout.TabIndex = 0
        Me.lblBacklightTimeout.Text = "Backlight Timeout"
        '
        'trkBacklightTimeout
        '
        Me.trkBacklightTimeout.AutoSize = False
        Me.trkBacklightTimeout.LargeChange = 1
        Me.trkBacklightTimeout.Location = New System.Drawing.Point(104, 56)
        Me.trkBacklightTimeout.Name = "trkBacklightTimeout"
        Me.trkBacklightTimeout.Size = New System.Drawing.Size(80, 16)
        Me.trkBacklightTimeout.TabIndex = 1
        '
        'lblBacklightLevelInfo
        '
        Me.lblBacklightLevelInfo.Location = New System.Drawing.Point(192, 32)
        Me.lblBacklightLevelInfo.Name = "lblBacklightLevelInfo"
        Me.lblBacklightLevelInfo.Size = New System.Drawing.Size(88, 16)
        Me.lblBacklightLevelInfo.TabIndex = 0
        '
        'lblBacklightLevel
        '
        Me.lblBacklightLevel.Location = New System.Drawing.Point(16, 32)
        Me.lblBacklightLevel.Name = "lblBacklightLevel"
        Me.lblBacklightLevel.Size = New System.Drawing.Size(80, 16)
        Me.lblBacklightLevel.TabIndex = 0
        Me.lblBacklightLevel.Text = "Backlight Level"
        '
        'trkBacklightLevel
        '
        Me.trkBacklightLevel.AutoSize = False
        Me.trkBacklightLevel.LargeChange = 1
        Me.trkBacklightLevel.Location = New System.Drawing.Point(104, 32)
        Me.trkBacklightLevel.Name = "trkBacklightLevel"
        Me.trkBacklightLevel.Size = New System.Drawing.Size(80, 16)
        Me.trkBacklightLevel.TabIndex = 0
        '
        'tabPhoneSettings
        '
        Me.tabPhoneSettings.Controls.Add(Me.lblTelcallNumLengthInfo)
        Me.tabPhoneSettings.Controls.Add(Me.lblTelcallNumLength)
        Me.tabPhoneSettings.Controls.Add(Me.trkTelcallNumLength)
        Me.tabPhoneSettings.Controls.Add(Me.lblSTDNumLengthInfo)
        Me.tabPhoneSettings.Controls.Add(Me.lblSTDNumLength)
        Me.tabPhoneSettings.Controls.Add(Me.trkSTDNumLength)
        Me.tabPhoneSettings.Controls.Add(Me.txtPABXPrefix)
        Me.tabPhoneSettings.Controls.Add(Me.lblPABXPrefix)
        Me.tabPhoneSettings.Controls.Add(Me.lblHangupCountsInfo)
        Me.tabPhoneSettings.Controls.Add(Me.lblHangupCounts)
        Me.tabPhoneSettings.Controls.Add(Me.trkHangupCounts)
        Me.tabPhoneSettings.Controls.Add(Me.grpCallLength)
        Me.tabPhoneSettings.Controls.Add(Me.lblRingTillAnswerInfo)
        Me.tabPhoneSettings.Controls.Add(Me.lblRingTillAnswer)
        Me.tabPhoneSettings.Controls.Add(Me.trkRingTillAnswer)
        Me.tabPhoneSettings.Controls.Add(Me.lblRingTillHangupInfo)
        Me.tabPhoneSettings.Controls.Add(Me.lblRingTillHangup)
        Me.tabPhoneSettings.Controls.Add(Me.trkRingTillHangup)
        Me.tabPhoneSettings.Controls.Add(Me.chkLineReversal)
        Me.tabPhoneSettings.Controls.Add(Me.lblWaitForAnswerInfo)
        Me.tabPhoneSettings.Controls.Add(Me.lblWaitForAnswer)
        Me.tabPhoneSettings.Controls.Add(Me.trkWaitForAnswer)
        Me.tabPhoneSettings.Controls.Add(Me.lblWaitForRingInfo)
        Me.tabPhoneSettings.Controls.Add(Me.lblWaitForRing)
        Me.tabPhoneSettings.Controls.Add(Me.trkWaitForRing)
        Me.tabPhoneSettings.Controls.Add(Me.lblDTMFToneLengthInfo)
        Me.tabPhoneSettings.Controls.Add(Me.lblDTMFToneLength)
        Me.tabPhoneSettings.Controls.Add(Me.trkDTMFToneLength)
        Me.tabPhoneSettings.Controls.Add(Me.grpDialToneWait)
        Me.tabPhoneSettings.Controls.Add(Me.lblDiallingMethod)
        Me.tabPhoneSettings.Controls.Add(Me.cboDiallingMethod)
        Me.tabPhoneSettings.Location = New System.Drawing.Point(4, 22)
        Me.tabPhoneSettings.Name = "tabPhoneSettings"
        Me.tabPhoneSettings.Size = New System.Drawing.Size(768, 406)
        Me.tabPhoneSettings.TabIndex = 2
        Me.tabPhoneSettings.Text = "Phone Settings"
        '
        'lblTelcallNumLengthInfo
        '
        Me.lblTelcallNumLengthInfo.Location = New System.Drawing.Point(496, 200)
        Me.lblTelcallNumLengthInfo.Name = "lblTelcallNumLengthInfo"
        Me.lblTelcallNumLengthInfo.Size = New System.Drawing.Size(88, 16)
        Me.lblTelcallNumLengthInfo.TabIndex = 0
        '
        'lblTelcallNumLength
        '
        Me.lblTelcallNumLength.Location = New System.Drawing.Point(320, 200)
        Me.lblTelcallNumLength.Name = "lblTelcallNumLength"
        Me.lblTelcallNumLength.Size = New System.Drawing.Size(80, 32)
        Me.lblTelcallNumLength.TabIndex = 0
        Me.lblTelcallNumLength.Text = "Telcall Num Length"
        '
        'trkTelcallNumLength
        '
        Me.trkTelcallNumLength.AutoSize = False
        Me.trkTelcallNumLength.LargeChange = 1
        Me.trkTelcallNumLength.Location = New System.Drawing.Point(408, 200)
        Me.trkTelcallNumLength.Name = "trkTelcallNumLength"
        Me.trkTelcallNumLength.Size = New System.Drawing.Size(80, 16)
        Me.trkTelcallNumLength.TabIndex = 11
        '
        'lblSTDNumLengthInfo
        '
        Me.lblSTDNumLengthInfo.Location = New System.Drawing.Point(496, 232)
        Me.lblSTDNumLengthInfo.Name = "lblSTDNumLengthInfo"
        Me.lblSTDNumLengthInfo.Size = New System.Drawing.Size(88, 16)
        Me.lblSTDNumLengthInfo.TabIndex = 0
        '
        'lblSTDNumLength
        '
        Me.lblSTDNumLength.Location = New System.Drawing.Point(320, 232)
        Me.lblSTDNumLength.Name = "lblSTDNumLength"
        Me.lblSTDNumLength.Size = New System.Drawing.Size(80, 32)
        Me.lblSTDNumLength.TabIndex = 0
        Me.lblSTDNumLength.Text = "STD Num Length"
        '
        'trkSTDNumLength
        '
        Me.trkSTDNumLength.AutoSize = False
        Me.trkSTDNumLength.LargeChange = 1
        Me.trkSTDNumLength.Location = New System.Drawing.Point(408, 232)
        Me.trkSTDNumLength.Name = "trkSTDNumLength"
        Me.trkSTDNumLength.Size = New System.Drawing.Size(80, 16)
        Me.trkSTDNumLength.TabIndex = 12
        '
        'txtPABXPrefix
        '
        Me.txtPABXPrefix.Location = New System.Drawing.Point(408, 160)
        Me.txtPABXPrefix.MaxLength = 8
        Me.txtPABXPrefix.Name = "txtPABXPrefix"
        Me.txtPABXPrefix.TabIndex = 10
        Me.txtPABXPrefix.Text = ""
        '
        'lblPABXPrefix
        '
        Me.lblPABXPrefix.Location = New System.Drawing.Point(320, 160)
        Me.lblPABXPrefix.Name = "lblPABXPrefix"
        Me.lblPABXPrefix.Size = New System.Drawing.Size(88, 23)
        Me.lblPABXPrefix.TabIndex = 0
        Me.lblPABXPrefix.Text = "PABX Prefix"
        '
        'lblHangupCountsInfo
        '
        Me.lblHangupCountsInfo.Location = New System.Drawing.Point(496, 128)
        Me.lblHangupCountsInfo.Name = "lblHangupCountsInfo"
        Me.lblHangupCountsInfo.Size = New System.Drawing.Size(88, 16)
        Me.lblHangupCountsInfo.TabIndex = 0
        '
        'lblHangupCounts
        '
        Me.lblHangupCounts.Location = New System.Drawing.Point(320, 128)
        Me.lblHangupCounts.Name = "lblHangupCounts"
        Me.lblHangupCounts.Size = New System.Drawing.Size(80, 32)
        Me.lblHangupCounts.TabIndex = 0
        Me.lblHangupCounts.Text = "Hangup Counts"
        '
        'trkHangupCounts
        '
        Me.trkHangupCounts.AutoSize = False
        Me.trkHangupCounts.LargeChange = 1
        Me.trkHangupCounts.Location = New System.Drawing.Point(408, 128)
        Me.trkHangupCounts.Name = "trkHangupCounts"
        Me.trkHangupCounts.Size = New System.Drawing.Size(80, 16)
        Me.trkHangupCounts.TabIndex = 9
        '
        'grpCallLength
        '
        Me.grpCallLength.Controls.Add(Me.lblCallLengthInfo)
        Me.grpCallLength.Controls.Add(Me.numCallLength)
        Me.grpCallLength.Controls.Add(Me.chkCallLengthLimited)
        Me.grpCallLength.Location = New System.Drawing.Point(312, 24)
        Me.grpCallLength.Name = "grpCallLength"
        Me.grpCallLength.Size = New System.Drawing.Size(272, 88)
        Me.grpCallLength.TabIndex = 8
        Me.grpCallLength.TabStop = False
        Me.grpCallLength.Text = "Call Length"
        '
        'lblCallLengthInfo
        '
        Me.lblCallLengthInfo.Location = New System.Drawing.Point(80, 40)
        Me.lblCallLengthInfo.Name = "lblCallLengthInfo"
        Me.lblCallLengthInfo.Size = New System.Drawing.Size(32, 23)
        Me.lblCallLengthInfo.TabIndex = 0
        '
        'numCallLength
        '
        Me.numCallLength.Location = New System.Drawing.Point(32, 40)
        Me.numCallLength.Name = "numCallLength"
        Me.numCallLength.Size = New System.Drawing.Size(48, 20)
        Me.numCallLength.TabIndex = 1
        '
        'chkCallLengthLimited
        '
        Me.chkCallLengthLimited.Location = New System.Drawing.Point(8, 16)
        Me.chkCallLengthLimited.Name = "chkCallLengthLimited"
        Me.chkCallLengthLimited.Size = New System.Drawing.Size(72, 16)
        Me.chkCallLengthLimited.TabIndex = 0
        Me.chkCallLengthLimited.Text = "Limited"
        '
        'lblRingTillAnswerInfo
        '
        Me.lblRingTillAnswerInfo.Location = New System.Drawing.Point(200, 312)
        Me.lblRingTillAnswerInfo.Name = "lblRingTillAnswerInfo"
        Me.lblRingTillAnswerInfo.Size = New System.Drawing.Size(88, 16)
        Me.lblRingTillAnswerInfo.TabIndex = 0
        '
        'lblRingTillAnswer
        '
        Me.lblRingTillAnswer.Location = New System.Drawing.Point(24, 312)
        Me.lblRingTillAnswer.Name = "lblRingTillAnswer"
        Me.lblRingTillAnswer.Size = New System.Drawing.Size(80, 32)
        Me.lblRingTillAnswer.TabIndex = 0
        Me.lblRingTillAnswer.Text = "Ring Till Answer"
        '
        'trkRingTillAnswer
        '
        Me.trkRingTillAnswer.AutoSize = False
        Me.trkRingTillAnswer.LargeChange = 1
        Me.trkRingTillAnswer.Location = New System.Drawing.Point(112, 312)
        Me.trkRingTillAnswer.Name = "trkRingTillAnswer"
        Me.trkRingTillAnswer.Size = New System.Drawing.Size(80, 16)
        Me.trkRingTillAnswer.TabIndex = 6
        '
        'lblRingTillHangupInfo
        '
        Me.lblRingTillHangupInfo.Location = New System.Drawing.Point(200, 344)
        Me.lblRingTillHangupInfo.Name = "lblRingTillHangupInfo"
        Me.lblRingTillHangupInfo.Size = New System.Drawing.Size(88, 16)
        Me.lblRingTillHangupInfo.TabIndex = 0
        '
        'lblRingTillHangup
        '
        Me.lblRingTillHangup.Location = New System.Drawing.Point(24, 344)
        Me.lblRingTillHangup.Name = "lblRingTillHangup"
        Me.lblRingTillHangup.Size = New System.Drawing.Size(80, 32)
        Me.lblRingTillHangup.TabIndex = 0
        Me.lblRingTillHangup.Text = "Ring Till Hangup"
        '
        'trkRingTillHangup
        '
        Me.trkRingTillHangup.AutoSize = False
        Me.trkRingTillHangup.LargeChange = 1
        Me.trkRingTillHangup.Location = New System.Drawing.Point(112, 344)
        Me.trkRingTillHangup.Name = "trkRingTillHangup"
        Me.trkRingTillHangup.Size = New System.Drawing.Size(80, 16)
        Me.trkRingTillHangup.TabIndex = 7
        '
        'chkLineReversal
        '
        Me.chkLineReversal.Location = New System.Drawing.Point(24, 240)
        Me.chkLineReversal.Name = "chkLineReversal"
        Me.chkLineReversal.TabIndex = 4
        Me.chkLineReversal.Text = "Line Reversal"
        '
        'lblWaitForAnswerInfo
        '
        Me.lblWaitForAnswerInfo.Location = New System.Drawing.Point(200, 280)
        Me.lblWaitForAnswerInfo.Name = "lblWaitForAnswerInfo"
        Me.lblWaitForAnswerInfo.Size = New System.Drawing.Size(88, 16)
        Me.lblWaitForAnswerInfo.TabIndex = 0
        '
        'lblWaitForAnswer
        '
        Me.lblWaitForAnswer.Location = New System.Drawing.Point(24, 280)
        Me.lblWaitForAnswer.Name = "lblWaitForAnswer"
        Me.lblWaitForAnswer.Size = New System.Drawing.Size(80, 32)
        Me.lblWaitForAnswer.TabIndex = 0
        Me.lblWaitForAnswer.Text = "Wait For Answer"
        '
        'trkWaitForAnswer
        '
        Me.trkWaitForAnswer.AutoSize = False
        Me.trkWaitForAnswer.LargeChange = 1
        Me.trkWaitForAnswer.Location = New System.Drawing.Point(112, 280)
        Me.trkWaitForAnswer.Name = "trkWaitForAnswer"
        Me.trkWaitForAnswer.Size = New System.Drawing.Size(80, 16)
        Me.trkWaitForAnswer.TabIndex = 5
        '
        'lblWaitForRingInfo
        '
        Me.lblWaitForRingInfo.Location = New System.Drawing.Point(200, 208)
        Me.lblWaitForRingInfo.Name = "lblWaitForRingInfo"
        Me.lblWaitForRingInfo.Size = New System.Drawing.Size(88, 16)
        Me.lblWaitForRingInfo.TabIndex = 0
        '
        'lblWaitForRing
        '
        Me.lblWaitForRing.Location = New System.Drawing.Point(24, 208)
        Me.lblWaitForRing.Name = "lblWaitForRing"
        Me.lblWaitForRing.Size = New System.Drawing.Size(80, 32)
        Me.lblWaitForRing.TabIndex = 0
        Me.lblWaitForRing.Text = "Wait For Ring"
        '
        'trkWaitForRing
        '
        Me.trkWaitForRing.AutoSize = False
        Me.trkWaitForRing.LargeChange = 1
        Me.trkWaitForRing.Location = New System.Drawing.Point(112, 208)
        Me.trkWaitForRing.Name = "trkWaitForRing"
        Me.trkWaitForRing.Size = New System.Drawing.Size(80, 16)
        Me.trkWaitForRing.TabIndex = 3
        '
        'lblDTMFToneLengthInfo
        '
        Me.lblDTMFToneLengthInfo.Location = New System.Drawing.Point(200, 176)
        Me.lblDTMFToneLengthInfo.Name = "lblDTMFToneLengthInfo"
        Me.lblDTMFToneLengthInfo.Size = New System.Drawing.Size(88, 16)
        Me.lblDTMFToneLengthInfo.TabIndex = 0
        '
        'lblDTMFToneLength
        '
        Me.lblDTMFToneLength.Location = New System.Drawing.Point(24, 176)
        Me.lblDTMFToneLength.Name = "lblDTMFToneLength"
        Me.lblDTMFToneLength.Size = New System.Drawing.Size(80, 32)
        Me.lblDTMFToneLength.TabIndex = 0
        Me.lblDTMFToneLength.Text = "DTMF Tone Length"
        '
        'trkDTMFToneLength
        '
        Me.trkDTMFToneLength.AutoSize = False
        Me.trkDTMFToneLength.LargeChange = 1
        Me.trkDTMFToneLength.Location = New System.Drawing.Point(112, 176)
        Me.trkDTMFToneLength.Name = "trkDTMFToneLength"
        Me.trkDTMFToneLength.Size = New System.Drawing.Size(80, 16)
        Me.trkDTMFToneLength.TabIndex = 2
        '
        'grpDialToneWait
        '
        Me.grpDialToneWait.Controls.Add(Me.lblDialToneWaitInfo)
        Me.grpDialToneWait.Controls.Add(Me.numDialToneWait)
        Me.grpDialToneWait.Controls.Add(Me.chkDialToneWaitEnabled)
        Me.grpDialToneWait.Location = New System.Drawing.Point(16, 72)
        Me.grpDialToneWait.Name = "grpDialToneWait"
        Me.grpDialToneWait.Size = New System.Drawing.Size(280, 88)
        Me.grpDialToneWait.TabIndex = 1
        Me.grpDialToneWait.TabStop = False
        Me.grpDialToneWait.Text = "Dial Tone Wait"
        '
        'lblDialToneWaitInfo
        '
        Me.lblDialToneWaitInfo.Location = New System.Drawing.Point(80, 40)
        Me.lblDialToneWaitInfo.Name = "lblDialToneWaitInfo"
        Me.lblDialToneWaitInfo.Size = New System.Drawing.Size(32, 23)
        Me.lblDialToneWaitInfo.TabIndex = 0
        '
        'numDialToneWait
        '
        Me.numDialToneWait.Location = New System.Drawing.Point(32, 40)
        Me.numDialToneWait.Name = "numDialToneWait"
        Me.numDialToneWait.Size = New System.Drawing.Size(48, 20)
        Me.numDialToneWait.TabIndex = 1
        '
        'chkDialToneWaitEnabled
        '
        Me.chkDialToneWaitEnabled.Location = New System.Drawing.Point(8, 16)
        Me.chkDialToneWaitEnabled.Name = "chkDialToneWaitEnabled"
        Me.chkDialToneWaitEnabled.Size = New System.Drawing.Size(72, 16)
        Me.chkDialToneWaitEnabled.TabIndex = 0
        Me.chkDialToneWaitEnabled.Text = "Enabled"
        '
        'lblDiallingMethod
        '
        Me.lblDiallingMethod.Location = New System.Drawing.Point(24, 32)
        Me.lblDiallingMethod.Name = "lblDiallingMethod"
        Me.lblDiallingMethod.Size = New System.Drawing.Size(88, 23)
        Me.lblDiallingMethod.TabIndex = 0
        Me.lblDiallingMethod.Text = "Dialling Method"
        '
        'cboDiallingMethod
        '
        Me.cboDiallingMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDiallingMethod.ItemHeight = 13
        Me.cboDiallingMethod.Location = New System.Drawing.Point(120, 32)
        Me.cboDiallingMethod.Name = "cboDiallingMethod"
        Me.cboDiallingMethod.Size = New System.Drawing.Size(121, 21)
        Me.cboDiallingMethod.TabIndex = 0
        '
        'tabPrefixes
        '
        Me.tabPrefixes.Controls.Add(Me.btnDeleteSTDPrefix)
        Me.tabPrefixes.Controls.Add(Me.btnAddSTDPrefix)
        Me.tabPrefixes.Controls.Add(Me.lblSTDPrefixes)
        Me.tabPrefixes.Controls.Add(Me.lstSTDPrefixes)
        Me.tabPrefixes.Controls.Add(Me.btnDeleteTollFreePrefix)
        Me.tabPrefixes.Controls.Add(Me.btnAddTollFreePrefix)
        Me.tabPrefixes.Controls.Add(Me.lblTollFreePrefixes)
        Me.tabPrefixes.Controls.Add(Me.lstTollFreePrefixes)
        Me.tabPrefixes.Controls.Add(Me.btnDeleteBarredPrefix)
        Me.tabPrefixes.Controls.Add(Me.btnAddBarredPrefix)
        Me.tabPrefixes.Controls.Add(Me.lblBarredPrefixes)
        Me.tabPrefixes.Controls.Add(Me.lstBarredPrefixes)
        Me.tabPrefixes.Location = New System.Drawing.Point(4, 22)
        Me.tabPrefixes.Name = "tabPrefixes"
        Me.tabPrefixes.Size = New System.Drawing.Size(768, 406)
        Me.tabPrefixes.TabIndex = 9
        Me.tabPrefixes.Text = "Prefixes"
        '
        'btnDeleteSTDPrefix
        '
        Me.btnDeleteSTDPrefix.BackColor = System.Drawing.SystemColors.Control
        Me.btnDeleteSTDPrefix.Location = New System.Drawing.Point(472, 360)
        Me.btnDeleteSTDPrefix.Name = "btnDeleteSTDPrefix"
        Me.btnDeleteSTDPrefix.TabIndex = 8
        Me.btnDeleteSTDPrefix.Text = "Delete"
        '
        'btnAddSTDPrefix
        '
        Me.btnAddSTDPrefix.BackColor = System.Drawing.SystemColors.Control
        Me.btnAddSTDPrefix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAddSTDPrefix.Location = New System.Drawing.Point(392, 360)
        Me.btnAddSTDPrefix.Name = "btnAddSTDPrefix"
        Me.btnAddSTDPrefix.TabIndex = 7
        Me.btnAddSTDPrefix.Text = "Add"
        '
        'lblSTDPrefixes
        '
        Me.lblSTDPrefixes.Location = New System.Drawing.Point(384, 16)
        Me.lblSTDPrefixes.Name = "lblSTDPrefixes"
        Me.lblSTDPrefixes.Size = New System.Drawing.Size(112, 16)
        Me.lblSTDPrefixes.TabIndex = 0
        Me.lblSTDPrefixes.Text = "STD"
        '
        'lstSTDPrefixes
        '
        Me.lstSTDPrefixes.Location = New System.Drawing.Point(384, 32)
        Me.lstSTDPrefixes.Name = "lstSTDPrefixes"
        Me.lstSTDPrefixes.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstSTDPrefixes.Size = New System.Drawing.Size(168, 316)
        Me.lstSTDPrefixes.TabIndex = 6
        '
        'btnDeleteTollFreePrefix
        '
        Me.btnDeleteTollFreePrefix.BackColor = System.Drawing.SystemColors.Control
        Me.btnDeleteTollFreePrefix.Location = New System.Drawing.Point(288, 360)
        Me.btnDeleteTollFreePrefix.Name = "btnDeleteTollFreePrefix"
        Me.btnDeleteTollFreePrefix.TabIndex = 5
        Me.btnDeleteTollFreePrefix.Text = "Delete"
        '
        'btnAddTollFreePrefix
        '
        Me.btnAddTollFreePrefix.BackColor = System.Drawing.SystemColors.Control
        Me.btnAddTollFreePrefix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAddTollFreePrefix.Location = New System.Drawing.Point(208, 360)
        Me.btnAddTollFreePrefix.Name = "btnAddTollFreePrefix"
        Me.btnAddTollFreePrefix.TabIndex = 4
        Me.btnAddTollFreePrefix.Text = "Add"
        '
        'lblTollFreePrefixes
        '
        Me.lblTollFreePrefixes.Location = New System.Drawing.Point(200, 16)
        Me.lblTollFreePrefixes.Name = "lblTollFreePrefixes"
        Me.lblTollFreePrefixes.Size = New System.Drawing.Size(112, 16)
        Me.lblTollFreePrefixes.TabIndex = 0
        Me.lblTollFreePrefixes.Text = "Toll Free"
        '
        'lstTollFreePrefixes
        '
        Me.lstTollFreePrefixes.Location = New System.Drawing.Point(200, 32)
        Me.lstTollFreePrefixes.Name = "lstTollFreePrefixes"
        Me.lstTollFreePrefixes.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstTollFreePrefixes.Size = New System.Drawing.Size(168, 316)
        Me.lstTollFreePrefixes.TabIndex = 3
        '
        'btnDeleteBarredPrefix
        '
        Me.btnDeleteBarredPrefix.BackColor = System.Drawing.SystemColors.Control
        Me.btnDeleteBarredPrefix.Location = New System.Drawing.Point(104, 360)
        Me.btnDeleteBarredPrefix.Name = "btnDeleteBarredPrefix"
        Me.btnDeleteBarredPrefix.TabIndex = 2
        Me.btnDeleteBarredPrefix.Text = "Delete"
        '
        'btnAddBarredPrefix
        '
        Me.btnAddBarredPrefix.BackColor = System.Drawing.SystemColors.Control
        Me.btnAddBarredPrefix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAddBarredPrefix.Location = New System.Drawing.Point(24, 360)
        Me.btnAddBarredPrefix.Name = "btnAddBarredPrefix"
        Me.btnAddBarredPrefix.TabIndex = 1
        Me.btnAddBarredPrefix.Text = "Add"
        '
        'lblBarredPrefixes
        '
        Me.lblBarredPrefixes.Location = New System.Drawing.Point(16, 16)
        Me.lblBarredPrefixes.Name = "lblBarredPrefixes"
        Me.lblBarredPrefixes.Size = New System.Drawing.Size(112, 16)
        Me.lblBarredPrefixes.TabIndex = 0
        Me.lblBarredPrefixes.Text = "Barred"
        '
        'lstBarredPrefixes
        '
        Me.lstBarredPrefixes.Location = New System.Drawing.Point(16, 32)
        Me.lstBarredPrefixes.Name = "lstBarredPrefixes"
        Me.lstBarredPrefixes.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstBarredPrefixes.Size = New System.Drawing.Size(168, 316)
        Me.lstBarredPrefixes.TabIndex = 0
        '
        'tabPresetNumbers
        '
        Me.tabPresetNumbers.Controls.Add(Me.lblPresetNumberCountInfo)
        Me.tabPresetNumbers.Controls.Add(Me.btnEditPresetNumber)
        Me.tabPresetNumbers.Controls.Add(Me.dgPresetNumbers)
        Me.tabPresetNumbers.Location = New System.Drawing.Point(4, 22)
        Me.tabPresetNumbers.Name = "tabPresetNumbers"
        Me.tabPresetNumbers.Size = New System.Drawing.Size(768, 406)
        Me.tabPresetNumbers.TabIndex = 8
        Me.tabPresetNumbers.Text = "Preset Numbers"
        '
        'lblPresetNumberCountInfo
        '
        Me.lblPresetNumberCountInfo.Location = New System.Drawing.Point(544, 368)
        Me.lblPresetNumberCountInfo.Name = "lblPresetNumberCountInfo"
        Me.lblPresetNumberCountInfo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblPresetNumberCountInfo.Size = New System.Drawing.Size(208, 23)
        Me.lblPresetNumberCountInfo.TabIndex = 0
        '
        'btnEditPresetNumber
        '
        Me.btnEditPresetNumber.BackColor = System.Drawing.SystemColors.Control
        Me.btnEditPresetNumber.Location = New System.Drawing.Point(8, 368)
        Me.btnEditPresetNumber.Name = "btnEditPresetNumber"
        Me.btnEditPresetNumber.TabIndex = 2
        Me.btnEditPresetNumber.Text = "Edit"
        '
        'dgPresetNumbers
        '
        Me.dgPresetNumbers.CaptionVisible = False
        Me.dgPresetNumbers.DataMember = ""
        Me.dgPresetNumbers.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgPresetNumbers.Location = New System.Drawing.Point(8, 8)
        Me.dgPresetNumbers.Name = "dgPresetNumbers"
        Me.dgPresetNumbers.RowHeadersVisible = False
        Me.dgPresetNumbers.Size = New System.Drawing.Size(752, 352)
        Me.dgPresetNumbers.TabIndex = 0
        '
        'tabCadenceSettings
        '
        Me.tabCadenceSettings.Controls.Add(Me.cboCountryCadence)
        Me.tabCadenceSettings.Controls.Add(Me.grpCadences)
        Me.tabCadenceSettings.Controls.Add(Me.lblCountryCadence)
        Me.tabCadenceSettings.Location = New System.Drawing.Point(4, 22)
        Me.tabCadenceSettings.Name = "tabCadenceSettings"
        Me.tabCadenceSettings.Size = New System.Drawing.Size(768, 406)
        Me.tabCadenceSettings.TabIndex = 10
        Me.tabCadenceSettings.Text = "Cadence Settings"
        '
        'cboCountryCadence
        '
        Me.cboCountryCadence.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCountryCadence.ItemHeight = 13
        Me.cboCountryCadence.Location = New System.Drawing.Point(24, 48)
        Me.cboCountryCadence.MaxDropDownItems = 16
        Me.cboCountryCadence.Name = "cboCountryCadence"
        Me.cboCountryCadence.Size = New System.Drawing.Size(240, 21)
        Me.cboCountryCadence.TabIndex = 0
        '
        'grpCadences
        '
        Me.grpCadences.Controls.Add(Me.numRingOnTime2)
        Me.grpCadences.Controls.Add(Me.numBusyOffTime)
        Me.grpCadences.Controls.Add(Me.numRingOffTime2)
        Me.grpCadences.Controls.Add(Me.numRingOnTime1)
        Me.grpCadences.Controls.Add(Me.numRingOffTime1)
        Me.grpCadences.Controls.Add(Me.numBusyOnTime)
        Me.grpCadences.Controls.Add(Me.lblBusyOffTimeInfo)
        Me.grpCadences.Controls.Add(Me.lblRingOffTime1)
        Me.grpCadences.Controls.Add(Me.lblRingOffTime2Info)
        Me.grpCadences.Controls.Add(Me.lblRingOnTime1)
        Me.grpCadences.Controls.Add(Me.lblRingOnTime1Info)
        Me.grpCadences.Controls.Add(Me.lblRingOnTime2)
        Me.grpCadences.Controls.Add(Me.lblBusyOffTime)
        Me.grpCadences.Controls.Add(Me.lblRingOffTime1Info)
        Me.grpCadences.Controls.Add(Me.lblBusyOnTimeInfo)
        Me.grpCadences.Controls.Add(Me.lblRingOffTime2)
        Me.grpCadences.Controls.Add(Me.lblBusyOnTime)
        Me.grpCadences.Controls.Add(Me.lblRingOnTime2Info)
        Me.grpCadences.Location = New System.Drawing.Point(24, 88)
        Me.grpCadences.Name = "grpCadences"
        Me.grpCadences.Size = New System.Drawing.Size(208, 176)
        Me.grpCadences.TabIndex = 1
        Me.grpCadences.TabStop = False
        Me.grpCadences.Text = "Cadences"
        '
        'numRingOnTime2
        '
        Me.numRingOnTime2.Location = New System.Drawing.Point(112, 120)
        Me.numRingOnTime2.Name = "numRingOnTime2"
        Me.numRingOnTime2.Size = New System.Drawing.Size(56, 20)
        Me.numRingOnTime2.TabIndex = 4
        '
        'numBusyOffTime
        '
        Me.numBusyOffTime.Location = New System.Drawing.Point(112, 48)
        Me.numBusyOffTime.Name = "numBusyOffTime"
        Me.numBusyOffTime.Size = New System.Drawing.Size(56, 20)
        Me.numBusyOffTime.TabIndex = 1
        '
        'numRingOffTime2
        '
        Me.numRingOffTime2.Location = New System.Drawing.Point(112, 144)
        Me.numRingOffTime2.Name = "numRingOffTime2"
        Me.numRingOffTime2.Size = New System.Drawing.Size(56, 20)
        Me.numRingOffTime2.TabIndex = 5
        '
        'numRingOnTime1
        '
        Me.numRingOnTime1.Location = New System.Drawing.Point(112, 72)
        Me.numRingOnTime1.Name = "numRingOnTime1"
        Me.numRingOnTime1.Size = New System.Drawing.Size(56, 20)
        Me.numRingOnTime1.TabIndex = 2
        '
        'numRingOffTime1
        '
        Me.numRingOffTime1.Location = New System.Drawing.Point(112, 96)
        Me.numRingOffTime1.Name = "numRingOffTime1"
        Me.numRingOffTime1.Size = New System.Drawing.Size(56, 20)
        Me.numRingOffTime1.TabIndex = 3
        '
        'numBusyOnTime
        '
        Me.numBusyOnTime.Location = New System.Drawing.Point(112, 24)
        Me.numBusyOnTime.Name = "numBusyOnTime"
        Me.numBusyOnTime.Size = New System.Drawing.Size(56, 20)
        Me.numBusyOnTime.TabIndex = 0
        '
        'lblBusyOffTimeInfo
        '
        Me.lblBusyOffTimeInfo.Location = New System.Drawing.Point(168, 48)
        Me.lblBusyOffTimeInfo.Name = "lblBusyOffTimeInfo"
        Me.lblBusyOffTimeInfo.Size = New System.Drawing.Size(32, 23)
        Me.lblBusyOffTimeInfo.TabIndex = 0
        Me.lblBusyOffTimeInfo.Text = "ms"
        '
        'lblRingOffTime1
        '
        Me.lblRingOffTime1.Location = New System.Drawing.Point(16, 96)
        Me.lblRingOffTime1.Name = "lblRingOffTime1"
        Me.lblRingOffTime1.TabIndex = 0
        Me.lblRingOffTime1.Text = "Ring Off Time 1"
        '
        'lblRingOffTime2Info
        '
        Me.lblRingOffTime2Info.Location = New System.Drawing.Point(168, 144)
        Me.lblRingOffTime2Info.Name = "lblRingOffTime2Info"
        Me.lblRingOffTime2Info.Size = New System.Drawing.Size(32, 23)
        Me.lblRingOffTime2Info.TabIndex = 0
        Me.lblRingOffTime2Info.Text = "ms"
        '
        'lblRingOnTime1
        '
        Me.lblRingOnTime1.Location = New System.Drawing.Point(16, 72)
        Me.lblRingOnTime1.Name = "lblRingOnTime1"
        Me.lblRingOnTime1.TabIndex = 0
        Me.lblRingOnTime1.Text = "Ring On Time 1"
        '
        'lblRingOnTime1Info
        '
        Me.lblRingOnTime1Info.Location = New System.Drawing.Point(168, 72)
        Me.lblRingOnTime1Info.Name = "lblRingOnTime1Info"
        Me.lblRingOnTime1Info.Size = New System.Drawing.Size(32, 23)
        Me.lblRingOnTime1Info.TabIndex = 0
        Me.lblRingOnTime1Info.Text = "ms"
        '
        'lblRingOnTime2
        '
        Me.lblRingOnTime2.Location = New System.Drawing.Point(16, 120)
        Me.lblRingOnTime2.Name = "lblRingOnTime2"
        Me.lblRingOnTime2.TabIndex = 0
        Me.lblRingOnTime2.Text = "Ring On Time 2"
        '
        'lblBusyOffTime
        '
        Me.lblBusyOffTime.Location = New System.Drawing.Point(16, 48)
        Me.lblBusyOffTime.Name = "lblBusyOffTime"
        Me.lblBusyOffTime.TabIndex = 0
        Me.lblBusyOffTime.Text = "Busy Off Time"
        '
        'lblRingOffTime1Info
        '
        Me.lblRingOffTime1Info.Location = New System.Drawing.Point(168, 96)
        Me.lblRingOffTime1Info.Name = "lblRingOffTime1Info"
        Me.lblRingOffTime1Info.Size = New System.Drawing.Size(32, 23)
        Me.lblRingOffTime1Info.TabIndex = 0
        Me.lblRingOffTime1Info.Text = "ms"
        '
        'lblBusyOnTimeInfo
        '
        Me.lblBusyOnTimeInfo.Location = New System.Drawing.Point(168, 24)
        Me.lblBusyOnTimeInfo.Name = "lblBusyOnTimeInfo"
        Me.lblBusyOnTimeInfo.Size = New System.Drawing.Size(32, 23)
        Me.lblBusyOnTimeInfo.TabIndex = 0
        Me.lblBusyOnTimeInfo.Text = "ms"
        '
        'lblRingOffTime2
        '
        Me.lblRingOffTime2.Location = New System.Drawing.Point(16, 144)
        Me.lblRingOffTime2.Name = "lblRingOffTime2"
        Me.lblRingOffTime2.TabIndex = 0
        Me.lblRingOffTime2.Text = "Ring Off Time 2"
        '
        'lblBusyOnTime
        '
        Me.lblBusyOnTime.Location = New System.Drawing.Point(16, 24)
        Me.lblBusyOnTime.Name = "lblBusyOnTime"
        Me.lblBusyOnTime.TabIndex = 0
        Me.lblBusyOnTime.Text = "Busy On Time"
        '
        'lblRingOnTime2Info
        '
        Me.lblRingOnTime2Info.Location = New System.Drawing.Point(168, 120)
        Me.lblRingOnTime2Info.Name = "lblRingOnTime2Info"
        Me.lblRingOnTime2Info.Size = New System.Drawing.Size(32, 23)
        Me.lblRingOnTime2Info.TabIndex = 0
        Me.lblRingOnTime2Info.Text = "ms"
        '
        'lblCountryCadence
        '
        Me.lblCountryCadence.Location = New System.Drawing.Point(24, 32)
        Me.lblCountryCadence.Name = "lblCountryCadence"
        Me.lblCountryCadence.Size = New System.Drawing.Size(96, 24)
        Me.lblCountryCadence.TabIndex = 0
        Me.lblCountryCadence.Text = "Country Cadence"
        '
        'tabPhoneAccess
        '
        Me.tabPhoneAccess.Controls.Add(Me.lblPhoneAccessCountInfo)
        Me.tabPhoneAccess.Controls.Add(Me.btnDeletePhoneAccess)
        Me.tabPhoneAccess.Controls.Add(Me.btnEditPhoneAccess)
        Me.tabPhoneAccess.Controls.Add(Me.btnInsertPhoneAccess)
        Me.tabPhoneAccess.Controls.Add(Me.dgPhoneAccess)
        Me.tabPhoneAccess.Location = New System.Drawing.Point(4, 22)
        Me.tabPhoneAccess.Name = "tabPhoneAccess"
        Me.tabPhoneAccess.Size = New System.Drawing.Size(768, 406)
        Me.tabPhoneAccess.TabIndex = 11
        Me.tabPhoneAccess.Text = "Phone Access"
        '
        'lblPhoneAccessCountInfo
        '
        Me.lblPhoneAccessCountInfo.Location = New System.Drawing.Point(544, 368)
        Me.lblPhoneAccessCountInfo.Name = "lblPhoneAccessCountInfo"
        Me.lblPhoneAccessCountInfo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblPhoneAccessCountInfo.Size = New System.Drawing.Size(208, 23)
        Me.lblPhoneAccessCountInfo.TabIndex = 8
        '
        'btnDeletePhoneAccess
        '
        Me.btnDeletePhoneAccess.BackColor = System.Drawing.SystemColors.Control
        Me.btnDeletePhoneAccess.Location = New System.Drawing.Point(168, 368)
        Me.btnDeletePhoneAccess.Name = "btnDeletePhoneAccess"
        Me.btnDeletePhoneAccess.TabIndex = 7
        Me.btnDeletePhoneAccess.Text = "Delete"
        '
        'btnEditPhoneAccess
        '
        Me.btnEditPhoneAccess.BackColor = System.Drawing.SystemColors.Control
        Me.btnEditPhoneAccess.Location = New System.Drawing.Point(88, 368)
        Me.btnEditPhoneAccess.Name = "btnEditPhoneAccess"
        Me.btnEditPhoneAccess.TabIndex = 6
        Me.btnEditPhoneAccess.Text = "Edit"
        '
        'btnInsertPhoneAccess
        '
        Me.btnInsertPhoneAccess.BackColor = System.Drawing.SystemColors.Control
        Me.btnInsertPhoneAccess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnInsertPhoneAccess.Location = New System.Drawing.Point(8, 368)
        Me.btnInsertPhoneAccess.Name = "btnInsertPhoneAccess"
        Me.btnInsertPhoneAccess.TabIndex = 5
        Me.btnInsertPhoneAccess.Text = "Insert"
        '
        'dgPhoneAccess
        '
        Me.dgPhoneAccess.CaptionVisible = False
        Me.dgPhoneAccess.DataMember = ""
        Me.dgPhoneAccess.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgPhoneAccess.Location = New System.Drawing.Point(8, 8)
        Me.dgPhoneAccess.Name = "dgPhoneAccess"
        Me.dgPhoneAccess.RowHeadersVisible = False
        Me.dgPhoneAccess.Size = New System.Drawing.Size(752, 352)
        Me.dgPhoneAccess.TabIndex = 1
        '
        'tabTxcvrAccess
        '
        Me.tabTxcvrAccess.Controls.Add(Me.lblTxcvrAccessCountInfo)
        Me.tabTxcvrAccess.Controls.Add(Me.btnDeleteTxcvrAccess)
        Me.tabTxcvrAccess.Controls.Add(Me.btnEditTxcvrAccess)
        Me.tabTxcvrAccess.Controls.Add(Me.btnInsertTxcvrAccess)
        Me.tabTxcvrAccess.Controls.Add(Me.dgTxcvrAccess)
        Me.tabTxcvrAccess.Location = New System.Drawing.Point(4, 22)
        Me.tabTxcvrAccess.Name = "tabTxcvrAccess"
        Me.tabTxcvrAccess.Size = New System.Drawing.Size(768, 406)
        Me.tabTxcvrAccess.TabIndex = 12
        Me.tabTxcvrAccess.Text = "Txcvr Access"
        '
        'lblTxcvrAccessCountInfo
        '
        Me.lblTxcvrAccessCountInfo.Location = New System.Drawing.Point(544, 368)
        Me.lblTxcvrAccessCountInfo.Name = "lblTxcvrAccessCountInfo"
        Me.lblTxcvrAccessCountInfo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblTxcvrAccessCountInfo.Size = New System.Drawing.Size(208, 23)
        Me.lblTxcvrAccessCountInfo.TabIndex = 8
        '
        'btnDeleteTxcvrAccess
        '
        Me.btnDeleteTxcvrAccess.BackColor = System.Drawing.SystemColors.Control
        Me.btnDeleteTxcvrAccess.Location = New System.Drawing.Point(168, 368)
        Me.btnDeleteTxcvrAccess.Name = "btnDeleteTxcvrAccess"
        Me.btnDeleteTxcvrAccess.TabIndex = 7
        Me.btnDeleteTxcvrAccess.Text = "Delete"
        '
        'btnEditTxcvrAccess
        '
        Me.btnEditTxcvrAccess.BackColor = System.Drawing.SystemColors.Control
        Me.btnEditTxcvrAccess.Location = New System.Drawing.Point(88, 368)
        Me.btnEditTxcvrAccess.Name = "btnEditTxcvrAccess"
        Me.btnEditTxcvrAccess.TabIndex = 6
        Me.btnEditTxcvrAccess.Text = "Edit"
        '
        'btnInsertTxcvrAccess
        '
        Me.btnInsertTxcvrAccess.BackColor = System.Drawing.SystemColors.Control
        Me.btnInsertTxcvrAccess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnInsertTxcvrAccess.Location = New System.Drawing.Point(8, 368)
        Me.btnInsertTxcvrAccess.Name = "btnInsertTxcvrAccess"
        Me.btnInsertTxcvrAccess.TabIndex = 5
        Me.btnInsertTxcvrAccess.Text = "Insert"
        '
        'dgTxcvrAccess
        '
        Me.dgTxcvrAccess.CaptionVisible = False
        Me.dgTxcvrAccess.DataMember = ""
        Me.dgTxcvrAccess.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgTxcvrAccess.Location = New System.Drawing.Point(8, 8)
        Me.dgTxcvrAccess.Name = "dgTxcvrAccess"
        Me.dgTxcvrAccess.RowHeadersVisible = False
        Me.dgTxcvrAccess.Size = New System.Drawing.Size(752, 352)
        Me.dgTxcvrAccess.TabIndex = 1
        '
        'tabSecureKeys
        '
        Me.tabSecureKeys.Controls.Add(Me.lblSecureKeyCountInfo)
        Me.tabSecureKeys.Controls.Add(Me.btnDeleteSecureKey)
        Me.tabSecureKeys.Controls.Add(Me.btnEditSecureKey)
        Me.tabSecureKeys.Controls.Add(Me.btnInsertSecureKey)
        Me.tabSecureKeys.Controls.Add(Me.dgSecureKeys)
        Me.tabSecureKeys.Location = New System.Drawing.Point(4, 22)
        Me.tabSecureKeys.Name = "tabSecureKeys"
        Me.tabSecureKeys.Size = New System.Drawing.Size(768, 406)
        Me.tabSecureKeys.TabIndex = 13
        Me.tabSecureKeys.Text = "Secure Keys"
        '
        'lblSecureKeyCountInfo
        '
        Me.lblSecureKeyCountInfo.Location = New System.Drawing.Point(544, 368)
        Me.lblSecureKeyCountInfo.Name = "lblSecureKeyCountInfo"
        Me.lblSecureKeyCountInfo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblSecureKeyCountInfo.Size = New System.Drawing.Size(208, 23)
        Me.lblSecureKeyCountInfo.TabIndex = 8
        '
        'btnDeleteSecureKey
        '
        Me.btnDeleteSecureKey.BackColor = System.Drawing.SystemColors.Control
        Me.btnDeleteSecureKey.Location = New System.Drawing.Point(168, 368)
        Me.btnDeleteSecureKey.Name = "btnDeleteSecureKey"
        Me.btnDeleteSecureKey.TabIndex = 7
        Me.btnDeleteSecureKey.Text = "Delete"
        '
        'btnEditSecureKey
        '
        Me.btnEditSecureKey.BackColor = System.Drawing.SystemColors.Control
        Me.btnEditSecureKey.Location = New System.Drawing.Point(88, 368)
        Me.btnEditSecureKey.Name = "btnEditSecureKey"
        Me.btnEditSecureKey.TabIndex = 6
        Me.btnEditSecureKey.Text = "Edit"
        '
        'btnInsertSecureKey
        '
        Me.btnInsertSecureKey.BackColor = System.Drawing.SystemColors.Control
        Me.btnInsertSecureKey.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnInsertSecureKey.Location = New System.Drawing.Point(8, 368)
        Me.btnInsertSecureKey.Name = "btnInsertSecureKey"
        Me.btnInsertSecureKey.TabIndex = 5
        Me.btnInsertSecureKey.Text = "Insert"
        '
        'dgSecureKeys
        '
        Me.dgSecureKeys.CaptionVisible = False
        Me.dgSecureKeys.DataMember = ""
        Me.dgSecureKeys.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgSecureKeys.Location = New System.Drawing.Point(8, 8)
        Me.dgSecureKeys.Name = "dgSecureKeys"
        Me.dgSecureKeys.RowHeadersVisible = False
        Me.dgSecureKeys.Size = New System.Drawing.Size(752, 352)
        Me.dgSecureKeys.TabIndex = 1
        '
        'tabALEPhoneAccess
        '
        Me.tabALEPhoneAccess.Controls.Add(Me.lblALEPhoneAccessCountInfo)
        Me.tabALEPhoneAccess.Controls.Add(Me.btnEditALEPhoneAccess)
        Me.tabALEPhoneAccess.Controls.Add(Me.dgALEPhoneAccess)
        Me.tabALEPhoneAccess.Location = New System.Drawing.Point(4, 22)
        Me.tabALEPhoneAccess.Name = "tabALEPhoneAccess"
        Me.tabALEPhoneAccess.Size = New System.Drawing.Size(768, 406)
        Me.tabALEPhoneAccess.TabIndex = 14
        Me.tabALEPhoneAccess.Text = "ALE Phone Access"
        '
        'lblALEPhoneAccessCountInfo
        '
        Me.lblALEPhoneAccessCountInfo.Location = New System.Drawing.Point(544, 368)
        Me.lblALEPhoneAccessCountInfo.Name = "lblALEPhoneAccessCountInfo"
        Me.lblALEPhoneAccessCountInfo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblALEPhoneAccessCountInfo.Size = New System.Drawing.Size(208, 23)
        Me.lblALEPhoneAccessCountInfo.TabIndex = 8
        '
        'btnEditALEPhoneAccess
        '
        Me.btnEditALEPhoneAccess.BackColor = System.Drawing.SystemColors.Control
        Me.btnEditALEPhoneAccess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnEditALEPhoneAccess.Location = New System.Drawing.Point(8, 368)
        Me.btnEditALEPhoneAccess.Name = "btnEditALEPhoneAccess"
        Me.btnEditALEPhoneAccess.TabIndex = 5
        Me.btnEditALEPhoneAccess.Text = "Edit"
        '
        'dgALEPhoneAccess
        '
        Me.dgALEPhoneAccess.CaptionVisible = False
        Me.dgALEPhoneAccess.DataMember = ""
        Me.dgALEPhoneAccess.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgALEPhoneAccess.Location = New System.Drawing.Point(8, 8)
        Me.dgALEPhoneAccess.Name = "dgALEPhoneAccess"
        Me.dgALEPhoneAccess.RowHeadersVisible = False
        Me.dgALEPhoneAccess.Size = New System.Drawing.Size(752, 352)
        Me.dgALEPhoneAccess.TabIndex = 1
        '
        'tabALETxcvrAccess
        '
        Me.tabALETxcvrAccess.Controls.Add(Me.lblALETxcvrAccessCountInfo)
        Me.tabALETxcvrAccess.Controls.Add(Me.btnEditALETxcvrAccess)
        Me.tabALETxcvrAccess.Controls.Add(Me.dgALETxcvrAccess)
        Me.tabALETxcvrAccess.Location = New System.Drawing.Point(4, 22)
        Me.tabALETxcvrAccess.Name = "tabALETxcvrAccess"
        Me.tabALETxcvrAccess.Size = New System.Drawing.Size(768, 406)
        Me.tabALETxcvrAccess.TabIndex = 15
        Me.tabALETxcvrAccess.Text = "ALE Txcvr Access"
        '
        'lblALETxcvrAccessCountInfo
        '
        Me.lblALETxcvrAccessCountInfo.Location = New System.Drawing.Point(544, 368)
        Me.lblALETxcvrAccessCountInfo.Name = "lblALETxcvrAccessCountInfo"
        Me.lblALETxcvrAccessCountInfo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblALETxcvrAccessCountInfo.Size = New System.Drawing.Size(208, 23)
        Me.lblALETxcvrAccessCountInfo.TabIndex = 8
        '
        'btnEditALETxcvrAccess
        '
        Me.btnEditALETxcvrAccess.BackColor = System.Drawing.SystemColors.Control
        Me.btnEditALETxcvrAccess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnEditALETxcvrAccess.Location = New System.Drawing.Point(8, 368)
        Me.btnEditALETxcvrAccess.Name = "btnEditALETxcvrAccess"
        Me.btnEditALETxcvrAccess.TabIndex = 5
        Me.btnEditALETxcvrAccess.Text = "Edit"
        '
        'dgALETxcvrAccess
        '
        Me.dgALETxcvrAccess.CaptionVisible = False
        Me.dgALETxcvrAccess.DataMember = ""
        Me.dgALETxcvrAccess.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgALETxcvrAccess.Location = New System.Drawing.Point(8, 8)
        Me.dgALETxcvrAccess.Name = "dgALETxcvrAccess"
        Me.dgALETxcvrAccess.RowHeadersVisible = False
        Me.dgALETxcvrAccess.Size = New System.Drawing.Size(752, 352)
        Me.dgALETxcvrAccess.TabIndex = 1
        '
        'tabAudioSettings
        '
        Me.tabAudioSettings.Location = New System.Drawing.Point(4, 22)
        Me.tabAudioSettings.Name = "tabAudioSettings"
        Me.tabAudioSettings.Size = New System.Drawing.Size(192, 74)
        Me.tabAudioSettings.TabIndex = 1
        Me.tabAudioSettings.Text = "TabPage1"
        '
        'tabSelcallSettings
        '
        Me.tabSelcallSettings.Location = New System.Drawing.Point(4, 22)
        Me.tabSelcallSettings.Name = "tabSelcallSettings"
        Me.tabSelcallSettings.Size = New System.Drawing.Size(304, 254)
        Me.tabSelcallSettings.TabIndex = 2
        Me.tabSelcallSettings.Text = "TabPage1"
        '
        'tabTelcallSettings
        '
        Me.tabTelcallSettings.Location = New System.Drawing.Point(4, 22)
        Me.tabTelcallSettings.Name = "tabTelcallSettings"
        Me.tabTelcallSettings.Size = New System.Drawing.Size(360, 278)
        Me.tabTelcallSettings.TabIndex = 3
        Me.tabTelcallSettings.Text = "TabPage1"
        '
        'tabPhoneSettings2
        '
        Me.tabPhoneSettings2.Location = New System.Drawing.Point(4, 22)
        Me.tabPhoneSettings2.Name = "tabPhoneSettings2"
        Me.tabPhoneSettings2.Size = New System.Drawing.Size(360, 278)
        Me.tabPhoneSettings2.TabIndex = 4
        Me.tabPhoneSettings2.Text = "TabPage1"
        '
        'frmConfig
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(794, 479)
        Me.Controls.Add(Me.myTabControl)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Name = "frmConfig"
        Me.Text = "frmConfig"
        Me.myTabControl.ResumeLayout(False)
        Me.tabChannels.ResumeLayout(False)
        CType(Me.dgChannels, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabScanTable.ResumeLayout(False)
        CType(Me.trkScanResumeTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkScanDwell, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpChannelInformation.ResumeLayout(False)
        Me.tabStandardSettings.ResumeLayout(False)
        Me.grpAudioSettings.ResumeLayout(False)
        CType(Me.trkAuxLineOutLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkLocalLineInLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkLocalLineOutLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpNoiseReduction.ResumeLayout(False)
        Me.grpSelcallSettings.ResumeLayout(False)
        Me.grpPeriodicBeacon.ResumeLayout(False)
        CType(Me.numPeriodicBeacon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpGeneral.ResumeLayout(False)
        Me.grpVOXTimeout.ResumeLayout(False)
        CType(Me.numVOXTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkChargingMethod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkVOXSensitivity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkVOXHangTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDisplayOptions.ResumeLayout(False)
        CType(Me.trkBacklightTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkBacklightLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPhoneSettings.ResumeLayout(False)
        CType(Me.trkTelcallNumLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkSTDNumLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkHangupCounts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCallLength.ResumeLayout(False)
        CType(Me.numCallLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkRingTillAnswer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkRingTillHangup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkWaitForAnswer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkWaitForRing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkDTMFToneLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDialToneWait.ResumeLayout(False)
        CType(Me.numDialToneWait, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrefixes.ResumeLayout(False)
        Me.tabPresetNumbers.ResumeLayout(False)
        CType(Me.dgPresetNumbers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabCadenceSettings.ResumeLayout(False)
        Me.grpCadences.ResumeLayout(False)
        CType(Me.numRingOnTime2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBusyOffTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRingOffTime2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRingOnTime1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRingOffTime1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBusyOnTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPhoneAccess.ResumeLayout(False)
        CType(Me.dgPhoneAccess, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabTxcvrAccess.ResumeLayout(False)
        CType(Me.dgTxcvrAccess, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSecureKeys.ResumeLayout(False)
        CType(Me.dgSecureKeys, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabALEPhoneAccess.ResumeLayout(False)
        CType(Me.dgALEPhoneAccess, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabALETxcvrAccess.ResumeLayout(False)
        CType(Me.dgALETxcvrAccess, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
