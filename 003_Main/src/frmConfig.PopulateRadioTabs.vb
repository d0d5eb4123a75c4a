' Fills the configuration dialog's channels, scan-table and standard-settings tabs from the loaded
' channel list, scan-table list and system settings, and keeps the helper labels and add/remove
' buttons in step with the controls. Each PopulateGUI_ routine checks every stored setting, writes
' a default back into m_d_system_settings when the stored value is invalid, records a ConfigError
' for it, and then calls the matching GUIUpdate_ method to refresh its label. RefactorScanTable
' prunes scan-table entries whose channel no longer exists. The config worker's save notification
' is passed on as this form's ConfigModified event.
Imports DAL
Imports Tools
Imports Series_2000_Controls

Partial Public Class frmConfig
    Inherits Series_2000_Controls.frmDialog

    ''' <summary>
    ''' Removes each scan-table element whose ChannelNumber matches no channel in m_d_channel_list.
    ''' With channels 1 and 3 and scan entries for 1, 2 and 3, only the entry for 2 is deleted. The
    ''' list is reloaded through PopulateDList only when at least one Delete ran, so an unchanged
    ''' table is not reloaded.
    ''' </summary>
    Public Sub RefactorScanTable()
        Dim channel_exists As Boolean
        Dim channel_removed As Boolean
        Dim scan_table_element As DScanTableElement

        ' Delete any scan table elements which have no matching channel
        For Each scan_table_element In m_d_scan_table_element_list
            ' Reset for each element; the inner loop walks the whole channel list and sets the
            ' flag on any match.
            channel_exists = False
            For Each channel As DChannel In m_d_channel_list
                If channel.ChannelNumber = scan_table_element.ChannelNumber Then
                    channel_exists = True
                End If
            Next
            If Not channel_exists Then
                scan_table_element.Delete()
                ' channel_removed starts False by VB's default for locals and only ever turns
                ' True, so it records whether any deletion happened anywhere in the pass.
                channel_removed = True
            End If
        Next

        ' Finally, update if anything is removed
        If channel_removed Then m_d_scan_table_element_list.PopulateDList()

    End Sub

