' Handles the per-tab GUI work of the configuration dialog: the two ALE access grids, the channel
' grid, the scan table lists and the system settings controls. The ALE grids get a hand-built
' DataGridTableStyle whose mapping names tie columns to the bound list, with column widths looked
' up through m_ini_manager. The channel add, edit and delete actions change m_d_channel_list,
' reload it, rebind dgChannels and then rebuild the scan table lists through
' PopulateGUI_ScanTableTab, passing on what was selected there. The system tab handlers copy each
' control value straight into m_d_system_settings and refresh the matching info label, but do
' nothing while m_loading is set.
Imports System.Data.SqlClient

Imports DAL

Imports Series_2000_Controls

Imports Tools

Partial Public Class frmConfig
    Inherits frmDialog

#Region "ALE Phone Access Tab"

    ''' <summary>
    ''' Builds and binds the grid for the phone access list and returns the problems found, which is
    ''' an empty collection unless the list needed a refactor.
    ''' </summary>
    Private Function PopulateGUI_ALEPhoneAccessTab() As ConfigErrorCollection
        Dim GridCol As DataGridColumnStyle
        Dim errors As New ConfigErrorCollection

        ' The list is refactored with the client ID before it is bound, so the grid shows the
        ' corrected data, and one "Invalid Mapping" error naming the tab is still returned so the
        ' caller can report it.
        If (m_d_ale_phone_access_list.RefactorRequired = True) Then
            m_d_ale_phone_access_list.Refactor(m_d_client.ID)

            errors.Add(New ConfigError(Me.tabALEPhoneAccess.Text & " Tab", "Invalid Mapping", Nothing))
        End If

        ' DataGrid TableStyles and ColumnStyles control binding to the DataGrid.
        ' Create a new TableStyle for our collection and set it's Mapping
        ' Name to the name of our collection.  The DataGrid walks each
        ' Table Style in the collection of TableStyles attempting to
        ' match the MapingName to the collection name.
        Dim ts As New DataGridTableStyle

        ' Add a custom Column (number value) to the TableStyle
        GridCol = New DataGridColumn_NumberBox(2)
        ' 100 is only the starting width, because the loop below offers every column width to the
        ' ini lookup afterwards.
        GridCol.Width = 100
        ' The mapping name must equal the bound item's column name taken from ColumnEnum, or the
        ' grid will not fill this column.
        GridCol.MappingName = DALEAccess.ColumnEnum.Slot.ToString()
        GridCol.HeaderText = "Address ID"
        ts.GridColumnStyles.Add(GridCol)

        ' Add a custom Column (access level) to the TableStyle
        GridCol = New ALEAccessDataGridColumn_PhoneAccessLevel
        GridCol.Width = 100
        GridCol.MappingName = DALEAccess.ColumnEnum.AccessLevel.ToString()
        GridCol.HeaderText = "Access Level"
        ts.GridColumnStyles.Add(GridCol)

        ' Read the column width from system profile file
        For Each GridCol In ts.GridColumnStyles
            ' Widths are keyed by grid name plus column mapping name, so the two ALE grids keep
            ' separate widths even though their columns share mapping names; if GetValue takes the
            ' width ByRef, VB copies the result back into the Width property after the call.
            m_ini_manager.GetValue(Me.dgALEPhoneAccess.Name, GridCol.MappingName, GridCol.Width)
        Next

        ' Set the Mapping Name so the TableStyle matches the collection.
        ts.MappingName = m_d_ale_phone_access_list.GetType().Name

        ' Add the TableStyle to the DataGrid's collection.  The
        ' Styles added last take precidence over styles previously added.
        Me.dgALEPhoneAccess.TableStyles.Clear()
        ' Clearing first means repeated calls leave exactly one style on the grid rather than a
        ' growing stack.
        Me.dgALEPhoneAccess.TableStyles.Add(ts)

        ' Set the DataSource
        Me.dgALEPhoneAccess.DataSource = m_d_ale_phone_access_list

        ' Errors are collected instead of shown, leaving the reporting to the caller.
        Return errors
    End Function

#End Region

