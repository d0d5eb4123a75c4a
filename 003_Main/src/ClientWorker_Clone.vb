' Clones one or more selected clients into a target group, then copies each template client's
' related settings rows onto every copy. Start runs the whole job as a background worker. For each
' template, it clones the client record the requested number of times and saves the target
' collection. It then reopens the group through a nested frmMainWorker_Open, whose progress events
' are relayed to this worker, and finds the new clients by comparing IDs with a snapshot taken
' before the cloning. For every new client it loads the template's rows of each related kind from
' the source store, clones them under the new client's ID into target collections, and saves them.
Imports Series_2000_Controls
Imports DAL

Public Class ClientWorker_Clone
    Inherits Series_2000_Controls.Worker

    ''' <summary>
    ''' Nested worker that reopens the group after each save. It is declared WithEvents so the
    ''' Handles methods below forward its progress to this worker. A new instance is assigned on
    ''' every template pass, and OpenGroupWorker exposes the last one.
    ''' </summary>
    Private WithEvents m_main_worker As frmMainWorker_Open
    ''' <summary>
    ''' Shown in quotes in failure messages and passed to frmMainWorker_Open to reopen the group.
    ''' </summary>
    Private m_group_path As String

    ''' <summary>
    ''' Template clients; each element is read as a DClient at the top of the outer loop, so every
    ''' entry must be one.
    ''' </summary>
    Private m_d_client_list_selected As ArrayList
    ''' <summary>
    ''' Only its ConnectionString is used, to load each template's related rows, so templates can
    ''' come from a store other than the target's.
    ''' </summary>
    Private m_d_client_list As DClientCollection
    ''' <summary>
    ''' Receives the cloned clients. Start replaces it with the reloaded list from the open worker,
    ''' and the constructor stored only the reference, so the caller's variable keeps the old
    ''' collection.
    ''' </summary>
    Private m_d_client_list_target As DClientCollection
    ''' <summary>
    ''' Copies made per template; zero or less makes the cloning loop do nothing.
    ''' </summary>
    Private m_items_to_create As Integer

    ''' <summary>
    ''' IDs present in the target before any cloning; used after all templates are done to pick out
    ''' every clone made in this run.
    ''' </summary>
    Private m_old_client_ids As ArrayList
    ''' <summary>
    ''' Set twice: to the current template's clones while copying rows, then at the end to all
    ''' clones of the run. Nothing until Start reaches the first reload.
    ''' </summary>
    Private m_d_client_list_created As ArrayList

    ''' <summary>
    ''' These twelve fields each hold the current template's rows of one kind, loaded from the
    ''' source store. They are replaced for every created client and read only inside Start.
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
    ''' Only stores its arguments; all database work happens in Start. Title goes to the base
    ''' worker.
    ''' </summary>
    Public Sub New(ByVal Title As String, ByVal GroupPath As String, ByVal SelectedDClients As ArrayList, ByRef SourceClientList As DClientCollection, ByRef TargetClientList As DClientCollection, ByVal ItemsToCreate As Integer)
        MyBase.new(Title)

        Me.m_group_path = GroupPath

        Me.m_d_client_list_selected = SelectedDClients
        Me.m_d_client_list = SourceClientList
        Me.m_d_client_list_target = TargetClientList
        Me.m_items_to_create = ItemsToCreate
    End Sub

    ''' <summary>
    ''' Nothing until Start has opened the group at least once; after a multi-template run, it is
    ''' the worker from the last pass.
    ''' </summary>
    Public ReadOnly Property OpenGroupWorker() As frmMainWorker_Open
        Get
            Return Me.m_main_worker
        End Get
    End Property

    ''' <summary>
    ''' Read this after Start finishes; if Start returned early, it may hold only one template's
    ''' clones or still be Nothing.
    ''' </summary>
    Public ReadOnly Property ClientsCreated() As ArrayList
        Get
            Return Me.m_d_client_list_created
        End Get
    End Property

    ''' <summary>
    ''' Relays the nested open worker's cancel permission so this worker's UI reflects it while the
    ''' group is being reopened.
    ''' </summary>
    Private Sub m_main_worker_AllowCancelChanged(ByVal Value As Boolean) Handles m_main_worker.AllowCancelChanged
        Me.AllowCancel = Value
    End Sub

    ''' <summary>
    ''' The nested worker's percentage overwrites this worker's, so progress restarts within each
    ''' pass while the group opens.
    ''' </summary>
    Private Sub m_main_worker_PercentChanged(ByVal Value As Integer) Handles m_main_worker.PercentChanged
        Me.PercentComplete = Value
    End Sub

    Private Sub m_main_worker_TaskChanged(ByVal Task As String) Handles m_main_worker.TaskChanged
        Me.CurrentTask = Task
    End Sub

    ''' <summary>
    ''' Runs the clone job in stages for each template: clone, save, reopen, then copy related rows.
    ''' Between stages it checks TaskCancelled and returns at once if set. Every exception is caught
    ''' at the end and reported as one generic failure, so its details are not passed on.
    ''' </summary>
    Protected Overrides Sub Start()

        Dim d_old_client As DClient
        Dim d_client_list_old As ArrayList

        Try
            ' get a list of all items that are in the target group collection before we add any clients
            Me.m_old_client_ids = New ArrayList

            ' Whole-run snapshot, separate from the per-template snapshot taken inside the loop.
            For Each dclient As DClient In Me.m_d_client_list_target
                Me.m_old_client_ids.Add(dclient.ID)
            Next

            ' create new clients based on old client
            Dim client_counter As Integer
            ' One pass per selected template. Each pass saves and reopens the group before copying
            ' rows.
            For client_counter = 0 To Me.m_d_client_list_selected.Count - 1
                ' if only one client is selected, update progress messages with that in mind
                If Me.m_d_client_list_selected.Count = 1 Then
                    Me.CurrentTask = "Cloning Client..."
                Else
                    ' For example, the second of three templates shows "Cloning Client 2 of 3...".
                    Me.CurrentTask = String.Format("Cloning Client {0} of {1}...", client_counter + 1, Me.m_d_client_list_selected.Count)
                End If

                ' get a list of all ids in the target group collection
                d_client_list_old = New ArrayList

                ' Per-pass snapshot taken before this template's clones exist. Example: the target
                ' holds IDs 1 and 2, and the first template made 7, 8 and 9; on the second pass
                ' this list holds 1, 2, 7, 8 and 9, so only the second template's clones count as
                ' new.
                For Each d_old_client In Me.m_d_client_list_target
                    d_client_list_old.Add(d_old_client.ID)
                Next

                ' Same template for the client clone and every row copy below; related rows are
                ' loaded by its ID.
                Dim d_client_template As DClient = Me.m_d_client_list_selected(client_counter)
                Dim client_creation_counter As Integer
                For client_creation_counter = 0 To Me.m_items_to_create - 1
                    Dim d_client As DClient
                    ' Adds a copy to the target collection in memory. The result is not used; the
                    ' copies are found again after the save and reload, by ID.
                    d_client = d_client_template.Clone(Me.m_d_client_list_target, 0)
                Next

                ' update percent complete
                Me.PercentComplete = 5

                ' stop worker if required
                If Me.TaskCancelled Then
                    Return
                End If

                ' save changes to the DAL but do not show a progress dialog
                Select Case Me.m_d_client_list_target.SaveChanges()
                    Case DCollectionBase.UpdateEnum.UPDATE_FAILED
                        Me.SetTaskAsFailed(String.Format("Cannot Update Group {0}", ControlChars.Quote + Me.m_group_path + ControlChars.Quote), New String() {"Please make sure that the file is not read-only"})
                        Return

                    Case DCollectionBase.UpdateEnum.UPDATE_NOTHING
                        ' An empty save counts as a failure as well, with no suggested action
                        ' given.
                        Me.SetTaskAsFailed(String.Format("Nothing to Update in {0}", ControlChars.Quote + Me.m_group_path + ControlChars.Quote), Nothing)
                        Return
                End Select

                ' update percent complete
                Me.PercentComplete = 10

                ' stop worker if required
                If Me.TaskCancelled Then
                    Return
                End If

                ' open group
                Me.m_main_worker = New frmMainWorker_Open("", Me.m_group_path, Me.m_d_client_list_target.ConnectionString)

                ' start thread
                Me.m_main_worker.DoWork()

                ' see if failed?
                If Me.m_main_worker.TaskFailed Then
                    ' Passes the nested worker's own message and suggested actions through
                    ' unchanged.
                    Me.SetTaskAsFailed(Me.m_main_worker.ErrorMessage, Me.m_main_worker.ErrorSuggestedAction)
                    Return
                End If

                ' update percent complete
                Me.PercentComplete = 15

                ' stop worker if required
                If Me.TaskCancelled Then
                    Return
                End If

                ' get new dclient table - must be done after opening the group
                Me.m_d_client_list_target = Me.m_main_worker.ClientList

                ' Example: the reloaded list holds 1, 2, 7, 8 and 9, and the snapshot holds 1 and
                ' 2; the created list becomes the clients with IDs 7, 8 and 9, in the reloaded
                ' list's order.
                Me.m_d_client_list_created = New ArrayList
                For Each d_client As DClient In Me.m_d_client_list_target
                    If Not d_client_list_old.Contains(d_client.ID) Then
                        Me.m_d_client_list_created.Add(d_client)
                    End If
                Next

                ' open dsystem settings
                Dim d_system_settings_list_target As New DSystemSettingsCollection(Me.m_d_client_list_target.ConnectionString)
                d_system_settings_list_target.Load()

                ' update percent complete
                Me.PercentComplete = 20

                ' stop worker if required
                If Me.TaskCancelled Then
                    Return
                End If

                ' open dbarredprefix
                Dim d_barred_prefix_list_target As New DBarredPrefixCollection(Me.m_d_client_list_target.ConnectionString)
                d_barred_prefix_list_target.Load()

                ' update percent complete
                Me.PercentComplete = 25

                ' stop worker if required
                If Me.TaskCancelled Then
                    Return
                End If

                ' open DTollFreePrefix
                Dim d_toll_free_prefixes_list_target As New DTollFreePrefixCollection(Me.m_d_client_list_target.ConnectionString)
                d_toll_free_prefixes_list_target.Load()

                ' update percent complete
                Me.PercentComplete = 30

                ' stop worker if required
                If Me.TaskCancelled Then
                    Return
                End If

                ' dSTDPrefix
                Dim d_std_prefix_list_target As New DSTDPrefixCollection(Me.m_d_client_list_target.ConnectionString)
                d_std_prefix_list_target.Load()

                ' update percent complete
                Me.PercentComplete = 35

                ' stop worker if required
                If Me.TaskCancelled Then
                    Return
                End If

                ' DALEPhoneAccess
                Dim d_ale_phone_access_list_target As New DALEPhoneAccessCollection(Me.m_d_client_list_target.ConnectionString)
                d_ale_phone_access_list_target.Load()

                ' update percent complete
                Me.PercentComplete = 40

                ' stop worker if required
                If Me.TaskCancelled Then
                    Return
                End If

                ' DALETxcvrAccess
                Dim d_ale_txcvr_access_list_target As New DALETxcvrAccessCollection(Me.m_d_client_list_target.ConnectionString)
                d_ale_txcvr_access_list_target.Load()

                ' update percent complete
                Me.PercentComplete = 45

                ' stop worker if required
                If Me.TaskCancelled Then
                    Return
                End If

                ' DChannel
                Dim d_channel_list_target As New DChannelCollection(Me.m_d_client_list_target.ConnectionString)
                d_channel_list_target.Load()

                ' update percent complete
                Me.PercentComplete = 50

                ' stop worker if required
                If Me.TaskCancelled Then
                    Return
                End If

                ' DScanTableElement
                Dim d_scan_table_element_list_target As New DScanTableElementCollection(Me.m_d_client_list_target.ConnectionString)
                d_scan_table_element_list_target.Load()

                ' update percent complete
                Me.PercentComplete = 55

                ' stop worker if required
                If Me.TaskCancelled Then
                    Return
                End If

                ' DPresetNumber
                Dim d_preset_number_list_target As New DPresetNumberCollection(Me.m_d_client_list_target.ConnectionString)
                d_preset_number_list_target.Load()

                ' update percent complete
                Me.PercentComplete = 60

                ' stop worker if required
                If Me.TaskCancelled Then
                    Return
                End If

                ' DPhoneAccess
                Dim d_phone_access_list_target As New DPhoneAccessCollection(Me.m_d_client_list_target.ConnectionString)
                d_phone_access_list_target.Load()

                ' update percent complete
                Me.PercentComplete = 65

                ' stop worker if required
                If Me.TaskCancelled Then
                    Return
                End If

                ' DTxcvrAccess
                Dim d_txcvr_access_list_target As New DTxcvrAccessCollection(Me.m_d_client_list_target.ConnectionString)
                d_txcvr_access_list_target.Load()

                ' update percent complete
                Me.PercentComplete = 100

                ' stop worker if required
                If Me.TaskCancelled Then
                    Return
                End If

                ' DSecureKey
                Dim d_secure_key_list_target As New DSecureKeyCollection(Me.m_d_client_list_target.ConnectionString)
                d_secure_key_list_target.Load()

                ' update percent complete
                Me.PercentComplete = 100

                ' stop worker if required
                If Me.TaskCancelled Then
                    Return
                End If


                ' copy all parameters from the template client to the new clients

                Dim client_count As Integer
                ' One pass per new client of the current template. Each pass clones every related
                ' row kind from the template under this client's ID.
                For client_count = 0 To Me.m_d_client_list_created.Count - 1
                    ' if only one client is selected, update progress messages with that in mind
                    If Me.m_d_client_list_created.Count = 1 Then
                        Me.CurrentTask = "Copying Parameters..."
                    Else
                        Me.CurrentTask = String.Format("Copying Parameters {0} of {1}...", client_count + 1, Me.m_d_client_list_created.Count)
                    End If

                    ' This is an object from the reloaded list, so its ID is the stored one that
                    ' the cloned rows must reference.
                    Dim d_client_target As DClient = Me.m_d_client_list_created(client_count)

                    ' update percent complete
                    Me.PercentComplete = 5

                    ' stop worker if required
                    If Me.TaskCancelled Then
                        Return
                    End If

                    ' create list for this client
                    Me.m_d_system_settings_list = New DSystemSettingsCollection(Me.m_d_client_list.ConnectionString, d_client_template.ID)
                    Me.m_d_system_settings_list.Load()

                    Dim system_settings_counter As Integer
                    For system_settings_counter = 0 To Me.m_d_system_settings_list.Count - 1
                        Dim d_system_settings As DSystemSettings = m_d_system_settings_list(system_settings_counter)
                        ' The second argument re-parents the copy to the new client. The copy is
                        ' added to the shared target collection that is saved just below.
                        d_system_settings.Clone(d_system_settings_list_target, d_client_target.ID)
                    Next

                    ' Saved after each client's batch, so earlier clients' rows are written even
                    ' if a later step stops the job. Any exception from this or the later saves
                    ' ends in the Catch.
                    d_system_settings_list_target.SaveChanges()

                    ' update percent complete
                    Me.PercentComplete = 10

                    ' stop worker if required
                    If Me.TaskCancelled Then
                        Return
                    End If

                    ' create dbarredprefixes list for this client
                    Me.m_d_barred_prefixes_list = New DBarredPrefixCollection(Me.m_d_client_list.ConnectionString, d_client_template.ID)
                    Me.m_d_barred_prefixes_list.Load()

                    Dim barred_prefix_counter As Integer
                    For barred_prefix_counter = 0 To Me.m_d_barred_prefixes_list.Count - 1
                        Dim d_barred_prefix As DBarredPrefix = m_d_barred_prefixes_list(barred_prefix_counter)
                        d_barred_prefix.Clone(d_barred_prefix_list_target, d_client_target.ID)
                    Next

                    d_barred_prefix_list_target.SaveChanges()

                    ' update percent complete
                    Me.PercentComplete = 15

                    ' stop worker if required
                    If Me.TaskCancelled Then
                        Return
                    End If

                    ' create DTollFreePrefix list for this client
                    Me.m_d_toll_free_prefixes_list = New DTollFreePrefixCollection(Me.m_d_client_list.ConnectionString, d_client_template.ID)
                    Me.m_d_toll_free_prefixes_list.Load()

                    Dim toll_free_prefix_counter As Integer
                    For toll_free_prefix_counter = 0 To Me.m_d_toll_free_prefixes_list.Count - 1
                        Dim d_toll_free_prefix As DTollFreePrefix = m_d_toll_free_prefixes_list(toll_free_prefix_counter)
                        d_toll_free_prefix.Clone(d_toll_free_prefixes_list_target, d_client_target.ID)
                    Next

                    d_toll_free_prefixes_list_target.SaveChanges()

                    ' update percent complete
                    Me.PercentComplete = 20

                    ' stop worker if required
                    If Me.TaskCancelled Then
                        Return
                    End If

                    ' create dSTDPrefixes list for this client
                    Me.m_d_std_prefixes_list = New DSTDPrefixCollection(Me.m_d_client_list.ConnectionString, d_client_template.ID)
                    Me.m_d_std_prefixes_list.Load()

                    Dim std_prefix_counter As Integer
                    For std_prefix_counter = 0 To Me.m_d_std_prefixes_list.Count - 1
                        Dim d_std_prefix As DSTDPrefix = m_d_std_prefixes_list(std_prefix_counter)
                        d_std_prefix.Clone(d_std_prefix_list_target, d_client_target.ID)
                    Next

                    d_std_prefix_list_target.SaveChanges()

                    ' update percent complete
                    Me.PercentComplete = 25

                    ' stop worker if required
                    If Me.TaskCancelled Then
                        Return
                    End If

                    ' create dALEPhoneAccess list for this client
                    Me.m_d_ale_phone_access_list = New DALEPhoneAccessCollection(Me.m_d_client_list.ConnectionString, d_client_template.ID)
                    Me.m_d_ale_phone_access_list.Load()

                    Dim ale_phone_access_counter As Integer
                    For ale_phone_access_counter = 0 To Me.m_d_ale_phone_access_list.Count - 1
                        ' Read through the DALEAccessItemBase type so that Clone is called on that
                        ' base.
                        Dim d_ale_phone_access As DALEAccessItemBase = m_d_ale_phone_access_list(ale_phone_access_counter)
                        d_ale_phone_access.Clone(d_ale_phone_access_list_target, d_client_target.ID)
                    Next

                    d_ale_phone_access_list_target.SaveChanges()

                    ' update percent complete
                    Me.PercentComplete = 35

                    ' stop worker if required
                    If Me.TaskCancelled Then
                        Return
                    End If

                    ' create dALETxcvrAccess list for this client
                    Me.m_d_ale_txcvr_access_list = New DALETxcvrAccessCollection(Me.m_d_client_list.ConnectionString, d_client_template.ID)
                    Me.m_d_ale_txcvr_access_list.Load()

                    Dim ale_txcvr_access_counter As Integer
                    For ale_txcvr_access_counter = 0 To Me.m_d_ale_txcvr_access_list.Count - 1
                        ' Same base type as the ALE phone access rows, with a separate target
                        ' collection.
                        Dim d_ale_txcvr_access As DALEAccessItemBase = m_d_ale_txcvr_access_list(ale_txcvr_access_counter)
                        d_ale_txcvr_access.Clone(d_ale_txcvr_access_list_target, d_client_target.ID)
                    Next

                    d_ale_txcvr_access_list_target.SaveChanges()

                    ' update percent complete
                    Me.PercentComplete = 40

                    ' stop worker if required
                    If Me.TaskCancelled Then
                        Return
                    End If

                    ' create dchannel list for this client
                    Me.m_d_channel_list = New DChannelCollection(Me.m_d_client_list.ConnectionString, d_client_template.ID)
                    Me.m_d_channel_list.Load()

                    Dim channel_counter As Integer
                    For channel_counter = 0 To Me.m_d_channel_list.Count - 1
                        Dim d_channel As DChannel = m_d_channel_list(channel_counter)
                        d_channel.Clone(d_channel_list_target, d_client_target.ID)
                    Next

                    d_channel_list_target.SaveChanges()

                    ' update percent complete
                    Me.PercentComplete = 50

                    ' stop worker if required
                    If Me.TaskCancelled Then
                        Return
                    End If

                    ' create dscantableelement list for this client
                    Me.m_d_scan_table_element_list = New DScanTableElementCollection(Me.m_d_client_list.ConnectionString, d_client_template.ID)
                    Me.m_d_scan_table_element_list.Load()

                    Dim scan_table_element_counter As Integer
                    For scan_table_element_counter = 0 To Me.m_d_scan_table_element_list.Count - 1
                        Dim d_scan_table_element As DScanTableElement = m_d_scan_table_element_list(scan_table_element_counter)
                        d_scan_table_element.Clone(d_scan_table_element_list_target, d_client_target.ID)
                    Next

                    d_scan_table_element_list_target.SaveChanges()

                    ' update percent complete
                    Me.PercentComplete = 55

                    ' stop worker if required
                    If Me.TaskCancelled Then
                        Return
                    End If

                    ' create dpresetnumber list for this client
                    Me.m_d_preset_number_list = New DPresetNumberCollection(Me.m_d_client_list.ConnectionString, d_client_template.ID)
                    Me.m_d_preset_number_list.Load()

                    Dim preset_number_counter As Integer
                    For preset_number_counter = 0 To Me.m_d_preset_number_list.Count - 1
                        Dim d_preset_number As DPresetNumber = m_d_preset_number_list(preset_number_counter)
                        d_preset_number.Clone(d_preset_number_list_target, d_client_target.ID)
                    Next

                    d_preset_number_list_target.SaveChanges()

                    ' update percent complete
                    Me.PercentComplete = 60

                    ' stop worker if required
                    If Me.TaskCancelled Then
                        Return
                    End If

                    ' create dphoneaccess list for this client
                    Me.m_d_phone_access_list = New DPhoneAccessCollection(Me.m_d_client_list.ConnectionString, d_client_template.ID)
                    Me.m_d_phone_access_list.Load()

                    Dim phone_access_counter As Integer
                    For phone_access_counter = 0 To Me.m_d_phone_access_list.Count - 1
                        ' Phone and transceiver access rows are both read through DAccessItemBase.
                        Dim d_phone_access As DAccessItemBase = m_d_phone_access_list(phone_access_counter)
                        d_phone_access.Clone(d_phone_access_list_target, d_client_target.ID)
                    Next

                    d_phone_access_list_target.SaveChanges()

                    ' update percent complete
                    Me.PercentComplete = 65

                    ' stop worker if required
                    If Me.TaskCancelled Then
                        Return
                    End If

                    ' create dtxcvraccess list for this client
                    Me.m_d_txcvr_access_list = New DTxcvrAccessCollection(Me.m_d_client_list.ConnectionString, d_client_template.ID)
                    Me.m_d_txcvr_access_list.Load()

                    Dim txcvr_access_counter As Integer
                    For txcvr_access_counter = 0 To Me.m_d_txcvr_access_list.Count - 1
                        Dim d_txcvr_access As DAccessItemBase = m_d_txcvr_access_list(txcvr_access_counter)
                        d_txcvr_access.Clone(d_txcvr_access_list_target, d_client_target.ID)
                    Next

                    d_txcvr_access_list_target.SaveChanges()


                    ' create dSecureKey list for this client
                    Me.m_d_secure_key_list = New DSecureKeyCollection(Me.m_d_client_list.ConnectionString, d_client_template.ID)
                    Me.m_d_secure_key_list.Load()

                    Dim secure_key_counter As Integer
                    For secure_key_counter = 0 To Me.m_d_secure_key_list.Count - 1
                        ' Items here are DSecureKeyItem, unlike the other collections, whose item
                        ' types match the collection names.
                        Dim d_secure_key As DSecureKeyItem = m_d_secure_key_list(secure_key_counter)
                        d_secure_key.Clone(d_secure_key_list_target, d_client_target.ID)
                    Next

                    d_secure_key_list_target.SaveChanges()

                    ' update percent complete
                    Me.PercentComplete = 100

                    ' stop worker if required
                    If Me.TaskCancelled Then
                        Return
                    End If

                Next

            Next



            ' Rebuilt over the whole run so that ClientsCreated reports the clones of every
            ' template, not just the last one.
            Me.m_d_client_list_created = New ArrayList
            ' Uses the last reloaded client list. It relies on at least one pass having assigned
            ' m_main_worker; if none did, the exception lands in the Catch below.
            For Each d_client As DClient In Me.m_main_worker.ClientList
                If Not Me.m_old_client_ids.Contains(d_client.ID) Then
                    Me.m_d_client_list_created.Add(d_client)
                End If
            Next

        Catch exError As Exception
            ' updated failed
            Me.SetTaskAsFailed(String.Format("Cannot Clone Client in {0}", ControlChars.Quote + Me.m_group_path + ControlChars.Quote), New String() {"Please make sure that the file is not read-only"})
            Return
        End Try
    End Sub

End Class

''' <summary>
''' A WorkerException subtype that only forwards a message and a list of suggested actions to its
''' base constructor.
''' </summary>
Friend Class CreateBillingException
    Inherits WorkerException

    ''' <summary>
    ''' ErrorSuggestedAction is passed on as given; a null array is not replaced.
    ''' </summary>
    Public Sub New(ByVal ErrorMessage As String, ByVal ErrorSuggestedAction() As String)
        MyBase.new(ErrorMessage, ErrorSuggestedAction)
    End Sub

End Class
