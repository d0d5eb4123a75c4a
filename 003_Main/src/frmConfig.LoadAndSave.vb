' The configuration dialog's load, save and close handling. Load reads capacity constants from
' MemoryMap and aborts if any is missing. It then reshapes the scan table and fills each tab,
' collecting the corrections it makes, and optimises the three access lists. It reports
' optimisations and then corrections in warnings capped at twenty entries, and registers button
' shortcuts. OK checks the lists through GetConfigErrorList, lets the user save despite errors,
' runs a ConfigWorker_Save inside frmProgress, and sets DialogResult.OK only after a save that was
' not cancelled and did not fail. Closing offers to save pending changes. It then stores each
' grid's column widths through m_ini_manager, whether or not the close is cancelled.
Imports System.ComponentModel

Imports Series_2000_Controls

Imports DAL

Partial Public Class frmConfig
    Inherits frmDialog

#Region " Sibling Event Structures "

    Public Delegate Sub ConfigModifiedEventHandler(ByVal ClientID As Integer, ByVal DateModified As Date)

#End Region

#Region " Sibling Events "

    ''' <summary>
    ''' Both this button and the Yes answer in frmConfig_Closing lead here, so any change to the
    ''' save path affects both.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim l_errors As ConfigErrorCollection = GetConfigErrorList()
        Dim err_messages As String
        Dim response As MsgBoxResult
        Dim l As Integer

        ' err_messages starts as Nothing, and &= treats that as an empty string. Each error
        ' becomes one line of the form "group - message", followed by "... specific" when a
        ' specific message exists.
        If (l_errors.Count > 0) Then
            For l = 0 To l_errors.Count - 1
                err_messages &= String.Format("{0} - {1}", l_errors(l).ErrorGroup, l_errors(l).ErrorMessage)
                If (Not l_errors(l) Is Nothing) AndAlso (Not l_errors(l).SpecificErrorMessage Is Nothing) Then
                    err_messages &= String.Format("... {0}", l_errors(l).SpecificErrorMessage)
                End If
                err_messages &= vbCrLf

                ' Caps the list at twenty lines. With 25 errors, indices 0 to 19 are written, and
                ' at index 19 the overflow notice is added and the loop stops. With exactly 20
                ' errors, no notice is added.
                If (l = 19) AndAlso (l_errors.Count > 20) Then
                    err_messages &= "(more errors than can be displayed)"
                    err_messages &= vbCrLf
                    Exit For
                End If
            Next

            err_messages &= vbCrLf
            err_messages &= "Are you sure you want to save the group?"
            err_messages &= vbCrLf

            ' Yes goes on to save. No and Cancel both leave the form open with nothing saved.
            response = DisplayWarning("Configuration Error", err_messages, MsgBoxStyle.YesNoCancel)
            If ((response = MsgBoxResult.Cancel) Or (response = MsgBoxResult.No)) Then Exit Sub
        End If

        ' The worker is given the client and all twelve working lists. It is stored in
        ' m_config_worker so its outcome flags can be read after the progress dialog returns.
        m_config_worker = New ConfigWorker_Save("Save Group", _
                                                m_d_client, _
                                                m_d_system_settings_list, _
                                                m_d_barred_prefixes_list, _
                                                m_d_toll_free_prefixes_list, _
                                                m_d_std_prefixes_list, _
                                                m_d_ale_phone_access_list, _
                                                m_d_ale_txcvr_access_list, _
                                                m_d_channel_list, _
                                                m_d_scan_table_element_list, _
                                                m_d_preset_number_list, _
                                                m_d_phone_access_list, _
                                                m_d_txcvr_access_list, _
                                                m_d_secure_key_list)
        ' The outcome is read only when the progress dialog itself returns OK. A cancelled task
        ' does nothing. A failed task shows the worker's message and suggested action and keeps
        ' the form open. Success sets DialogResult.OK, which closes this modal form and raises
        ' Closing.
        Dim dialog As New frmProgress(m_config_worker)
        If (dialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
            If (Not m_config_worker.TaskCancelled) Then
                If (m_config_worker.TaskFailed) Then
                    DisplayError("Save Group Error", m_config_worker.ErrorMessage, m_config_worker.ErrorSuggestedAction)
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs on every close, including the one caused by a successful save.
    ''' </summary>
    Private Sub frmConfig_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim column As DataGridColumnStyle

        ' Or rather than OrElse, so HasChanges is called on every list even after one returns
        ' True. The outcome is the same either way.
        If (m_d_channel_list.HasChanges() Or _
            m_d_scan_table_element_list.HasChanges() Or _
            m_d_system_settings_list.HasChanges() Or _
            m_d_barred_prefixes_list.HasChanges() Or _
            m_d_toll_free_prefixes_list.HasChanges() Or _
            m_d_std_prefixes_list.HasChanges() Or _
            m_d_ale_phone_access_list.HasChanges() Or _
            m_d_ale_txcvr_access_list.HasChanges() Or _
            m_d_preset_number_list.HasChanges() Or _
            m_d_phone_access_list.HasChanges() Or _
            m_d_txcvr_access_list.HasChanges() Or _
            m_d_secure_key_list.HasChanges()) Then
            ' The prompt uses the form's own caption as its title.
            Select Case frmConfig.Msgbox("Do you want to save the changes?", MsgBoxStyle.YesNoCancel, Me.Text)
                Case MsgBoxResult.Yes
                    ' Yes runs the same path as OK, including the error confirmation and the
                    ' progress dialog. The form stays open unless that saved the group.
                    btnOK.PerformClick()
                    ' The OK path sets DialogResult.OK only after a successful save. A failed,
                    ' cancelled or declined save therefore keeps the form open.
                    e.Cancel = (Me.DialogResult <> Windows.Forms.DialogResult.OK)
                ' No lets the form close and the pending changes are not saved.
                Case MsgBoxResult.No
                ' Cancel, or any other answer, keeps the form open.
                Case Else
                    e.Cancel = True
            End Select
        End If

        ' These loops run even when the close was cancelled above. Widths are keyed by grid name
        ' and column mapping name. Each grid must have at least one table style, because
        ' TableStyles(0) is read directly.
        For Each column In dgChannels.TableStyles(0).GridColumnStyles
            m_ini_manager.SetValue(dgChannels.Name, column.MappingName, column.Width)
        Next

        For Each column In dgPresetNumbers.TableStyles(0).GridColumnStyles
            m_ini_manager.SetValue(dgPresetNumbers.Name, column.MappingName, column.Width)
        Next

        For Each column In dgPhoneAccess.TableStyles(0).GridColumnStyles
            m_ini_manager.SetValue(dgPhoneAccess.Name, column.MappingName, column.Width)
        Next

        For Each column In dgTxcvrAccess.TableStyles(0).GridColumnStyles
            m_ini_manager.SetValue(dgTxcvrAccess.Name, column.MappingName, column.Width)
        Next

        For Each column In dgSecureKeys.TableStyles(0).GridColumnStyles
            m_ini_manager.SetValue(dgSecureKeys.Name, column.MappingName, column.Width)
        Next

        For Each column In dgALEPhoneAccess.TableStyles(0).GridColumnStyles
            m_ini_manager.SetValue(dgALEPhoneAccess.Name, column.MappingName, column.Width)
        Next

        For Each column In dgALETxcvrAccess.TableStyles(0).GridColumnStyles
            m_ini_manager.SetValue(dgALETxcvrAccess.Name, column.MappingName, column.Width)
        Next
    End Sub

    ''' <summary>
    ''' Prepares every tab from the already loaded lists before the form is shown. Any missing
    ''' constant throws out of Load.
    ''' </summary>
    Private Sub frmConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim l_errors As ConfigErrorCollection
        Dim l_optimisations As ConfigErrorCollection
        Dim l_optimisation_messages As String
        Dim l_error_messages As String
        Dim l As Integer
        Dim opt_l As Integer

        ' m_loading stays True until the last line of this method. If a constant lookup throws, it
        ' is never reset to False.
        m_loading = True

        ' The system settings list must hold at least one item. Its first item is the one the
        ' settings tabs use.
        m_d_system_settings = m_d_system_settings_list.Item(0)

        ' {Get the system constants}
        If (Not MemoryMap.GetConstant("CHANNEL_NUMBER", m_max_channels)) Then
            Throw New DLLConstantException("CHANNEL_NUMBER")
        End If
        If (Not MemoryMap.GetConstant("SCANTABLESLOTS", m_max_scantableentries)) Then
            Throw New DLLConstantException("SCANTABLESLOTS")
        End If
        If (Not MemoryMap.GetConstant("BARRED_PREFIX_NUMBER", m_max_barredprefixes)) Then
            Throw New DLLConstantException("BARRED_PREFIX_NUMBER")
        End If
        If (Not MemoryMap.GetConstant("TOLLFREE_PREFIX_NUMBER", m_max_tollfreeprefixes)) Then
            Throw New DLLConstantException("TOLLFREE_PREFIX_NUMBER")
        End If
        If (Not MemoryMap.GetConstant("STD_PREFIX_NUMBER", m_max_stdprefixes)) Then
            Throw New DLLConstantException("STD_PREFIX_NUMBER")
        End If
        If (Not MemoryMap.GetConstant("PRESET_NUMBER", m_max_presetnumbers)) Then
            Throw New DLLConstantException("PRESET_NUMBER")
        End If
        If (Not MemoryMap.GetConstant("ACCESS_NUMBER", m_max_access)) Then
            Throw New DLLConstantException("ACCESS_NUMBER")
        End If
        If (Not MemoryMap.GetConstant("SECURE_ID_NUMBER", m_max_secure_key)) Then
            Throw New DLLConstantException("SECURE_ID_NUMBER")
        End If
        If (Not MemoryMap.GetConstant("COUNTRY_TONE_COUNT", m_count_country_tone)) Then
            Throw New DLLConstantException("COUNTRY_TONE_COUNT")
        End If

        ' Runs after every capacity constant is known and before the scan table tab is populated.
        RefactorScanTable()

        ' Corrections made while populating go to l_errors. Changes made by Optimise go to
        ' l_optimisations. They are reported in separate warnings.
        l_errors = New ConfigErrorCollection()
        l_optimisations = New ConfigErrorCollection()

        ' {Populate the channels tab}
        PopulateGUI_ChannelsTab()

        ' {Populate the scan table tab}
        l_errors.Append(PopulateGUI_ScanTableTab(Nothing, Nothing))

        ' {Populate the standard settings tab}
        l_errors.Append(PopulateGUI_StandardSettingsTab())

        ' {Populate the phone settings tab}
        l_errors.Append(PopulateGUI_PhoneSettingsTab())

        ' {Populate the barred prefixes tab}
        PopulateGUI_BarredPrefixesTab(Nothing)

        ' {Populate the toll free prefixes tab}
        PopulateGUI_TollFreePrefixesTab(Nothing)

        ' {Populate the std prefixes tab}
        PopulateGUI_STDPrefixesTab(Nothing)

        ' {Populate the preset numbers tab}
        l_errors.Append(PopulateGUI_PresetNumbersTab())

        ' {Populate the cadence settings tab}
        l_errors.Append(PopulateGUI_CadenceSettingsTab())

        ' {Optimise and populate the phone access tab}
        If (m_d_phone_access_list.Optimise(m_d_client.ID)) Then
            l_optimisations.Add(New ConfigError(tabPhoneAccess.Text & " Tab", "Barred Entry/Entries Found", "During actual operation of the Interconnect, any ID that is not covered by the given Phone Access ranges will be automatically Barred"))
        End If
        l_errors.Append(PopulateGUI_PhoneAccessTab())

        ' {Optimise and populate the txcvr access tab}
        If (m_d_txcvr_access_list.Optimise(m_d_client.ID)) Then
            l_optimisations.Add(New ConfigError(tabTxcvrAccess.Text & " Tab", "Barred Entry/Entries Found", "During actual operation of the Interconnect, any ID that is not covered by the given Txcvr Access ranges will be automatically Barred"))
        End If
        l_errors.Append(PopulateGUI_TxcvrAccessTab())

        ' {Optimise and populate the secure key tab}
        If (m_d_secure_key_list.Optimise(m_d_client.ID)) Then
            ' Unlike the two access lists, uncovered IDs here are reported as unable to make
            ' secure calls rather than as barred.
            l_optimisations.Add(New ConfigError(tabSecureKeys.Text & " Tab", "N/A Entry/Entries Found", "During actual operation of the Interconnect, any ID that is not covered by the given Secure Keys ranges will, by default, not be able to establish Secure Calls"))
        End If
        l_errors.Append(PopulateGUI_SecureKeysTab())

        ' {Populate the ale phone access tab}
        l_errors.Append(PopulateGUI_ALEPhoneAccessTab())

        ' {Populate the ale txcvr access tab}
        l_errors.Append(PopulateGUI_ALETxcvrAccessTab())

        ' Uses the same twenty-entry cap as btnOK_Click, but no line break follows the overflow
        ' notice here.
        If (l_optimisations.Count > 0) Then
            For opt_l = 0 To l_optimisations.Count - 1
                l_optimisation_messages &= String.Format("{0} - {1}", l_optimisations(opt_l).ErrorGroup, l_optimisations(opt_l).ErrorMessage)
                If (Not l_optimisations(opt_l) Is Nothing) AndAlso (Not l_optimisations(opt_l).SpecificErrorMessage Is Nothing) Then
                    l_optimisation_messages &= String.Format("... {0}", l_optimisations(opt_l).SpecificErrorMessage)
                End If
                l_optimisation_messages &= vbCrLf

                If (opt_l = 19) AndAlso (l_optimisations.Count > 20) Then
                    l_optimisation_messages &= "(more optimisations than can be displayed)"
                    Exit For
                End If
            Next

            ' This warning is shown before the corrections warning. Both are OK-only, so the user
            ' cannot reject these changes here.
            DisplayWarning("Configuration Optimisation", "The following Configuration Optimisations have been made:" & vbCrLf & vbCrLf & l_optimisation_messages, MsgBoxStyle.OkOnly)
        End If

        ' Unlike the OK button check, this report is informational, because the corrections have
        ' already been applied.
        If (l_errors.Count > 0) Then
            For l = 0 To l_errors.Count - 1
                l_error_messages &= String.Format("{0} - {1}", l_errors(l).ErrorGroup, l_errors(l).ErrorMessage)
                If (Not l_errors(l) Is Nothing) AndAlso (Not l_errors(l).SpecificErrorMessage Is Nothing) Then
                    l_error_messages &= String.Format("... {0}", l_errors(l).SpecificErrorMessage)
                End If
                l_error_messages &= vbCrLf

                If (l = 19) AndAlso (l_errors.Count > 20) Then
                    l_error_messages &= "(more errors than can be displayed)"
                    Exit For
                End If
            Next

            DisplayWarning("Configuration Error", "The following Configuration Errors have been detected and corrected:" & vbCrLf & vbCrLf & l_error_messages, MsgBoxStyle.OkOnly)
        End If

        ' A new collection is built on each load. Prefix buttons pass Nothing as their key, which
        ' for the Keys enum is Keys.None.
        m_button_shortcut_list = New ButtonShortcutCollection()

        'Channels Tab
        m_button_shortcut_list.Add(New ButtonShortcut(btnAddChannel, tabChannels, Keys.A, True, False, "Add New Channel"))
        m_button_shortcut_list.Add(New ButtonShortcut(btnEditChannel, tabChannels, Keys.E, True, False, "Edit Selected Channel(s)"))
        m_button_shortcut_list.Add(New ButtonShortcut(btnDeleteChannel, tabChannels, Keys.Delete, False, False, "Delete Selected Channel(s)"))

        'Scan Table Tab
        m_button_shortcut_list.Add(New ButtonShortcut(btnAddToScanTable, tabScanTable, Keys.A, True, False, "Add Selected Channel(s) to Scan Table"))
        m_button_shortcut_list.Add(New ButtonShortcut(btnRemoveFromScanTable, tabScanTable, Keys.Delete, False, False, "Remove Selected Channel(s) from Scan Table"))

        'Prefixes Tab
        m_button_shortcut_list.Add(New ButtonShortcut(btnAddBarredPrefix, tabPrefixes, Nothing, False, False, "Add New Barred Prefix"))
        m_button_shortcut_list.Add(New ButtonShortcut(btnDeleteBarredPrefix, tabPrefixes, Nothing, False, False, "Delete Selected Barred Prefix(es)"))
        m_button_shortcut_list.Add(New ButtonShortcut(btnAddTollFreePrefix, tabPrefixes, Nothing, False, False, "Add New Toll Free Prefix"))
        m_button_shortcut_list.Add(New ButtonShortcut(btnDeleteTollFreePrefix, tabPrefixes, Nothing, False, False, "Delete Selected Toll Free Prefix(es)"))
        m_button_shortcut_list.Add(New ButtonShortcut(btnAddSTDPrefix, tabPrefixes, Nothing, False, False, "Add New STD Prefix"))
        m_button_shortcut_list.Add(New ButtonShortcut(btnDeleteSTDPrefix, tabPrefixes, Nothing, False, False, "Delete Selected STD Prefix(es)"))

        'Preset Numbers Tab
        m_button_shortcut_list.Add(New ButtonShortcut(btnEditPresetNumber, tabPresetNumbers, Keys.E, True, False, "Edit Selected Preset Number(s)"))

        'PhoneAccess Tab
        m_button_shortcut_list.Add(New ButtonShortcut(btnInsertPhoneAccess, tabPhoneAccess, Keys.I, True, False, "Insert New Phone Access Item"))
        m_button_shortcut_list.Add(New ButtonShortcut(btnEditPhoneAccess, tabPhoneAccess, Keys.E, True, False, "Edit Selected Phone Access Item"))
        m_button_shortcut_list.Add(New ButtonShortcut(btnDeletePhoneAccess, tabPhoneAccess, Keys.Delete, False, False, "Delete Selected Phone Access Item(s)"))

        'TxcvrAccess Tab
        m_button_shortcut_list.Add(New ButtonShortcut(btnInsertTxcvrAccess, tabTxcvrAccess, Keys.I, True, False, "Insert New Txcvr Access Item"))
        m_button_shortcut_list.Add(New ButtonShortcut(btnEditTxcvrAccess, tabTxcvrAccess, Keys.E, True, False, "Edit Selected Txcvr Access Item"))
        m_button_shortcut_list.Add(New ButtonShortcut(btnDeleteTxcvrAccess, tabTxcvrAccess, Keys.Delete, False, False, "Delete Selected Txcvr Access Item(s)"))

        'Secure Keys Tab
        m_button_shortcut_list.Add(New ButtonShortcut(btnInsertSecureKey, tabSecureKeys, Keys.I, True, False, "Insert New Secure Key Item"))
        m_button_shortcut_list.Add(New ButtonShortcut(btnEditSecureKey, tabSecureKeys, Keys.E, True, False, "Edit Selected Secure Key Item"))
        m_button_shortcut_list.Add(New ButtonShortcut(btnDeleteSecureKey, tabSecureKeys, Keys.Delete, False, False, "Delete Selected Secure Key Item(s)"))

        'ALEPhoneAccess Tab
        m_button_shortcut_list.Add(New ButtonShortcut(btnEditALEPhoneAccess, tabALEPhoneAccess, Keys.E, True, False, "Edit Selected ALE Phone Access Item"))

        'ALETxcvrAccess Tab
        m_button_shortcut_list.Add(New ButtonShortcut(btnEditALETxcvrAccess, tabALETxcvrAccess, Keys.E, True, False, "Edit Selected ALE Txcvr Access Item"))

        ' Cleared only after the tabs are filled, both warnings have been dismissed and the
        ' shortcuts are registered.
        m_loading = False

    End Sub

#End Region

End Class