#Region "ALE Transceiver Access Tab"

    ''' <summary>
    ''' Follows the same steps as the phone access tab on the transceiver list and grid; only the
    ''' access level column class differs.
    ''' </summary>
    Private Function PopulateGUI_ALETxcvrAccessTab() As ConfigErrorCollection
        Dim GridCol As DataGridColumnStyle
        Dim errors As New ConfigErrorCollection

        ' Refactor before binding and report it as one error for this tab, as on the phone tab.
        If (m_d_ale_txcvr_access_list.RefactorRequired = True) Then
            m_d_ale_txcvr_access_list.Refactor(m_d_client.ID)

            errors.Add(New ConfigError(Me.tabALETxcvrAccess.Text & " Tab", "Invalid Mapping", Nothing))
        End If

        ' DataGrid TableStyles and ColumnStyles control binding to the DataGrid.
        ' Create a new TableStyle for our collection and set it's Mapping
        ' Name to the name of our collection.  The DataGrid walks each
        ' Table Style in the collection of TableStyles attempting to
        ' match the MapingName to the collection name.
        Dim ts As New DataGridTableStyle

        ' Add a custom Column (number value) to the TableStyle
        GridCol = New DataGridColumn_NumberBox(2)
        GridCol.Width = 100
        GridCol.MappingName = DALEAccess.ColumnEnum.Slot.ToString()
        GridCol.HeaderText = "Address ID"
        ts.GridColumnStyles.Add(GridCol)

        ' Add a custom Column (access level) to the TableStyle
        GridCol = New ALEAccessDataGridColumn_TxcvrAccessLevel
        ' The transceiver-specific access level column is what separates this grid from the phone
        ' grid; both bind to the same AccessLevel column name.
        GridCol.Width = 100
        GridCol.MappingName = DALEAccess.ColumnEnum.AccessLevel.ToString()
        GridCol.HeaderText = "Access Level"
        ts.GridColumnStyles.Add(GridCol)

        ' Read the column width from system profile file
        For Each GridCol In ts.GridColumnStyles
            ' Keyed by this grid's own name, so widths saved for the phone grid are not reused
            ' here.
            m_ini_manager.GetValue(Me.dgALETxcvrAccess.Name, GridCol.MappingName, GridCol.Width)
        Next

        ' Set the Mapping Name so the TableStyle matches the collection.
        ts.MappingName = m_d_ale_txcvr_access_list.GetType().Name

        ' Add the TableStyle to the DataGrid's collection.  The
        ' Styles added last take precidence over styles previously added.
        Me.dgALETxcvrAccess.TableStyles.Clear()
        Me.dgALETxcvrAccess.TableStyles.Add(ts)

        ' Set the DataSource
        Me.dgALETxcvrAccess.DataSource = m_d_ale_txcvr_access_list

        Return errors
    End Function

#End Region

