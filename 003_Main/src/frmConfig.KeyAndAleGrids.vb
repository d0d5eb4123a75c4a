' Implements the configuration dialog's Secure Keys, ALE Phone Access and ALE Txcvr Access grids,
' its tab-scoped keyboard shortcuts, and a validation pass over the whole configuration. Button
' clicks, double-clicks and keys lead to helper methods that gather the selected grid rows into
' DAL collections. Those helpers then either delete the items or pass them to a frmALEAccess
' dialog, and afterwards reload the list fields and rebind the grids. Each grid's Paint handler
' works out the button enabled states from the current selection, and the Enter-key and shortcut
' handlers depend on those states. GetConfigErrorList reads the same list and settings fields
' shared across the partial class and returns one ConfigError per failed check.
Imports DAL

Partial Public Class frmConfig
    Inherits Series_2000_Controls.frmDialog

#Region " Secure Keys Tab Helpers "

    ''' <summary>
    ''' Asks for confirmation, deletes every selected Secure Key item, then reloads and rebinds the
    ''' grid. The delete button is enabled by dgSecureKeys_Paint only when at least one row is
    ''' selected, so the count here is normally one or more. The grid gets focus again whether the
    ''' user answers Yes or No.
    ''' </summary>
    Private Sub dgSecureKeys_DeleteSelectedItems()
        'Get the selected items and count
        Dim selected_items As DSecureKeyCollection = dgSecureKeys_GetSelectedItems()
        'that gives us the selected items.
        'Now we need to know how many items we are dealing with.
        Dim number_selected_items As Integer = selected_items.Count
        'Let's create an appropriate string
        Dim message As String
        ' Picks singular or plural wording. For example, three selected rows give "Are you sure
        ' you want to delete the 3 selected Secure Key Items?".
        If number_selected_items = 1 Then
            message = String.Format( _
                "Are you sure you want to delete the selected Secure Key Item?")
        Else
            message = String.Format( _
                "Are you sure you want to delete the {0} selected Secure Key Items?", number_selected_items)
        End If
        'With the message we created, let's call the message box.
        Dim result As MsgBoxResult
        ' Msgbox blocks until the user answers. Only a Yes result leads to any change, so No or
        ' closing the box leaves the data and the grid selection as they were.
        result = Msgbox(message, MsgBoxStyle.YesNo, _
            "Confirm Secure Key Item Delete")

        If result = MsgBoxResult.Yes Then
            'This is what to do if the user clicked yes.
            'We must keep track of the current row number, and we shall set it back there afterwards
            Dim selected_row = dgSecureKeys.CurrentRowIndex
            dgSecureKeys.CurrentRowIndex = 0 'This is because for some reason I dont yet understand
            'on the next line, it will not delete away the row if current row is not the first row.
            '... something to do with the unbind, then bind
            Dim selected_item As DSecureKeyItem
            ' Each item is deleted on its own through its own Delete call. The grid is not touched
            ' again until after the loop has finished.
            For Each selected_item In selected_items
                selected_item.Delete()
            Next
            'We should also update the DataGrid accordingly...
            'and set the grid to its original row location
            m_d_secure_key_list.PopulateDList()
            ' After the list is reloaded from the data layer, Refactor is called with the current
            ' client's ID. This happens before the list is rebound. Only the Secure Keys list is
            ' refactored here; the ALE edit paths below only reload. GetConfigErrorList later
            ' checks RefactorRequired on this list.
            m_d_secure_key_list.Refactor(m_d_client.ID)
            ' Rebinding and then refreshing the CurrencyManager makes the grid show the reloaded
            ' rows instead of the deleted ones.
            dgSecureKeys.DataSource = m_d_secure_key_list
            dgSecureKeys.CurrencyManager.Refresh()
            ' The saved index may now be past the end. For example, deleting row 3 of 4 leaves
            ' Count = 3, so the Select guard below skips the highlight.
            dgSecureKeys.CurrentRowIndex = selected_row
            If dgSecureKeys.CurrentRowIndex < m_d_secure_key_list.Count Then
                dgSecureKeys.Select(dgSecureKeys.CurrentRowIndex)
            End If
        End If
        dgSecureKeys.Focus()
    End Sub

#End Region

