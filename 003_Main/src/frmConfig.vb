' Declares a dialog form, derived from Series_2000_Controls.frmDialog, together with its tabbed
' set of controls and its private working state. The controls include tab pages, track bars,
' numeric spinners, check boxes, radio buttons, combo boxes, list boxes, data grids and buttons.
' The state is a DAL client reference, twelve DAL collection fields, one system settings object
' and a group of integer limit fields. Every control is declared WithEvents, so handler methods
' can bind to it with Handles clauses. The public ConfigModified event lets outside code subscribe
' to notifications from the form.
Partial Public Class frmConfig
    Inherits Series_2000_Controls.frmDialog

    ''' <summary>
    ''' The event is typed by the ConfigModifiedEventHandler delegate, so subscribers must match
    ''' that delegate's signature. A RaiseEvent on it with no subscribers attached simply does
    ''' nothing.
    ''' </summary>
    Public Event ConfigModified As ConfigModifiedEventHandler

#Region "Controls & Components"
    ''' <summary>
    ''' Assigning a new instance to a WithEvents field detaches any Handles-bound handlers from the
    ''' old object and attaches them to the new one, so the field should not be reassigned casually.
    ''' </summary>
    Friend WithEvents myTabControl As System.Windows.Forms.TabControl
    Friend WithEvents lblBacklightTimeoutInfo As System.Windows.Forms.Label
    Friend WithEvents lblBacklightTimeout As System.Windows.Forms.Label
    ''' <summary>
    ''' A TrackBar yields only integer positions from Minimum to Maximum, so every setting taken
    ''' from a trackbar here is stepped rather than continuous.
    ''' </summary>
    Friend WithEvents trkBacklightTimeout As System.Windows.Forms.TrackBar
    Friend WithEvents lblBacklightLevelInfo As System.Windows.Forms.Label
    Friend WithEvents lblTxFrequency As System.Windows.Forms.Label
    Friend WithEvents lblBacklightLevel As System.Windows.Forms.Label
    Friend WithEvents lblRxFrequency As System.Windows.Forms.Label
    Friend WithEvents trkBacklightLevel As System.Windows.Forms.TrackBar
    Friend WithEvents tabChannels As System.Windows.Forms.TabPage
    Friend WithEvents tabPresetNumbers As System.Windows.Forms.TabPage
    Friend WithEvents tabStandardSettings As System.Windows.Forms.TabPage
    Friend WithEvents grpDisplayOptions As System.Windows.Forms.GroupBox
    Friend WithEvents tabAudioSettings As System.Windows.Forms.TabPage
    Friend WithEvents tabSelcallSettings As System.Windows.Forms.TabPage
    Friend WithEvents tabTelcallSettings As System.Windows.Forms.TabPage
    Friend WithEvents tabPhoneSettings2 As System.Windows.Forms.TabPage
    Friend WithEvents tabScanTable As System.Windows.Forms.TabPage
    Friend WithEvents grpSelcallSettings As System.Windows.Forms.GroupBox
    Friend WithEvents grpPeriodicBeacon As System.Windows.Forms.GroupBox
    Friend WithEvents lblPeriodicBeaconInfo As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown clamps typed input to its Minimum and Maximum and exposes a Decimal Value, so
    ''' storing it in an Integer needs an explicit conversion when Option Strict is on.
    ''' </summary>
    Friend WithEvents numPeriodicBeacon As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkPeriodicBeaconEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents grpGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents lblChargingMethodInfo As System.Windows.Forms.Label
    Friend WithEvents lblVOXSensitivityInfo As System.Windows.Forms.Label
    Friend WithEvents lblVOXHangTimeInfo As System.Windows.Forms.Label
    Friend WithEvents lblChargingMethod As System.Windows.Forms.Label
    Friend WithEvents trkChargingMethod As System.Windows.Forms.TrackBar
    Friend WithEvents chkALEEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents trkVOXSensitivity As System.Windows.Forms.TrackBar
    Friend WithEvents trkVOXHangTime As System.Windows.Forms.TrackBar
    Friend WithEvents chkAutomaticVOX As System.Windows.Forms.CheckBox
    Friend WithEvents lblVOXSensitivity As System.Windows.Forms.Label
    Friend WithEvents lblVOXHangTime As System.Windows.Forms.Label
    Friend WithEvents grpAudioSettings As System.Windows.Forms.GroupBox
    Friend WithEvents lblAuxLineOutLevelInfo As System.Windows.Forms.Label
    Friend WithEvents lblAuxLineOutLevel As System.Windows.Forms.Label
    Friend WithEvents trkAuxLineOutLevel As System.Windows.Forms.TrackBar
    Friend WithEvents lblLocalLineInLevelInfo As System.Windows.Forms.Label
    Friend WithEvents lblLocalLineInLevel As System.Windows.Forms.Label
    Friend WithEvents trkLocalLineInLevel As System.Windows.Forms.TrackBar
    Friend WithEvents lblLocalLineOutLevelInfo As System.Windows.Forms.Label
    Friend WithEvents lblLocalLineOutLevel As System.Windows.Forms.Label
    Friend WithEvents trkLocalLineOutLevel As System.Windows.Forms.TrackBar
    Friend WithEvents lblRxTxConfig As System.Windows.Forms.Label
    ''' <summary>
    ''' SelectedIndex is -1 while nothing is chosen, so code that indexes a list with it has to
    ''' handle that case first.
    ''' </summary>
    Friend WithEvents cboRxTxConfig As System.Windows.Forms.ComboBox
    Friend WithEvents grpNoiseReduction As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' WinForms makes radio buttons mutually exclusive only among siblings in the same parent
    ''' container. If one of these three moves to a different container, two of them could be
    ''' checked at the same time.
    ''' </summary>
    Friend WithEvents radNoiseReductionStrong As System.Windows.Forms.RadioButton
    Friend WithEvents radNoiseReductionMedium As System.Windows.Forms.RadioButton
    Friend WithEvents radNoiseReductionWeak As System.Windows.Forms.RadioButton
    Friend WithEvents btnRemoveFromScanTable As System.Windows.Forms.Button
    Friend WithEvents btnAddToScanTable As System.Windows.Forms.Button
    Friend WithEvents dgPresetNumbers As Series_2000_Controls.DataGrid
    Friend WithEvents lblSTDPrefixes As System.Windows.Forms.Label
    ''' <summary>
    ''' The type is written as bare ListBox, so it resolves through the imports in scope. It means
    ''' System.Windows.Forms.ListBox only when that namespace is imported and no other ListBox type
    ''' is visible.
    ''' </summary>
    Friend WithEvents lstSTDPrefixes As ListBox
    Friend WithEvents lblTollFreePrefixes As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lstTollFreePrefixes As ListBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblBarredPrefixes As System.Windows.Forms.Label
    Friend WithEvents lstBarredPrefixes As ListBox
    Friend WithEvents btnDeleteSTDPrefix As System.Windows.Forms.Button
    Friend WithEvents btnAddSTDPrefix As System.Windows.Forms.Button
    Friend WithEvents btnDeleteTollFreePrefix As System.Windows.Forms.Button
    Friend WithEvents btnAddTollFreePrefix As System.Windows.Forms.Button
    Friend WithEvents btnDeleteBarredPrefix As System.Windows.Forms.Button
    Friend WithEvents btnAddBarredPrefix As System.Windows.Forms.Button
    Friend WithEvents grpChannelInformation As System.Windows.Forms.GroupBox
    Friend WithEvents lblPowerSetting As System.Windows.Forms.Label
    Friend WithEvents lblSelcallFormat As System.Windows.Forms.Label
    Friend WithEvents lblOperatingMode As System.Windows.Forms.Label
    Friend WithEvents lblChannel As System.Windows.Forms.Label
    Friend WithEvents lblScanChannels As System.Windows.Forms.Label
    Friend WithEvents lblAvailableChannels As System.Windows.Forms.Label
    Friend WithEvents lblPowerSettingInfo As System.Windows.Forms.Label
    Friend WithEvents lblSelcallFormatInfo As System.Windows.Forms.Label
    Friend WithEvents lblOperatingModeInfo As System.Windows.Forms.Label
    Friend WithEvents lblTxFrequencyInfo As System.Windows.Forms.Label
    Friend WithEvents lblRxFrequencyInfo As System.Windows.Forms.Label
    Friend WithEvents lblChannelInfo As System.Windows.Forms.Label
    Friend WithEvents grpVOXTimeout As System.Windows.Forms.GroupBox
    Friend WithEvents lblVOXTimeoutInfo As System.Windows.Forms.Label
    Friend WithEvents numVOXTimeout As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' VB names are case-insensitive, so references spelled chkVOXTimeoutEnabled in any casing
    ''' still bind to this field.
    ''' </summary>
    Friend WithEvents chkVOXTImeoutEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents tabCadenceSettings As System.Windows.Forms.TabPage
    Friend WithEvents lblCountryCadence As System.Windows.Forms.Label
    Friend WithEvents cboCountryCadence As System.Windows.Forms.ComboBox
    Friend WithEvents tabPhoneAccess As System.Windows.Forms.TabPage
    Friend WithEvents dgPhoneAccess As Series_2000_Controls.DataGrid
    Friend WithEvents lblPhoneAccessCountInfo As System.Windows.Forms.Label
    Friend WithEvents btnDeletePhoneAccess As System.Windows.Forms.Button
    Friend WithEvents btnEditPhoneAccess As System.Windows.Forms.Button
    Friend WithEvents btnInsertPhoneAccess As System.Windows.Forms.Button
    Friend WithEvents tabTxcvrAccess As System.Windows.Forms.TabPage
    Friend WithEvents lblTxcvrAccessCountInfo As System.Windows.Forms.Label
    Friend WithEvents btnDeleteTxcvrAccess As System.Windows.Forms.Button
    Friend WithEvents btnEditTxcvrAccess As System.Windows.Forms.Button
    Friend WithEvents btnInsertTxcvrAccess As System.Windows.Forms.Button
    Friend WithEvents dgTxcvrAccess As Series_2000_Controls.DataGrid
    Friend WithEvents tabSecureKeys As System.Windows.Forms.TabPage
    Friend WithEvents lblSecureKeyCountInfo As System.Windows.Forms.Label
    Friend WithEvents btnDeleteSecureKey As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
#End Region

#Region "Fields"
    ''' <summary>
    ''' Boolean fields start as False, so this flag reads as not loading until something sets it.
    ''' </summary>
    Private m_loading As Boolean
    ''' <summary>
    ''' Reference fields such as this one, and the String below, start as Nothing, not as an empty
    ''' instance.
    ''' </summary>
    Private m_ini_manager As Tools.IniManager
    Private m_connection As String

    ''' <summary>
    ''' All DAL fields from here down start as Nothing. Each must be assigned before its first
    ''' dereference, or a NullReferenceException is thrown.
    ''' </summary>
    Private m_d_client As DAL.DClient
    Private m_d_channel_list As DAL.DChannelCollection
    Private m_d_scan_table_element_list As DAL.DScanTableElementCollection
    Private m_d_system_settings_list As DAL.DSystemSettingsCollection
    Private m_d_barred_prefixes_list As DAL.DBarredPrefixCollection
    Private m_d_toll_free_prefixes_list As DAL.DTollFreePrefixCollection
    Private m_d_std_prefixes_list As DAL.DSTDPrefixCollection
    Private m_d_preset_number_list As DAL.DPresetNumberCollection
    Private m_d_phone_access_list As DAL.DPhoneAccessCollection
    Private m_d_txcvr_access_list As DAL.DTxcvrAccessCollection
    Private m_d_secure_key_list As DAL.DSecureKeyCollection
    Private m_d_ale_phone_access_list As DAL.DALEPhoneAccessCollection
    Private m_d_ale_txcvr_access_list As DAL.DALETxcvrAccessCollection

    ''' <summary>
    ''' This single settings object is declared apart from m_d_system_settings_list. Nothing in the
    ''' declaration links the two, so each has to be assigned separately.
    ''' </summary>
    Private m_d_system_settings As DAL.DSystemSettings

    ''' <summary>
    ''' Integer limits start at 0. A check such as count &lt; m_max_channels is therefore False for
    ''' every count until a real limit is stored; with a limit of 0, even an empty list counts as
    ''' full.
    ''' </summary>
    Private m_max_channels As Integer
    Private m_max_scantableentries As Integer
    Private m_max_barredprefixes As Integer
    Private m_max_tollfreeprefixes As Integer
    Private m_max_stdprefixes As Integer
    Private m_max_presetnumbers As Integer
    Private m_max_access As Integer
    Private m_max_secure_key As Integer

    ''' <summary>
    ''' This field also starts at 0, so a loop running from 0 to m_count_country_tone - 1 executes
    ''' no iterations until the count is set.
    ''' </summary>
    Private m_count_country_tone As Integer
    ''' <summary>
    ''' The shortcut collection starts as Nothing and must be created before any item is added to
    ''' it.
    ''' </summary>
    Private m_button_shortcut_list As ButtonShortcutCollection
#End Region

End Class
