''' <summary>
''' Prints a client's configuration as a paged text report on top of Tools.PrintDocument. At
''' construction it stores the group path, the client configuration form and a timestamp. When
''' printing begins, the BeginPrint handler formats every section of the report into lines and
''' queues them with AddLine. The PrintTitle handler draws a centred header block on the page and
''' uses the base class's page state (position, print area, font, format and remaining line count).
''' Every settings section reads SystemSettingsList(0), so the configuration must hold at least one
''' system settings entry before printing starts.
''' </summary>
Public Class docClient
    Inherits Tools.PrintDocument

    'Constructors
    Public Sub New(ByVal GroupFilename As String, ByVal GroupPath As String, ByVal ClientConfig As frmConfigWorker_Open, ByVal PageSettings As System.Drawing.Printing.PageSettings)
        ' The group file name and page settings go to the base document; only the path and the
        ' configuration are kept here.
        MyBase.New(GroupFilename, PageSettings)
        Me.m_group_path = GroupPath
        Me.m_data = ClientConfig
        ' The time is taken once at construction, so every title this document draws shows the
        ' same timestamp, not the time each page was printed.
        Me.m_datetime = Date.Now
    End Sub

    'Member Variables...
    Private m_group_path As String = String.Empty
    ''' <summary>
    ''' Source of every value in the report; BeginPrint reads its Client, channel, prefix, access,
    ''' key and settings lists.
    ''' </summary>
    Private m_data As frmConfigWorker_Open
    Private m_datetime As Date

    ''' <summary>
    ''' The Integer goes through an implicit Boolean conversion, so 0 gives "Disabled" and any
    ''' non-zero value, such as 1 or -1, gives "Enabled".
    ''' </summary>
    Private Function ValueToDisabledEnabledString(ByVal Value As Integer) As String
        If (Value) Then
            Return "Enabled"
        Else
            Return "Disabled"
        End If
    End Function

    ''' <summary>
    ''' Draws the header block from the current base position, one entry at a time, and stops as
    ''' soon as an entry will not fit in the lines left on the page.
    ''' </summary>
    Private Sub docClient_PrintTitle(ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles MyBase.PrintTitle
        Dim lines As New System.Collections.ArrayList()
        Dim i, linesleft As Integer
        Dim sz As SizeF
        ' A "-" entry is a marker that is later replaced by a row of "=" as wide as the print
        ' area.
        lines.Add("-")
        ' vbCrLf entries are measured and drawn like text, so each one advances the position and
        ' uses up page lines as a blank row.
        lines.Add(vbCrLf)
        lines.Add("2060 Remote Supervisory Software Client")
        lines.Add(vbCrLf)
        lines.Add(m_datetime.ToString())
        lines.Add(m_group_path)
        lines.Add(vbCrLf)
        lines.Add("-")
        lines.Add(vbCrLf)
        i = 0
        ' Both limits are checked because the page may run out of lines partway through the title.
        Do While ((i < lines.Count) AndAlso (m_remainingLines > 0))
            If (lines.Item(i) = "-") Then
                Dim sb As New System.Text.StringBuilder()
                ' Adds "=" one at a time and measures after each; the loop ends on the first
                ' string that needs more than one line in the print area.
                Do
                    sb.Append("=")
                    e.Graphics.MeasureString(sb.ToString(), Me.m_font, Me.m_printSize, Me.m_fmt, 0, linesleft)
                Loop While linesleft = 1
                ' Drops the last "=" that caused the wrap, so the row is the longest run that
                ' still fits on one line; a row that cannot fit one "=" would come out empty.
                lines.Item(i) = sb.ToString(0, sb.Length - 1)
            End If
            ' linesleft here is the number of lines the entry needs when wrapped to the print
            ' width, not what remains on the page.
            sz = e.Graphics.MeasureString(CType(lines.Item(i), String), m_font, m_printSize, m_fmt, 0, linesleft)
            ' Because the test uses >=, an entry that would take exactly the remaining lines is
            ' also left off.
            If (linesleft >= m_remainingLines) Then Exit Do
            ' Centres the entry horizontally; for example, a print width of 500 and a measured
            ' width of 300 place it 100 units in from the print area's left edge.
            m_pos.X = Me.m_printLoc.X + (Me.m_printSize.Width - sz.Width) / 2
            e.Graphics.DrawString(CType(lines.Item(i), String), Me.m_font, System.Drawing.Brushes.Black, Me.m_pos, Me.m_fmt)
            ' The base position and remaining-line count are advanced by the lines the entry used,
            ' so the body printed after the title starts below it.
            Me.m_pos.Y += m_font.GetHeight(e.Graphics) * linesleft
            Me.m_remainingLines -= linesleft
            i += 1
        Loop
    End Sub

    ''' <summary>
    ''' Builds the whole report as queued lines before any page is drawn; the base class then lays
    ''' them out across pages.
    ''' </summary>
    Private Sub docClient_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles MyBase.BeginPrint
        ' Client details are printed as stored, with no formatting beyond the label.
        MyBase.AddLine(String.Format("Client  Name:  {0}", m_data.Client.Name))
        MyBase.AddLine(String.Format("Email Address: {0}", m_data.Client.EmailAddress))
        MyBase.AddLine(String.Format("Phone:         {0}", m_data.Client.PhoneNumber))
        MyBase.AddLine(String.Format("Fax:           {0}", m_data.Client.FaxNumber))
        MyBase.AddLine(String.Format("Serial Number: {0}", m_data.Client.SerialNumber))
        ' The D4 format pads with zeros to four digits, so a pin of 42 prints as 0042; values with
        ' more digits print in full.
        MyBase.AddLine(String.Format("Access Pin:    {0:D4}", m_data.Client.RemoteAccessPin))
        MyBase.AddLine(String.Format("Hopping Code:  {0:D4}", m_data.Client.HoppingPrefix))
        MyBase.AddLine(String.Format("Secure Code:   {0:D4}", m_data.Client.ScramblerCode))
        ' The Selcall ID pads to only two digits, so 7 prints as 07.
        MyBase.AddLine(String.Format("Selcall ID:    {0:D2}", m_data.Client.SelcallID))
        MyBase.AddLine(String.Format("Six Digit ID:  {0:D4}", m_data.Client.SixDigitID))
        MyBase.AddLine(String.Format("Date Modified: {0}", m_data.Client.DateModified))
        MyBase.AddLine(String.Format("Date Created:  {0}", m_data.Client.DateCreated))

        MyBase.AddLine(vbCrLf)
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine("CHANNELS")
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine(String.Format("Channel     RXFreq     TXFreq OperatingMode PowerSetting Antenna SelcallFormat"))
        ' Columns are fixed-width so they line up under the header text above, which is spaced to
        ' the same widths.
        For Each chan As DAL.DChannel In m_data.ChannelList
            ' Frequencies are divided by 1000.0 and shown with three decimals and grouping; for
            ' example, 12345678 prints as 12,345.678, right-aligned in ten characters.
            MyBase.AddLine(String.Format("{0,7} {1,10:#,###0.000} {2,10:#,###0.000} {3,13} {4,12} {5,7} {6,13}", _
                chan.ChannelNumber, _
                chan.RXFrequency / 1000.0, _
                chan.TXFrequency / 1000.0, _
                DAL.DChannel.ModeEnumToString(chan.Mode), _
                DAL.DChannel.PowerEnumToString(chan.PowerSelect), _
                DAL.DChannel.AntennaEnumToString(chan.Antenna), _
                DAL.DChannel.SelcallTypeEnumToString(chan.SelcallType)))
        Next

        MyBase.AddLine(vbCrLf)
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine("SCAN TABLE")
        MyBase.AddLine(LINE_SEPARATOR)
        ' Only the first system settings entry is used for every setting in this and later
        ' sections; an empty list makes this line fail.
        MyBase.AddLine(String.Format("Scan Dwell:       {0}", _
            DAL.DSystemSettings.ScanDwellToString(m_data.SystemSettingsList(0).ScanDwell)))
        MyBase.AddLine(String.Format("Scan Resume Time: {0}", _
            DAL.DSystemSettings.ScanResumeTimeToString(m_data.SystemSettingsList(0).ScanResumeTime)))
        MyBase.AddLine(String.Format("Scan on Startup:  {0}", _
            Me.ValueToDisabledEnabledString(m_data.SystemSettingsList(0).StartupScan)))
        MyBase.AddLine(String.Format("Scan Mute:        {0}", _
            Me.ValueToDisabledEnabledString(m_data.SystemSettingsList(0).ScanMute)))
        ' An empty list still prints the label so the section is never blank; otherwise the first
        ' channel sits on the label line and the rest are indented under it.
        If (m_data.ScanTableElementList.Count = 0) Then
            MyBase.AddLine(String.Format("Scan Channels:    "))
        Else
            MyBase.AddLine(String.Format("Scan Channels:    {0}", m_data.ScanTableElementList(0).ChannelNumber))
            Dim i As Integer
            For i = 1 To m_data.ScanTableElementList.Count - 1
                MyBase.AddLine(String.Format("                  {0}", m_data.ScanTableElementList(i).ChannelNumber))
            Next
        End If

        MyBase.AddLine(vbCrLf)
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine("STANDARD SETTINGS")
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine(vbCrLf)
        MyBase.AddLine("DISPLAY OPTIONS")
        MyBase.AddLine(String.Format("Backlight Level:     {0}", _
            DAL.DSystemSettings.BacklightLevelToString(m_data.SystemSettingsList(0).BacklightLevel)))
        MyBase.AddLine(String.Format("Backlight Timeout:   {0}", _
            DAL.DSystemSettings.BacklightTimeoutToString(m_data.SystemSettingsList(0).BacklightTimeout)))

        MyBase.AddLine(vbCrLf)
        MyBase.AddLine("GENERAL")
        MyBase.AddLine(String.Format("Automatic VOX:       {0}", _
            Me.ValueToDisabledEnabledString(m_data.SystemSettingsList(0).AutoVox)))
        MyBase.AddLine(String.Format("VOX Timeout:         {0}", _
            DAL.DSystemSettings.VOXTimeoutToString(m_data.SystemSettingsList(0).VoxTimeout)))
        MyBase.AddLine(String.Format("VOX Hang Time:       {0}", _
            DAL.DSystemSettings.VOXHangTimeToString(m_data.SystemSettingsList(0).VoxHangTime)))
        MyBase.AddLine(String.Format("VOX Sensitivity:     {0}", _
            DAL.DSystemSettings.VOXSensitivityToString(m_data.SystemSettingsList(0).VoxSensitivity)))
        MyBase.AddLine(String.Format("Charging Method:     {0}", _
            DAL.DSystemSettings.ChargingMethodToString(m_data.SystemSettingsList(0).ChargingMethod)))
        MyBase.AddLine(String.Format("ALE Enabled:         {0}", _
            Me.ValueToDisabledEnabledString(m_data.SystemSettingsList(0).ALEEnabled)))

        MyBase.AddLine(vbCrLf)
        MyBase.AddLine("AUDIO SETTINGS")
        MyBase.AddLine(String.Format("Rx/Tx Config:        {0}", _
            DAL.DSystemSettings.RxTxConfigToString(m_data.SystemSettingsList(0).RemoteConfiguration)))
        MyBase.AddLine(String.Format("Local LineOut Level: {0}", _
            DAL.DSystemSettings.LocalLineOutLevelToString(m_data.SystemSettingsList(0).LineOutLevelLocal)))
        MyBase.AddLine(String.Format("Local LineIn Level:  {0}", _
            DAL.DSystemSettings.LocalLineInLevelToString(m_data.SystemSettingsList(0).LineInLevelLocal)))
        MyBase.AddLine(String.Format("Aux LineOut Level:   {0}", _
            DAL.DSystemSettings.AuxLineOutLevelToString(m_data.SystemSettingsList(0).LineOutLevelAux)))
        MyBase.AddLine(String.Format("Noise Reduction:     {0}", _
            DAL.DSystemSettings.NoiseReductionLevelToString(m_data.SystemSettingsList(0).NoiseReductionLevel)))

        MyBase.AddLine(vbCrLf)
        MyBase.AddLine("SELCALL SETTINGS")
        MyBase.AddLine(String.Format("Periodic Beacon:     {0}", _
            DAL.DSystemSettings.PeriodicBeaconToString(m_data.SystemSettingsList(0).PeriodicBeacon)))

        MyBase.AddLine(vbCrLf)
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine("PHONE SETTINGS")
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine(String.Format("Dialling Method:    {0}", _
            DAL.DSystemSettings.DiallingMethodToString(m_data.SystemSettingsList(0).DiallingMethod)))
        MyBase.AddLine(String.Format("Dial Tone Wait:     {0}", _
            DAL.DSystemSettings.DialToneWaitToString(m_data.SystemSettingsList(0).DialToneWait)))
        MyBase.AddLine(String.Format("DTMF Tone Length:   {0}", _
            DAL.DSystemSettings.DTMFToneLengthToString(m_data.SystemSettingsList(0).DTMFToneLength)))
        MyBase.AddLine(String.Format("Wait For Ring:      {0}", _
            DAL.DSystemSettings.WaitForRingToString(m_data.SystemSettingsList(0).WaitForRing)))
        MyBase.AddLine(String.Format("Line Reversal:      {0}", _
            Me.ValueToDisabledEnabledString(m_data.SystemSettingsList(0).LineReversal)))
        MyBase.AddLine(String.Format("Wait For Answer:    {0}", _
            DAL.DSystemSettings.WaitForAnswerToString(m_data.SystemSettingsList(0).WaitForAnswer)))
        MyBase.AddLine(String.Format("Ring Till Answer:   {0}", _
            DAL.DSystemSettings.RingTillAnswerToString(m_data.SystemSettingsList(0).RingTillAnswer)))
        MyBase.AddLine(String.Format("Ring Till Hangup:   {0}", _
            DAL.DSystemSettings.RingTillHangupToString(m_data.SystemSettingsList(0).RingTillHangup)))
        MyBase.AddLine(String.Format("Call Length:        {0}", _
            DAL.DSystemSettings.CallLengthToString(m_data.SystemSettingsList(0).CallLength)))
        MyBase.AddLine(String.Format("Hangup Counts:      {0}", _
            DAL.DSystemSettings.HangupCountsToString(m_data.SystemSettingsList(0).HangupCounts)))
        MyBase.AddLine(String.Format("PABX Prefix:        {0}", _
            m_data.SystemSettingsList(0).PABXPrefix))
        MyBase.AddLine(String.Format("Telcall Num Length: {0}", _
            DAL.DSystemSettings.TelcallNumLengthToString(m_data.SystemSettingsList(0).TelcallNumberLength)))
        MyBase.AddLine(String.Format("STD Num Length:     {0}", _
            DAL.DSystemSettings.STDNumLengthToString(m_data.SystemSettingsList(0).STDDigits)))

        MyBase.AddLine(vbCrLf)
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine("PREFIXES")
        MyBase.AddLine(LINE_SEPARATOR)
        ' Each prefix list uses the same layout as the scan channels: the label alone when empty,
        ' otherwise the first prefix beside the label and the rest aligned beneath.
        If (m_data.BarredPrefixList.Count = 0) Then
            MyBase.AddLine(String.Format("Barred:    "))
        Else
            MyBase.AddLine(String.Format("Barred:    {0}", m_data.BarredPrefixList.Item(0).Prefix))
            Dim i As Integer
            For i = 1 To m_data.BarredPrefixList.Count - 1
                MyBase.AddLine(String.Format("           {0}", m_data.BarredPrefixList.Item(i).Prefix))
            Next
        End If
        MyBase.AddLine(vbCrLf)
        If (m_data.TollFreePrefixList.Count = 0) Then
            MyBase.AddLine(String.Format("Toll Free: "))
        Else
            MyBase.AddLine(String.Format("Toll Free: {0}", m_data.TollFreePrefixList.Item(0).Prefix))
            Dim i As Integer
            For i = 1 To m_data.TollFreePrefixList.Count - 1
                MyBase.AddLine(String.Format("           {0}", m_data.TollFreePrefixList.Item(i).Prefix))
            Next
        End If
        MyBase.AddLine(vbCrLf)
        If (m_data.STDPrefixList.Count = 0) Then
            MyBase.AddLine(String.Format("STD:       "))

        Else
            MyBase.AddLine(String.Format("STD:       {0}", m_data.STDPrefixList.Item(0).Prefix))
            Dim i As Integer
            For i = 1 To m_data.STDPrefixList.Count - 1
                MyBase.AddLine(String.Format("           {0}", m_data.STDPrefixList.Item(i).Prefix))
            Next
        End If
        MyBase.AddLine(vbCrLf)

        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine("PRESET NUMBERS")
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine(String.Format("Entry Phone Number"))
        For Each psn As DAL.DPresetNumber In m_data.PresetNumberList
            ' An empty stored number prints as "Empty", so each preset entry always has a visible
            ' value.
            If (psn.Value = "") Then
                ' The entry is zero-padded to two digits and right-aligned in five characters, so
                ' entry 3 prints as "   03".
                MyBase.AddLine(String.Format("{0,5:D2} {1}", _
                    psn.Entry, _
                    "Empty"))
            Else
                MyBase.AddLine(String.Format("{0,5:D2} {1}", _
                    psn.Entry, _
                    psn.Value))
            End If
        Next

        MyBase.AddLine(vbCrLf)
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine("CADENCE SETTINGS")
        MyBase.AddLine(LINE_SEPARATOR)
        ' The With block reads the stored cadence times, which are compared with the built-in tone
        ' table for the stored country.
        With m_data.SystemSettingsList(0)
            ' Get the correct tone values from the DLL.
            Dim country As Integer = m_data.SystemSettingsList(0).Country
            Dim busyOnTime, busyOffTime, ringOnTime1, ringOffTime1, _
                ringOnTime2, ringOffTime2 As Integer
            ' Each lookup writes its value into the ByRef variable; if any of the six fails, a
            ' DLLConstantException naming the element stops the whole report.
            If (MemoryMap.GetCountryToneElement(country, "BusyOnTime", _
                busyOnTime) = False) Then _
                Throw New DLLConstantException("BusyOnTime")
            If (MemoryMap.GetCountryToneElement(country, "BusyOffTime", _
                busyOffTime) = False) Then _
                Throw New DLLConstantException("BusyOffTime")
            If (MemoryMap.GetCountryToneElement(country, "RingOnTime1", _
                ringOnTime1) = False) Then _
                Throw New DLLConstantException("RingOnTime1")
            If (MemoryMap.GetCountryToneElement(country, "RingOffTime1", _
                ringOffTime1) = False) Then _
                Throw New DLLConstantException("RingOffTime1")
            If (MemoryMap.GetCountryToneElement(country, "RingOnTime2", _
                ringOnTime2) = False) Then _
                Throw New DLLConstantException("RingOnTime2")
            If (MemoryMap.GetCountryToneElement(country, "RingOffTime2", _
                ringOffTime2) = False) Then _
                Throw New DLLConstantException("RingOffTime2")

            ' See whether the values match a country value.  If they are all the same, then
            ' it matches.
            If (.BusyOnTime = busyOnTime AndAlso _
                .BusyOffTime = busyOffTime AndAlso _
                .RingOnTime1 = ringOnTime1 AndAlso _
                .RingOffTime1 = ringOffTime1 AndAlso _
                .RingOnTime2 = ringOnTime2 AndAlso _
                .RingOffTime2 = ringOffTime2) Then

                'The current settings match one of the country codes.
                'Find out the label length.
                Dim labelLength As Integer
                ' Reached only when all six stored times equal the country's table values; if the
                ' label length lookup fails, no Country Cadence line is printed at all.
                If (MemoryMap.GetCountryToneLabelLength(.Country, labelLength)) Then

                    'Retrieve the label
                    Dim label(labelLength - 1) As Byte
                    ' The first element of a buffer sized to the label length is passed by
                    ' reference for the lookup to fill.
                    If (MemoryMap.GetCountryToneElement(.Country, "Label", label(0))) Then

                        Dim labelString As String = String.Empty
                        Dim i As Integer = 0
                        ' The label is read as single-byte characters up to the first zero byte or
                        ' the end of the buffer, whichever comes first.
                        Do While ((i < label.Length) AndAlso (label(i) <> 0))
                            labelString += Chr(label(i))
                            i += 1
                        Loop

                        MyBase.AddLine(String.Format("Country Cadence: {0}", labelString))
                    End If
                End If

            Else

                'The current settings did not match any of the countries.
                MyBase.AddLine(String.Format("Country Cadence: [User Defined]"))
            End If
            ' The six stored times are printed whether they matched a country or are user defined.
            MyBase.AddLine(String.Format("Busy On Time:    {0}", .BusyOnTime))
            MyBase.AddLine(String.Format("Busy Off Time:   {0}", .BusyOffTime))
            MyBase.AddLine(String.Format("Ring On Time 1:  {0}", .RingOnTime1))
            MyBase.AddLine(String.Format("Ring Off Time 1: {0}", .RingOffTime1))
            MyBase.AddLine(String.Format("Ring On Time 2:  {0}", .RingOnTime2))
            MyBase.AddLine(String.Format("Ring Off Time 2: {0}", .RingOffTime2))
        End With

        MyBase.AddLine(vbCrLf)
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine("PHONE ACCESS")
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine(String.Format("Start ID   End ID Access Level"))
        For Each pa As DAL.DPhoneAccessItem In m_data.PhoneAccessList
            ' The digit count in the format comes from each item's IDLength; for example, IDLength
            ' 3 gives "{0,8:D3}", so ID 7 prints as 007 right-aligned in eight characters.
            MyBase.AddLine(String.Format("{0,8:D" & pa.IDLength & "} {1,8:D" & pa.IDLength & "} {2}", _
                pa.StartID, pa.EndID, DAL.DPhoneAccessItem.AccessLevelToString(pa.AccessLevel)))
        Next

        MyBase.AddLine(vbCrLf)
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine("TXCVR ACCESS")
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine(String.Format("Start ID   End ID Access Level"))
        For Each ta As DAL.DTxcvrAccessItem In m_data.TxcvrAccessList
            ' Transceiver access ranges use the same per-item ID padding as phone access.
            MyBase.AddLine(String.Format("{0,8:D" & ta.IDLength & "} {1,8:D" & ta.IDLength & "} {2}", _
                ta.StartID, ta.EndID, DAL.DTxcvrAccessItem.AccessLevelToString(ta.AccessLevel)))
        Next

        MyBase.AddLine(vbCrLf)
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine("SECURE KEYS")
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine(String.Format("Start ID   End ID SecureCall ID"))
        For Each sk As DAL.DSecureKeyItem In m_data.SecureKeyList
            ' Key ranges use the same per-item ID padding, and the key itself is zero-padded to
            ' four digits in a 13-character column under its header.
            MyBase.AddLine(String.Format("{0,8:D" & sk.IDLength & "} {1,8:D" & sk.IDLength & "} {2,13:D4}", _
                sk.StartID, sk.EndID, sk.Key))
        Next

        MyBase.AddLine(vbCrLf)
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine("ALE PHONE ACCESS")
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine(String.Format("Address ID Access Level"))
        For Each ale As DAL.DALEPhoneAccessItem In m_data.ALEPhoneAccessList
            ' The ALE slot is zero-padded to two digits and right-aligned under the ten-character
            ' Address ID header.
            MyBase.AddLine(String.Format("{0,10:D2} {1}", _
                ale.Slot, DAL.DALEPhoneAccessItem.AccessLevelToString(ale.AccessLevel)))
        Next

        MyBase.AddLine(vbCrLf)
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine("ALE TXCVR ACCESS")
        MyBase.AddLine(LINE_SEPARATOR)
        MyBase.AddLine(String.Format("Address ID Access Level"))
        For Each ale As DAL.DALETxcvrAccessItem In m_data.ALETxcvrAccessList
            ' ALE transceiver entries share the phone access layout and convert their access level
            ' with their own item type.
            MyBase.AddLine(String.Format("{0,10:D2} {1}", _
                ale.Slot, DAL.DALETxcvrAccessItem.AccessLevelToString(ale.AccessLevel)))
        Next

    End Sub

End Class