#Region " Secure Keys Tab Events "

    ''' <summary>
    ''' Each Secure Keys button only forwards to its helper. Whether the button can be clicked is
    ''' decided in dgSecureKeys_Paint.
    ''' </summary>
    Private Sub btnInsertSecureKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertSecureKey.Click
        dgSecureKeys_InsertItem()
    End Sub

    Private Sub btnEditSecureKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditSecureKey.Click
        dgSecureKeys_EditSelectedItems()
    End Sub

    Private Sub btnDeleteSecureKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteSecureKey.Click
        dgSecureKeys_DeleteSelectedItems()
    End Sub

    ''' <summary>
    ''' A double-click opens the same edit path as the Edit button. This handler does not check
    ''' whether the button is enabled.
    ''' </summary>
    Private Sub dgSecureKeys_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgSecureKeys.DoubleClick
        dgSecureKeys_EditSelectedItems()
    End Sub

    ''' <summary>
    ''' Runs on every repaint and works out the button states from the live selection. It scans rows
    ''' 0 to Count - 1 of m_d_secure_key_list. The handlers and the shortcut dispatcher in this file
    ''' rely on the states it sets.
    ''' </summary>
    Private Sub dgSecureKeys_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles dgSecureKeys.Paint
        Dim selected_rows As ArrayList = New ArrayList
        Dim row_number As Integer
        For row_number = 0 To m_d_secure_key_list.Count - 1
            If Me.dgSecureKeys.IsSelected(row_number) Then
                selected_rows.Add(row_number)
            End If
        Next

        'Enable / disable 'Insert', 'Edit', 'Delete' buttons
        If selected_rows.Count = 1 And (m_d_secure_key_list.Count < m_max_access) Then
            ' Insert requires exactly one selected row, and the list must be below m_max_access.
            ' For example, with m_max_access = 10, a list of 10 items disables Insert whatever is
            ' selected.
            Me.btnInsertSecureKey.Enabled = True
        Else : Me.btnInsertSecureKey.Enabled = False
        End If
        If selected_rows.Count = 1 Then
            Me.btnEditSecureKey.Enabled = True
            ' When exactly one row is selected, it becomes the current row. The current row is
            ' what the edit helpers use as the preferred item.
            Me.dgSecureKeys.CurrentRowIndex = CInt(selected_rows(0))
        ElseIf selected_rows.Count > 0 Then
            ' With several rows selected, Edit stays enabled and the current row is left
            ' unchanged.
            Me.btnEditSecureKey.Enabled = True
        Else
            Me.btnEditSecureKey.Enabled = False
        End If
        If selected_rows.Count > 0 Then
            Me.btnDeleteSecureKey.Enabled = True
        Else
            Me.btnDeleteSecureKey.Enabled = False
        End If
        ' The count label is rewritten on every paint, so it matches the list after inserts and
        ' deletes without any other update.
        Me.lblSecureKeyCountInfo.Text = "Secure Key Items: " & m_d_secure_key_list.Count
    End Sub

#End Region

#Region " AleAccess helpers "

    ''' <summary>
    ''' Builds a new collection on m_connection that holds the list items whose grid rows are
    ''' selected. The items are added in row order, and the collection is empty when nothing is
    ''' selected.
    ''' </summary>
    Private Function dgALEPhoneAccess_GetSelectedItems() As DALEPhoneAccessCollection
        Dim selected_items As DALEPhoneAccessCollection = New DALEPhoneAccessCollection(m_connection)
        Dim i As Integer
        For i = 0 To m_d_ale_phone_access_list.Count - 1
            If dgALEPhoneAccess.IsSelected(i) Then
                selected_items.AddDItem(m_d_ale_phone_access_list.Item(i))
            End If
        Next
        Return selected_items
    End Function

    ''' <summary>
    ''' Opens frmALEAccess with the selected items and with the item at the current row as the
    ''' preferred one. The Paint handler keeps the current row on the single selected row. If the
    ''' dialog returns OK, the list is reloaded and the same items are selected again by ID.
    ''' </summary>
    Private Sub dgALEPhoneAccess_EditSelectedItems()
        Dim selected_items As DALEPhoneAccessCollection = dgALEPhoneAccess_GetSelectedItems()
        ' The preferred item comes from CurrentRowIndex, not from the selection. With several rows
        ' selected, it is whichever row was last current.
        Dim preferred_item As DALEAccessItemBase = m_d_ale_phone_access_list.Item(dgALEPhoneAccess.CurrentRowIndex)
        Dim frmALEPhoneAccess As frmALEAccess = New frmALEAccess("ALE Phone Access Configuration", selected_items, preferred_item)
        Dim result As DialogResult = frmALEPhoneAccess.ShowDialog()
        ' Cancel or any other result leaves the list and the grid as they were. Only focus is
        ' restored.
        If result = DialogResult.OK Then
            'We must update the screen remembering the selected items
            m_d_ale_phone_access_list.PopulateDList()
            ' Rebinding to the reloaded list and refreshing the CurrencyManager makes the grid
            ' show the rows written by the dialog.
            dgALEPhoneAccess.DataSource = m_d_ale_phone_access_list
            dgALEPhoneAccess.CurrencyManager.Refresh()
            Dim i As Integer
            ' Selection is restored by matching IDs, not row positions, so it survives any
            ' reordering after the reload. For example, if items with IDs 7 and 9 were edited,
            ' every reloaded row whose ID is 7 or 9 is selected again.
            For i = 0 To m_d_ale_phone_access_list.Count - 1
                Dim item As DALEAccessItemBase
                For Each item In selected_items
                    If item.ID = m_d_ale_phone_access_list.Item(i).ID Then
                        dgALEPhoneAccess.Select(i)
                        ' Exit For leaves only the inner loop. Once a row matches, the outer loop
                        ' goes on to the next list row.
                        Exit For
                    End If
                Next
            Next
        End If
        dgALEPhoneAccess.Focus()
    End Sub

#End Region

#Region " AleAccess events "

    ''' <summary>
    ''' Both the Edit button and a double-click on the grid lead to the same edit helper.
    ''' </summary>
    Private Sub btnEditALEPhoneAccess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditALEPhoneAccess.Click
        dgALEPhoneAccess_EditSelectedItems()
    End Sub

    Private Sub dgALEPhoneAccess_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgALEPhoneAccess.DoubleClick
        dgALEPhoneAccess_EditSelectedItems()
    End Sub

    ''' <summary>
    ''' Enter starts an edit only while the Edit button is enabled. The Paint handler enables it
    ''' only when at least one row is selected, so Enter on an empty selection does nothing.
    ''' </summary>
    Private Sub dgALEPhoneAccess_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgALEPhoneAccess.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Me.btnEditALEPhoneAccess.Enabled = True Then
                dgALEPhoneAccess_EditSelectedItems()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same selection scan as the Secure Keys grid, but only the Edit button and the count label
    ''' are updated, since this tab has no insert or delete.
    ''' </summary>
    Private Sub dgALEPhoneAccess_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles dgALEPhoneAccess.Paint
        Dim selected_rows As ArrayList = New ArrayList
        Dim row_number As Integer
        For row_number = 0 To m_d_ale_phone_access_list.Count - 1
            If Me.dgALEPhoneAccess.IsSelected(row_number) Then
                selected_rows.Add(row_number)
            End If
        Next

        'Enable / disable 'Edit' button
        If selected_rows.Count = 1 Then
            Me.btnEditALEPhoneAccess.Enabled = True
            ' Moves the current row to the single selected row, so that the edit helper's
            ' preferred item matches what the user picked.
            Me.dgALEPhoneAccess.CurrentRowIndex = CInt(selected_rows(0))
        ElseIf selected_rows.Count > 0 Then
            Me.btnEditALEPhoneAccess.Enabled = True
        Else
            Me.btnEditALEPhoneAccess.Enabled = False
        End If
        Me.lblALEPhoneAccessCountInfo.Text = "ALE Phone Access Items: " & m_d_ale_phone_access_list.Count
    End Sub

