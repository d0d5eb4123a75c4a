Imports Series_2000_Controls
Imports DAL

''' <summary>
''' Loads caller-supplied collections in a fixed order. Results land in the caller's own collection
''' objects, which it reads once the task ends.
''' </summary>
Public Class ConfigWorker_Populate
    Inherits Series_2000_Controls.Worker

    'stores all data needed to populate the lists
    ''' <summary>
    ''' The client is only read for its Name in the error message.
    ''' </summary>
    Private m_d_client As DClient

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
    ''' Only references are stored here and nothing is loaded until Start runs. Every collection and
    ''' Client must be non-null, because Start calls Load on each one and reads Client.Name.
    ''' </summary>
    Public Sub New(ByVal Title As String, ByVal ConnectionString As String, ByVal Client As DClient, _
                   ByVal SystemSettingsCollection As DSystemSettingsCollection, _
                   ByVal BarredPrefixCollection As DBarredPrefixCollection, _
                   ByVal TollFreePrefixCollection As DTollFreePrefixCollection, _
                   ByVal STDPrefixCollection As DSTDPrefixCollection, _
                   ByVal ALEPhoneAccessList As DALEPhoneAccessCollection, _
                   ByVal ALETxcvrAccessList As DALETxcvrAccessCollection, _
                   ByVal ChannelCollection As DChannelCollection, _
                   ByVal ScanTableElementCollection As DScanTableElementCollection, _
                   ByVal PresetNumberCollection As DPresetNumberCollection, _
                   ByVal PhoneAccessCollection As DPhoneAccessCollection, _
                   ByVal TxcvrAccessList As DTxcvrAccessCollection, _
                   ByVal SecureKeyList As DSecureKeyCollection)
        MyBase.New(Title)

        Me.m_d_client = Client
        Me.m_d_system_settings_list = SystemSettingsCollection
        Me.m_d_barred_prefixes_list = BarredPrefixCollection
        Me.m_d_toll_free_prefixes_list = TollFreePrefixCollection
        Me.m_d_std_prefixes_list = STDPrefixCollection
        Me.m_d_ale_phone_access_list = ALEPhoneAccessList
        Me.m_d_ale_txcvr_access_list = ALETxcvrAccessList
        Me.m_d_channel_list = ChannelCollection
        Me.m_d_scan_table_element_list = ScanTableElementCollection
        Me.m_d_preset_number_list = PresetNumberCollection
        Me.m_d_phone_access_list = PhoneAccessCollection
        Me.m_d_txcvr_access_list = TxcvrAccessList
        Me.m_d_secure_key_list = SecureKeyList

    End Sub

    'start the worker thread operation
    Protected Overrides Sub Start()

        'single error string and suggested action string
        Dim errorString As String = String.Format("Cannot Open Client {0} - The Database may be corrupt", """" & Me.m_d_client.Name & """")
        ' Every failure below reports this same message and advice, so the user is never told
        ' which list failed to load.
        Dim suggestedActionStrings() As String = {"Please try another Client"}


        If (Me.m_d_system_settings_list.Load() = False) Then
            'flag the task as failed
            Me.SetTaskAsFailed(errorString, suggestedActionStrings)
            Return
        Else
            ' Progress only moves on success, so a failed load leaves the bar at the previous
            ' step's value.
            Me.PercentComplete = 5
        End If

        'bail if cancelled
        If (Me.TaskCancelled) Then Return

        ' A settings list that loads but holds no rows fails the task just like a failed load. No
        ' other list is checked for being empty, so empty prefixes, channels or keys are accepted.
        If (Me.m_d_system_settings_list.Count = 0) Then
            'flag the task as failed
            Me.SetTaskAsFailed(errorString, suggestedActionStrings)
            Return
        End If

        If (Me.m_d_barred_prefixes_list.Load() = False) Then
            'flag the task as failed
            Me.SetTaskAsFailed(errorString, suggestedActionStrings)
            Return
        Else
            Me.PercentComplete = 10
        End If

        'bail if cancelled
        If (Me.TaskCancelled) Then Return

        If (Me.m_d_toll_free_prefixes_list.Load() = False) Then
            'flag the task as failed
            Me.SetTaskAsFailed(errorString, suggestedActionStrings)
            Return
        Else
            Me.PercentComplete = 15
        End If

        'bail if cancelled
        If (Me.TaskCancelled) Then Return

        If (Me.m_d_std_prefixes_list.Load() = False) Then
            'flag the task as failed
            Me.SetTaskAsFailed(errorString, suggestedActionStrings)
            Return
        Else
            Me.PercentComplete = 20
        End If

        'bail if cancelled
        If (Me.TaskCancelled) Then Return

        If (Me.m_d_ale_phone_access_list.Load() = False) Then
            'flag the task as failed
            Me.SetTaskAsFailed(errorString, suggestedActionStrings)
            Return
        Else
            Me.PercentComplete = 25
        End If

        'bail if cancelled
        If (Me.TaskCancelled) Then Return

        If (Me.m_d_ale_txcvr_access_list.Load() = False) Then
            'flag the task as failed
            Me.SetTaskAsFailed(errorString, suggestedActionStrings)
            Return
        Else
            Me.PercentComplete = 30
        End If

        'bail if cancelled
        If (Me.TaskCancelled) Then Return

        If (Me.m_d_channel_list.Load() = False) Then
            'flag the task as failed
            Me.SetTaskAsFailed(errorString, suggestedActionStrings)
            Return
        Else
            ' Channels get 20 points of progress (30 to 50) while most other lists get 5, so the
            ' bar stays roughly even if channels take longest. Keep the values rising if loads are
            ' added or reordered.
            Me.PercentComplete = 50
        End If

        'bail if cancelled
        If (Me.TaskCancelled) Then Return

        If (Me.m_d_scan_table_element_list.Load() = False) Then
            'flag the task as failed
            Me.SetTaskAsFailed(errorString, suggestedActionStrings)
            Return
        Else
            Me.PercentComplete = 60
        End If

        'bail if cancelled
        If (Me.TaskCancelled) Then Return

        If (Me.m_d_preset_number_list.Load() = False) Then
            'flag the task as failed
            Me.SetTaskAsFailed(errorString, suggestedActionStrings)
            Return
        Else
            Me.PercentComplete = 65
        End If

        'bail if cancelled
        If (Me.TaskCancelled) Then Return

        If (Me.m_d_phone_access_list.Load() = False) Then
            'flag the task as failed
            Me.SetTaskAsFailed(errorString, suggestedActionStrings)
            Return
        Else
            Me.PercentComplete = 70
        End If

        'bail if cancelled
        If (Me.TaskCancelled) Then Return

        If (Me.m_d_txcvr_access_list.Load() = False) Then
            'flag the task as failed
            Me.SetTaskAsFailed(errorString, suggestedActionStrings)
            Return
        Else
            Me.PercentComplete = 75
        End If

        'bail if cancelled
        If (Me.TaskCancelled) Then Return

        If (Me.m_d_secure_key_list.Load() = False) Then
            'flag the task as failed
            Me.SetTaskAsFailed(errorString, suggestedActionStrings)
            Return
        Else
            Me.PercentComplete = 100
        End If

        'bail if cancelled
        If (Me.TaskCancelled) Then Return
    End Sub

End Class


'exception thrown if the database is corrupt because of corrupt links and incomplete data etc
Friend Class ConstructDataException
    Inherits WorkerException

    ''' <summary>
    ''' Carries an error message and suggested actions through WorkerException, in the same form
    ''' SetTaskAsFailed takes.
    ''' </summary>
    Public Sub New(ByVal ErrorMessage As String, ByVal ErrorSuggestedAction() As String)
        MyBase.New(ErrorMessage, ErrorSuggestedAction)
    End Sub

End Class
