' Opens a client's configuration in a worker task. Start creates twelve collections bound to the
' stored connection string and client ID, hands them to a ConfigWorker_Populate, and calls its
' DoWork. Through event handlers, the inner worker's task text, percentage and cancel flag are
' mirrored onto this worker. After Start, the read-only properties expose those same collection
' instances and the client to the caller. Errors from the inner worker are copied up, and any
' exception becomes a generic "Database error".
Imports DAL
Imports System

Public Class frmConfigWorker_Open
    Inherits Series_2000_Controls.Worker
    ''' <summary>
    ''' The same connection string goes to every collection constructor and to the populate worker.
    ''' </summary>
    Private m_connection As String
    Private m_d_client As DClient
    ''' <summary>
    ''' Declared WithEvents so the relay handlers below attach when Start assigns this field.
    ''' </summary>
    Private WithEvents m_config_worker As ConfigWorker_Populate
    ''' <summary>
    ''' This field and the other collection fields stay Nothing until Start runs.
    ''' </summary>
    Private m_d_system_settings_list As DSystemSettingsCollection
    Private m_d_barred_prefixes_list As DBarredPrefixCollection
    Private m_d_toll_free_prefixes_list As DTollFreePrefixCollection
    Private m_d_std_prefixes_list As DSTDPrefixCollection
    Private m_d_ale_phone_access_list As DALEPhoneAccessCollection
    Private m_d_ale_txcvr_access_list As DALETxcvrAccessCollection
    Private m_d_channel_list As DChannelCollection
    Private m_d_scan_table_element_list As DScanTableElementCollection
    Private m_d_preset_number_list As DPresetNumberCollection
    Private m_d_phone_access_list As DPhoneAccessCollection
    Private m_d_txcvr_access_list As DTxcvrAccessCollection
    Private m_d_secure_key_list As DSecureKeyCollection

    ''' <summary>
    ''' Only stores its arguments; no collections are created and no database work happens until
    ''' Start.
    ''' </summary>
    Public Sub New(ByVal Title As String, ByVal ConnectionString As String, ByVal DClient As DClient)
        MyBase.New(Title)

        m_connection = ConnectionString
        m_d_client = DClient
    End Sub

    Public ReadOnly Property Client() As DClient
        Get
            Return m_d_client
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing if read before Start has assigned the field.
    ''' </summary>
    Public ReadOnly Property SystemSettingsList() As DSystemSettingsCollection
        Get
            Return m_d_system_settings_list
        End Get
    End Property

    Public ReadOnly Property BarredPrefixList() As DBarredPrefixCollection
        Get
            Return m_d_barred_prefixes_list
        End Get
    End Property

    Public ReadOnly Property TollFreePrefixList() As DTollFreePrefixCollection
        Get
            Return m_d_toll_free_prefixes_list
        End Get
    End Property

    Public ReadOnly Property STDPrefixList() As DSTDPrefixCollection
        Get
            Return m_d_std_prefixes_list
        End Get
    End Property

    Public ReadOnly Property ALEPhoneAccessList() As DALEPhoneAccessCollection
        Get
            Return m_d_ale_phone_access_list
        End Get
    End Property

    Public ReadOnly Property ALETxcvrAccessList() As DALETxcvrAccessCollection
        Get
            Return m_d_ale_txcvr_access_list
        End Get
    End Property

    Public ReadOnly Property ChannelList() As DChannelCollection
        Get
            Return m_d_channel_list
        End Get
    End Property

    Public ReadOnly Property ScanTableElementList() As DScanTableElementCollection
        Get
            Return m_d_scan_table_element_list
        End Get
    End Property

    Public ReadOnly Property PresetNumberList() As DPresetNumberCollection
        Get
            Return m_d_preset_number_list
        End Get
    End Property

    Public ReadOnly Property PhoneAccessList() As DPhoneAccessCollection
        Get
            Return m_d_phone_access_list
        End Get
    End Property

    Public ReadOnly Property TxcvrAccessList() As DTxcvrAccessCollection
        Get
            Return m_d_txcvr_access_list
        End Get
    End Property

    Public ReadOnly Property SecureKeyList() As DSecureKeyCollection
        Get
            Return m_d_secure_key_list
        End Get
    End Property

    ''' <summary>
    ''' These three handlers copy the inner worker's progress onto this worker, so whoever watches
    ''' this worker sees the populate steps.
    ''' </summary>
    Private Sub m_config_worker_AllowCancelChanged(ByVal Value As Boolean) Handles m_config_worker.AllowCancelChanged
        MyBase.AllowCancel = Value
    End Sub

    Private Sub m_config_worker_PercentChanged(ByVal Value As Integer) Handles m_config_worker.PercentChanged
        MyBase.PercentComplete = Value
    End Sub

    Private Sub m_config_worker_TaskChanged(ByVal Task As String) Handles m_config_worker.TaskChanged
        MyBase.CurrentTask = Task
    End Sub

    Protected Overrides Sub Start()
        Try
            ' This text shows until the inner worker raises its first TaskChanged.
            MyBase.CurrentTask = "Constructing Data..."
            ' Every collection gets the same connection and client ID, and the instances made here
            ' are the ones later returned by the properties.
            m_d_system_settings_list = New DSystemSettingsCollection(m_connection, m_d_client.ID())
            m_d_barred_prefixes_list = New DBarredPrefixCollection(m_connection, m_d_client.ID())
            m_d_toll_free_prefixes_list = New DTollFreePrefixCollection(m_connection, m_d_client.ID())
            m_d_std_prefixes_list = New DSTDPrefixCollection(m_connection, m_d_client.ID())
            m_d_ale_phone_access_list = New DALEPhoneAccessCollection(m_connection, m_d_client.ID())
            m_d_ale_txcvr_access_list = New DALETxcvrAccessCollection(m_connection, m_d_client.ID())
            m_d_channel_list = New DChannelCollection(m_connection, m_d_client.ID())
            m_d_scan_table_element_list = New DScanTableElementCollection(m_connection, m_d_client.ID())
            m_d_preset_number_list = New DPresetNumberCollection(m_connection, m_d_client.ID())
            m_d_phone_access_list = New DPhoneAccessCollection(m_connection, m_d_client.ID())
            m_d_txcvr_access_list = New DTxcvrAccessCollection(m_connection, m_d_client.ID())
            m_d_secure_key_list = New DSecureKeyCollection(m_connection, m_d_client.ID())

            ' Arguments must follow the populate worker's constructor order; a swap between two
            ' collections of different types would not compile, but this order defines which
            ' collection goes where.
            m_config_worker = New ConfigWorker_Populate("", m_connection, m_d_client, m_d_system_settings_list, m_d_barred_prefixes_list, m_d_toll_free_prefixes_list, m_d_std_prefixes_list, m_d_ale_phone_access_list, m_d_ale_txcvr_access_list, m_d_channel_list, m_d_scan_table_element_list, m_d_preset_number_list, m_d_phone_access_list, m_d_txcvr_access_list, m_d_secure_key_list)
            m_config_worker.DoWork()

            ' The inner worker's message and suggested actions are passed on unchanged.
            If m_config_worker.TaskFailed() Then
                MyBase.SetTaskAsFailed(m_config_worker.ErrorMessage(), m_config_worker.ErrorSuggestedAction())
            End If
        Catch ex As Exception
            ' The exception text is dropped and no suggested actions are given.
            MyBase.SetTaskAsFailed("Database error", Nothing)
        End Try
    End Sub
End Class