#End Region

#Region " AleTxcvrAccess helpers "

    ''' <summary>
    ''' Same selection gathering as the phone-access version, but it builds a
    ''' DALETxcvrAccessCollection over m_d_ale_txcvr_access_list.
    ''' </summary>
    Private Function dgALETxcvrAccess_GetSelectedItems() As DALETxcvrAccessCollection
        Dim selected_items As DALETxcvrAccessCollection = New DALETxcvrAccessCollection(m_connection)
        Dim i As Integer
        For i = 0 To m_d_ale_txcvr_access_list.Count - 1
            If dgALETxcvrAccess.IsSelected(i) Then
                selected_items.AddDItem(m_d_ale_txcvr_access_list.Item(i))
            End If
        Next
        Return selected_items
    End Function

    ''' <summary>
    ''' Works like the phone-access edit path: preferred item from the current row, a modal
    ''' frmALEAccess, and on OK a reload and rebind, then reselection by matching ID.
    ''' </summary>
    Private Sub dgALETxcvrAccess_EditSelectedItems()
        Dim selected_items As DALETxcvrAccessCollection = dgALETxcvrAccess_GetSelectedItems()
        ' The current row gives the preferred item, and dgALETxcvrAccess_Paint moves it onto the
        ' single selected row.
        Dim preferred_item As DALEAccessItemBase = m_d_ale_txcvr_access_list.Item(dgALETxcvrAccess.CurrentRowIndex)
        Dim frmALETxcvrAccess As frmALEAccess = New frmALEAccess("ALE Txcvr Access Configuration", selected_items, preferred_item)
        Dim result As DialogResult = frmALETxcvrAccess.ShowDialog()
        If result = DialogResult.OK Then
            'We must update the screen remembering the selected items
            m_d_ale_txcvr_access_list.PopulateDList()
            dgALETxcvrAccess.DataSource = m_d_ale_txcvr_access_list
            dgALETxcvrAccess.CurrencyManager.Refresh()
            Dim i As Integer
            ' Each reloaded row is compared with every edited item by ID, and matching rows are
            ' selected again whatever their new position.
            For i = 0 To m_d_ale_txcvr_access_list.Count - 1
                Dim item As DALEAccessItemBase
                For Each item In selected_items
                    If item.ID = m_d_ale_txcvr_access_list.Item(i).ID Then
                        dgALETxcvrAccess.Select(i)
                        Exit For
                    End If
                Next
            Next
        End If
        dgALETxcvrAccess.Focus()
    End Sub

