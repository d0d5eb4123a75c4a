' Handles edits on the configuration dialog's telephony tabs. Control values are copied into the
' shared m_d_system_settings object, and the prefix, preset number and phone access lists are kept
' for the client in m_d_client. The setting handlers return early while m_loading is set, so
' values placed in controls during loading are not written back as edits. List edits follow one
' cycle: build or gather a DAL collection, act on its items, call PopulateDList to reload, then
' refresh the list view or rebind the grid. Add handlers create an item before showing its dialog
' and delete it again unless the dialog returns OK.
Imports DAL
Imports System.ComponentModel

Partial Public Class frmConfig
    Inherits Series_2000_Controls.frmDialog

#Region " Global/Display Tab "

    Private Sub trkRingTillAnswer_ValueChanged( _
        ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles trkRingTillAnswer.ValueChanged

        ' Returning here while m_loading is True means only changes made after loading reach
        ' m_d_system_settings; every handler below that writes a setting starts with the same
        ' check.
        If m_loading = True Then Exit Sub

        ' The trackbar value is stored before the matching GUIUpdate_ call refreshes its info
        ' display; the other trackbar handlers in this region repeat this pair of steps.
        m_d_system_settings.RingTillAnswer = trkRingTillAnswer.Value
        GUIUpdate_RingTillAnswerInfo()

    End Sub

    Private Sub trkRingTillHangup_ValueChanged( _
        ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles trkRingTillHangup.ValueChanged

        If m_loading Then Exit Sub

        m_d_system_settings.RingTillHangup = trkRingTillHangup.Value
        GUIUpdate_RingTillHangupInfo()

    End Sub

    Private Sub chkCallLengthLimited_CheckedChanged( _
        ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles chkCallLengthLimited.CheckedChanged

        If m_loading Then Exit Sub

        ' Checked stores the spinner's current value, so a spinner at 30 stores 30; unchecked
        ' stores 0 whatever the spinner shows, and the spinner keeps its own value for when the
        ' box is checked again.
        If chkCallLengthLimited.Checked = True Then
            m_d_system_settings.CallLength = System.Convert.ToInt32(numCallLength.Value)
        Else
            m_d_system_settings.CallLength = 0
        End If

        ' A disabled spinner cannot take focus, so numCallLength_Validating cannot overwrite the 0
        ' stored above while the box is unchecked.
        If chkCallLengthLimited.Checked = True Then
            numCallLength.Enabled = True
        Else
            numCallLength.Enabled = False
        End If

    End Sub

    Private Sub numCallLength_Validating( _
        ByVal sender As Object, ByVal e As CancelEventArgs) _
        Handles numCallLength.Validating

        If m_loading Then Exit Sub

        ' Validating runs when focus leaves the spinner, so a typed value is stored only then. The
        ' Decimal Value is compared with the stored Integer and written only on a difference;
        ' Convert.ToInt32 rounds halves to even, so 2.5 would store 2.
        If m_d_system_settings.CallLength <> numCallLength.Value Then
            m_d_system_settings.CallLength = System.Convert.ToInt32(numCallLength.Value)
            GUIUpdate_CallLengthInfo()
        End If

    End Sub

    Private Sub trkHangupCounts_ValueChanged( _
        ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles trkHangupCounts.ValueChanged

        If m_loading Then Exit Sub

        m_d_system_settings.HangupCounts = trkHangupCounts.Value
        GUIUpdate_HangupCountsInfo()

    End Sub

    Private Sub txtPABXPrefix_Validating( _
        ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles txtPABXPrefix.Validating

        If m_loading Then Exit Sub

        ' The prefix is copied on validation only when it differs from the stored one; the
        ' KeyPress handler below limits which characters can be typed.
        If txtPABXPrefix.Text <> m_d_system_settings.PABXPrefix Then
            m_d_system_settings.PABXPrefix = txtPABXPrefix.Text
        End If

    End Sub

    Private Sub txtPABXPrefix_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPABXPrefix.KeyPress
        ' Any character that is neither a digit nor a control character such as Backspace is
        ' swallowed by setting Handled, so typing "9a1" leaves "91".
        If Not (Char.IsDigit(e.KeyChar)) AndAlso Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub trkTelcallNumLength_ValueChanged( _
        ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles trkTelcallNumLength.ValueChanged

        If m_loading Then Exit Sub

        m_d_system_settings.TelcallNumberLength = trkTelcallNumLength.Value
        GUIUpdate_TelcallNumLengthInfo()

    End Sub

    Private Sub trkSTDNumLength_ValueChanged( _
        ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles trkSTDNumLength.ValueChanged

        If m_loading Then Exit Sub

        m_d_system_settings.STDDigits = trkSTDNumLength.Value
        GUIUpdate_STDNumLengthInfo()

    End Sub

#End Region

#Region " Prefixes Tab "

#Region " Helper methods for retrieving selected items in the list views "

    'Will return a DBarredPrefixCollection containing the DBarredPrefix
    '    objects for the currently selected items in the Barred Prefixes lstList
    Private Function lstBarredPrefixes_GetSelectedItems() As DBarredPrefixCollection

        ' Each selected entry is cast to DBarredPrefix, so the list view must hold DBarredPrefix
        ' objects or the cast throws. The new collection uses the main list's connection string
        ' and the client ID. An empty selection gives an empty collection.
        Dim c As New DBarredPrefixCollection(m_d_barred_prefixes_list.ConnectionString, m_d_client.ID)
        For Each d As DBarredPrefix In lstBarredPrefixes.SelectedItems
            c.AddDItem(d)
        Next

        Return c

    End Function

    'Will return a DTollFreePrefixCollection containing the DTollFreePrefix
    '    objects for the currently selected items in the Toll Free Prefixes lstList
    Private Function lstTollFreePrefixes_GetSelectedItems() As DTollFreePrefixCollection

        ' Same as the barred prefix helper, for the toll free list, whose entries must be
        ' DTollFreePrefix objects.
        Dim c As New DTollFreePrefixCollection(m_d_toll_free_prefixes_list.ConnectionString, m_d_client.ID)
        For Each d As DTollFreePrefix In lstTollFreePrefixes.SelectedItems
            c.AddDItem(d)
        Next

        Return c

    End Function

    'Will return a DSTDPrefixCollection containing the DSTDPrefix
    '    objects for the currently selected items in the STD Prefixes lstList
    Private Function lstSTDPrefixes_GetSelectedItems() As DSTDPrefixCollection

        ' Same as the barred prefix helper, for the STD list, whose entries must be DSTDPrefix
        ' objects.
        Dim c As New DSTDPrefixCollection(m_d_std_prefixes_list.ConnectionString, m_d_client.ID)
        For Each d As DSTDPrefix In lstSTDPrefixes.SelectedItems
            c.AddDItem(d)
        Next

        Return c

    End Function

#End Region

#Region " Prefixes Tab - Add/Delete "

#Region " Edit "

    Private Sub lstBarredPrefixes_AddItem() Handles lstBarredPrefixes.AddItem

        ' The new item comes from the main list and is tied to the current client before frmPrefix
        ' sees it; the dialog receives both a one-item collection and the item itself.
        Dim d As DBarredPrefix = DirectCast(m_d_barred_prefixes_list.CreateDItem(), DBarredPrefix)
        d.ClientID = m_d_client.ID
        Dim c As New DBarredPrefixCollection(m_d_barred_prefixes_list.ConnectionString, m_d_client.ID)
        c.AddDItem(d)
        Dim f As New frmPrefix("Add Barred Prefix", c, d)

        If f.ShowDialog(Me) = DialogResult.OK Then
            ' After OK, c is reset to hold only d, whatever the dialog did to it. The main list is
            ' reloaded and c is handed to the tab refresh; the delete path hands over Nothing
            ' instead.
            c.Clear()
            c.AddDItem(d)
            m_d_barred_prefixes_list.PopulateDList()
            PopulateGUI_BarredPrefixesTab(c)
        Else
            ' Any result other than OK deletes the item that CreateDItem produced.
            d.Delete()
        End If

    End Sub

    Private Sub lstTollFreePrefixes_AddItem() Handles lstTollFreePrefixes.AddItem

        ' Same add cycle as lstBarredPrefixes_AddItem, using the toll free list and
        ' DTollFreePrefix.
        Dim d As DTollFreePrefix = DirectCast(m_d_toll_free_prefixes_list.CreateDItem(), DTollFreePrefix)
        d.ClientID = m_d_client.ID
        Dim c As New DTollFreePrefixCollection(m_d_toll_free_prefixes_list.ConnectionString, m_d_client.ID)
        c.AddDItem(d)
        Dim f As New frmPrefix("Add Toll Free Prefix", c, d)

        If f.ShowDialog(Me) = DialogResult.OK Then
            c.Clear()
            c.AddDItem(d)
            m_d_toll_free_prefixes_list.PopulateDList()
            PopulateGUI_TollFreePrefixesTab(c)
        Else
            d.Delete()
        End If

    End Sub

    Private Sub lstSTDPrefixes_AddItem() Handles lstSTDPrefixes.AddItem

        ' Same add cycle as lstBarredPrefixes_AddItem, using the STD list and DSTDPrefix.
        Dim d As DSTDPrefix = DirectCast(m_d_std_prefixes_list.CreateDItem(), DSTDPrefix)
        d.ClientID = m_d_client.ID
        Dim c As New DSTDPrefixCollection(m_d_std_prefixes_list.ConnectionString, m_d_client.ID)
        c.AddDItem(d)
        Dim f As New frmPrefix("Add STD Prefix", c, d)

        If f.ShowDialog(Me) = DialogResult.OK Then
            c.Clear()
            c.AddDItem(d)
            m_d_std_prefixes_list.PopulateDList()
            PopulateGUI_STDPrefixesTab(c)
        Else
            d.Delete()
        End If

    End Sub

    Private Sub lstBarredPrefixes_DeleteSelectedItems() Handles lstBarredPrefixes.DeleteSelectedItems

        Dim c As DBarredPrefixCollection = lstBarredPrefixes_GetSelectedItems()

        Dim q As String
        ' Exactly one selected item gets the singular wording. Any other count, including 0, gets
        ' the plural form with the number; for example, 3 gives "delete the 3 selected Barred
        ' Prefixes?".
        If c.Count = 1 Then
            q = "Are you sure you want to delete the selected Barred Prefix?"
        Else
            q = "Are you sure you want to delete the " & c.Count & " selected Barred Prefixes?"
        End If

        If MsgBox(q, MsgBoxStyle.YesNo, "Confirm Barred Prefix Delete") = _
                MsgBoxResult.Yes Then

            ' Items are deleted one at a time. The list is then reloaded and the tab refreshed
            ' with Nothing rather than a collection.
            For Each d As DBarredPrefix In c
                d.Delete()
            Next

            m_d_barred_prefixes_list.PopulateDList()
            PopulateGUI_BarredPrefixesTab(Nothing)
        End If

    End Sub

    Private Sub lstTollFreePrefixes_DeleteSelectedItems() Handles lstTollFreePrefixes.DeleteSelectedItems

        Dim c As DTollFreePrefixCollection = lstTollFreePrefixes_GetSelectedItems()

        Dim q As String
        ' Same confirmation and delete cycle as for barred prefixes, applied to the toll free
        ' list.
        If c.Count = 1 Then
            q = "Are you sure you want to delete the selected Toll Free Prefix?"
        Else
            q = "Are you sure you want to delete the " & c.Count & " selected Toll Free Prefixes?"
        End If

        If MsgBox(q, MsgBoxStyle.YesNo, "Confirm Toll Free Prefix Delete") = _
                MsgBoxResult.Yes Then

            For Each d As DTollFreePrefix In c
                d.Delete()
            Next

            m_d_toll_free_prefixes_list.PopulateDList()
            PopulateGUI_TollFreePrefixesTab(Nothing)
        End If

    End Sub

    Private Sub lstSTDPrefixes_DeleteSelectedItems() Handles lstSTDPrefixes.DeleteSelectedItems

        Dim c As DSTDPrefixCollection = lstSTDPrefixes_GetSelectedItems()

        Dim q As String
        ' Same confirmation and delete cycle as for barred prefixes, applied to the STD list.
        If c.Count = 1 Then
            q = "Are you sure you want to delete the selected STD Prefix?"
        Else
            q = "Are you sure you want to delete the " & c.Count & " selected STD Prefixes?"
        End If

        If MsgBox(q, MsgBoxStyle.YesNo, "Confirm STD Prefix Delete") = _
                MsgBoxResult.Yes Then

            For Each d As DSTDPrefix In c
                d.Delete()
            Next

            m_d_std_prefixes_list.PopulateDList()
            PopulateGUI_STDPrefixesTab(Nothing)
        End If

    End Sub

    ''' <summary>
    ''' The buttons run the same methods as the list views' AddItem and DeleteSelectedItems events,
    ''' so both routes behave identically.
    ''' </summary>
    Private Sub btnAddBarredPrefix_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btnAddBarredPrefix.Click

        lstBarredPrefixes_AddItem()

    End Sub

    Private Sub btnAddTollFreePrefix_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btnAddTollFreePrefix.Click

        lstTollFreePrefixes_AddItem()

    End Sub

    Private Sub btnAddstdPrefix_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btnAddSTDPrefix.Click

        lstSTDPrefixes_AddItem()

    End Sub

    Private Sub btnDeleteBarredPrefix_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btnDeleteBarredPrefix.Click

        lstBarredPrefixes_DeleteSelectedItems()

    End Sub

    Private Sub btnDeleteTollFreePrefix_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btnDeleteTollFreePrefix.Click

        lstTollFreePrefixes_DeleteSelectedItems()

    End Sub

    Private Sub btnDeletestdPrefix_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btnDeleteSTDPrefix.Click

        lstSTDPrefixes_DeleteSelectedItems()

    End Sub

#End Region

#End Region

#Region " Prefixes Tab - GUI Updating "

#Region " Change Updating "

    Private Sub lstBarredPrefixes_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstBarredPrefixes.SelectedIndexChanged
        GUIUpdate_BarredPrefixes()
    End Sub

    Private Sub lstTollFreePrefixes_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstTollFreePrefixes.SelectedIndexChanged
        GUIUpdate_TollFreePrefixes()
    End Sub

    Private Sub lstSTDPrefixes_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstSTDPrefixes.SelectedIndexChanged
        GUIUpdate_STDPrefixes()
    End Sub

#End Region

#End Region

#End Region

#Region " Preset Numbers Tab "

#Region " Helper functions for retrieving selected items in the data grids "

    'Will return a DPresetNumberCollection containing the DPresetNumbers
    '    objects for the currently selected rows in the dgList grid
    Private Function dgPresetNumbers_GetSelectedItems() As DPresetNumberCollection

        ' Row i of the grid is taken to be item i of m_d_preset_number_list, so the grid must show
        ' the list in its own order. Unlike the prefix helpers, this collection is built from
        ' m_connection alone.
        Dim c As New DPresetNumberCollection(m_connection)

        For i As Integer = 0 To m_d_preset_number_list.Count - 1
            If dgPresetNumbers.IsSelected(i) Then
                c.AddDItem(m_d_preset_number_list(i))
            End If
        Next

        Return c

    End Function

#End Region

#Region " Preset Numbers Tab - AddEditDelete "

    Private Sub dgPresetNumbers_AddItem()

        ' Same create-then-dialog pattern as the prefix adds, but with frmPresetNumber and a data
        ' grid instead of a list view.
        Dim d As DPresetNumber = DirectCast(m_d_preset_number_list.CreateDItem(), DPresetNumber)
        d.ClientID = m_d_client.ID
        Dim c As New DPresetNumberCollection(m_d_preset_number_list.ConnectionString, m_d_client.ID)
        c.AddDItem(d)
        Dim f As New frmPresetNumber("Add Preset Number", c, d)

        If f.ShowDialog(Me) = DialogResult.OK Then
            ' Rebinding DataSource and refreshing the CurrencyManager make the grid show the
            ' reloaded rows. The loop then selects the row whose ID matches the new item, wherever
            ' the reload placed it.
            m_d_preset_number_list.PopulateDList()
            dgPresetNumbers.DataSource = m_d_preset_number_list
            dgPresetNumbers.CurrencyManager.Refresh()

            For i As Integer = 0 To m_d_preset_number_list.Count - 1
                If m_d_preset_number_list(i).ID = d.ID Then
                    dgPresetNumbers.Select(i)
                End If
            Next
        Else
            d.Delete()
        End If

        ' Focus returns to the grid whether or not the dialog returned OK.
        dgPresetNumbers.Focus()

    End Sub

    Private Sub dgPresetNumbers_EditSelectedItems()

        ' The dialog gets every selected item plus the item at the grid's current row. When
        ' exactly one row is selected, dgPresetNumbers_Paint moves the current row onto it.
        Dim c As DPresetNumberCollection = dgPresetNumbers_GetSelectedItems()

        Dim f As New frmPresetNumber("Preset Number Configuration", c, _
                m_d_preset_number_list(dgPresetNumbers.CurrentRowIndex))
        ' The dialog result is not checked, so the list is reloaded and rebound after both OK and
        ' Cancel.
        f.ShowDialog()

        m_d_preset_number_list.PopulateDList()
        dgPresetNumbers.DataSource = m_d_preset_number_list
        dgPresetNumbers.CurrencyManager.Refresh()

        '...select row(s) again
        For i As Integer = 0 To m_d_preset_number_list.Count - 1
            ' Selection is restored by ID rather than by position. If IDs 5 and 9 were selected
            ' and the reload put them at rows 0 and 3, rows 0 and 3 are selected. Exit For ends
            ' the inner scan at the first match for a row.
            For Each d As DPresetNumber In c
                If d.ID = m_d_preset_number_list(i).ID Then
                    dgPresetNumbers.Select(i)
                    Exit For
                End If
            Next
        Next

        dgPresetNumbers.Focus()

    End Sub

    Private Sub dgPresetNumbers_DeleteSelectedItems()

        Dim c As DPresetNumberCollection = dgPresetNumbers_GetSelectedItems()

        Dim q As String
        If c.Count = 1 Then
            q = "Are you sure you want to delete the selected Preset Number?"
        Else
            q = "Are you sure you want to delete the " & c.Count & " selected Preset Numbers?"
        End If

        If MsgBox(q, MsgBoxStyle.YesNo, "Confirm Preset Number Delete") = _
                MsgBoxResult.Yes Then
            ' The current row moves to the first row before deleting, so the grid's position stays
            ' inside the shorter list that the reload produces.
            dgPresetNumbers.CurrentRowIndex = 0
            For Each d As DPresetNumber In c
                d.Delete()
            Next

            m_d_preset_number_list.PopulateDList()
            dgPresetNumbers.DataSource = m_d_preset_number_list
            dgPresetNumbers.CurrencyManager.Refresh()
        End If

        dgPresetNumbers.Focus()

    End Sub

    Private Sub btnAddPresetNumber_Click(ByVal sender As Object, ByVal e As EventArgs)

        dgPresetNumbers_AddItem()

    End Sub

    Private Sub btnEditPresetNumber_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btnEditPresetNumber.Click

        dgPresetNumbers_EditSelectedItems()

    End Sub

    Private Sub btnDeletePresetNumber_Click(ByVal sender As Object, ByVal e As EventArgs)

        dgPresetNumbers_DeleteSelectedItems()

    End Sub

    Private Sub dgPresetNumbers_DoubleClick( _
            ByVal sender As Object, ByVal e As EventArgs) _
            Handles dgPresetNumbers.DoubleClick

        dgPresetNumbers_EditSelectedItems()

    End Sub

    Private Sub dgPresetNumbers_KeyDown( _
            ByVal sender As Object, ByVal e As KeyEventArgs) _
            Handles dgPresetNumbers.KeyDown

        ' Enter opens the editor only while the edit button is enabled, which
        ' dgPresetNumbers_Paint ties to at least one row being selected.
        If e.KeyCode = Keys.Enter AndAlso btnEditPresetNumber.Enabled = True Then
            dgPresetNumbers_EditSelectedItems()
        End If

    End Sub

    Private Sub dgPresetNumbers_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) _
            Handles dgPresetNumbers.Paint

        ' Selection state is recomputed on every repaint by gathering selected row indexes; for
        ' example, rows 2 and 4 give two entries.
        Dim c As New ArrayList

        For i As Integer = 0 To m_d_preset_number_list.Count - 1
            If dgPresetNumbers.IsSelected(i) Then
                c.Add(i)
            End If
        Next

        ' One selected row enables Edit and becomes the current row, which
        ' dgPresetNumbers_EditSelectedItems uses to pick the item for its dialog. Several rows
        ' enable Edit without moving the current row, and none disables it.
        If c.Count = 1 Then
            btnEditPresetNumber.Enabled = True
            dgPresetNumbers.CurrentRowIndex = CInt(c(0))
        ElseIf c.Count > 0 Then
            btnEditPresetNumber.Enabled = True
        Else
            btnEditPresetNumber.Enabled = False
        End If

        lblPresetNumberCountInfo.Text = "Preset Numbers: " & m_d_preset_number_list.Count

    End Sub

#End Region

#End Region

#Region " Cadence Tab "

    Private Sub cboCountryCadence_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboCountryCadence.SelectedIndexChanged

        If m_loading Then Exit Sub

        ' Index 0 enables the cadence controls for hand editing and leaves Country unchanged. Any
        ' index k above 0 stores country k - 1, so index 3 selects country 2. With no selection
        ' (-1), neither branch runs.
        If cboCountryCadence.SelectedIndex = 0 Then
            grpCadences.Enabled = True
        ElseIf cboCountryCadence.SelectedIndex > 0 Then
            m_d_system_settings.Country = cboCountryCadence.SelectedIndex - 1

            Dim iCountry As Integer = cboCountryCadence.SelectedIndex - 1
            Dim iBusyOffTime As Integer
            Dim iBusyOnTime As Integer
            Dim iRingOnTime1 As Integer
            Dim iRingOffTime1 As Integer
            Dim iRingOnTime2 As Integer
            Dim iRingOffTime2 As Integer

            ' Each of the six timings is read by name, and a False return throws
            ' DLLConstantException naming the element. Country has already been stored by then,
            ' but all six lookups come before any timing write, so one failure leaves every timing
            ' setting unchanged.
            If Not MemoryMap.GetCountryToneElement(iCountry, "BusyOnTime", iBusyOnTime) Then _
                 Throw New DLLConstantException("BusyOnTime")
            If Not MemoryMap.GetCountryToneElement(iCountry, "BusyOffTime", iBusyOffTime) Then _
                      Throw New DLLConstantException("BusyOffTime")
            If Not MemoryMap.GetCountryToneElement(iCountry, "RingOnTime1", iRingOnTime1) Then _
                 Throw New DLLConstantException("RingOnTime1")
            If Not MemoryMap.GetCountryToneElement(iCountry, "RingOffTime1", iRingOffTime1) Then _
                 Throw New DLLConstantException("RingOffTime1")
            If Not MemoryMap.GetCountryToneElement(iCountry, "RingOnTime2", iRingOnTime2) Then _
                 Throw New DLLConstantException("RingOnTime2")
            If Not MemoryMap.GetCountryToneElement(iCountry, "RingOffTime2", iRingOffTime2) Then _
                  Throw New DLLConstantException("RingOffTime2")

            m_d_system_settings.BusyOnTime = iBusyOnTime
            m_d_system_settings.BusyOffTime = iBusyOffTime
            m_d_system_settings.RingOnTime1 = iRingOnTime1
            m_d_system_settings.RingOffTime1 = iRingOffTime1
            m_d_system_settings.RingOnTime2 = iRingOnTime2
            m_d_system_settings.RingOffTime2 = iRingOffTime2

            ' The spinners are refreshed from the settings. Each value must lie within its
            ' spinner's Minimum and Maximum, or setting Value throws ArgumentOutOfRangeException.
            ' The group is then disabled so the country's timings cannot be edited by hand.
            numBusyOnTime.Value = m_d_system_settings.BusyOnTime
            numBusyOffTime.Value = m_d_system_settings.BusyOffTime
            numRingOnTime1.Value = m_d_system_settings.RingOnTime1
            numRingOffTime1.Value = m_d_system_settings.RingOffTime1
            numRingOnTime2.Value = m_d_system_settings.RingOnTime2
            numRingOffTime2.Value = m_d_system_settings.RingOffTime2
            grpCadences.Enabled = False
        End If

    End Sub

    Private Sub numBusyOnTime_Validating( _
        ByVal sender As Object, ByVal e As CancelEventArgs) _
        Handles numBusyOnTime.Validating

        If m_loading Then Exit Sub

        ' As with numCallLength, each cadence spinner writes on Validating only when its Decimal
        ' value differs from the stored Integer; these handlers refresh no info display.
        If m_d_system_settings.BusyOnTime <> numBusyOnTime.Value Then
            m_d_system_settings.BusyOnTime = System.Convert.ToInt32(numBusyOnTime.Value)
        End If

    End Sub

    Private Sub numBusyOffTime_Validating( _
        ByVal sender As Object, ByVal e As CancelEventArgs) _
        Handles numBusyOffTime.Validating

        If m_loading Then Exit Sub

        If m_d_system_settings.BusyOffTime <> numBusyOffTime.Value Then
            m_d_system_settings.BusyOffTime = System.Convert.ToInt32(numBusyOffTime.Value)
        End If

    End Sub

    Private Sub numRingOnTime1_Validating( _
        ByVal sender As Object, ByVal e As CancelEventArgs) _
        Handles numRingOnTime1.Validating

        If m_loading Then Exit Sub

        If m_d_system_settings.RingOnTime1 <> numRingOnTime1.Value Then
            m_d_system_settings.RingOnTime1 = System.Convert.ToInt32(numRingOnTime1.Value)
        End If

    End Sub

    Private Sub numRingOffTime1_Validating( _
        ByVal sender As Object, ByVal e As CancelEventArgs) _
        Handles numRingOffTime1.Validating

        If m_loading Then Exit Sub

        If m_d_system_settings.RingOffTime1 <> numRingOffTime1.Value Then
            m_d_system_settings.RingOffTime1 = System.Convert.ToInt32(numRingOffTime1.Value)
        End If

    End Sub

    Private Sub numRingOnTime2_Validating( _
        ByVal sender As Object, ByVal e As CancelEventArgs) _
        Handles numRingOnTime2.Validating

        If m_loading Then Exit Sub

        If m_d_system_settings.RingOnTime2 <> numRingOnTime2.Value Then
            m_d_system_settings.RingOnTime2 = System.Convert.ToInt32(numRingOnTime2.Value)
        End If

    End Sub

    Private Sub numRingOffTime2_Validating( _
        ByVal sender As Object, ByVal e As CancelEventArgs) _
        Handles numRingOffTime2.Validating

        If m_loading Then Exit Sub

        If m_d_system_settings.RingOffTime2 <> numRingOffTime2.Value Then
            m_d_system_settings.RingOffTime2 = System.Convert.ToInt32(numRingOffTime2.Value)
        End If

    End Sub

#End Region

#Region " Phone Access Tab "

    ''' <summary>
    ''' Writes the range StartID to EndID at AccessLevel for one IDLength into AccessList,
    ''' overriding any part of existing ranges with the same IDLength that it overlaps; ranges of
    ''' other ID lengths are untouched. Returns the new item, or Nothing if no item with its ID
    ''' remains after Optimise.
    ''' </summary>
    Private Function dgAccess_InsertItem( _
            ByVal AccessList As DAccessCollectionBase, _
            ByVal IDLength As Integer, _
            ByVal StartID As Integer, _
            ByVal EndID As Integer, _
            ByVal AccessLevel As Integer) _
            As DAccessItemBase

        Dim i As Integer

        'remove any item that lies within these startid/endid limits
        For i = 0 To AccessList.Count - 1
            ' The first pass deletes ranges lying wholly inside the new one, with inclusive
            ' bounds. Inserting 120-129 removes an existing 122-125, and also an existing 120-129.
            If AccessList(i).IDLength = IDLength _
                    AndAlso AccessList(i).StartID >= StartID _
                    AndAlso AccessList(i).EndID <= EndID Then

                AccessList(i).Delete()
            End If
        Next

        ' Reloading after each pass lets the next pass work on the list as it now stands.
        AccessList.PopulateDList()

        '...next, if the item exists inside another item, split the item in two
        For i = 0 To AccessList.Count - 1
            ' The second pass splits a range that strictly contains the new one. With 100-199 at
            ' level 1 and an insert of 120-129, d is given 130-199 at level 1 and the original
            ' shrinks to 100-119. Exit For stops after the first such range.
            If AccessList(i).IDLength = IDLength _
                    AndAlso AccessList(i).StartID < StartID _
                    AndAlso AccessList(i).EndID > EndID Then

                Dim d As DAccessItemBase = DirectCast(AccessList.CreateDItem(), DAccessItemBase)
                d.ClientID = m_d_client.ID
                d.IDLength = IDLength
                d.StartID = EndID + 1
                d.EndID = AccessList(i).EndID
                d.AccessLevel = AccessList(i).AccessLevel

                AccessList(i).EndID = StartID - 1

                Exit For
            End If
        Next

        AccessList.PopulateDList()

        '...and finally, reduce the edges of intercepting items
        For i = 0 To AccessList.Count - 1
            If AccessList(i).IDLength = IDLength Then
                ' The third pass trims partial overlaps. An existing 50-125 ends inside 120-129
                ' and becomes 50-119, while 125-160 starts inside it and becomes 130-160.
                If AccessList(i).EndID >= StartID _
                        AndAlso AccessList(i).EndID <= EndID Then

                    AccessList(i).EndID = StartID - 1
                End If

                If AccessList(i).StartID >= StartID _
                        AndAlso AccessList(i).StartID <= EndID Then

                    AccessList(i).StartID = EndID + 1
                End If
            End If
        Next

        AccessList.PopulateDList()

        'insert new item, then reoptimise list
        Dim d2 As DAccessItemBase = DirectCast(AccessList.CreateDItem(), DAccessItemBase)
        ' The new range is created only after the three passes have deleted, split or trimmed the
        ' overlapping ranges.
        d2.ClientID = m_d_client.ID
        d2.IDLength = IDLength
        d2.StartID = StartID
        d2.EndID = EndID
        d2.AccessLevel = AccessLevel

        AccessList.PopulateDList()
        ' The ID is captured after the reload and before Optimise, then searched for afterwards.
        ' If no item with that ID remains, Nothing is returned instead of d2.
        Dim id As Integer = d2.ID

        AccessList.Optimise(m_d_client.ID)

        For i = 0 To AccessList.Count - 1
            If AccessList(i).ID = id Then
                Return d2
            End If
        Next

        Return Nothing

    End Function

    Private Function dgPhoneAccess_GetSelectedItems() As DPhoneAccessCollection

        ' Same index-based rule as dgPresetNumbers_GetSelectedItems: row i of dgPhoneAccess must
        ' be item i of m_d_phone_access_list.
        Dim c As New DPhoneAccessCollection(m_connection)

        For i As Integer = 0 To m_d_phone_access_list.Count - 1
            If dgPhoneAccess.IsSelected(i) Then
                c.AddDItem(m_d_phone_access_list(i))
            End If
        Next

        Return c

    End Function

#End Region

End Class