#Region " Properties not accessible by the Business Tier "

    ''' <summary>
    ''' Accepts an index only if it falls within cboRxTxConfig's current items, so the combo must be
    ''' filled before this is called. With three items, 0 to 2 pass and 3 or -1 fail. With an empty
    ''' combo the range 0 To -1 matches nothing, so every value fails.
    ''' </summary>
    Private Function IsValid_RemoteConfiguration( _
            ByVal RemoteConfiguration As Integer) As Boolean
        Select Case RemoteConfiguration
            Case 0 To (cboRxTxConfig.Items.Count - 1)
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same range rule against cboDiallingMethod's items: a value is valid exactly when it could
    ''' serve as that combo's SelectedIndex.
    ''' </summary>
    Private Function IsValid_DiallingMethod( _
            ByVal DiallingMethod As Integer) As Boolean
        Select Case DiallingMethod
            Case 0 To (cboDiallingMethod.Items.Count - 1)
                Return True
            Case Else
                Return False
        End Select
    End Function

#End Region

#Region " Config Collection Events "

    ''' <summary>
    ''' Passes the worker's ConfigCollectionSaved notification on unchanged as ConfigModified, so
    ''' code listening to the dialog learns of a save without subscribing to the worker itself.
    ''' </summary>
    Private Sub m_config_worker_ConfigCollectionSaved( _
        ByVal ClientID As Integer, _
        ByVal DateModified As Date) _
        Handles m_config_worker.ConfigCollectionSaved

        RaiseEvent ConfigModified(ClientID, DateModified)

    End Sub

#End Region

#Region " GUI Updates "

    ''' <summary>
    ''' Unlike the other info labels, this one formats the value held in m_d_system_settings rather
    ''' than the track bar's position. It therefore shows a track bar move only after ScanDwell has
    ''' been written back to the settings.
    ''' </summary>
    Private Sub GUIUpdate_ScanDwellInfo()
        lblScanDwellInfo.Text = DSystemSettings.ScanDwellToString(m_d_system_settings.ScanDwell)
    End Sub

    ''' <summary>
    ''' From here on, each info-label method formats its control's current value through the
    ''' matching DSystemSettings helper, so it must run after the control's Value has been set.
    ''' </summary>
    Private Sub GUIUpdate_ScanResumeTimeInfo()
        lblScanResumeTimeInfo.Text = DSystemSettings.ScanResumeTimeToString(trkScanResumeTime.Value)
    End Sub

    ''' <summary>
    ''' Add is enabled only when something is selected in the available list and the table would
    ''' stay below m_MAX_SCANTABLEENTRIES after adding all of it. With a limit of 10 and 7 entries,
    ''' selecting 2 gives 9 and enables the button, while selecting 3 gives 10 and disables it.
    ''' Remove depends only on a selection in the list of channels already in the table.
    ''' </summary>
    Private Sub GUIUpdate_ScanTable()
        If lstChannelsAvailable.SelectedItems.Count > 0 AndAlso _
                lstChannelsAvailable.SelectedItems.Count + _
                m_d_scan_table_element_list.Count < _
                m_MAX_SCANTABLEENTRIES Then
            btnAddToScanTable.Enabled = True
        Else
            btnAddToScanTable.Enabled = False
        End If
        If lstChannelsUnavailable.SelectedItems.Count > 0 Then
            btnRemoveFromScanTable.Enabled = True
        Else
            btnRemoveFromScanTable.Enabled = False
        End If
    End Sub

    Private Sub GUIUpdate_BacklightLevelInfo()
        lblBacklightLevelInfo.Text = DSystemSettings.BacklightLevelToString(trkBacklightLevel.Value)
    End Sub

    Private Sub GUIUpdate_BacklightTimeoutInfo()
        lblBacklightTimeoutInfo.Text = DSystemSettings.BacklightTimeoutToString(trkBacklightTimeout.Value)
    End Sub

    Private Sub GUIUpdate_VOXTimeoutInfo()
        ' NumericUpDown.Value is a Decimal, hence Convert.ToInt32 before it is handed to the
        ' formatter; the other numeric-field labels below do the same.
        lblVOXTimeoutInfo.Text = DSystemSettings.VOXTimeoutToUnitString(Convert.ToInt32(numVOXTimeout.Value))
    End Sub

    Private Sub GUIUpdate_VOXHangTimeInfo()
        lblVOXHangTimeInfo.Text = DSystemSettings.VOXHangTimeToString(trkVOXHangTime.Value)
    End Sub

    Private Sub GUIUpdate_VOXSensitivityInfo()
        lblVOXSensitivityInfo.Text = DSystemSettings.VOXSensitivityToString(trkVOXSensitivity.Value)
    End Sub

    Private Sub GUIUpdate_ChargingMethodInfo()
        lblChargingMethodInfo.Text = DSystemSettings.ChargingMethodToString(trkChargingMethod.Value)
    End Sub

    Private Sub GUIUpdate_LocalLineOutLevelInfo()
        lblLocalLineOutLevelInfo.Text = DSystemSettings.LocalLineOutLevelToString(trkLocalLineOutLevel.Value)
    End Sub

    Private Sub GUIUpdate_LocalLineInLevelInfo()
        lblLocalLineInLevelInfo.Text = DSystemSettings.LocalLineInLevelToString(trkLocalLineInLevel.Value)
    End Sub

    Private Sub GUIUpdate_AuxLineOutLevelInfo()
        lblAuxLineOutLevelInfo.Text = DSystemSettings.AuxLineOutLevelToString(trkAuxLineOutLevel.Value)
    End Sub

    Private Sub GUIUpdate_PeriodicBeaconInfo()
        lblPeriodicBeaconInfo.Text = DSystemSettings.PeriodicBeaconToUnitString(Convert.ToInt32(numPeriodicBeacon.Value))
    End Sub

    Private Sub GUIUpdate_DialToneWaitInfo()
        lblDialToneWaitInfo.Text = DSystemSettings.DialToneWaitToUnitString(Convert.ToInt32(numDialToneWait.Value))
    End Sub

    Private Sub GUIUpdate_DTMFToneLengthInfo()
        lblDTMFToneLengthInfo.Text = DSystemSettings.DTMFToneLengthToString(trkDTMFToneLength.Value)
    End Sub

    Private Sub GUIUpdate_WaitForAnswerInfo()
        lblWaitForAnswerInfo.Text = DSystemSettings.WaitForAnswerToString(trkWaitForAnswer.Value)
    End Sub

    Private Sub GUIUpdate_WaitForRingInfo()
        lblWaitForRingInfo.Text = DSystemSettings.WaitForRingToString(trkWaitForRing.Value)
    End Sub

    Private Sub GUIUpdate_RingTillAnswerInfo()
        lblRingTillAnswerInfo.Text = DSystemSettings.RingTillAnswerToString(trkRingTillAnswer.Value)
    End Sub

    Private Sub GUIUpdate_RingTillHangupInfo()
        lblRingTillHangupInfo.Text = DSystemSettings.RingTillHangupToString(trkRingTillHangup.Value)
    End Sub

    Private Sub GUIUpdate_CallLengthInfo()
        lblCallLengthInfo.Text = DSystemSettings.CallLengthToUnitString(Convert.ToInt32(numCallLength.Value))
    End Sub

    Private Sub GUIUpdate_HangupCountsInfo()
        lblHangupCountsInfo.Text = DSystemSettings.HangupCountsToString(trkHangupCounts.Value)
    End Sub

    Private Sub GUIUpdate_TelcallNumLengthInfo()
        lblTelcallNumLengthInfo.Text = DSystemSettings.TelcallNumLengthToString(trkTelcallNumLength.Value)
    End Sub

    Private Sub GUIUpdate_STDNumLengthInfo()
        lblSTDNumLengthInfo.Text = DSystemSettings.STDNumLengthToString(trkSTDNumLength.Value)
    End Sub

    ''' <summary>
    ''' Add stays enabled while the list holds fewer than m_MAX_BARREDPREFIXES items. With a limit
    ''' of 5 the button is on at 4 items and goes off once a fifth is added and this runs again.
    ''' Delete needs a selection.
    ''' </summary>
    Private Sub GUIUpdate_BarredPrefixes()
        If lstBarredPrefixes.Items.Count < _
                m_MAX_BARREDPREFIXES Then
            btnAddBarredPrefix.Enabled = True
        Else
            btnAddBarredPrefix.Enabled = False
        End If
        If lstBarredPrefixes.SelectedItems.Count > 0 Then
            btnDeleteBarredPrefix.Enabled = True
        Else
            btnDeleteBarredPrefix.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same count and selection rules as the barred list, checked against m_MAX_TOLLFREEPREFIXES.
    ''' </summary>
    Private Sub GUIUpdate_TollFreePrefixes()
        If lstTollFreePrefixes.Items.Count < _
                m_MAX_TOLLFREEPREFIXES Then
            btnAddTollFreePrefix.Enabled = True
        Else
            btnAddTollFreePrefix.Enabled = False
        End If
        If lstTollFreePrefixes.SelectedItems.Count > 0 Then
            btnDeleteTollFreePrefix.Enabled = True
        Else
            btnDeleteTollFreePrefix.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same rules again, checked against m_MAX_STDPREFIXES.
    ''' </summary>
    Private Sub GUIUpdate_STDPrefixes()
        If lstSTDPrefixes.Items.Count < _
                m_MAX_STDPREFIXES Then
            btnAddSTDPrefix.Enabled = True
        Else
            btnAddSTDPrefix.Enabled = False
        End If
        If lstSTDPrefixes.SelectedItems.Count > 0 Then
            btnDeleteSTDPrefix.Enabled = True
        Else
            btnDeleteSTDPrefix.Enabled = False
        End If
    End Sub

#End Region

#Region " Populate Dialog "

    ''' <summary>
    ''' Builds a DataGrid table style with seven columns, each bound by MappingName to a channel
    ''' property. The frequency, mode, power, antenna and selcall columns use their own column style
    ''' classes, and the channel number uses the plain text box column. The style is then attached
    ''' and dgChannels is bound to m_d_channel_list.
    ''' </summary>
    Private Sub PopulateGUI_ChannelsTab()
        Dim channelstabledgcolumnstyle As DataGridColumnStyle
        Dim channelstabledgtablestyle As New Series_2000_Controls.DataGridTableStyle

        channelstabledgcolumnstyle = New DataGridColumn_TextBox
        channelstabledgcolumnstyle.MappingName = "ChannelNumber"
        channelstabledgcolumnstyle.HeaderText = "Channel"
        channelstabledgtablestyle.GridColumnStyles.Add(channelstabledgcolumnstyle)

        channelstabledgcolumnstyle = New ChannelsDataGridColumn_Frequency
        channelstabledgcolumnstyle.MappingName = "RXFrequency"
        channelstabledgcolumnstyle.HeaderText = "RX Freq (kHz)"
        channelstabledgtablestyle.GridColumnStyles.Add(channelstabledgcolumnstyle)

        channelstabledgcolumnstyle = New ChannelsDataGridColumn_Frequency
        channelstabledgcolumnstyle.MappingName = "TXFrequency"
        channelstabledgcolumnstyle.HeaderText = "TX Freq (kHz)"
        channelstabledgtablestyle.GridColumnStyles.Add(channelstabledgcolumnstyle)

        channelstabledgcolumnstyle = New ChannelsDataGridColumn_Mode
        channelstabledgcolumnstyle.MappingName = "Mode"
        channelstabledgcolumnstyle.HeaderText = "Operating Mode"
        channelstabledgtablestyle.GridColumnStyles.Add(channelstabledgcolumnstyle)

        channelstabledgcolumnstyle = New ChannelsDataGridColumn_Power
        channelstabledgcolumnstyle.MappingName = "PowerSelect"
        channelstabledgcolumnstyle.HeaderText = "Power Setting"
        channelstabledgtablestyle.GridColumnStyles.Add(channelstabledgcolumnstyle)

        channelstabledgcolumnstyle = New ChannelsDataGridColumn_Antenna
        channelstabledgcolumnstyle.MappingName = "Antenna"
        channelstabledgcolumnstyle.HeaderText = "Antenna"
        channelstabledgtablestyle.GridColumnStyles.Add(channelstabledgcolumnstyle)

        channelstabledgcolumnstyle = New ChannelsDataGridColumn_SelcallFormat
        channelstabledgcolumnstyle.MappingName = "SelcallType"
        channelstabledgcolumnstyle.HeaderText = "Selcall Format"
        channelstabledgtablestyle.GridColumnStyles.Add(channelstabledgcolumnstyle)

        ' Each column's Width is passed to m_ini_manager.GetValue under the grid's name and the
        ' column's mapping name, so widths are keyed per grid and per column.
        For Each channelstabledgcolumnstyle In channelstabledgtablestyle.GridColumnStyles
            m_ini_manager.GetValue(dgChannels.Name, _
                channelstabledgcolumnstyle.MappingName, _
                channelstabledgcolumnstyle.Width)
        Next

        ' A DataGrid applies a table style only when its MappingName matches the data source's
        ' name, which for a list source is the list's type name. On a mismatch the grid would show
        ' its default columns instead.
        channelstabledgtablestyle.MappingName = _
            m_d_channel_list.GetType.Name
        ' Clearing first lets this tab be populated again, because the grid's table-style
        ' collection rejects a second style with the same mapping name.
        dgChannels.TableStyles.Clear()
        dgChannels.TableStyles.Add(channelstabledgtablestyle)
        dgChannels.DataSource = m_d_channel_list
    End Sub

    ''' <summary>
    ''' Loads scan dwell, resume time and the two scan flags, then splits the channels into those
    ''' not yet in the scan table and those already in it. It reselects the channels passed in, so a
    ''' caller can rebuild the tab without losing the user's selection; either argument may be
    ''' Nothing to select none. Returns one ConfigError for each setting it had to reset.
    ''' </summary>
    Private Function PopulateGUI_ScanTableTab( _
        ByVal SelectedAvailableChannels As DChannelCollection, _
        ByVal SelectedUnavailableChannels As DChannelCollection) _
        As ConfigErrorCollection
        Dim config_errors As New ConfigErrorCollection
        Dim channel_already_added As Boolean

        ' The range is set before Value because a TrackBar throws on a Value outside Minimum to
        ' Maximum. An invalid stored value is replaced by the default in the settings object
        ' itself, not only in the control, and is reported.
        trkScanDwell.Minimum = DSystemSettings.SCANDWELL_MIN
        trkScanDwell.Maximum = DSystemSettings.SCANDWELL_MAX
        If DSystemSettings.IsValid_ScanDwell( _
                m_d_system_settings.ScanDwell) Then
            trkScanDwell.Value = m_d_system_settings.ScanDwell
        Else
            m_d_system_settings.ScanDwell = DSystemSettings.DEFAULT_SCANDWELL
            trkScanDwell.Value = m_d_system_settings.ScanDwell
            config_errors.Add(New ConfigError( _
                tabScanTable.Text + " Tab", _
                "Invalid " + lblScanDwell.Text, Nothing))
        End If
        ' Runs after the value is settled on both paths, so the label describes the value actually
        ' kept.
        GUIUpdate_ScanDwellInfo()

        trkScanResumeTime.Minimum = DSystemSettings.SCANRESUMETIME_MIN
        trkScanResumeTime.Maximum = DSystemSettings.SCANRESUMETIME_MAX
        If DSystemSettings.IsValid_ScanResumeTime( _
                m_d_system_settings.ScanResumeTime) Then
            trkScanResumeTime.Value = m_d_system_settings.ScanResumeTime
        Else
            m_d_system_settings.ScanResumeTime = DSystemSettings.DEFAULT_SCANRESUMETIME
            trkScanResumeTime.Value = m_d_system_settings.ScanResumeTime
            config_errors.Add(New ConfigError( _
                tabScanTable.Text + " Tab", _
                "Invalid " + lblScanResumeTime.Text, Nothing))
        End If
        GUIUpdate_ScanResumeTimeInfo()

        ' The flags need no range check and are copied straight into the check boxes.
        If m_d_system_settings.StartupScan Then
            chkScanOnStartup.Checked = True
        Else
            chkScanOnStartup.Checked = False
        End If

        If m_d_system_settings.ScanMute Then
            chkScanMute.Checked = True
        Else
            chkScanMute.Checked = False
        End If

        ' BeginUpdate and EndUpdate suppress redrawing while both lists are cleared and refilled.
        lstChannelsAvailable.BeginUpdate()
        lstChannelsUnavailable.BeginUpdate()
        lstChannelsAvailable.Items.Clear()
        lstChannelsUnavailable.Items.Clear()
        ' A channel goes into the unavailable list if any scan-table element has its
        ' ChannelNumber, and into the available list otherwise. With channels 1, 2 and 3 and a
        ' table holding 2, available shows 1 and 3 and unavailable shows 2.
        For i As Integer = 0 To m_d_channel_list.Count - 1
            channel_already_added = False
            For j As Integer = 0 To m_d_scan_table_element_list.Count - 1
                If m_d_scan_table_element_list(j).ChannelNumber = _
                        m_d_channel_list(i).ChannelNumber Then
                    channel_already_added = True
                    Exit For
                End If
            Next
            If channel_already_added Then
                lstChannelsUnavailable.Items.Add( _
                    m_d_channel_list(i))
            Else
                lstChannelsAvailable.Items.Add( _
                    m_d_channel_list(i))
            End If
        Next
        ' The lists hold DChannel objects, so DisplayMember makes them show the channel number
        ' while the selection code below can still cast items back to DChannel.
        lstChannelsAvailable.DisplayMember = "ChannelNumber"
        lstChannelsUnavailable.DisplayMember = "ChannelNumber"
        lstChannelsAvailable.EndUpdate()
        lstChannelsUnavailable.EndUpdate()

        ' Matching uses ID rather than object identity, so the passed collections only need to
        ' hold channels with the same IDs as the items just added.
        If SelectedAvailableChannels IsNot Nothing Then
            For i As Integer = 0 To lstChannelsAvailable.Items.Count - 1
                For j As Integer = 0 To SelectedAvailableChannels.Count - 1
                    If SelectedAvailableChannels(j).ID = _
                            CType(lstChannelsAvailable.Items(i), DChannel).ID Then
                        lstChannelsAvailable.SetSelected(i, True)
                        Exit For
                    End If
                Next
            Next
        End If
        If SelectedUnavailableChannels IsNot Nothing Then
            For i As Integer = 0 To lstChannelsUnavailable.Items.Count - 1
                For j As Integer = 0 To SelectedUnavailableChannels.Count - 1
                    If SelectedUnavailableChannels(j).ID = _
                            CType(lstChannelsUnavailable.Items(i), DChannel).ID Then
                        lstChannelsUnavailable.SetSelected(i, True)
                        Exit For
                    End If
                Next
            Next
        End If
        ' Called last so the button state reflects the selection just restored.
        GUIUpdate_ScanTable()

        Return config_errors
    End Function

    ''' <summary>
    ''' Applies the scan tab's validate, reset and report pattern to each standard setting and
    ''' returns the collected ConfigErrors. Boolean flags map straight to check boxes and need no
    ''' validation.
    ''' </summary>
    Private Function PopulateGUI_StandardSettingsTab() As ConfigErrorCollection
        Dim config_errors As New ConfigErrorCollection
        Dim i As Integer

        trkBacklightLevel.Minimum = DSystemSettings.BACKLIGHTLEVEL_MIN
        trkBacklightLevel.Maximum = DSystemSettings.BACKLIGHTLEVEL_MAX
        If DSystemSettings.IsValid_BacklightLevel( _
                m_d_system_settings.BacklightLevel) Then
            trkBacklightLevel.Value = m_d_system_settings.BacklightLevel
        Else
            m_d_system_settings.BacklightLevel = DSystemSettings.DEFAULT_BACKLIGHTLEVEL
            trkBacklightLevel.Value = m_d_system_settings.BacklightLevel
            config_errors.Add(New ConfigError( _
                tabStandardSettings.Text + " Tab", _
                "Invalid " + lblBacklightLevel.Text, Nothing))
        End If
        GUIUpdate_BacklightLevelInfo()

        trkBacklightTimeout.Minimum = DSystemSettings.BACKLIGHTTIMEOUT_MIN
        trkBacklightTimeout.Maximum = DSystemSettings.BACKLIGHTTIMEOUT_MAX
        If DSystemSettings.IsValid_BacklightTimeout( _
                m_d_system_settings.BacklightTimeout) Then
            trkBacklightTimeout.Value = m_d_system_settings.BacklightTimeout
        Else
            m_d_system_settings.BacklightTimeout = DSystemSettings.DEFAULT_BACKLIGHTTIMEOUT
            trkBacklightTimeout.Value = m_d_system_settings.BacklightTimeout
            config_errors.Add(New ConfigError( _
                tabStandardSettings.Text + " Tab", _
                "Invalid " + lblBacklightTimeout.Text, Nothing))
        End If
        GUIUpdate_BacklightTimeoutInfo()

        If m_d_system_settings.AutoVox Then
            chkAutomaticVOX.Checked = True
        Else
            chkAutomaticVOX.Checked = False
        End If

        ' The minimum here is fixed at 1 rather than taken from DSystemSettings. An invalid stored
        ' value is reset to the default before the enabled state is decided.
        numVOXTimeout.Minimum = 1
        numVOXTimeout.Maximum = DSystemSettings.VOXTIMEOUT_MAX
        If Not DSystemSettings.IsValid_VOXTimeout( _
                m_d_system_settings.VoxTimeout) Then
            m_d_system_settings.VoxTimeout = DSystemSettings.DEFAULT_VOXTIMEOUT
            config_errors.Add(New ConfigError( _
                tabStandardSettings.Text + " Tab", _
                "Invalid " + grpVOXTimeout.Text, Nothing))
        End If
        ' A value from 1 to VOXTIMEOUT_MAX checks the box and shows the value. Any other value
        ' that passed validation unchecks the box, disables the field and parks it at 1, since its
        ' Minimum of 1 would reject a lower Value. The info label then describes that parked 1,
        ' not the stored value.
        Select Case m_d_system_settings.VoxTimeout
            Case 1 To DSystemSettings.VOXTIMEOUT_MAX
                chkVOXTImeoutEnabled.Checked = True
                numVOXTimeout.Enabled = True
                numVOXTimeout.Value = m_d_system_settings.VoxTimeout
            Case Else
                chkVOXTImeoutEnabled.Checked = False
                numVOXTimeout.Enabled = False
                numVOXTimeout.Value = 1
        End Select
        GUIUpdate_VOXTimeoutInfo()

        trkVOXHangTime.Minimum = DSystemSettings.VOXHANGTIME_MIN
        trkVOXHangTime.Maximum = DSystemSettings.VOXHANGTIME_MAX
        If DSystemSettings.IsValid_VOXHangTime( _
                m_d_system_settings.VoxHangTime) Then
            trkVOXHangTime.Value = m_d_system_settings.VoxHangTime
        Else
            m_d_system_settings.VoxHangTime = DSystemSettings.DEFAULT_VOXHANGTIME
            trkVOXHangTime.Value = m_d_system_settings.VoxHangTime
            config_errors.Add(New ConfigError( _
                tabStandardSettings.Text + " Tab", _
                "Invalid " + lblVOXHangTime.Text, Nothing))
        End If
        GUIUpdate_VOXHangTimeInfo()

        trkVOXSensitivity.Minimum = DSystemSettings.VOXSENSITIVITY_MIN
        trkVOXSensitivity.Maximum = DSystemSettings.VOXSENSITIVITY_MAX
        If DSystemSettings.IsValid_VOXSensitivity( _
                m_d_system_settings.VoxSensitivity) Then
            trkVOXSensitivity.Value = m_d_system_settings.VoxSensitivity
        Else
            m_d_system_settings.VoxSensitivity = DSystemSettings.DEFAULT_VOXSENSITIVITY
            trkVOXSensitivity.Value = m_d_system_settings.VoxSensitivity
            config_errors.Add(New ConfigError( _
                tabStandardSettings.Text + " Tab", _
                "Invalid " + lblVOXSensitivity.Text, Nothing))
        End If
        GUIUpdate_VOXSensitivityInfo()

        trkChargingMethod.Minimum = DSystemSettings.CHARGINGMETHOD_MIN
        trkChargingMethod.Maximum = DSystemSettings.CHARGINGMETHOD_MAX
        If DSystemSettings.IsValid_ChargingMethod( _
                m_d_system_settings.ChargingMethod) Then
            trkChargingMethod.Value = m_d_system_settings.ChargingMethod
        Else
            m_d_system_settings.ChargingMethod = DSystemSettings.DEFAULT_CHARGINGMETHOD
            trkChargingMethod.Value = m_d_system_settings.ChargingMethod
            config_errors.Add(New ConfigError( _
                tabStandardSettings.Text + " Tab", _
                "Invalid " + lblChargingMethod.Text, Nothing))
        End If
        GUIUpdate_ChargingMethodInfo()

        If m_d_system_settings.ALEEnabled Then
            chkALEEnabled.Checked = True
        Else
            chkALEEnabled.Checked = False
        End If

        ' Items are appended without clearing, and IsValid_RemoteConfiguration judges against the
        ' resulting item count, so this loop must run first. The stored value is then used
        ' directly as SelectedIndex.
        For i = DSystemSettings.RXTXCONFIG_MIN To DSystemSettings.RXTXCONFIG_MAX
            cboRxTxConfig.Items.Add(DSystemSettings.RxTxConfigToString(i))
        Next
        If Me.IsValid_RemoteConfiguration( _
                 m_d_system_settings.RemoteConfiguration) Then
            cboRxTxConfig.SelectedIndex = m_d_system_settings.RemoteConfiguration
        Else
            m_d_system_settings.RemoteConfiguration = DSystemSettings.DEFAULT_REMOTECONFIGURATION
            cboRxTxConfig.SelectedIndex = m_d_system_settings.RemoteConfiguration
            config_errors.Add(New ConfigError( _
                tabStandardSettings.Text + " Tab", _
                "Invalid " + lblRxTxConfig.Text, Nothing))
        End If

        trkLocalLineOutLevel.Minimum = DSystemSettings.LOCALLINEOUTLEVEL_MIN
        trkLocalLineOutLevel.Maximum = DSystemSettings.LOCALLINEOUTLEVEL_MAX
        If DSystemSettings.IsValid_LocalLineOutLevel( _
                m_d_system_settings.LineOutLevelLocal) Then
            trkLocalLineOutLevel.Value = m_d_system_settings.LineOutLevelLocal
        Else
            m_d_system_settings.LineOutLevelLocal = DSystemSettings.DEFAULT_LINEOUTLEVELLOCAL
            trkLocalLineOutLevel.Value = m_d_system_settings.LineOutLevelLocal
            config_errors.Add(New ConfigError( _
                tabStandardSettings.Text + " Tab", _
                "Invalid " + lblLocalLineOutLevel.Text, Nothing))
        End If
        GUIUpdate_LocalLineOutLevelInfo()

        trkLocalLineInLevel.Minimum = DSystemSettings.LOCALLINEINLEVEL_MIN
        trkLocalLineInLevel.Maximum = DSystemSettings.LOCALLINEINLEVEL_MAX
        If DSystemSettings.IsValid_LocalLineInLevel( _
                m_d_system_settings.LineInLevelLocal) Then
            trkLocalLineInLevel.Value = m_d_system_settings.LineInLevelLocal
        Else
            m_d_system_settings.LineInLevelLocal = DSystemSettings.DEFAULT_LINEINLEVELLOCAL
            trkLocalLineInLevel.Value = m_d_system_settings.LineInLevelLocal
            config_errors.Add(New ConfigError( _
                tabStandardSettings.Text + " Tab", _
                "Invalid " + lblLocalLineInLevel.Text, Nothing))
        End If
        GUIUpdate_LocalLineInLevelInfo()

        trkAuxLineOutLevel.Minimum = DSystemSettings.AUXLINEOUTLEVEL_MIN
        trkAuxLineOutLevel.Maximum = DSystemSettings.AUXLINEOUTLEVEL_MAX
        If DSystemSettings.IsValid_AuxLineOutLevel( _
                m_d_system_settings.LineOutLevelAux) Then
            trkAuxLineOutLevel.Value = m_d_system_settings.LineOutLevelAux
        Else
            ' The fallback here is the literal 4 rather than a DEFAULT_ constant. It must lie
            ' within AUXLINEOUTLEVEL_MIN to AUXLINEOUTLEVEL_MAX for the Value assignment below to
            ' succeed.
            m_d_system_settings.LineOutLevelAux = 4
            trkAuxLineOutLevel.Value = m_d_system_settings.LineOutLevelAux
            config_errors.Add(New ConfigError( _
                tabStandardSettings.Text + " Tab", _
                "Invalid " + lblAuxLineOutLevel.Text, Nothing))
        End If
        GUIUpdate_AuxLineOutLevelInfo()

        ' Noise reduction has no numeric control: validity is checked first, and the value is then
        ' shown through three radio buttons.
        If Not DSystemSettings.IsValid_NoiseReductionLevel( _
                m_d_system_settings.NoiseReductionLevel) Then
            m_d_system_settings.NoiseReductionLevel = DSystemSettings.DEFAULT_NOISEREDUCTIONLEVEL
            config_errors.Add(New ConfigError( _
                tabStandardSettings.Text + " Tab", _
                "Invalid " + grpNoiseReduction.Text, Nothing))
        End If
        ' Only 0, 1 and 2 select a radio button; any other value that passes validation leaves all
        ' three as they were.
        Select Case m_d_system_settings.NoiseReductionLevel
            Case 0
                radNoiseReductionWeak.Checked = True
            Case 1
                radNoiseReductionMedium.Checked = True
            Case 2
                radNoiseReductionStrong.Checked = True
        End Select

        ' Periodic beacon follows the VOX timeout scheme. A value from 1 to PERIODICBEACON_MAX
        ' checks the box and shows the value, and anything else unchecks it and parks the disabled
        ' field at 1.
        numPeriodicBeacon.Minimum = 1
        numPeriodicBeacon.Maximum = DSystemSettings.PERIODICBEACON_MAX
        If Not DSystemSettings.IsValid_PeriodicBeacon( _
                m_d_system_settings.PeriodicBeacon) Then
            m_d_system_settings.PeriodicBeacon = DSystemSettings.DEFAULT_PERIODICBEACON
            config_errors.Add(New ConfigError( _
                tabStandardSettings.Text + " Tab", _
                "Invalid " + grpPeriodicBeacon.Text, Nothing))
        End If
        Select Case m_d_system_settings.PeriodicBeacon
            Case 1 To DSystemSettings.PERIODICBEACON_MAX
                chkPeriodicBeaconEnabled.Checked = True
                numPeriodicBeacon.Enabled = True
                numPeriodicBeacon.Value = m_d_system_settings.PeriodicBeacon
            Case Else
                chkPeriodicBeaconEnabled.Checked = False
                numPeriodicBeacon.Enabled = False
                numPeriodicBeacon.Value = 1
        End Select
        GUIUpdate_PeriodicBeaconInfo()

        Return config_errors
    End Function

#End Region

End Class
