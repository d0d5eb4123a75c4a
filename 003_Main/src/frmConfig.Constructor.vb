' Constructs the configuration dialog by storing the caller's INI manager, connection string,
' client and data collections in fields for use by the rest of the partial class. It also releases
' designer components on dispose and declares a save worker whose events the form can handle.
Imports DesktopSerialIO
Imports Comms
Imports Tools
Imports DAL

Partial Public Class frmConfig
    Inherits Series_2000_Controls.frmDialog

#Region "Constructor"

    Public Sub New(ByVal Title As String, ByVal IniManager As IniManager, ByVal ConnectionString As String, _
                   ByVal Client As DAL.DClient, ByVal SystemSettingsList As DAL.DSystemSettingsCollection, _
                   ByVal BarredPrefixList As DAL.DBarredPrefixCollection, ByVal TollFreePrefixList As DAL.DTollFreePrefixCollection, _
                   ByVal STDPrefixList As DAL.DSTDPrefixCollection, ByVal ALEPhoneAccessList As DAL.DALEPhoneAccessCollection, _
                   ByVal ALETxcvrAccessList As DAL.DALETxcvrAccessCollection, ByVal ChannelList As DAL.DChannelCollection, _
                   ByVal ScanTableElementList As DAL.DScanTableElementCollection, ByVal PresetNumberList As DAL.DPresetNumberCollection, _
                   ByVal PhoneAccessList As DAL.DPhoneAccessCollection, ByVal TxcvrAccessList As DAL.DTxcvrAccessCollection, _
                   ByVal SecureKeyList As DAL.DSecureKeyCollection)
        ' Set before InitializeComponent so code that checks m_loading sees the form as loading
        ' while controls are built; it is not cleared here.
        m_loading = True

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.Text = Title

        ' Each argument is kept as given, with no check for Nothing.
        m_ini_manager = IniManager
        m_connection = ConnectionString
        m_d_client = Client
        m_d_system_settings_list = SystemSettingsList
        m_d_barred_prefixes_list = BarredPrefixList
        m_d_toll_free_prefixes_list = TollFreePrefixList
        m_d_std_prefixes_list = STDPrefixList
        m_d_ale_phone_access_list = ALEPhoneAccessList
        m_d_ale_txcvr_access_list = ALETxcvrAccessList
        m_d_channel_list = ChannelList
        m_d_scan_table_element_list = ScanTableElementList
        m_d_preset_number_list = PresetNumberList
        m_d_phone_access_list = PhoneAccessList
        m_d_txcvr_access_list = TxcvrAccessList
        m_d_secure_key_list = SecureKeyList
    End Sub

#End Region

#Region "Destructor"

    ''' <summary>
    ''' Designer components are released only when disposing is True, while the base call runs in
    ''' every case.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to this worker's events; nothing here creates it, so it
    ''' stays Nothing until assigned.
    ''' </summary>
    Private WithEvents m_config_worker As ConfigWorker_Save

#Region "Controls"

#End Region

End Class