#End Region

#Region " AleTxcvrAccess events "

    Private Sub btnEditALETxcvrAccess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditALETxcvrAccess.Click
        dgALETxcvrAccess_EditSelectedItems()
    End Sub

    ''' <summary>
    ''' Unlike the phone-access grid, this grid has no KeyDown handler, so Enter does not open the
    ''' editor here.
    ''' </summary>
    Private Sub dgALETxcvrAccess_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgALETxcvrAccess.DoubleClick
        dgALETxcvrAccess_EditSelectedItems()
    End Sub

    ''' <summary>
    ''' Enables Edit for one or more selected rows, moves the current row onto a single selected
    ''' row, and refreshes the item count label.
    ''' </summary>
    Private Sub dgALETxcvrAccess_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles dgALETxcvrAccess.Paint
        Dim selected_rows As ArrayList = New ArrayList
        Dim row_number As Integer
        For row_number = 0 To m_d_ale_txcvr_access_list.Count - 1
            If Me.dgALETxcvrAccess.IsSelected(row_number) Then
                selected_rows.Add(row_number)
            End If
        Next

        'Enable / disable 'Edit' button
        If selected_rows.Count = 1 Then
            Me.btnEditALETxcvrAccess.Enabled = True
            Me.dgALETxcvrAccess.CurrentRowIndex = CInt(selected_rows(0))
        ElseIf selected_rows.Count > 0 Then
            Me.btnEditALETxcvrAccess.Enabled = True
        Else
            Me.btnEditALETxcvrAccess.Enabled = False
        End If
        Me.lblALETxcvrAccessCountInfo.Text = "ALE Txcvr Access Items: " & m_d_ale_txcvr_access_list.Count
    End Sub

#End Region

#Region " TabControl events "

    ''' <summary>
    ''' Escape closes the dialog. Any other key is checked against m_button_shortcut_list, and a
    ''' matching shortcut fires its button's click.
    ''' </summary>
    Private Sub myTabControl_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles myTabControl.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        Else
            Dim patt_candidate As ButtonShortcut
            ' Each entry is checked on its own with no early exit. If two enabled entries on the
            ' selected tab share the same key and modifiers, both buttons are clicked.
            For Each patt_candidate In m_button_shortcut_list
                'Make sure the pattern has a key, and that the selected tab is appropriate
                'The user is only using keyboard shortcuts of the current page.
                If ((patt_candidate.KeyCode <> 0) And (Me.myTabControl.SelectedTab Is _
                            patt_candidate.ButtonOwner)) Then
                    'Make sure that the button is enabled
                    If patt_candidate.ButtonObject.Enabled Then
                        'Now let's compare the keystrokes
                        If patt_candidate.KeyCode.Equals(e.KeyCode) Then
                            ' The modifiers must match exactly, both pressed and not pressed. For
                            ' example, Ctrl+Shift+D does not fire a shortcut defined as Ctrl+D
                            ' with no Shift.
                            If e.Control.Equals(patt_candidate.ControlKeyModifierRequired) And _
                                e.Shift.Equals(patt_candidate.ShiftKeyModifierRequired) Then
                                ' PerformClick raises the button's Click event, so the shortcut
                                ' runs the same handler as a mouse click.
                                patt_candidate.ButtonObject.PerformClick()
                            End If
                        End If
                    End If
                End If
            Next
        End If
    End Sub

