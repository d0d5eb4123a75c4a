Imports Series_2000_Controls
Imports Tools
Imports DAL
Imports Comms

Partial Public Class frmConfig
    Inherits frmDialog

    ''' <summary>Fills in the GUI with values from config.dat
    ''' file</summary>
    ''' <returns>A collection of strings describing each
    ''' error found.</returns>
    ''' <remarks></remarks>
    Private Function PopulateGUI_PhoneSettingsTab() As ConfigErrorCollection
        ' Invalid values are replaced in m_d_system_settings as well as on screen, and one error
        ' is returned for each replaced setting. An empty collection means every value here was
        ' valid.
        Dim l_error_list As New ConfigErrorCollection

        ' Fill the dialling method combo-box
        Dim index As Integer
        ' The entries must be added before SelectedIndex is set, and entry i stands for dialling
        ' method i.
        For index = DSystemSettings.DIALLINGMETHOD_MIN To DSystemSettings.DIALLINGMETHOD_MAX
            cboDiallingMethod.Items.Add(DSystemSettings.DiallingMethodToString(index))
        Next

        ' Dialling method
        If IsValid_DiallingMethod(m_d_system_settings.DiallingMethod) Then
            ' SelectedIndex must be 0 or 1, the two entries added above; the combo box throws for
            ' any other index.
            cboDiallingMethod.SelectedIndex = m_d_system_settings.DiallingMethod
        Else
            ' No default value, so choose first one
            m_d_system_settings.DiallingMethod = DSystemSettings.DEFAULT_DIALLINGMETHOD
            cboDiallingMethod.SelectedIndex = m_d_system_settings.DiallingMethod
            l_error_list.Add(New ConfigError(tabPhoneSettings.Text & " Tab", _
             "Invalid " & lblDiallingMethod.Text, Nothing))
        End If

        ' Dial Tone Wait
        numDialToneWait.Minimum = 1
        ' Minimum and Maximum are set before Value because a NumericUpDown throws
        ' ArgumentOutOfRangeException for a value outside its range. Every trackbar and numeric
        ' box below follows the same order for the same reason.
        numDialToneWait.Maximum = DSystemSettings.DIALTONEWAIT_MAX
        If Not DSystemSettings.IsValid_DialToneWait(m_d_system_settings.DialToneWait) Then
            ' Entry not found, so reset manually
            m_d_system_settings.DialToneWait = DSystemSettings.DEFAULT_DIALTONEWAIT
            l_error_list.Add(New ConfigError(tabPhoneSettings.Text & " Tab", _
             "Invalid " & grpDialToneWait.Text, Nothing))
        End If
        ' 0 stands for disabled. Any value outside 1 to 10, including the 0 written by the reset
        ' above, unchecks the box and greys out the number.
        Select Case m_d_system_settings.DialToneWait
            Case 1 To DSystemSettings.DIALTONEWAIT_MAX
                chkDialToneWaitEnabled.Checked = True
                numDialToneWait.Enabled = True
                numDialToneWait.Value = m_d_system_settings.DialToneWait
            Case Else
                chkDialToneWaitEnabled.Checked = False
                numDialToneWait.Enabled = False
                ' 1 is only a placeholder; 0 is below Minimum and would throw.
                numDialToneWait.Value = 1
        End Select
        GUIUpdate_DialToneWaitInfo()

        ' DTMF Dial Tone Length
        trkDTMFToneLength.Minimum = DSystemSettings.DTMFTONELENGTH_MIN
        trkDTMFToneLength.Maximum = DSystemSettings.DTMFTONELENGTH_MAX
        ' A value accepted by IsValid_DTMFToneLength must also lie within 0 to 3, or setting Value
        ' throws. The reset value 0 is inside that range.
        If DSystemSettings.IsValid_DTMFToneLength(m_d_system_settings.DTMFToneLength) Then
            ' Entry found
            trkDTMFToneLength.Value = m_d_system_settings.DTMFToneLength
        Else
            ' Entry invalid, so form list & write default value to dat file
            m_d_system_settings.DTMFToneLength = DSystemSettings.DEFAULT_DTMFTONELENGTH
            trkDTMFToneLength.Value = m_d_system_settings.DTMFToneLength
            l_error_list.Add(New ConfigError(tabPhoneSettings.Text & " Tab", _
             "Invalid " & lblDTMFToneLength.Text, Nothing))
        End If
        GUIUpdate_DTMFToneLengthInfo()

        ' Wait For Answer
        trkWaitForAnswer.Minimum = DSystemSettings.WAITFORANSWER_MIN
        trkWaitForAnswer.Maximum = DSystemSettings.WAITFORANSWER_MAX
        ' The reset value 4 lies within the trackbar range of 0 to 5.
        If DSystemSettings.IsValid_WaitForAnswer(m_d_system_settings.WaitForAnswer) Then
            ' Entry found
            trkWaitForAnswer.Value = m_d_system_settings.WaitForAnswer
        Else
            ' Entry invalid, so form list & write default value to dat file
            m_d_system_settings.WaitForAnswer = DSystemSettings.DEFAULT_WAITFORANSWER
            trkWaitForAnswer.Value = m_d_system_settings.WaitForAnswer
            l_error_list.Add(New ConfigError(tabPhoneSettings.Text & " Tab", _
             "Invalid " & lblWaitForAnswer.Text, Nothing))
        End If
        GUIUpdate_WaitForAnswerInfo()

        ' Wait For Ring
        trkWaitForRing.Minimum = DSystemSettings.WAITFORRING_MIN
        trkWaitForRing.Maximum = DSystemSettings.WAITFORRING_MAX
        ' The reset value 3 lies within the trackbar range of 0 to 5.
        If DSystemSettings.IsValid_WaitForRing(m_d_system_settings.WaitForRing) Then
            ' Entry found
            trkWaitForRing.Value = m_d_system_settings.WaitForRing
        Else
            ' Entry invalid, so form list & write default value to dat file
            m_d_system_settings.WaitForRing = DSystemSettings.DEFAULT_WAITFORRING
            trkWaitForRing.Value = m_d_system_settings.WaitForRing
            l_error_list.Add(New ConfigError(tabPhoneSettings.Text & " Tab", _
             "Invalid " & lblWaitForRing.Text, Nothing))
        End If
        GUIUpdate_WaitForRingInfo()

        ' Line Reversal
        If m_d_system_settings.LineReversal <> 0 Then
            chkLineReversal.Checked = True
        Else
            chkLineReversal.Checked = False
        End If

        ' Ring Till Answer
        trkRingTillAnswer.Minimum = 0
        trkRingTillAnswer.Maximum = 5
        ' The reset value 4 lies within the trackbar range of 0 to 5.
        If DSystemSettings.IsValid_RingTillAnswer(m_d_system_settings.RingTillAnswer) Then
            ' Entry found
            trkRingTillAnswer.Value = m_d_system_settings.RingTillAnswer
        Else
            ' Entry invalid, so form list & write default value to dat file
            m_d_system_settings.RingTillAnswer = 4
            trkRingTillAnswer.Value = m_d_system_settings.RingTillAnswer
            l_error_list.Add(New ConfigError(tabPhoneSettings.Text & " Tab", _
             "Invalid " & lblRingTillAnswer.Text, Nothing))
        End If
        GUIUpdate_RingTillAnswerInfo()

        ' Ring Till Hang-up
        trkRingTillHangup.Minimum = DSystemSettings.RINGTILLHANGUP_MIN
        trkRingTillHangup.Maximum = DSystemSettings.RINGTILLHANGUP_MAX
        ' The reset value 0 lies within the trackbar range of 0 to 10.
        If DSystemSettings.IsValid_RingTillHangup(m_d_system_settings.RingTillHangup) Then
            ' Entry found
            trkRingTillHangup.Value = m_d_system_settings.RingTillHangup
        Else
            ' Entry invalid, so form list & write default value to dat file
            m_d_system_settings.RingTillHangup = DSystemSettings.DEFAULT_RINGTILLHANGUP
            trkRingTillHangup.Value = m_d_system_settings.RingTillHangup
            l_error_list.Add(New ConfigError(tabPhoneSettings.Text & " Tab", _
             "Invalid " & lblRingTillHangup.Text, Nothing))
        End If
        GUIUpdate_RingTillHangupInfo()

        ' Call Length box
        numCallLength.Minimum = 1
        numCallLength.Maximum = DSystemSettings.CALLLENGTH_MAX
        If Not DSystemSettings.IsValid_CallLength(m_d_system_settings.CallLength) Then
            ' Entry invalid, so reset manually
            m_d_system_settings.CallLength = DSystemSettings.DEFAULT_CALLLENGTH
            l_error_list.Add(New ConfigError(tabPhoneSettings.Text & " Tab", _
             "Invalid " & grpCallLength.Text, Nothing))
        End If
        ' 0 means the call length is not limited. Values outside 1 to 60, including the reset 0,
        ' uncheck the box.
        Select Case m_d_system_settings.CallLength
            Case 1 To DSystemSettings.CALLLENGTH_MAX
                chkCallLengthLimited.Checked = True
                numCallLength.Enabled = True
                numCallLength.Value = m_d_system_settings.CallLength
            Case Else
                chkCallLengthLimited.Checked = False
                numCallLength.Enabled = False
                ' Placeholder only; Minimum is 1.
                numCallLength.Value = 1
        End Select
        GUIUpdate_CallLengthInfo()

        ' Hangup Counts
        trkHangupCounts.Minimum = DSystemSettings.HANGUPCOUNTS_MIN
        trkHangupCounts.Maximum = DSystemSettings.HANGUPCOUNTS_MAX
        ' The reset value 4 lies within the trackbar range of 0 to 8.
        If DSystemSettings.IsValid_HangupCounts(m_d_system_settings.HangupCounts) Then
            ' Entry found
            trkHangupCounts.Value = m_d_system_settings.HangupCounts
        Else
            ' Entry invalid, so form list & write default value to dat file
            m_d_system_settings.HangupCounts = DSystemSettings.DEFAULT_HANGUPCOUNTS
            trkHangupCounts.Value = m_d_system_settings.HangupCounts
            l_error_list.Add(New ConfigError(tabPhoneSettings.Text & " Tab", _
             "Invalid " & lblHangupCounts.Text, Nothing))
        End If
        GUIUpdate_HangupCountsInfo()

        ' PABX prefix
        txtPABXPrefix.Text = m_d_system_settings.PABXPrefix

        ' Telcall Number length
        trkTelcallNumLength.Minimum = DSystemSettings.TELCALLNUMLENGTH_MIN
        trkTelcallNumLength.Maximum = DSystemSettings.TELCALLNUMLENGTH_MAX
        ' The reset value 2 lies within the trackbar range of 0 to 4.
        If DSystemSettings.IsValid_TelcallNumLength(m_d_system_settings.TelcallNumberLength) Then
            ' Entry found
            trkTelcallNumLength.Value = m_d_system_settings.TelcallNumberLength
        Else
            ' Entry invalid, so form list & write default value to dat file
            m_d_system_settings.TelcallNumberLength = DSystemSettings.DEFAULT_TELCALLNUMBERLENGTH
            trkTelcallNumLength.Value = m_d_system_settings.TelcallNumberLength
            l_error_list.Add(New ConfigError(tabPhoneSettings.Text & " Tab", _
             "Invalid " & lblTelcallNumLength.Text, Nothing))
        End If
        GUIUpdate_TelcallNumLengthInfo()

        ' STD Num Length trackbar
        trkSTDNumLength.Minimum = DSystemSettings.STDDIGITS_MIN
        trkSTDNumLength.Maximum = DSystemSettings.STDDIGITS_MAX
        ' The reset value 2 lies within the trackbar range of 0 to 3.
        If DSystemSettings.IsValid_STDNumLength(m_d_system_settings.STDDigits) Then
            ' Entry found
            trkSTDNumLength.Value = m_d_system_settings.STDDigits
        Else
            ' Entry invalid, so form list & write default value to dat file
            m_d_system_settings.STDDigits = DSystemSettings.DEFAULT_STDDIGITS
            trkSTDNumLength.Value = m_d_system_settings.STDDigits
            l_error_list.Add(New ConfigError(tabPhoneSettings.Text & " Tab", _
             "Invalid " & lblSTDNumLength.Text, Nothing))
        End If
        GUIUpdate_STDNumLengthInfo()

        Return l_error_list
    End Function

    ''' <summary>
    ''' Lists every available barred prefix and selects those whose ID appears in SelectedPrefixes.
    ''' Matching is by ID, not by object, so the selection may come from a separate collection.
    ''' Passing Nothing leaves the list filled with nothing selected. Selected IDs missing from the
    ''' available list are ignored.
    ''' </summary>
    Private Sub PopulateGUI_BarredPrefixesTab(ByVal SelectedPrefixes As DBarredPrefixCollection)

        ' Repopulate the list of barred prefixes, updating the selected ones
        lstBarredPrefixes.BeginUpdate()
        ' Clearing first keeps repeated calls from doubling the items.
        lstBarredPrefixes.Items.Clear()
        Dim index As Integer
        For index = 0 To m_d_barred_prefixes_list.Count - 1
            lstBarredPrefixes.Items.Add(m_d_barred_prefixes_list.Item(index))
        Next
        ' Items are the prefix objects themselves. DisplayMember shows their Prefix property while
        ' the list keeps the objects.
        lstBarredPrefixes.DisplayMember = "Prefix"
        lstBarredPrefixes.EndUpdate()

        ' For each prefix in the user's list
        If Not SelectedPrefixes Is Nothing Then
            Dim dst_index As Integer
            For dst_index = 0 To lstBarredPrefixes.Items.Count - 1

                ' Check if it matches an item in the available prefixes
                Dim src_index As Integer
                For src_index = 0 To SelectedPrefixes.Count - 1
                    ' Every list item must be a DBarredPrefix, or CType throws. Exit For leaves
                    ' only the inner loop, so duplicate IDs in SelectedPrefixes select an item
                    ' once and the scan moves on to the next item.
                    If SelectedPrefixes.Item(src_index).ID = CType(lstBarredPrefixes.Items.Item(dst_index), DBarredPrefix).ID Then

                        ' Select it if it does
                        lstBarredPrefixes.SetSelected(dst_index, True)

                        ' Done
                        Exit For
                    End If
                Next
            Next
        End If

        ' Display populated list
        GUIUpdate_BarredPrefixes()

    End Sub

    ''' <summary>
    ''' Works as the barred prefixes tab does, matching toll-free prefixes by DTollFreePrefix ID.
    ''' </summary>
    Private Sub PopulateGUI_TollFreePrefixesTab(ByVal SelectedPrefixes As DTollFreePrefixCollection)

        ' Repopulate the list of toll free prefixes, updating the selected ones
        lstTollFreePrefixes.BeginUpdate()
        lstTollFreePrefixes.Items.Clear()
        Dim index As Integer
        For index = 0 To m_d_toll_free_prefixes_list.Count - 1
            lstTollFreePrefixes.Items.Add(m_d_toll_free_prefixes_list.Item(index))
        Next
        lstTollFreePrefixes.DisplayMember = "Prefix"
        lstTollFreePrefixes.EndUpdate()

        ' For each prefix in the user's list
        If Not SelectedPrefixes Is Nothing Then
            Dim dst_index As Integer
            For dst_index = 0 To lstTollFreePrefixes.Items.Count - 1

                ' Check if it matches an item in the available prefixes
                Dim src_index As Integer
                For src_index = 0 To SelectedPrefixes.Count - 1
                    If SelectedPrefixes.Item(src_index).ID = CType(lstTollFreePrefixes.Items.Item(dst_index), DTollFreePrefix).ID Then

                        ' Select it if it does
                        lstTollFreePrefixes.SetSelected(dst_index, True)

                        ' Done
                        Exit For
                    End If
                Next
            Next
        End If

        GUIUpdate_TollFreePrefixes()

    End Sub

    ''' <summary>
    ''' Works as the barred prefixes tab does, matching STD prefixes by DSTDPrefix ID.
    ''' </summary>
    Private Sub PopulateGUI_STDPrefixesTab(ByVal SelectedPrefixes As DSTDPrefixCollection)

        ' Repopulate the list of STD prefixes, updating the selected ones
        lstSTDPrefixes.BeginUpdate()
        lstSTDPrefixes.Items.Clear()
        Dim index As Integer
        For index = 0 To m_d_std_prefixes_list.Count - 1
            lstSTDPrefixes.Items.Add(m_d_std_prefixes_list.Item(index))
        Next
        lstSTDPrefixes.DisplayMember = "Prefix"
        lstSTDPrefixes.EndUpdate()

        ' For each prefix in the user's list
        If Not SelectedPrefixes Is Nothing Then
            Dim dst_index As Integer
            For dst_index = 0 To lstSTDPrefixes.Items.Count - 1

                ' Check if it matches an item in the available prefixes
                Dim src_index As Integer
                For src_index = 0 To SelectedPrefixes.Count - 1
                    If SelectedPrefixes.Item(src_index).ID = CType(lstSTDPrefixes.Items.Item(dst_index), DSTDPrefix).ID Then

                        ' Select it if it does
                        lstSTDPrefixes.SetSelected(dst_index, True)

                        ' Done
                        Exit For
                    End If
                Next
            Next
        End If

        GUIUpdate_STDPrefixes()

    End Sub

    ''' <summary>Fills in the GUI with user's
    ''' Preset Number list.</summary>
    ''' <returns>A collection of strings describing each
    ''' error found.</returns>
    ''' <remarks></remarks>
    Private Function PopulateGUI_PresetNumbersTab() As ConfigErrorCollection
        Dim l_err_list As New ConfigErrorCollection

        ' Check for a map file mismatch
        ' A list that needs refactoring is refactored with the client ID before the grid is bound.
        ' An Invalid Mapping error is reported once the list is repaired.
        If m_d_preset_number_list.RefactorRequired() Then
            m_d_preset_number_list.Refactor(m_d_client.ID)
            l_err_list.Add(New ConfigError(tabPresetNumbers.Text & " Tab", "Invalid Mapping", Nothing))
        End If

        ' Create a table style for the grid, to set its header texts
        Dim l_table_style As New DataGridTableStyle
        Dim l_col_style As DataGridColumnStyle

        ' Do the Entry column
        l_col_style = New DataGridColumn_NumberBox(2)
        l_col_style.MappingName = "Entry"
        l_col_style.HeaderText = "Entry"
        l_table_style.GridColumnStyles.Add(l_col_style)

        ' Do the Value column
        l_col_style = New PresetNumbersDataGridColumn_Value
        l_col_style.Width = 100
        l_col_style.MappingName = "Value"
        l_col_style.HeaderText = "Phone Number"
        l_col_style.Alignment = HorizontalAlignment.Center
        l_table_style.GridColumnStyles.Add(l_col_style)

        ' Saved widths are looked up by grid name and column MappingName, so this must run after
        ' the mapping names are set.
        For Each l_col_style In l_table_style.GridColumnStyles
            m_ini_manager.GetValue(dgPresetNumbers.Name, l_col_style.MappingName, l_col_style.Width)
        Next

        ' Assign the table style to the grid
        l_table_style.MappingName = m_d_preset_number_list.GetType.Name
        ' Clearing first matters because the grid throws when given a second table style with the
        ' same mapping name, which would happen if this ran twice on the same grid. The style is
        ' added before DataSource is set, so it is in place when the grid binds.
        dgPresetNumbers.TableStyles.Clear()
        dgPresetNumbers.TableStyles.Add(l_table_style)

        ' Fill in the GUI with values from collection
        dgPresetNumbers.DataSource = m_d_preset_number_list

        Return l_err_list
    End Function

    ''' <summary>
    ''' Fills the cadence boxes, then selects the country whose default cadence equals all six
    ''' stored times, or [User Defined] if none does. Throws DLLConstantException if a country
    ''' default cannot be read.
    ''' </summary>
    Private Function PopulateGUI_CadenceSettingsTab() As ConfigErrorCollection
        Dim l_error_list As New ConfigErrorCollection

        ' Busy ON time
        numBusyOnTime.Minimum = DSystemSettings.CADENCETIME_MIN
        numBusyOnTime.Maximum = DSystemSettings.CADENCETIME_MAX
        ' A value accepted by IsValid_CadenceTime must also fit 0 to 9999, or Value throws. The
        ' defaults used in this method, 375, 375, 400, 200, 400 and 2000, all fit.
        If DSystemSettings.IsValid_CadenceTime(m_d_system_settings.BusyOnTime) Then
            ' Entry found
            numBusyOnTime.Value = m_d_system_settings.BusyOnTime
        Else
            ' Entry invalid, so form list & write default value to dat file
            m_d_system_settings.BusyOnTime = DSystemSettings.DEFAULT_BUSYONTIME
            numBusyOnTime.Value = m_d_system_settings.BusyOnTime
            l_error_list.Add(New ConfigError(tabCadenceSettings.Text & " Tab", _
             "Invalid " & lblBusyOnTime.Text, Nothing))
        End If

        ' Busy OFF time
        numBusyOffTime.Minimum = DSystemSettings.CADENCETIME_MIN
        numBusyOffTime.Maximum = DSystemSettings.CADENCETIME_MAX
        If DSystemSettings.IsValid_CadenceTime(m_d_system_settings.BusyOffTime) Then
            ' Entry found
            numBusyOffTime.Value = m_d_system_settings.BusyOffTime
        Else
            ' Entry invalid, so form list & write default value to dat file
            m_d_system_settings.BusyOffTime = DSystemSettings.DEFAULT_BUSYOFFTIME
            numBusyOffTime.Value = m_d_system_settings.BusyOffTime
            l_error_list.Add(New ConfigError(tabCadenceSettings.Text & " Tab", _
             "Invalid " & lblBusyOffTime.Text, Nothing))
        End If

        ' Ring ON time 1
        numRingOnTime1.Minimum = DSystemSettings.CADENCETIME_MIN
        numRingOnTime1.Maximum = DSystemSettings.CADENCETIME_MAX
        If DSystemSettings.IsValid_CadenceTime(m_d_system_settings.RingOnTime1) Then
            ' Entry found
            numRingOnTime1.Value = m_d_system_settings.RingOnTime1
        Else
            ' Entry invalid, so form list & write default value to dat file
            m_d_system_settings.RingOnTime1 = DSystemSettings.DEFAULT_RINGONTIME1
            numRingOnTime1.Value = m_d_system_settings.RingOnTime1
            l_error_list.Add(New ConfigError(tabCadenceSettings.Text & " Tab", _
             "Invalid " & lblRingOnTime1.Text, Nothing))
        End If

        ' Ring OFF time 1
        numRingOffTime1.Minimum = DSystemSettings.CADENCETIME_MIN
        numRingOffTime1.Maximum = DSystemSettings.CADENCETIME_MAX
        If DSystemSettings.IsValid_CadenceTime(m_d_system_settings.RingOffTime1) Then
            ' Entry found
            numRingOffTime1.Value = m_d_system_settings.RingOffTime1
        Else
            ' Entry invalid, so form list & write default value to dat file
            m_d_system_settings.RingOffTime1 = DSystemSettings.DEFAULT_RINGOFFTIME1
            numRingOffTime1.Value = m_d_system_settings.RingOffTime1
            l_error_list.Add(New ConfigError(tabCadenceSettings.Text & " Tab", _
             "Invalid " & lblRingOffTime1.Text, Nothing))
        End If

        ' Ring ON time 2
        numRingOnTime2.Minimum = DSystemSettings.CADENCETIME_MIN
        numRingOnTime2.Maximum = DSystemSettings.CADENCETIME_MAX
        If DSystemSettings.IsValid_CadenceTime(m_d_system_settings.RingOnTime2) Then
            ' Entry found
            numRingOnTime2.Value = m_d_system_settings.RingOnTime2
        Else
            ' Entry invalid, so form list & write default value to dat file
            m_d_system_settings.RingOnTime2 = DSystemSettings.DEFAULT_RINGONTIME2
            numRingOnTime2.Value = m_d_system_settings.RingOnTime2
            l_error_list.Add(New ConfigError(tabCadenceSettings.Text & " Tab", _
             "Invalid " & lblRingOnTime2.Text, Nothing))
        End If

        ' Ring OFF time 2
        numRingOffTime2.Minimum = DSystemSettings.CADENCETIME_MIN
        numRingOffTime2.Maximum = DSystemSettings.CADENCETIME_MAX
        If DSystemSettings.IsValid_CadenceTime(m_d_system_settings.RingOffTime2) Then
            ' Entry found
            numRingOffTime2.Value = m_d_system_settings.RingOffTime2
        Else
            ' Entry invalid, so form list & write default value to dat file
            m_d_system_settings.RingOffTime2 = DSystemSettings.DEFAULT_RINGOFFTIME2
            numRingOffTime2.Value = m_d_system_settings.RingOffTime2
            l_error_list.Add(New ConfigError(tabCadenceSettings.Text & " Tab", _
             "Invalid " & lblRingOffTime2.Text, Nothing))
        End If

        ' Check for Country match

        ' Get the names of the countries
        cboCountryCadence.Items.Add("[User Defined]")
        ' [User Defined] sits at index 0, and each country label read below is appended after it.
        ' That is why a matching country is selected as 1 + country further down.
        Dim i As Integer
        For i = 0 To m_count_country_tone - 1
            Dim l_len As Integer
            If MemoryMap.GetCountryToneLabelLength(i, l_len) Then
                Dim array(l_len - 1) As Byte
                If MemoryMap.GetCountryToneElement(i, "Label", array(0)) Then
                    Dim str As String = String.Empty
                    Dim l_index As Integer
                    For l_index = 0 To array.Length - 1
                        ' Labels end at the first 0 byte, and a buffer with no 0 byte is used
                        ' whole. Each byte becomes one character through Chr.
                        If array(l_index) = 0 Then Exit For
                        str = str & Chr(array(l_index))
                    Next
                    cboCountryCadence.Items.Add(str)
                End If
            End If
        Next
        ' Give the country code relevant to the user
        Dim country As Integer = m_d_system_settings.Country

        ' These six receive the default cadence of the user's country. Country is taken from the
        ' settings as it is and is not checked against m_count_country_tone.
        Dim busy_on_time As Integer
        Dim busy_off_time As Integer
        Dim ring_on_time1 As Integer
        Dim ring_on_time2 As Integer
        Dim ring_off_time1 As Integer
        Dim ring_off_time2 As Integer

        ' Any failed lookup throws DLLConstantException naming the element. The tab is then left
        ' with its combo box filled but nothing selected, and the errors gathered above are not
        ' returned.
        If Not MemoryMap.GetCountryToneElement(country, "BusyOnTime", _
                busy_on_time) Then
            Throw New DLLConstantException("BusyOnTime")
        End If

        If Not MemoryMap.GetCountryToneElement(country, "BusyOffTime", _
                busy_off_time) Then
            Throw New DLLConstantException("BusyOffTime")
        End If

        If Not MemoryMap.GetCountryToneElement(country, "RingOnTime1", _
                ring_on_time1) Then
            Throw New DLLConstantException("RingOnTime1")
        End If

        If Not MemoryMap.GetCountryToneElement(country, "RingOffTime1", _
                ring_off_time1) Then
            Throw New DLLConstantException("RingOffTime1")
        End If

        If Not MemoryMap.GetCountryToneElement(country, "RingOnTime2", _
                ring_on_time2) Then
            Throw New DLLConstantException("RingOnTime2")
        End If

        If Not MemoryMap.GetCountryToneElement(country, "RingOffTime2", _
                ring_off_time2) Then
            Throw New DLLConstantException("RingOffTime2")
        End If

        ' Check if the user's tones match the default.
        If m_d_system_settings.BusyOnTime = busy_on_time _
         AndAlso m_d_system_settings.BusyOffTime = busy_off_time _
         AndAlso m_d_system_settings.RingOnTime1 = ring_on_time1 _
         AndAlso m_d_system_settings.RingOffTime1 = ring_off_time1 _
         AndAlso m_d_system_settings.RingOnTime2 = ring_on_time2 _
         AndAlso m_d_system_settings.RingOffTime2 = ring_off_time2 Then
            ' Match found
            cboCountryCadence.SelectedIndex = 1 + country
            ' All six stored times must equal the country defaults, compared after any reset
            ' above. A match selects that country and locks the manual boxes. With no match, [User
            ' Defined] is chosen and grpCadences keeps the Enabled state it already had.
            grpCadences.Enabled = False
        Else
            ' Match not found
            cboCountryCadence.SelectedIndex = 0
        End If

        Return l_error_list
    End Function

    ''' <summary>
    ''' Follows the preset numbers tab: refactor if needed, then bind the list through a table style
    ''' with Start ID, End ID and Access Level columns.
    ''' </summary>
    Private Function PopulateGUI_PhoneAccessTab() As ConfigErrorCollection
        Dim l_err_list As New ConfigErrorCollection

        ' Check for a map file mismatch
        If m_d_phone_access_list.RefactorRequired() Then
            m_d_phone_access_list.Refactor(m_d_client.ID)
            l_err_list.Add(New ConfigError(tabPhoneAccess.Text & " Tab", "Invalid Mapping", Nothing))
        End If

        ' Create a table style for the grid, to set its header texts
        Dim l_table_style As New DataGridTableStyle
        Dim l_col_style As DataGridColumnStyle

        ' Start ID
        l_col_style = New AccessDataGridColumn_ID
        l_col_style.Width = 100
        l_col_style.MappingName = "StartID"
        l_col_style.HeaderText = "Start ID"
        l_table_style.GridColumnStyles.Add(l_col_style)

        ' End ID
        l_col_style = New AccessDataGridColumn_ID
        l_col_style.Width = 100
        l_col_style.MappingName = "EndID"
        l_col_style.HeaderText = "End ID"
        l_table_style.GridColumnStyles.Add(l_col_style)

        ' Access level
        l_col_style = New AccessDataGridColumn_PhoneAccessLevel
        l_col_style.Width = 100
        l_col_style.MappingName = "AccessLevel"
        l_col_style.HeaderText = "Access Level"
        l_table_style.GridColumnStyles.Add(l_col_style)

        For Each l_col_style In l_table_style.GridColumnStyles
            m_ini_manager.GetValue(dgPhoneAccess.Name, l_col_style.MappingName, l_col_style.Width)
        Next

        ' Assign the table style to the grid
        l_table_style.MappingName = m_d_phone_access_list.GetType.Name
        dgPhoneAccess.TableStyles.Clear()
        dgPhoneAccess.TableStyles.Add(l_table_style)

        ' Fill in the GUI with values from collection
        dgPhoneAccess.DataSource = m_d_phone_access_list

        Return l_err_list
    End Function

    ''' <summary>
    ''' Follows the phone access tab, but uses the transceiver access level column.
    ''' </summary>
    Private Function PopulateGUI_TxcvrAccessTab() As ConfigErrorCollection
        Dim l_err_list As New ConfigErrorCollection

        ' Check for a map file mismatch
        If m_d_txcvr_access_list.RefactorRequired() Then
            m_d_txcvr_access_list.Refactor(m_d_client.ID)
            l_err_list.Add(New ConfigError(tabTxcvrAccess.Text & " Tab", "Invalid Mapping", Nothing))
        End If

        ' Create a table style for the grid, to set its header texts
        Dim l_table_style As New DataGridTableStyle
        Dim l_col_style As DataGridColumnStyle

        ' Start ID
        l_col_style = New AccessDataGridColumn_ID
        l_col_style.Width = 100
        l_col_style.MappingName = "StartID"
        l_col_style.HeaderText = "Start ID"
        l_table_style.GridColumnStyles.Add(l_col_style)

        ' End ID
        l_col_style = New AccessDataGridColumn_ID
        l_col_style.Width = 100
        l_col_style.MappingName = "EndID"
        l_col_style.HeaderText = "End ID"
        l_table_style.GridColumnStyles.Add(l_col_style)

        ' Access level
        l_col_style = New AccessDataGridColumn_TxcvrAccessLevel
        l_col_style.Width = 100
        l_col_style.MappingName = "AccessLevel"
        l_col_style.HeaderText = "Access Level"
        l_table_style.GridColumnStyles.Add(l_col_style)

        For Each l_col_style In l_table_style.GridColumnStyles
            m_ini_manager.GetValue(dgTxcvrAccess.Name, l_col_style.MappingName, l_col_style.Width)
        Next

        ' Assign the table style to the grid
        l_table_style.MappingName = m_d_txcvr_access_list.GetType.Name
        dgTxcvrAccess.TableStyles.Clear()
        dgTxcvrAccess.TableStyles.Add(l_table_style)

        ' Fill in the GUI with values from collection
        dgTxcvrAccess.DataSource = m_d_txcvr_access_list

        Return l_err_list
    End Function

    ''' <summary>Fills in the GUI with user's
    ''' Secure Key list.</summary>
    ''' <returns>A collection of strings describing each
    ''' error found.</returns>
    ''' <remarks></remarks>
    Private Function PopulateGUI_SecureKeysTab() As ConfigErrorCollection
        Dim l_err_list As New ConfigErrorCollection

        ' Check for a map file mismatch
        If m_d_secure_key_list.RefactorRequired() Then
            m_d_secure_key_list.Refactor(m_d_client.ID)
            l_err_list.Add(New ConfigError(tabSecureKeys.Text & " Tab", "Invalid Mapping", Nothing))
        End If

        ' Create a table style for the grid, to set its header texts
        Dim l_table_style As New DataGridTableStyle
        Dim l_col_style As DataGridColumnStyle

        ' Start ID
        l_col_style = New SecureKeyDataGridColumn_ID
        ' No width is set on these columns, so they keep the default unless the saved value read
        ' below supplies one.
        l_col_style.MappingName = "StartID"
        l_col_style.HeaderText = "Start ID"
        l_table_style.GridColumnStyles.Add(l_col_style)

        ' End ID
        l_col_style = New SecureKeyDataGridColumn_ID
        l_col_style.MappingName = "EndID"
        l_col_style.HeaderText = "End ID"
        l_table_style.GridColumnStyles.Add(l_col_style)

        ' Key
        l_col_style = New SecureKeyDataGridColumn_Key
        l_col_style.MappingName = "Key"
        l_col_style.HeaderText = "SecureCall ID"
        l_table_style.GridColumnStyles.Add(l_col_style)

        For Each l_col_style In l_table_style.GridColumnStyles
            m_ini_manager.GetValue(dgSecureKeys.Name, l_col_style.MappingName, l_col_style.Width)
        Next

        ' Assign the table style to the grid
        l_table_style.MappingName = m_d_secure_key_list.GetType.Name
        dgSecureKeys.TableStyles.Clear()
        dgSecureKeys.TableStyles.Add(l_table_style)

        ' Fill in the GUI with values from collection
        dgSecureKeys.DataSource = m_d_secure_key_list

        Return l_err_list
    End Function

End Class