#Region "Channels Tab"

    ''' <summary>
    ''' Collects the selected channels by walking row indexes, which assumes grid row i shows list
    ''' item i; with nothing selected the result is an empty collection.
    ''' </summary>
    Private Function dgChannels_GetSelectedItems() As DChannelCollection
        Dim col As New DChannelCollection(m_connection)

        Dim i As Integer
        For i = 0 To m_d_channel_list.Count - 1
            If (Me.dgChannels.IsSelected(i) = True) Then
                col.AddDItem(m_d_channel_list.Item(i))
            End If
        Next

        Return col
    End Function

    ''' <summary>
    ''' Creates a new channel, gives it the lowest free channel number and opens the add dialog; OK
    ''' reloads and reselects, anything else deletes the new item.
    ''' </summary>
    Private Sub dgChannels_AddItem()
        Dim d_channel As DChannel
        Dim DChannels As DChannelCollection
        Dim x As Integer
        Dim i As Integer

        ' create a dialog so the user can add a new entry
        d_channel = m_d_channel_list.CreateDItem
        ' The new channel belongs to the current client before the dialog sees it.
        d_channel.ClientID = m_d_client.ID

        ' The dialog receives the new channel both on its own and wrapped in a one-item
        ' collection, next to the full list.
        DChannels = New DChannelCollection(m_d_channel_list.ConnectionString, m_d_client.ID)
        DChannels.AddDItem(d_channel)

        ' Searches for the lowest free number from CHANNELNUMBER_MIN upward; with channels 1, 2
        ' and 4 and a minimum of 1, x=3 finds no match and is chosen; if every number is taken,
        ' the number set by CreateDItem is kept.
        For x = DChannel.CHANNELNUMBER_MIN To DChannel.CHANNELNUMBER_MAX
            For i = 0 To Me.m_d_channel_list.Count() - 1
                If (x = Me.m_d_channel_list.Item(i).ChannelNumber()) Then
                    Exit For
                End If
            Next i

            ' A VB For loop that runs to the end without Exit For leaves i at Count, which is how
            ' "no channel uses x" is detected; on an empty list i is 0, so the minimum is chosen
            ' at once.
            If (i = Me.m_d_channel_list.Count()) Then
                d_channel.ChannelNumber = x
                Exit For
            End If
        Next

        Dim dialog As New frmChannel("Add Channel", frmChannel.ModeEnum.MODE_ADD, Me.m_d_channel_list, DChannels, d_channel)
        If (dialog.ShowDialog(Me) = DialogResult.OK) Then
            ' After the reload the list holds new item objects, so the row to select is found by
            ' matching IDs instead of by reference.
            m_d_channel_list.PopulateDList()
            Me.dgChannels.DataSource = m_d_channel_list
            ' Refresh makes the grid redraw from the reloaded list behind the existing binding.
            dgChannels.CurrencyManager.Refresh()

            For i = 0 To (Me.m_d_channel_list.Count - 1)
                If (Me.m_d_channel_list(i).ID() = d_channel.ID()) Then
                    Me.dgChannels.Select(i)
                End If
            Next i

            ' Refresh Send/Receive Channel List.
            Dim DChannelsAvailable As New DChannelCollection(m_d_channel_list.ConnectionString, m_d_client.ID)
            Dim DChannelsUnavailable As New DChannelCollection(m_d_channel_list.ConnectionString, m_d_client.ID)
            ' The current selections in both scan lists are copied into collections before the
            ' lists are rebuilt, so PopulateGUI_ScanTableTab gets what was selected; the changed
            ' channel list can alter what those lists contain.
            For i = 0 To Me.lstChannelsAvailable.SelectedItems.Count() - 1
                DChannelsAvailable.AddDItem(Me.lstChannelsAvailable.SelectedItems(i))
            Next

            For i = 0 To Me.lstChannelsUnavailable.SelectedItems.Count() - 1
                DChannelsUnavailable.AddDItem(Me.lstChannelsUnavailable.SelectedItems(i))
            Next
            Me.PopulateGUI_ScanTableTab(DChannelsAvailable, DChannelsUnavailable)
        Else
            ' Deletes the item made by CreateDItem when the dialog is not confirmed with OK.
            d_channel.Delete()
        End If

        Me.dgChannels.Focus()
    End Sub

    ''' <summary>
    ''' Opens the edit dialog on all selected channels, then always reloads, reselects those
    ''' channels by ID and rebuilds the scan lists.
    ''' </summary>
    Private Sub dgChannels_EditSelectedItems()
        Dim DChannels As DChannelCollection
        Dim d_channel As DChannel
        Dim DChannelsAvailable As DChannelCollection
        Dim DChannelsUnavailable As DChannelCollection
        Dim i As Integer

        DChannels = Me.dgChannels_GetSelectedItems()

        ' The single channel shown is the one at CurrentRowIndex; the Paint handler moves that
        ' index onto the selected row when exactly one row is selected.
        Dim dialog As New frmChannel("Channel Configuration", frmChannel.ModeEnum.MODE_EDIT, Me.m_d_channel_list, DChannels, Me.m_d_channel_list(Me.dgChannels.CurrentRowIndex))
        ' The dialog result is ignored, so the reload below happens on Cancel as well as OK.
        Call dialog.ShowDialog(Me)

        Me.m_d_channel_list.PopulateDList()
        Me.dgChannels.DataSource = m_d_channel_list
        dgChannels.CurrencyManager.Refresh()

        ' Every row whose ID matches any edited channel is reselected; Exit For only leaves the
        ' inner loop, so all matching rows are visited.
        For i = 0 To (Me.m_d_channel_list.Count - 1)
            For Each d_channel In DChannels
                If (d_channel.ID() = Me.m_d_channel_list(i).ID()) Then
                    Me.dgChannels.Select(i)
                    Exit For
                End If
            Next
        Next i

        ' Refresh Send/Receive Channel List.
        DChannelsAvailable = New DChannelCollection(Me.m_d_channel_list.ConnectionString, Me.m_d_client.ID())
        DChannelsUnavailable = New DChannelCollection(Me.m_d_channel_list.ConnectionString, Me.m_d_client.ID())
        ' Same carry-over of scan list selections as after adding a channel.
        For i = 0 To (Me.lstChannelsAvailable.SelectedItems.Count() - 1)
            DChannelsAvailable.AddDItem(Me.lstChannelsAvailable.SelectedItems(i))
        Next

        For i = 0 To (Me.lstChannelsUnavailable.SelectedItems.Count() - 1)
            DChannelsUnavailable.AddDItem(Me.lstChannelsUnavailable.SelectedItems(i))
        Next
        Me.PopulateGUI_ScanTableTab(DChannelsAvailable, DChannelsUnavailable)

        Me.dgChannels.Focus()
    End Sub

    ''' <summary>
    ''' Asks for confirmation, deletes every selected channel, reloads, checks the scan table
    ''' against the remaining channels and rebuilds the channel-dependent views.
    ''' </summary>
    Private Sub dgChannels_DeleteSelectedItems()
        Dim DChannels As DChannelCollection
        Dim d_channel As DChannel
        Dim result As MsgBoxResult
        Dim message As String
        Dim DChannelsAvailable As DChannelCollection
        Dim DChannelsUnavailable As DChannelCollection
        Dim i As Integer

        DChannels = dgChannels_GetSelectedItems()

        ' Singular wording for one channel, otherwise the count, e.g. "the 3 selected Channels".
        If (DChannels.Count = 1) Then
            message = String.Format("Are you sure you want to delete the selected Channel?")
        Else
            message = String.Format("Are you sure you want to delete the {0} selected Channels?", DChannels.Count)
        End If

        ' DefaultButton2 makes Cancel the default, so pressing Enter on the prompt does not delete
        ' anything.
        result = frmDialog.Msgbox(message, MsgBoxStyle.OKCancel + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2, "Confirm Channel Delete")
        If (result = MsgBoxResult.Ok) Then
            ' set current selected row to be the first in the list
            ' this will fire the event of selecting another row,
            ' so as items are remove from the collection, the
            ' event will be there to consume the event
            Me.dgChannels.CurrentRowIndex = 0

            ' Each channel is deleted first and the list is reloaded once afterward, not after
            ' every deletion.
            For Each d_channel In DChannels
                d_channel.Delete()
            Next

            ' Reloading comes before RefactorScanTable and the rebind, so both work from the list
            ' without the deleted channels.
            m_d_channel_list.PopulateDList()

            ' Check if any Scan Table Elements refered to a deleted Channel.
            Me.RefactorScanTable()

            Me.dgChannels.DataSource = m_d_channel_list
            dgChannels.CurrencyManager.Refresh()

            ' Refresh Send/Receive Channel List.
            DChannelsAvailable = New DChannelCollection(Me.m_d_channel_list.ConnectionString, Me.m_d_client.ID())
            DChannelsUnavailable = New DChannelCollection(Me.m_d_channel_list.ConnectionString, Me.m_d_client.ID())
            ' Scan list selections are carried over as after add and edit, and only on the OK
            ' path.
            For i = 0 To (Me.lstChannelsAvailable.SelectedItems.Count() - 1)
                DChannelsAvailable.AddDItem(Me.lstChannelsAvailable.SelectedItems(i))
            Next

            For i = 0 To (Me.lstChannelsUnavailable.SelectedItems.Count() - 1)
                DChannelsUnavailable.AddDItem(Me.lstChannelsUnavailable.SelectedItems(i))
            Next
            Me.PopulateGUI_ScanTableTab(DChannelsAvailable, DChannelsUnavailable)
        End If

        Me.dgChannels.Focus()
    End Sub

    ''' <summary>
    ''' Button handlers only forward to the shared grid actions so keyboard, mouse and buttons
    ''' behave the same.
    ''' </summary>
    Private Sub btnAddChannel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddChannel.Click
        Me.dgChannels_AddItem()
    End Sub

    Private Sub btnEditChannel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditChannel.Click
        Me.dgChannels_EditSelectedItems()
    End Sub

    Private Sub btnDeleteChannel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteChannel.Click
        Me.dgChannels_DeleteSelectedItems()
    End Sub

    ''' <summary>
    ''' Double-click edits only while Edit is enabled, matching Enter.
    ''' </summary>
    Private Sub dgChannels_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgChannels.DoubleClick
        ' As with Enter, only while Edit is enabled (a row is selected).
        If (Me.btnEditChannel.Enabled = True) Then
            Me.dgChannels_EditSelectedItems()
        End If
    End Sub
    ''' <summary>
    ''' Enter edits only while the Edit button is enabled, which the Paint handler keeps in step
    ''' with the selection.
    ''' </summary>
    Private Sub dgChannels_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgChannels.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            If (Me.btnEditChannel.Enabled = True) Then
                Me.dgChannels_EditSelectedItems()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Button state is recalculated on every repaint of the grid rather than on selection events,
    ''' so it stays in step with both the list and the selection.
    ''' </summary>
    Private Sub dgChannels_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles dgChannels.Paint
        ' Add is enabled only below the limit; with m_max_channels at 100 and 100 channels in the
        ' list, Add is disabled.
        If (Me.m_d_channel_list.Count() < Me.m_max_channels) Then
            btnAddChannel.Enabled = True
        Else
            btnAddChannel.Enabled = False
        End If

        ' Create an ArrayList with a list of seleced row indexes.
        Dim DataGridRows As New ArrayList
        Dim i As Integer
        ' Selected rows are found by index over the list count, the same row-equals-item rule as
        ' dgChannels_GetSelectedItems.
        For i = 0 To (Me.m_d_channel_list.Count - 1)
            If (Me.dgChannels.IsSelected(i) = True) Then
                DataGridRows.Add(i)
            End If
        Next

        ' Exactly one selected row also becomes the current row, which the edit dialog uses; with
        ' several selected, Edit stays enabled but the current row is left as it was.
        If (DataGridRows.Count = 1) Then
            Me.btnEditChannel.Enabled = True

            ' Highlight the row as current.
            dgChannels.CurrentRowIndex = CType(DataGridRows(0), Integer)
        ElseIf (DataGridRows.Count > 0) Then
            Me.btnEditChannel.Enabled = True
        Else
            Me.btnEditChannel.Enabled = False
        End If

        ' Delete is enabled for any non-empty selection.
        If (DataGridRows.Count > 0) Then
            Me.btnDeleteChannel.Enabled = True
        Else
            Me.btnDeleteChannel.Enabled = False
        End If

        ' Update the summary
        Me.lblChannelCountInfo.Text = "Channels: " + m_d_channel_list.Count.ToString

    End Sub

    ''' <summary>
    ''' Fills the channel information labels from one channel, or clears all six when given Nothing.
    ''' </summary>
    Private Sub grpChannelInformation_Update(ByVal d_channel As DChannel)
        If (d_channel Is Nothing) Then
            Me.lblChannelInfo.Text = String.Empty
            Me.lblRxFrequencyInfo.Text = String.Empty
            Me.lblTxFrequencyInfo.Text = String.Empty
            Me.lblOperatingModeInfo.Text = String.Empty
            Me.lblPowerSettingInfo.Text = String.Empty
            Me.lblSelcallFormatInfo.Text = String.Empty
        Else
            Me.lblChannelInfo.Text = d_channel.ChannelNumber.ToString()
            ' The value is divided by 1000 and printed with a thousands separator and three
            ' decimals; an RXFrequency of 7050000 gives "7,050.000 kHz".
            Me.lblRxFrequencyInfo.Text = String.Format("{0:#,###0.000} kHz", d_channel.RXFrequency / 1000.0R)

            ' A TX frequency of 0 is shown as "Disabled" instead of "0.000 kHz".
            If (d_channel.TXFrequency <> 0) Then
                Me.lblTxFrequencyInfo.Text = String.Format("{0:#,###0.000} kHz", d_channel.TXFrequency / 1000.0R)
            Else
                Me.lblTxFrequencyInfo.Text = "Disabled"
            End If

            Me.lblOperatingModeInfo.Text = DChannel.ModeEnumToString(d_channel.Mode)
            Me.lblPowerSettingInfo.Text = DChannel.PowerEnumToString(d_channel.PowerSelect)
            Me.lblSelcallFormatInfo.Text = DChannel.SelcallTypeEnumToString(d_channel.SelcallType)
        End If
    End Sub