#End Region

#Region "Event Handlers"

#Region " Error detection "

    ''' <summary>
    ''' Runs every validation check in turn and adds a ConfigError for each failure without stopping
    ''' early. One item can therefore give several errors, and a fully valid configuration returns
    ''' an empty collection. Each error names its tab by that tab's current Text plus " Tab".
    ''' </summary>
    Private Function GetConfigErrorList() As ConfigErrorCollection
        'We return a collection of ConfigErrors from this function.
        '   But first we must examine the items of the configuration and create a COnfigError for every invalid item

        Dim error_list As ConfigErrorCollection = New ConfigErrorCollection

#Region " Channels Tab Errors "

        '   First, we shall examine the Channels, checking for
        '   [a] Invalid channel number
        '   [b] Rx Freq outside of range
        '   [c] Tx Freq outside of range
        '   [d] Invalid Mode
        '   [e] Invalid Power Setting
        '   [f] Invalid Antenna Setting
        '   [g] Invalid Selcall Format
        Dim channel_number_list As ArrayList = New ArrayList
        ' channel_number_list holds each channel number the first time it appears. Every later
        ' repeat adds a duplicate error. For example, channel numbers 5, 5, 5 give two "occurs
        ' more than once" errors for channel 5.
        Dim d_channel As DChannel
        For Each d_channel In m_d_channel_list
            If channel_number_list.Contains(d_channel.ChannelNumber) Then
                error_list.Add(New ConfigError( _
                    Me.tabChannels.Text & " Tab", _
                    "Channel Numbers must be unique", _
                    String.Format("Channel Number {0} occurs more than once", """" & d_channel.ChannelNumber & """")))
            Else
                channel_number_list.Add(d_channel.ChannelNumber)
            End If
            ' The range check runs on its own, apart from the duplicate check. A repeated channel
            ' number that is also out of range gets both errors.
            If Not DChannel.IsValid_ChannelNumber(d_channel.ChannelNumber) Then
                error_list.Add(New ConfigError( _
                    Me.tabChannels.Text & " Tab", _
                    "Invalid Channel Number", _
                    String.Format("Channel Number {0} must be between {1} and {2}", _
                    """" & d_channel.ChannelNumber & """", DChannel.CHANNELNUMBER_MIN, DChannel.CHANNELNUMBER_MAX)))
            End If
            ' The range numbers in this message are fixed literals written inline. They are not
            ' read from DChannel, unlike the channel number limits above.
            If Not DChannel.IsValid_RxFrequency(d_channel.RXFrequency) Then
                error_list.Add(New ConfigError( _
                    Me.tabChannels.Text & " Tab", _
                    "Invalid Rx Frequency", _
                    String.Format("Channel {0} must have its Rx Frequency between {1} and {2}", _
                    """" & d_channel.ChannelNumber & """", 500.0, 30000.0)))
            End If
            If Not DChannel.IsValid_TxFrequency(d_channel.TXFrequency) Then
                error_list.Add(New ConfigError( _
                    Me.tabChannels.Text & " Tab", _
                    "Invalid Tx Frequency", _
                    String.Format("Channel {0} must have its Tx Frequency between {1} and {2}", _
                    """" & d_channel.ChannelNumber & """", 1600.0, 30000.0)))
            End If
            If Not DChannel.IsValid_Mode(d_channel.Mode) Then
                error_list.Add(New ConfigError( _
                    Me.tabChannels.Text & " Tab", _
                    "Invalid Operating Mode", _
                    String.Format("Channel {0}", """" & d_channel.ChannelNumber & """")))
            End If
            If Not DChannel.IsValid_PowerSelect(d_channel.PowerSelect) Then
                error_list.Add(New ConfigError( _
                    Me.tabChannels.Text & " Tab", _
                    "Invalid Power Setting", _
                    String.Format("Channel {0}", """" & d_channel.ChannelNumber & """")))
            End If
            If Not DChannel.IsValid_Antenna(d_channel.Antenna) Then
                error_list.Add(New ConfigError( _
                            Me.tabChannels.Text & " Tab", _
                            "Invalid Antenna Setting", _
                            String.Format("Channel {0}", """" & d_channel.ChannelNumber & """")))
            End If
            If Not DChannel.IsValid_SelcallType(d_channel.SelcallType) Then
                error_list.Add(New ConfigError( _
                            Me.tabChannels.Text & " Tab", _
                            "Invalid Selcall Format", _
                            String.Format("Channel {0}", """" & d_channel.ChannelNumber & """")))
            End If
        Next
#End Region

#Region " ScanTable Tab Errors "

        '   Now we shall look at the Scan Table screen:
        '   [i] Ensuring that the channel numbers in the ScanTable exist in the channels tab
        '   [ii] Check that the Scan Dwell Time is valid
        '   [iii] Check that the Resume Time is valid 
        Dim d_scan_table_element As DScanTableElement
        ' For each scan table entry, all channels are searched with no early exit, and an error is
        ' added when none has a matching channel number.
        For Each d_scan_table_element In m_d_scan_table_element_list
            Dim channel_number_exists As Boolean = False
            For Each d_channel In m_d_channel_list
                If d_channel.ChannelNumber = d_scan_table_element.ChannelNumber Then
                    channel_number_exists = True
                End If
            Next
            If Not channel_number_exists Then
                error_list.Add(New ConfigError( _
                    Me.tabScanTable.Text & " Tab", _
                    "Scan Table Channel does not exist", _
                    String.Format("Channel Number {0}", """" & d_scan_table_element.ChannelNumber & """")))
            End If
        Next
        ' The system-settings checks pass Nothing as the detail. The message is built from the
        ' label's current Text, so renaming a label changes the error text.
        If Not DSystemSettings.IsValid_ScanDwell(m_d_system_settings.ScanDwell) Then
            error_list.Add(New ConfigError( _
                        Me.tabScanTable.Text & " Tab", "Invalid " & Me.lblScanDwell.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_ScanResumeTime(m_d_system_settings.ScanResumeTime) Then
            error_list.Add(New ConfigError( _
                        Me.tabScanTable.Text & " Tab", "Invalid " & Me.lblScanResumeTime.Text, Nothing))
        End If
#End Region

#Region " Standard Setting Tab Errors "

        ' Standard Settings checks. Each one validates a single m_d_system_settings value through
        ' its matching DSystemSettings static validator.
        If Not DSystemSettings.IsValid_BacklightLevel(m_d_system_settings.BacklightLevel) Then
            error_list.Add(New ConfigError( _
                        Me.tabStandardSettings.Text & " Tab", "Invalid " & Me.lblBacklightLevel.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_BacklightTimeout(m_d_system_settings.BacklightTimeout) Then
            error_list.Add(New ConfigError( _
                        Me.tabStandardSettings.Text & " Tab", "Invalid " & Me.lblBacklightTimeout.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_VOXHangTime(m_d_system_settings.VoxHangTime) Then
            error_list.Add(New ConfigError( _
                        Me.tabStandardSettings.Text & " Tab", "Invalid " & Me.lblVOXHangTime.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_VOXSensitivity(m_d_system_settings.VoxSensitivity) Then
            error_list.Add(New ConfigError( _
                        Me.tabStandardSettings.Text & " Tab", "Invalid " & Me.lblVOXSensitivity.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_ChargingMethod(m_d_system_settings.ChargingMethod) Then
            error_list.Add(New ConfigError( _
                        Me.tabStandardSettings.Text & " Tab", "Invalid " & Me.lblChargingMethod.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_LocalLineOutLevel(m_d_system_settings.LineOutLevelLocal) Then
            error_list.Add(New ConfigError( _
                        Me.tabStandardSettings.Text & " Tab", "Invalid " & Me.lblLocalLineOutLevel.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_LocalLineInLevel(m_d_system_settings.LineInLevelLocal) Then
            error_list.Add(New ConfigError( _
                        Me.tabStandardSettings.Text & " Tab", "Invalid " & Me.lblLocalLineInLevel.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_AuxLineOutLevel(m_d_system_settings.LineOutLevelAux) Then
            error_list.Add(New ConfigError( _
                        Me.tabStandardSettings.Text & " Tab", "Invalid " & Me.lblAuxLineOutLevel.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_NoiseReductionLevel(m_d_system_settings.NoiseReductionLevel) Then
            error_list.Add(New ConfigError( _
                        Me.tabStandardSettings.Text & " Tab", "Invalid " & Me.grpNoiseReduction.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_PeriodicBeacon(m_d_system_settings.PeriodicBeacon) Then
            error_list.Add(New ConfigError( _
                        Me.tabStandardSettings.Text & " Tab", "Invalid " & Me.grpPeriodicBeacon.Text, Nothing))
        End If

#End Region

#Region " Phone Settings Tab Errors "

        ' Phone Settings checks use the same pattern. Some messages take their wording from group
        ' boxes instead of labels.
        If Not DSystemSettings.IsValid_DialToneWait(m_d_system_settings.DialToneWait) Then
            error_list.Add(New ConfigError( _
                        Me.tabPhoneSettings.Text & " Tab", "Invalid " & Me.grpDialToneWait.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_DTMFToneLength(m_d_system_settings.DTMFToneLength) Then
            error_list.Add(New ConfigError( _
                        Me.tabPhoneSettings.Text & " Tab", "Invalid " & Me.lblDTMFToneLength.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_WaitForAnswer(m_d_system_settings.WaitForAnswer) Then
            error_list.Add(New ConfigError( _
                        Me.tabPhoneSettings.Text & " Tab", "Invalid " & Me.lblWaitForAnswer.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_WaitForRing(m_d_system_settings.WaitForRing) Then
            error_list.Add(New ConfigError( _
                        Me.tabPhoneSettings.Text & " Tab", "Invalid " & Me.lblWaitForRing.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_RingTillAnswer(m_d_system_settings.RingTillAnswer) Then
            error_list.Add(New ConfigError( _
                        Me.tabPhoneSettings.Text & " Tab", "Invalid " & Me.lblRingTillAnswer.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_RingTillHangup(m_d_system_settings.RingTillHangup) Then
            error_list.Add(New ConfigError( _
                        Me.tabPhoneSettings.Text & " Tab", "Invalid " & Me.lblRingTillHangup.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_CallLength(m_d_system_settings.CallLength) Then
            error_list.Add(New ConfigError( _
                        Me.tabPhoneSettings.Text & " Tab", "Invalid " & Me.grpCallLength.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_HangupCounts(m_d_system_settings.HangupCounts) Then
            error_list.Add(New ConfigError( _
                        Me.tabPhoneSettings.Text & " Tab", "Invalid " & Me.lblHangupCounts.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_TelcallNumLength(m_d_system_settings.TelcallNumberLength) Then
            error_list.Add(New ConfigError( _
                        Me.tabPhoneSettings.Text & " Tab", "Invalid " & Me.lblTelcallNumLength.Text, Nothing))
        End If
        If Not DSystemSettings.IsValid_STDNumLength(m_d_system_settings.STDDigits) Then
            error_list.Add(New ConfigError( _
                        Me.tabPhoneSettings.Text & " Tab", "Invalid " & Me.lblSTDNumLength.Text, Nothing))
        End If


#End Region

#Region " Prefix Tab Errors "

        'We shall check that Barred Prefixes, Toll Free Prefixes and STD Prefixes are valid and are unique
        Dim barred_prefixes_list As ArrayList = New ArrayList
        ' Each of the three prefix kinds is checked for duplicates within its own kind only. The
        ' same prefix appearing as both barred and toll free gives no error.
        Dim d_barred_prefix As DBarredPrefix
        For Each d_barred_prefix In m_d_barred_prefixes_list
            ' Prefixes are compared with ArrayList.Contains, which uses the item's Equals. The
            ' first occurrence is recorded and every later repeat is reported.
            If barred_prefixes_list.Contains(d_barred_prefix.Prefix) Then
                error_list.Add(New ConfigError( _
                    Me.tabPrefixes.Text & " Tab", _
                    "Barred Prefixes should be unique", _
                    String.Format("Barred Prefix {0} occurs more than once", """" & d_barred_prefix.Prefix & """")))
            Else
                barred_prefixes_list.Add(d_barred_prefix.Prefix)
            End If
            If Not DPrefixItemBase.IsValid_Prefix(d_barred_prefix.Prefix) Then
                error_list.Add(New ConfigError( _
                    Me.tabPrefixes.Text & " Tab", _
                    "Invalid Barred Prefix", _
                    String.Format("Barred Prefix {0}", """" & d_barred_prefix.Prefix & """")))
            End If
        Next
        Dim toll_free_prefixes_list As ArrayList = New ArrayList
        Dim d_toll_free_prefix As DTollFreePrefix
        For Each d_toll_free_prefix In m_d_toll_free_prefixes_list
            If toll_free_prefixes_list.Contains(d_toll_free_prefix.Prefix) Then
                error_list.Add(New ConfigError( _
                    Me.tabPrefixes.Text & " Tab", _
                    "Toll Free Prefixes should be unique", _
                    String.Format("Toll Free Prefix {0} occurs more than once", """" & d_toll_free_prefix.Prefix & """")))
            Else
                toll_free_prefixes_list.Add(d_toll_free_prefix.Prefix)
            End If
            If Not DPrefixItemBase.IsValid_Prefix(d_toll_free_prefix.Prefix) Then
                error_list.Add(New ConfigError( _
                    Me.tabPrefixes.Text & " Tab", _
                    "Invalid Toll Free Prefix", _
                    String.Format("Toll Free {0}", """" & d_toll_free_prefix.Prefix & """")))
            End If
        Next
        Dim std_prefixes_list As ArrayList = New ArrayList
        Dim d_std_prefix As DSTDPrefix
        For Each d_std_prefix In m_d_std_prefixes_list
            If std_prefixes_list.Contains(d_std_prefix.Prefix) Then
                error_list.Add(New ConfigError( _
                    Me.tabPrefixes.Text & " Tab", _
                    "STD Prefixes should be unique", _
                    String.Format("STD Prefix {0} occurs more than once", """" & d_std_prefix.Prefix & """")))
            Else
                std_prefixes_list.Add(d_std_prefix.Prefix)
            End If
            If Not DPrefixItemBase.IsValid_Prefix(d_std_prefix.Prefix) Then
                error_list.Add(New ConfigError( _
                    Me.tabPrefixes.Text & " Tab", _
                    "Invalid STD Prefix", _
                    String.Format("STD Prefix {0}", """" & d_std_prefix.Prefix & """")))
            End If
        Next

#End Region

#Region " ALE Access Tab Errors "

        ' No item-level checks are made for the access and secure key lists. Only each list's
        ' RefactorRequired flag is read, and a set flag gives one "Invalid Mapping" error for that
        ' tab.
        If m_d_ale_phone_access_list.RefactorRequired Then
            error_list.Add(New ConfigError( _
                Me.tabALEPhoneAccess.Text & " Tab", _
                "Invalid Mapping", _
                "See Help for more information"))
        End If

        If m_d_ale_txcvr_access_list.RefactorRequired Then
            error_list.Add(New ConfigError( _
                Me.tabALETxcvrAccess.Text & " Tab", _
                "Invalid Mapping", _
                "See Help for more information"))
        End If

#End Region

#Region " Preset Numbers Tab Errors "

        Dim d_preset_number As DPresetNumber
        For Each d_preset_number In m_d_preset_number_list
            ' Each preset number value is validated on its own. Duplicates are not checked on this
            ' tab.
            If Not DPresetNumber.IsValid_PresetNumber(d_preset_number.Value) Then
                error_list.Add(New ConfigError( _
                    Me.tabPresetNumbers.Text & " Tab", _
                    "Invalid Preset Number", _
                    String.Format("Preset Number {0}", """" & d_preset_number.Value & """")))
            End If
        Next

#End Region

#Region " Access Tab Errors "

        If m_d_phone_access_list.RefactorRequired Then
            error_list.Add(New ConfigError( _
                        Me.tabPhoneAccess.Text & " Tab", "Invalid Mapping", _
                        "See Help for more information"))
        End If

#End Region

#Region " Txcvr Access Tab Errors "

        If m_d_txcvr_access_list.RefactorRequired Then
            error_list.Add(New ConfigError( _
                        Me.tabTxcvrAccess.Text & " Tab", "Invalid Mapping", _
                        "See Help for more information"))
        End If

#End Region

#Region " Secure Keys Tab Errors "

        If m_d_secure_key_list.RefactorRequired Then
            error_list.Add(New ConfigError( _
                        Me.tabSecureKeys.Text & " Tab", "Invalid Mapping", _
                        "See Help for more information"))
        End If

#End Region

        ' The caller receives every error gathered above, in the order the tabs were checked.
        Return error_list
    End Function

#End Region


#End Region

End Class
