' Adds a new client to a group as a background worker task. It records the existing client IDs,
' creates and names a new client row, and can let the user edit it in a modal dialog. It then
' saves the client list and reopens the whole group through an inner open worker, whose progress,
' task text and cancel permission are relayed to this worker. The new client is found as the one
' ID not seen before. For that client it loads each per-client collection, adds default rows, and
' saves the collections in a fixed order, stopping at the first failure. A cancelled task rolls
' back the new row and repopulates the caller's list.
Imports Series_2000_Controls
Imports DAL

''' <summary>
''' The Created properties and OpenGroupWorker are read after Start has run. Each stays Nothing if
''' the task stops before the step that fills it.
''' </summary>
Public Class ClientWorker_Add
    Inherits Series_2000_Controls.Worker

    ''' <summary>
    ''' Holds the worker that reopens the group after the first save. It is declared WithEvents so
    ''' that the handlers below can forward its progress, task text and cancel permission into this
    ''' worker.
    ''' </summary>
    Private WithEvents m_main_worker As frmMainWorker_Open
    Private m_group_path As String
    ''' <summary>
    ''' The caller's client list. The new client is created through it and saved with it, and it is
    ''' repopulated if the task is cancelled.
    ''' </summary>
    Private m_d_client_list As DClientCollection
    Private m_d_system_settings_list As DSystemSettingsCollection

    Private m_client_name As String
    Private m_show_edit_form As Boolean
#Region " Output Variables "
    ''' <summary>
    ''' Holds the client IDs that existed before the new client was created. After the reopen, this
    ''' snapshot is the only means used to pick out the new client.
    ''' </summary>
    Private m_old_client_ids As ArrayList
    Private m_d_client As DClient
    Private m_d_system_settings As DSystemSettings
    Private m_d_preset_number_list As DPresetNumberCollection
    Private m_d_ale_phone_access_list As DALEPhoneAccessCollection
    Private m_d_ale_txcvr_access_list As DALETxcvrAccessCollection
    Private m_d_channel_list As DChannelCollection
    Private m_d_phone_access_list As DPhoneAccessCollection
    Private m_d_txcvr_access_list As DTxcvrAccessCollection
    Private m_d_secure_key_list As DSecureKeyCollection
#End Region

    ''' <summary>
    ''' The constructor only stores its arguments; no database work happens until Start runs.
    ''' ClientName becomes the new client's initial name, and ShowEditForm decides whether the user
    ''' sees the edit dialog before anything is saved.
    ''' </summary>
    Public Sub New(ByVal Title As String, _
                    ByVal GroupPath As String, _
                    ByRef ClientList As DClientCollection, _
                    ByVal ClientName As String, _
                    ByVal ShowEditForm As Boolean)
        MyBase.New(Title)
        m_group_path = GroupPath
        m_d_client_list = ClientList
        m_client_name = ClientName
        m_show_edit_form = ShowEditForm
    End Sub

#Region " Properties "
    ''' <summary>
    ''' Returns the worker that reopened the group, so callers can use the freshly loaded group and
    ''' its client list after the add.
    ''' </summary>
    Public ReadOnly Property OpenGroupWorker() As frmMainWorker_Open
        Get
            Return m_main_worker
        End Get
    End Property
    Public ReadOnly Property CreatedDClient() As DClient
        Get
            Return m_d_client
        End Get
    End Property
    Public ReadOnly Property CreatedDSystemSettings() As DSystemSettings
        Get
            Return m_d_system_settings
        End Get
    End Property
    Public ReadOnly Property CreatedDPhoneAccessList() As DPhoneAccessCollection
        Get
            Return m_d_phone_access_list
        End Get
    End Property
    Public ReadOnly Property CreatedDTxcvrAccessList() As DTxcvrAccessCollection
        Get
            Return m_d_txcvr_access_list
        End Get
    End Property
    Public ReadOnly Property CreatedDSecureKeyList() As DSecureKeyCollection
        Get
            Return m_d_secure_key_list
        End Get
    End Property
