' Saves a client's configuration by calling SaveChanges on twelve data collections in a fixed
' order inside a worker task, moving the percentage up after each one. The caller passes in every
' collection through the constructor, and this worker holds them for the length of the save. Each
' collection's CollectionSaved event is relayed as ConfigCollectionSaved with the client ID and
' the current time, so listeners get one notification for each collection that raises it. Start is
' the entry point, and the first UPDATE_FAILED result or exception ends the run through
' SetTaskAsFailed.
Imports Tools
Imports DAL

Public Class ConfigWorker_Save
    Inherits Series_2000_Controls.Worker
    ''' <summary>
    ''' Used for two things: its ID goes into every ConfigCollectionSaved event, and its Name goes
    ''' into the failure message built in Start.
    ''' </summary>
    Private m_d_client As DClient
    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses below subscribe to each collection's
    ''' CollectionSaved; the handler is attached when the constructor assigns the field.
    ''' </summary>
    Private WithEvents m_d_system_settings_list As DSystemSettingsCollection
    Private WithEvents m_d_barred_prefixes_list As DBarredPrefixCollection
    Private WithEvents m_d_toll_free_prefixes_list As DTollFreePrefixCollection
    Private WithEvents m_d_std_prefixes_list As DSTDPrefixCollection
    Private WithEvents m_d_ale_phone_access_list As DALEPhoneAccessCollection
    Private WithEvents m_d_ale_txcvr_access_list As DALETxcvrAccessCollection
    Private WithEvents m_d_channel_list As DChannelCollection
    Private WithEvents m_d_scan_table_element_list As DScanTableElementCollection
    Private WithEvents m_d_preset_number_list As DPresetNumberCollection
    Private WithEvents m_d_phone_access_list As DPhoneAccessCollection
    Private WithEvents m_d_txcvr_access_list As DTxcvrAccessCollection
    Private WithEvents m_d_secure_key_list As DSecureKeyCollection

    ''' <summary>
    ''' Raised once for each CollectionSaved from any of the twelve collections. DateModified is the
    ''' local time when the relay handler runs, not a time supplied by the collection.
    ''' </summary>
    Public Event ConfigCollectionSaved(ByVal ClientID As Integer, ByVal DateModified As Date)

    ''' <summary>
    ''' Only stores the references, which also wires up the event handlers. No argument is checked,
    ''' so a Nothing collection only fails when Start reaches it, and the Catch block then reports
    ''' it.
    ''' </summary>
    Public Sub New(ByVal Title As String, ByVal Client As DClient, ByVal SystemSettingsList As DSystemSettingsCollection, ByVal BarredPrefixList As DBarredPrefixCollection, ByVal TollFreePrefixList As DTollFreePrefixCollection, ByVal STDPrefixList As DSTDPrefixCollection, ByVal ALEPhoneAccessList As DALEPhoneAccessCollection, ByVal ALETxcvrAccessList As DALETxcvrAccessCollection, ByVal ChannelList As DChannelCollection, ByVal ScanTableElementList As DScanTableElementCollection, ByVal PresetNumberList As DPresetNumberCollection, ByVal PhoneAccessList As DPhoneAccessCollection, ByVal TxcvrAccessList As DTxcvrAccessCollection, ByVal SecureKeyList As DSecureKeyCollection)
        MyBase.New(Title)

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

    ''' <summary>
    ''' All twelve handlers are identical, so listeners cannot tell which collection was saved from
    ''' the event alone.
    ''' </summary>
    Private Sub m_d_system_settings_list_CollectionSaved() Handles m_d_system_settings_list.CollectionSaved
        RaiseEvent ConfigCollectionSaved(m_d_client.ID, Date.Now())
    End Sub

    Private Sub m_d_barred_prefixes_list_CollectionSaved() Handles m_d_barred_prefixes_list.CollectionSaved
        RaiseEvent ConfigCollectionSaved(m_d_client.ID, Date.Now())
    End Sub

    Private Sub m_d_toll_free_prefixes_list_CollectionSaved() Handles m_d_toll_free_prefixes_list.CollectionSaved
        RaiseEvent ConfigCollectionSaved(m_d_client.ID, Date.Now())
    End Sub

    Private Sub m_d_std_prefixes_list_CollectionSaved() Handles m_d_std_prefixes_list.CollectionSaved
        RaiseEvent ConfigCollectionSaved(m_d_client.ID, Date.Now())
    End Sub

    Private Sub m_d_ale_phone_access_list_CollectionSaved() Handles m_d_ale_phone_access_list.CollectionSaved
        RaiseEvent ConfigCollectionSaved(m_d_client.ID, Date.Now())
    End Sub

    Private Sub m_d_ale_txcvr_access_list_CollectionSaved() Handles m_d_ale_txcvr_access_list.CollectionSaved
        RaiseEvent ConfigCollectionSaved(m_d_client.ID, Date.Now())
    End Sub

    Private Sub m_d_channel_list_CollectionSaved() Handles m_d_channel_list.CollectionSaved
        RaiseEvent ConfigCollectionSaved(m_d_client.ID, Date.Now())
    End Sub

    Private Sub m_d_scan_table_element_list_CollectionSaved() Handles m_d_scan_table_element_list.CollectionSaved
        RaiseEvent ConfigCollectionSaved(m_d_client.ID, Date.Now())
    End Sub

    Private Sub m_d_preset_number_list_CollectionSaved() Handles m_d_preset_number_list.CollectionSaved
        RaiseEvent ConfigCollectionSaved(m_d_client.ID, Date.Now())
    End Sub

    Private Sub m_d_phone_access_list_CollectionSaved() Handles m_d_phone_access_list.CollectionSaved
        RaiseEvent ConfigCollectionSaved(m_d_client.ID, Date.Now())
    End Sub

    Private Sub m_d_txcvr_access_list_CollectionSaved() Handles m_d_txcvr_access_list.CollectionSaved
        RaiseEvent ConfigCollectionSaved(m_d_client.ID, Date.Now())
    End Sub

    Private Sub m_d_secure_key_list_CollectionSaved() Handles m_d_secure_key_list.CollectionSaved
        RaiseEvent ConfigCollectionSaved(m_d_client.ID, Date.Now())
    End Sub
    ''' <summary>
    ''' Runs the twelve saves one after another on the base worker, reporting progress through
    ''' CurrentTask and PercentComplete. For example, a client named North gets the failure message
    ''' `Cannot Save Client "North" - The Database may be corrupt`.
    ''' </summary>
    Protected Overrides Sub Start()
        Dim error_message As String = String.Format("Cannot Save Client {0} - The Database may be corrupt", """" & m_d_client.Name() & """")
        Dim suggested_actions() As String = New String() {"Please make sure that the file is not read-only"}

        Try
            MyBase.CurrentTask = "Saving Configuration..."
            ' Cancelling is switched off for the whole run and never switched back on here.
            MyBase.AllowCancel = False

            ' maintain the correct order in this list

            ' 1. zones - done by the controls

            ' 2. system settings
            If m_d_system_settings_list.SaveChanges() = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                ' Only UpdateEnum.UPDATE_FAILED counts as a failure, and any other result moves on to the
                ' next collection. Collections saved earlier stay saved, later ones are not
                ' attempted, and the percentage stays at its last value.
                MyBase.SetTaskAsFailed(error_message, suggested_actions)
                Exit Sub
            Else
                ' The percentages are fixed milestones, not counts of records. Most steps add 5,
                ' but channels jump from 30 to 50 and secure keys from 70 to 100.
                MyBase.PercentComplete() = 5
            End If

            ' 3. Barred Prefixes
            If m_d_barred_prefixes_list.SaveChanges() = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                MyBase.SetTaskAsFailed(error_message, suggested_actions)
                Exit Sub
            Else
                MyBase.PercentComplete() = 10
            End If

            ' 4. Toll Free Prefixes
            If m_d_toll_free_prefixes_list.SaveChanges() = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                MyBase.SetTaskAsFailed(error_message, suggested_actions)
                Exit Sub
            Else
                MyBase.PercentComplete() = 15
            End If

            ' 5. STD Prefixes
            If m_d_std_prefixes_list.SaveChanges() = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                MyBase.SetTaskAsFailed(error_message, suggested_actions)
                Exit Sub
            Else
                MyBase.PercentComplete() = 20
            End If

            ' 6. ALE Phone Access
            If m_d_ale_phone_access_list.SaveChanges() = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                MyBase.SetTaskAsFailed(error_message, suggested_actions)
                Exit Sub
            Else
                MyBase.PercentComplete() = 25
            End If

            ' 7. ALE Txcvr Access
            If m_d_ale_txcvr_access_list.SaveChanges() = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                MyBase.SetTaskAsFailed(error_message, suggested_actions)
                Exit Sub
            Else
                MyBase.PercentComplete() = 30
            End If

            ' 8. Channels
            If m_d_channel_list.SaveChanges() = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                MyBase.SetTaskAsFailed(error_message, suggested_actions)
                Exit Sub
            Else
                ' Channels get a 20-point step, the largest apart from the final one.
                MyBase.PercentComplete() = 50
            End If

            ' 9. Scan Table Elements
            If m_d_scan_table_element_list.SaveChanges() = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                MyBase.SetTaskAsFailed(error_message, suggested_actions)
                Exit Sub
            Else
                MyBase.PercentComplete() = 55
            End If

            ' 10. Scan Preset numbers
            If m_d_preset_number_list.SaveChanges() = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                MyBase.SetTaskAsFailed(error_message, suggested_actions)
                Exit Sub
            Else
                MyBase.PercentComplete() = 60
            End If

            ' 11. Phone Access
            If m_d_phone_access_list.SaveChanges() = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                MyBase.SetTaskAsFailed(error_message, suggested_actions)
                Exit Sub
            Else
                MyBase.PercentComplete() = 65
            End If

            ' 12. Txcvr Access
            If m_d_txcvr_access_list.SaveChanges() = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                MyBase.SetTaskAsFailed(error_message, suggested_actions)
                Exit Sub
            Else
                ' The run stays at 70 if secure keys fail, because no percentage is set on the
                ' failure path.
                MyBase.PercentComplete() = 70
            End If

            ' 13. Secure Keys
            If m_d_secure_key_list.SaveChanges() = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                MyBase.SetTaskAsFailed(error_message, suggested_actions)
                Exit Sub
            Else
                ' 100 is reached only when all twelve SaveChanges calls return something other
                ' than UPDATE_FAILED.
                MyBase.PercentComplete() = 100
            End If
        Catch ex As Exception
            ' An exception from any step gets a different, generic message and suggestion from the
            ' UPDATE_FAILED path, and the exception itself is discarded. PercentComplete keeps
            ' whatever value the last successful step set.
            MyBase.SetTaskAsFailed("Cannot Save Changes", New String() {"Please try another file"})
        End Try
    End Sub
End Class