#End Region

#Region "Scan Table Tab"

    ''' <summary>
    ''' Adds one scan table element for each selected channel in the available list, then reloads
    ''' the elements and rebuilds the lists.
    ''' </summary>
    Private Sub ScanChannels_Add()
        ' Append selected Channels to the Scan Table.
        Dim d_scan_table_element As DScanTableElement
        Dim DChannelsAvailable As DChannelCollection
        Dim d_channel As DChannel

        DChannelsAvailable = New DChannelCollection(m_d_channel_list.ConnectionString, m_d_client.ID())
        For Each d_channel In Me.lstChannelsAvailable.SelectedItems
            ' Each element gets the client ID and the channel's number; elements refer to channels
            ' by number, not by ID.
            d_scan_table_element = Me.m_d_scan_table_element_list.CreateDItem()
            d_scan_table_element.ClientID = Me.m_d_client.ID()
            d_scan_table_element.ChannelNumber = d_channel.ChannelNumber()

            DChannelsAvailable.AddDItem(d_channel)
        Next

        ' The reload comes after all elements are created, so the list is read back once.
        Me.m_d_scan_table_element_list.PopulateDList()

        ' The added channels go in the second argument, the same position other callers fill with
        ' lstChannelsUnavailable selections, which is where these channels now belong.
        Me.PopulateGUI_ScanTableTab(Nothing, DChannelsAvailable)
    End Sub

    ''' <summary>
    ''' For each selected channel in the unavailable list, deletes one matching scan element, then
    ''' reloads and rebuilds the lists.
    ''' </summary>
    Private Sub ScanChannels_Remove()
        ' Mark selected Scan Table Elements for deletion.
        Dim d_scan_table_element As DScanTableElement
        Dim DChannelsUnavailable As DChannelCollection
        Dim d_channel As DChannel

        DChannelsUnavailable = New DChannelCollection(m_d_channel_list.ConnectionString, m_d_client.ID())
        For Each d_channel In Me.lstChannelsUnavailable.SelectedItems
            For Each d_scan_table_element In Me.m_d_scan_table_element_list
                ' Only elements in the Unchanged or Added state are matched, so an element already
                ' marked Deleted is not chosen again.
                Select Case (d_scan_table_element.DataRowState())
                    Case DataRowState.Unchanged, DataRowState.Added
                        If (d_scan_table_element.ChannelNumber() = d_channel.ChannelNumber()) Then
                            d_scan_table_element.Delete()
                            DChannelsUnavailable.AddDItem(d_channel)
                            ' Exit For stops after the first match, so each selected channel
                            ' removes at most one element, and only matched channels are passed
                            ' on.
                            Exit For
                        End If
                End Select
            Next
        Next
        Me.m_d_scan_table_element_list.PopulateDList()

        ' The removed channels go in the first argument, where other callers pass
        ' lstChannelsAvailable selections.
        Me.PopulateGUI_ScanTableTab(DChannelsUnavailable, Nothing)

    End Sub

    Private Sub trkScanDwell_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkScanDwell.ValueChanged
        ' While m_loading is set, the control is being filled from the settings, so the handler
        ' returns without writing the value back or updating the label.
        If (m_loading = True) Then
            Return
        End If

        ' The trackbar value is stored unchanged, so the trackbar range sets the range of
        ' ScanDwell.
        Me.m_d_system_settings.ScanDwell = Me.trkScanDwell.Value

        Me.GUIUpdate_ScanDwellInfo()
    End Sub

    Private Sub trkScanResumeTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkScanResumeTime.ValueChanged
        If (m_loading = True) Then
            Return
        End If

        ' Same pattern: store the raw trackbar value, then refresh the matching info label.
        Me.m_d_system_settings.ScanResumeTime = Me.trkScanResumeTime.Value

        Me.GUIUpdate_ScanResumeTimeInfo()
    End Sub

    Private Sub chkScanOnStartup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScanOnStartup.CheckedChanged
        If (m_loading = True) Then
            Return
        End If

        ' Checked is stored as -1 and unchecked as 0, the numbers VB gives for True and False.
        If (Me.chkScanOnStartup.Checked = True) Then
            Me.m_d_system_settings.StartupScan = -1
        Else
            Me.m_d_system_settings.StartupScan = 0
        End If

        ' No need to update the summary
    End Sub

    Private Sub chkScanMute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScanMute.CheckedChanged
        If (m_loading = True) Then
            Return
        End If

        ' Same -1/0 mapping as the startup scan option.
        If (Me.chkScanMute.Checked = True) Then
            Me.m_d_system_settings.ScanMute = -1
        Else
            Me.m_d_system_settings.ScanMute = 0
        End If

        ' No need to update the summary
    End Sub

    Private Sub lstChannelsAvailable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstChannelsAvailable.SelectedIndexChanged
        ' Channel details appear only when exactly one item is selected; no selection or several
        ' clear the group.
        If (Me.lstChannelsAvailable.SelectedItems.Count = 1) Then
            Me.grpChannelInformation_Update(Me.lstChannelsAvailable.SelectedItem())
        Else
            Me.grpChannelInformation_Update(Nothing)
        End If

        ' GUIUpdate_ScanTable runs on every selection change whether or not the details were
        ' shown.
        Me.GUIUpdate_ScanTable()
    End Sub

    Private Sub lstChannelsUnavailable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstChannelsUnavailable.SelectedIndexChanged
        ' Same single-selection rule as the available list.
        If (Me.lstChannelsUnavailable.SelectedItems.Count = 1) Then
            Me.grpChannelInformation_Update(Me.lstChannelsUnavailable.SelectedItem())
        Else
            Me.grpChannelInformation_Update(Nothing)
        End If

        Me.GUIUpdate_ScanTable()
    End Sub

    ''' <summary>
    ''' The buttons forward to the shared add and remove routines.
    ''' </summary>
    Private Sub btnAddToScanTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddToScanTable.Click
        Me.ScanChannels_Add()
    End Sub

    Private Sub btnRemoveFromScanTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveFromScanTable.Click
        Me.ScanChannels_Remove()
    End Sub

#End Region

#Region "System Tab"

    Private Sub trkBacklightLevel_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkBacklightLevel.ValueChanged
        If (m_loading = True) Then
            Return
        End If

        ' Raw trackbar value stored, then the info label refreshed.
        Me.m_d_system_settings.BacklightLevel = Me.trkBacklightLevel.Value

        Me.GUIUpdate_BacklightLevelInfo()
    End Sub

    Private Sub trkBacklightTimeout_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkBacklightTimeout.ValueChanged
        If (m_loading = True) Then
            Return
        End If

        ' Same store-then-refresh pattern for the backlight timeout.
        Me.m_d_system_settings.BacklightTimeout = Me.trkBacklightTimeout.Value

        Me.GUIUpdate_BacklightTimeoutInfo()
    End Sub

    Private Sub chkAutomaticVOX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutomaticVOX.CheckedChanged
        If (m_loading = True) Then
            Return
        End If

        ' Same -1/0 mapping for the automatic VOX option.
        If (Me.chkAutomaticVOX.Checked = True) Then
            Me.m_d_system_settings.AutoVox = -1
        Else
            Me.m_d_system_settings.AutoVox = 0
        End If

        ' No need to update the summary
    End Sub

    ''' <summary>
    ''' When checked, VoxTimeout takes the numeric box value; when unchecked it stores 0. The
    ''' numeric box is enabled only while the box is checked.
    ''' </summary>
    Private Sub chkVOXTimeoutEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVOXTImeoutEnabled.CheckedChanged
        If (m_loading = True) Then
            Return
        End If

        If (Me.chkVOXTImeoutEnabled.Checked = True) Then
            ' Convert.ToInt32 on a Decimal rounds to the nearest integer, with halves going to the
            ' even number, so 2.5 becomes 2.
            Me.m_d_system_settings.VoxTimeout() = System.Convert.ToInt32(Me.numVOXTimeout.Value())
        Else
            Me.m_d_system_settings.VoxTimeout() = 0
        End If

        If (Me.chkVOXTImeoutEnabled.Checked = True) Then
            Me.numVOXTimeout.Enabled = True
        Else
            Me.numVOXTimeout.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Validating runs when focus leaves the numeric box, so a typed value is saved then, not on
    ''' every keystroke; the label is refreshed only when the stored value actually changes.
    ''' </summary>
    Private Sub numVOXTimeout_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles numVOXTimeout.Validating
        If (m_loading = True) Then
            Return
        End If

        If (Not Me.m_d_system_settings.VoxTimeout() = Me.numVOXTimeout.Value()) Then
            Me.m_d_system_settings.VoxTimeout() = System.Convert.ToInt32(Me.numVOXTimeout.Value())

            Me.GUIUpdate_VOXTimeoutInfo()
        End If
    End Sub

    Private Sub trkVOXHangTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkVOXHangTime.ValueChanged
        If (m_loading = True) Then
            Return
        End If

        ' Raw trackbar value stored, then the hang time label refreshed.
        Me.m_d_system_settings.VoxHangTime = Me.trkVOXHangTime.Value

        Me.GUIUpdate_VOXHangTimeInfo()
    End Sub

    Private Sub trkVOXSensitivity_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkVOXSensitivity.ValueChanged
        If (m_loading = True) Then
            Return
        End If

        ' Same store-then-refresh pattern for VOX sensitivity.
        Me.m_d_system_settings.VoxSensitivity = Me.trkVOXSensitivity.Value

        Me.GUIUpdate_VOXSensitivityInfo()
    End Sub

    Private Sub trkChargingMethod_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkChargingMethod.ValueChanged
        If (m_loading = True) Then
            Return
        End If

        ' The trackbar position itself is stored as the charging method value.
        Me.m_d_system_settings.ChargingMethod = Me.trkChargingMethod.Value

        Me.GUIUpdate_ChargingMethodInfo()
    End Sub

    Private Sub chkALEEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkALEEnabled.CheckedChanged
        If (m_loading = True) Then
            Return
        End If

        ' Same -1/0 mapping for the ALE option.
        If (Me.chkALEEnabled.Checked = True) Then
            Me.m_d_system_settings.ALEEnabled = -1
        Else
            Me.m_d_system_settings.ALEEnabled = 0
        End If

        ' No need to update the summary
    End Sub

    Private Sub cboRxTxConfig_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRxTxConfig.SelectedIndexChanged
        If (m_loading = True) Then
            Return
        End If

        ' The combo's SelectedIndex is stored directly, so the order of its items sets the stored
        ' values, and -1 would be stored with no selection.
        Me.m_d_system_settings.RemoteConfiguration = Me.cboRxTxConfig.SelectedIndex()

        ' No need to update the summary
    End Sub

    Private Sub trkLocalLineOutLevel_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkLocalLineOutLevel.ValueChanged
        If (m_loading = True) Then
            Return
        End If

        ' Same store-then-refresh pattern for the local line out level.
        Me.m_d_system_settings.LineOutLevelLocal = Me.trkLocalLineOutLevel.Value

        Me.GUIUpdate_LocalLineOutLevelInfo()
    End Sub

    Private Sub trkLocalLineInLevel_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkLocalLineInLevel.ValueChanged
        If (m_loading = True) Then
            Return
        End If

        ' Same pattern for the local line in level.
        Me.m_d_system_settings.LineInLevelLocal = Me.trkLocalLineInLevel.Value

        Me.GUIUpdate_LocalLineInLevelInfo()
    End Sub

    Private Sub trkAuxLineOutLevel_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkAuxLineOutLevel.ValueChanged
        If (m_loading = True) Then
            Return
        End If

        ' Same pattern for the aux line out level.
        Me.m_d_system_settings.LineOutLevelAux = Me.trkAuxLineOutLevel.Value

        Me.GUIUpdate_AuxLineOutLevelInfo()
    End Sub

    Private Sub radNoiseReductionWeak_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radNoiseReductionWeak.CheckedChanged
        If (m_loading = True) Then
            Return
        End If

        ' Both the radio being checked and the one being unchecked raise CheckedChanged, but only
        ' the checked one writes, so Weak stores 0, Medium 1 and Strong 2.
        If (Me.radNoiseReductionWeak.Checked = True) Then
            Me.m_d_system_settings.NoiseReductionLevel() = 0
        End If

        ' No need to update the summary
    End Sub

    Private Sub radNoiseReductionMedium_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radNoiseReductionMedium.CheckedChanged
        If (m_loading = True) Then
            Return
        End If

        ' Medium maps to 1 under the same only-when-checked rule.
        If (Me.radNoiseReductionMedium.Checked = True) Then
            Me.m_d_system_settings.NoiseReductionLevel() = 1
        End If

        ' No need to update the summary
    End Sub

    Private Sub radNoiseReductionStrong_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radNoiseReductionStrong.CheckedChanged
        If (m_loading = True) Then
            Return
        End If

        ' Strong maps to 2 under the same rule.
        If (Me.radNoiseReductionStrong.Checked = True) Then
            Me.m_d_system_settings.NoiseReductionLevel() = 2
        End If

        ' No need to update the summary
    End Sub

    Private Sub chkPeriodicBeaconEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPeriodicBeaconEnabled.CheckedChanged
        If (m_loading = True) Then
            Return
        End If

        ' Same enable rule as the VOX timeout: checked copies the numeric box value, unchecked
        ' stores 0, and the box is enabled only while checked.
        If (Me.chkPeriodicBeaconEnabled.Checked = True) Then
            Me.m_d_system_settings.PeriodicBeacon() = System.Convert.ToInt32(Me.numPeriodicBeacon.Value())
        Else
            Me.m_d_system_settings.PeriodicBeacon() = 0
        End If

        If (Me.chkPeriodicBeaconEnabled.Checked = True) Then
            Me.numPeriodicBeacon.Enabled = True
        Else
            Me.numPeriodicBeacon.Enabled = False
        End If

        ' No need to update the summary
    End Sub

    Private Sub numPeriodicBeacon_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles numPeriodicBeacon.Validating
        If (m_loading = True) Then
            Return
        End If

        ' Saved when focus leaves the box and only when the value differs, then the label is
        ' refreshed.
        If (Not Me.m_d_system_settings.PeriodicBeacon() = Me.numPeriodicBeacon.Value()) Then
            Me.m_d_system_settings.PeriodicBeacon() = System.Convert.ToInt32(Me.numPeriodicBeacon.Value())

            Me.GUIUpdate_PeriodicBeaconInfo()
        End If
    End Sub

    Private Sub cboDiallingMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDiallingMethod.SelectedIndexChanged
        If (m_loading = True) Then
            Return
        End If

        ' Stored as the combo index, so the item order defines the dialling method values.
        Me.m_d_system_settings.DiallingMethod = Me.cboDiallingMethod.SelectedIndex()

        ' Not need to update the summary
    End Sub

    Private Sub chkDialToneWaitEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDialToneWaitEnabled.CheckedChanged
        If (m_loading = True) Then
            Return
        End If

        ' Checked copies the numeric box value into DialToneWait and unchecked stores 0; the box
        ' follows the check state.
        If (Me.chkDialToneWaitEnabled.Checked = True) Then
            Me.m_d_system_settings.DialToneWait() = System.Convert.ToInt32(Me.numDialToneWait.Value())
        Else
            Me.m_d_system_settings.DialToneWait() = 0
        End If

        If (Me.chkDialToneWaitEnabled.Checked = True) Then
            Me.numDialToneWait.Enabled = True
        Else
            Me.numDialToneWait.Enabled = False
        End If

        ' No need to update the summary
    End Sub

    Private Sub numDialToneWait_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles numDialToneWait.Validating
        If (m_loading = True) Then
            Return
        End If

        ' Saved on leaving the box and only when changed, then the dial tone wait label is
        ' refreshed.
        If (Not Me.m_d_system_settings.DialToneWait() = Me.numDialToneWait.Value()) Then
            Me.m_d_system_settings.DialToneWait() = System.Convert.ToInt32(Me.numDialToneWait.Value())

            Me.GUIUpdate_DialToneWaitInfo()
        End If
    End Sub

    Private Sub trkDTMFToneLength_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkDTMFToneLength.ValueChanged
        If (m_loading = True) Then
            Return
        End If

        ' Raw trackbar value stored, then the tone length label refreshed.
        Me.m_d_system_settings.DTMFToneLength = Me.trkDTMFToneLength.Value

        Me.GUIUpdate_DTMFToneLengthInfo()
    End Sub

    Private Sub trkWaitForAnswer_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkWaitForAnswer.ValueChanged
        If (m_loading = True) Then
            Return
        End If

        ' Same store-then-refresh pattern for the wait-for-answer time.
        Me.m_d_system_settings.WaitForAnswer = Me.trkWaitForAnswer.Value

        Me.GUIUpdate_WaitForAnswerInfo()
    End Sub

    Private Sub trkWaitForRing_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkWaitForRing.ValueChanged
        If (m_loading = True) Then
            Return
        End If

        ' Same pattern for the wait-for-ring time.
        Me.m_d_system_settings.WaitForRing = Me.trkWaitForRing.Value

        Me.GUIUpdate_WaitForRingInfo()
    End Sub

    Private Sub chkLineReversal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLineReversal.CheckedChanged
        If (m_loading = True) Then
            Return
        End If

        ' Same -1/0 mapping for line reversal; no label depends on it.
        If (Me.chkLineReversal.Checked = True) Then
            Me.m_d_system_settings.LineReversal() = -1
        Else
            Me.m_d_system_settings.LineReversal() = 0
        End If

        ' No need to update the summary
    End Sub

#End Region

End Class