#End Region

    ''' <summary>
    ''' While the inner open worker runs inside Start, these handlers overwrite this worker's
    ''' AllowCancel, PercentComplete and CurrentTask. Progress shown during the reopen therefore
    ''' follows the inner worker's own scale until Start sets its next value.
    ''' </summary>
    Private Sub m_main_worker_AllowCancelChanged(ByVal Value As Boolean) _
        Handles m_main_worker.AllowCancelChanged
        Me.AllowCancel = Value
    End Sub
    Private Sub m_main_worker_PercentChanged(ByVal Value As Integer) _
        Handles m_main_worker.PercentChanged

        Me.PercentComplete = Value
    End Sub
    Private Sub m_main_worker_TaskChanged(ByVal Task As String) _
        Handles m_main_worker.TaskChanged

        Me.CurrentTask = Task
    End Sub

    Protected Overrides Sub Start()
        ' This is declared outside the Try so the cancel block after it can call RejectChanges on
        ' the new row.
        Dim d_client As DClient = Nothing
        Try
            Me.CurrentTask = "Creating Client..."

            'Get all cients ids in collection
            m_old_client_ids = New ArrayList()
            ' IDs are recorded before CreateDItem runs, so the new client can later be told apart
            ' by elimination. For example, with IDs {1, 2, 5} recorded and a reopened list of {1,
            ' 2, 5, 7}, client 7 is chosen.
            For Each tmp_d_client As DClient In m_d_client_list
                m_old_client_ids.Add(tmp_d_client.ID)
            Next
            ' The row is created through the caller's list, which is the collection the first
            ' SaveChanges below writes.
            d_client = CType(m_d_client_list.CreateDItem(), DClient)
            d_client.Name = m_client_name
            If m_show_edit_form Then
                ' The dialog gets a separate collection that holds only the new client and uses
                ' the same connection string, so the form works on this row alone.
                Dim tmp_d_client_list As New DClientCollection(m_d_client_list.ConnectionString)
                tmp_d_client_list.AddDItem(d_client)
                Dim edit_form As New frmClient("Add Client", tmp_d_client_list, d_client)

                ' Any dialog result other than OK marks the task cancelled. The check after the
                ' progress update then leaves the Try, and the rollback at the end runs.
                If edit_form.ShowDialog(Form.ActiveForm) <> DialogResult.OK Then
                    Me.TaskCancelled = True
                End If
            End If
            Me.PercentComplete = 25
            If Me.TaskCancelled Then
                Exit Try
            End If

            ' From here on the database is being changed, so cancelling is switched off.
            Me.AllowCancel = False
            Me.CurrentTask = "Updating Group..."
            ' The first save writes the new client so that the reopened group contains it. A
            ' failure stops the task with a message naming the group path.
            Dim update_changes As DCollectionBase.UpdateEnum = m_d_client_list.SaveChanges()
            If update_changes = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                Me.SetTaskAsFailed( _
                    String.Format("Cannot Update Group {0}", """" & m_group_path & """"), _
                    "Please make sure that the file is not read-only")
                Exit Try
            End If
            Me.PercentComplete = 10

            'Need to Open the Group from the start
            m_main_worker = New frmMainWorker_Open("", _
                            m_group_path, _
                            m_d_client_list.ConnectionString)
            ' DoWork is checked for failure right after it returns, and its error message and
            ' suggested action are copied into this worker's own failure.
            m_main_worker.DoWork()
            If m_main_worker.TaskFailed Then
                Me.SetTaskAsFailed(m_main_worker.ErrorMessage, _
                                    m_main_worker.ErrorSuggestedAction)
                Exit Try
            End If
            Me.PercentComplete = 30


            'Find the Client
            m_d_client = Nothing
            ' The first client whose ID is missing from the snapshot is taken as the new one, and
            ' all later steps key their rows on its ID.
            For Each tmp_d_client As DClient In m_main_worker.ClientList
                If Not m_old_client_ids.Contains(tmp_d_client.ID) Then
                    m_d_client = tmp_d_client
                    Exit For
                End If
            Next

            '###################################################################
            m_d_system_settings_list = New DSystemSettingsCollection( _
                        m_d_client_list.ConnectionString, _
                        m_d_client.ID)
            ' Each per-client collection is built from the connection string and the new client's
            ' ID, then loaded before any default rows are added. A failed Load stops the task with
            ' a possible-corruption message naming the client.
            If Not m_d_system_settings_list.Load() Then
                Me.SetTaskAsFailed( _
                    String.Format("Cannot Open Client {0} - " & _
                    "The Database may be corrupt", """" & m_d_client.Name & """"), _
                    "Please try another Client")
                Exit Try
            End If

            Me.PercentComplete = 50
            ' Adds one settings row for the new client; its other values are whatever CreateDItem
            ' gives it.
            m_d_system_settings = CType(m_d_system_settings_list.CreateDItem(), DSystemSettings)
            m_d_system_settings.ClientID = m_d_client.ID

            '###################################################################
            m_d_preset_number_list = New DPresetNumberCollection( _
                        m_d_client_list.ConnectionString, _
                        m_d_client.ID)
            If Not m_d_preset_number_list.Load() Then
                Me.SetTaskAsFailed( _
                    String.Format("Cannot Open Client {0} - " & _
                                "The Database may be corrupt", _
                                """" & m_d_client.Name & """"), _
                   "Please try another Client")
                Exit Try
            End If
            Me.PercentComplete = 52
            ' Adds one preset-number row for each Entry from ENTRY_MIN to ENTRY_MAX inclusive. For
            ' example, limits of 1 and 10 would give ten rows numbered 1 to 10.
            For i As Integer = DPresetNumber.ENTRY_MIN To DPresetNumber.ENTRY_MAX
                Dim d_preset_number As DPresetNumber = _
                    CType(m_d_preset_number_list.CreateDItem(), DPresetNumber)
                d_preset_number.ClientID = m_d_client.ID
                d_preset_number.Entry = i
            Next
            Me.PercentComplete = 54

            '###################################################################
            m_d_ale_phone_access_list = New DALEPhoneAccessCollection( _
                        m_d_client_list.ConnectionString, _
                        m_d_client.ID)
            m_d_ale_txcvr_access_list = New DALETxcvrAccessCollection( _
                        m_d_client_list.ConnectionString, _
                        m_d_client.ID)
            ' Both ALE collections are loaded before either gets rows, so a load failure leaves
            ' both without added rows.
            If Not m_d_ale_phone_access_list.Load() Then
                Me.SetTaskAsFailed( _
                    String.Format("Cannot Open Client {0} - " & _
                                "The Database may be corrupt", """" & m_d_client.Name & """"), _
                   "Please try another Client")
                Exit Try
            End If
            If Not m_d_ale_txcvr_access_list.Load() Then
                Me.SetTaskAsFailed( _
                    String.Format("Cannot Open Client {0} - " & _
                                "The Database may be corrupt", """" & m_d_client.Name & """"), _
                   "Please try another Client")
                Exit Try
            End If

            Me.PercentComplete = 56

            ' Adds one phone-access row for each Slot from SLOT_MIN to SLOT_MAX inclusive. The
            ' transceiver list below gets the same set of slots.
            For i As Integer = DALEAccessItemBase.SLOT_MIN To DALEAccessItemBase.SLOT_MAX
                Dim d_ale_phone_access As DALEAccessItemBase = _
                    CType(m_d_ale_phone_access_list.CreateDItem(), DALEAccessItemBase)
                d_ale_phone_access.ClientID = m_d_client.ID
                d_ale_phone_access.Slot = i
            Next
            Me.PercentComplete = 58

            For i As Integer = DALEAccessItemBase.SLOT_MIN To DALEAccessItemBase.SLOT_MAX
                Dim d_ale_txcvr_access As DALEAccessItemBase = _
                    CType(m_d_ale_txcvr_access_list.CreateDItem(), DALEAccessItemBase)
                d_ale_txcvr_access.ClientID = m_d_client.ID
                d_ale_txcvr_access.Slot = i
            Next
            Me.PercentComplete = 60

            '###################################################################
            m_d_channel_list = New DChannelCollection( _
                        m_d_client_list.ConnectionString, _
                        m_d_client.ID)
            If Not m_d_channel_list.Load() Then
                Me.SetTaskAsFailed( _
                    String.Format("Cannot Open Client {0} - " & _
                                "The Database may be corrupt", """" & m_d_client.Name & """"), _
                   "Please try another Client")
                Exit Try
            End If
            Me.PercentComplete = 62
            ' Only a single channel row is created for the new client.
            Dim d_channel As DChannel = CType(m_d_channel_list.CreateDItem, DChannel)
            d_channel.ClientID = m_d_client.ID

            '###################################################################
            m_d_phone_access_list = New DPhoneAccessCollection( _
                        m_d_client_list.ConnectionString, _
                        m_d_client.ID)
            m_d_txcvr_access_list = New DTxcvrAccessCollection( _
                        m_d_client_list.ConnectionString, _
                        m_d_client.ID)
            m_d_secure_key_list = New DSecureKeyCollection( _
                        m_d_client_list.ConnectionString, _
                        m_d_client.ID)

            ' All three access and key collections must load before any ranges are added to them.
            If Not m_d_phone_access_list.Load() Then
                Me.SetTaskAsFailed( _
                    String.Format("Cannot Open Client {0} - " & _
                                "The Database may be corrupt", """" & m_d_client.Name & """"), _
                   "Please try another Client")
                Exit Try
            End If
            If Not m_d_txcvr_access_list.Load() Then
                Me.SetTaskAsFailed( _
                    String.Format("Cannot Open Client {0} - " & _
                                "The Database may be corrupt", """" & m_d_client.Name & """"), _
                   "Please try another Client")
                Exit Try
            End If
            If Not m_d_secure_key_list.Load() Then
                Me.SetTaskAsFailed( _
                    String.Format("Cannot Open Client {0} - " & _
                                "The Database may be corrupt", """" & m_d_client.Name & """"), _
                   "Please try another Client")
                Exit Try
            End If

            Me.PercentComplete = 64
            ' Each ID length gets one range row per list, running from StartIDLimit to EndIDLimit
            ' for that length. With two lengths, the phone, transceiver and secure-key lists each
            ' get two rows.
            Dim id_lengths() As Integer = New Integer() {4, 6}
            For i As Integer = 0 To id_lengths.Length() - 1
                Dim start_id As Integer = DAccessCollectionBase.StartIDLimit(id_lengths(i))
                Dim end_id As Integer = DAccessCollectionBase.EndIDLimit(id_lengths(i))
                Dim d_phone_access As DAccessItemBase = _
                    CType(m_d_phone_access_list.CreateDItem(), DAccessItemBase)
                d_phone_access.ClientID = m_d_client.ID
                d_phone_access.IDLength = id_lengths(i)
                d_phone_access.StartID = start_id
                d_phone_access.EndID = end_id
            Next
            Me.PercentComplete = 66
            For i As Integer = 0 To id_lengths.Length() - 1
                Dim start_id As Integer = DAccessCollectionBase.StartIDLimit(id_lengths(i))
                Dim end_id As Integer = DAccessCollectionBase.EndIDLimit(id_lengths(i))

                Dim d_txcvr_access As DAccessItemBase = _
                    CType(m_d_txcvr_access_list.CreateDItem(), DAccessItemBase)
                d_txcvr_access.ClientID = m_d_client.ID
                d_txcvr_access.IDLength = id_lengths(i)
                d_txcvr_access.StartID = start_id
                d_txcvr_access.EndID = end_id
            Next

            Me.PercentComplete = 68
            For i As Integer = 0 To id_lengths.Length() - 1
                ' Secure-key ranges take their limits from DSecureKeyCollection instead of
                ' DAccessCollectionBase.
                Dim start_id As Integer = DSecureKeyCollection.StartIDLimit(id_lengths(i))
                Dim end_id As Integer = DSecureKeyCollection.EndIDLimit(id_lengths(i))

                Dim d_secure_key As DSecureKeyItem = _
                    CType(m_d_secure_key_list.CreateDItem(), DSecureKeyItem)
                d_secure_key.ClientID = m_d_client.ID
                d_secure_key.IDLength = id_lengths(i)
                d_secure_key.StartID = start_id
                d_secure_key.EndID = end_id
            Next

            Me.PercentComplete = 70
            Me.CurrentTask = "Updating Group..."
            ' Every save below reports the same failure message and suggested action, naming the
            ' group path.
            Dim error_message As String = String.Format("Cannot Update Group {0}", """" & m_group_path & """")
            Dim suggested_action() As String = New String() {"Please make sure that the file is not read-only"}

            'Update the changes
            update_changes = m_d_system_settings_list.SaveChanges()
            ' The collections are saved one after another in a fixed order. The first
            ' UPDATE_FAILED ends the task, and the collections after it are not saved.
            If update_changes = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                Me.SetTaskAsFailed(error_message, suggested_action)
                Exit Try
            End If
            update_changes = m_d_preset_number_list.SaveChanges()
            If update_changes = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                Me.SetTaskAsFailed(error_message, suggested_action)
                Exit Try
            End If
            update_changes = m_d_ale_phone_access_list.SaveChanges()
            If update_changes = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                Me.SetTaskAsFailed(error_message, suggested_action)
                Exit Try
            End If
            update_changes = m_d_ale_txcvr_access_list.SaveChanges()
            If update_changes = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                Me.SetTaskAsFailed(error_message, suggested_action)
                Exit Try
            End If
            update_changes = m_d_channel_list.SaveChanges()
            If update_changes = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                Me.SetTaskAsFailed(error_message, suggested_action)
                Exit Try
            End If
            update_changes = m_d_phone_access_list.SaveChanges()
            If update_changes = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                Me.SetTaskAsFailed(error_message, suggested_action)
                Exit Try
            End If
            update_changes = m_d_txcvr_access_list.SaveChanges()
            If update_changes = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                Me.SetTaskAsFailed(error_message, suggested_action)
                Exit Try
            End If
            update_changes = m_d_secure_key_list.SaveChanges()
            If update_changes = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                Me.SetTaskAsFailed(error_message, suggested_action)
                Exit Try
            End If

            ' 100 is reached only when every load and save above has succeeded.
            Me.PercentComplete = 100
        Catch ex As Exception
            ' Any exception becomes a generic add failure naming the group path; the exception's
            ' own text is not passed on.
            Me.SetTaskAsFailed( _
                String.Format("Cannot Add Client to {0}", """" & m_group_path & """"), _
                "Please make sure that the file is not read-only")
        End Try

        ' This block runs after the Try however the Try was left, but only when the task is marked
        ' cancelled. It calls RejectChanges on the new row and repopulates the caller's list with
        ' PopulateDList.
        If Me.TaskCancelled Then
            Me.AllowCancel = False
            Me.CurrentTask = "Cancelling Changes..."
            d_client.RejectChanges()
            m_d_client_list.PopulateDList()
            Me.PercentComplete = 100
        End If
    End Sub
End Class
