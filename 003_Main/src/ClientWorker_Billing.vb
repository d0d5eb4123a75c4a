' Downloads a device's billing log over a COM transport and saves it as a CSV file. Start reads
' two size constants from MemoryMap and downloads a high-byte-first entry count. It then downloads
' count times entry-size bytes, with each download going through Start_DownloadData's retry loop.
' CreateBillingFile loads those bytes into MemoryMap and asks the user for a file name. It then
' reads each entry's fields, decoding packed BCD time and caller id values, and appends one quoted
' CSV row per entry. Fields that cannot be read are collected in m_warning_list, which Start
' recreates on every run and ConstructWarningMessage turns into display text.
Imports System.IO
Imports Series_2000_Controls

Public Class ClientWorker_Billing
    Inherits Worker

    ''' <summary>
    ''' The three encodings a caller id can arrive in, told apart in CreateBillingFile by the 0xFF
    ''' fill bytes above the digits.
    ''' </summary>
    Private Enum CallerSelfIdTypeEnum
        CALLERSELFIDTYPE_4DIGIT
        CALLERSELFIDTYPE_6DIGIT
        CALLERSELFIDTYPE_ALE
    End Enum

    Private WithEvents m_com_transport As Comms.ComTransport
    ''' <summary>
    ''' One CRLF-terminated line per element that could not be read; replaced with a new list at the
    ''' start of each Start.
    ''' </summary>
    Private m_warning_list As ArrayList
    ''' <summary>
    ''' Used only to pick the save dialog's initial directory.
    ''' </summary>
    Private m_group_path As String

    Public Sub New(ByVal Title As String, ByVal GroupPath As String, ByVal COMTransport As Comms.ComTransport)
        MyBase.New(Title)
        m_group_path = GroupPath
        m_com_transport = COMTransport
    End Sub


    Public ReadOnly Property WarningList() As ArrayList
        Get
            Return m_warning_list
        End Get
    End Property

    ''' <summary>
    ''' Treats the low eight nibbles as decimal digits, least significant first, each weighted by
    ''' the next power of ten; e.g. &amp;H1234 gives 4 + 3*10 + 2*100 + 1*1000 = 1234. Nibbles above
    ''' 9 are not rejected (&amp;H1A gives 10 + 10 = 20), and bits above the eighth nibble are
    ''' ignored.
    ''' </summary>
    Public Shared Function PackedBcdToLong(ByVal Num As Long) As Long
        Dim digit, retval, tens As Long
        Dim i As Integer

        retval = 0
        tens = 1
        For i = 0 To 7
            digit = Num And &HFL
            retval = retval + (digit * tens)
            tens = tens * 10
            Num = Num >> 4
        Next i

        PackedBcdToLong = retval
    End Function

    ''' <summary>
    ''' Maps each byte to one character with Chr, stopping at the first zero byte or the end of the
    ''' array; an empty array or a leading zero gives an empty string.
    ''' </summary>
    Public Shared Function ByteArrayToString(ByVal myByteArray() As Byte) As String
        Dim idx As Integer
        Dim strTemp As String

        strTemp = String.Empty

        For idx = 0 To myByteArray.Length - 1
            If myByteArray(idx) = 0 Then Exit For

            strTemp = strTemp & Chr(myByteArray(idx))
        Next

        ByteArrayToString = strTemp
    End Function

    ''' <summary>
    ''' Builds a mask of IdLength nibbles (length 4 gives &amp;HFFFF) to drop the fill above the id,
    ''' then decodes the rest as BCD; e.g. &amp;HFF1234 with length 4 gives 1234.
    ''' </summary>
    Public Shared Function ParseAccessId(ByVal AccessId As Integer, ByVal IdLength As Integer) As Integer
        Dim bitmask, i As Integer

        bitmask = 0

        For i = 0 To IdLength - 1
            bitmask = bitmask << 4
            bitmask = bitmask + &HF
        Next

        ParseAccessId = CInt(PackedBcdToLong(AccessId And bitmask))
    End Function

    ''' <summary>
    ''' A 4-digit id has its third byte filled with &amp;HFF; e.g. &amp;HFF1234 gives 4, while
    ''' &amp;H123456 gives 6.
    ''' </summary>
    Public Shared Function ParseIdLength(ByVal StartId As Integer) As Integer
        If (StartId And &HFF0000) = &HFF0000 Then
            Return 4
        End If

        Return 6
    End Function

    ''' <summary>
    ''' Appends the stored warnings after a fixed header, each already ending in CRLF. At index 19
    ''' it adds an overflow note and stops, so at most 19 warnings are shown and the note appears
    ''' only when there are 20 or more.
    ''' </summary>
    Public Function ConstructWarningMessage() As String
        Dim msg As String
        Dim idx As Integer

        msg = "Some data could not be extracted and has been defaulted..." & vbCrLf & vbCrLf

        For idx = 0 To m_warning_list.Count - 1
            If idx = 19 Then
                msg = msg & vbCrLf & "(more warnings than can be displayed)"
                Exit For
            End If

            msg = msg & m_warning_list(idx)
        Next

        Return msg
    End Function

    ''' <summary>
    ''' The element name is wrapped in double quotes and the line ends in CR LF so the warnings can
    ''' be concatenated directly.
    ''' </summary>
    Private Sub AddWarningToList(ByVal MissingElement As String)
        m_warning_list.Add(String.Format("Unable to find element {0}" & Chr(13) & Chr(10), """" & MissingElement & """"))
    End Sub

    ''' <summary>
    ''' Forwards the transport's task text into the worker so progress reporting follows the
    ''' download.
    ''' </summary>
    Private Sub m_com_device_CurrentTaskChanged(ByVal Value As String) Handles m_com_transport.TaskChanged
        CurrentTask = Value
    End Sub

    ''' <summary>
    ''' Forwards the transport's percentage into the worker's progress.
    ''' </summary>
    Private Sub m_com_device_PercentCompleteChanged(ByVal Value As Integer) Handles m_com_transport.PercentChanged
        PercentComplete = Value
    End Sub

    ''' <summary>
    ''' Public access to the base class's cancellation flag.
    ''' </summary>
    Public Function IsTaskCancelled() As Boolean
        Return MyBase.TaskCancelled()
    End Function

    Private Sub CreateBillingFile(ByVal SourceData As String, ByVal BillingEntries As Integer, ByVal DLL As MemoryMap)
        Dim dwTime As Integer
        Dim dwCallerSelfId As Integer
        Dim chCallerSelfIdType As CallerSelfIdTypeEnum
        Dim dwCallPulses As Integer
        Dim dwDuration As Integer
        Dim dwCallType As Integer
        Dim dwHangup As Integer
        Dim chPhoneNumber As String

        Dim sec, min, hr, day, dt, mth, yr As Integer
        Dim idx As Integer
        Dim validRecord As Boolean
        Dim bData() As Byte
        Dim fs As FileStream
        Dim wData() As Byte
        Dim bill As String

        Try
            ' Each character of the downloaded string holds one raw byte, so Asc turns it back
            ' into a byte; an empty string yields a zero-length array, caught just below.
            ReDim bData(SourceData.Length - 1)

            For idx = 0 To SourceData.Length - 1
                bData(idx) = Asc(SourceData.Chars(idx))
            Next

            ' With no bytes there is nothing to map, so the task fails before any dialog is shown.
            If bData.Length = 0 Then
                SetTaskAsFailed("No Billing Data Available")
                Exit Sub
            End If

            'Create Memory Map
            MemoryMap.WriteBillingMemoryMap(bData(0), bData.Length)

            'Creating New File
            Dim FileSaveDialog As New SaveFileDialog
            FileSaveDialog.Title = "New Billing File"
            FileSaveDialog.Filter = "Billing File (*.csv)|*.csv|All Files (*.*)|*.*"
            FileSaveDialog.InitialDirectory = Path.GetDirectoryName(m_group_path)
            FileSaveDialog.RestoreDirectory = False
            FileSaveDialog.ShowDialog()
            ' An empty file name means the dialog was dismissed without a choice; this is treated
            ' as cancellation and no file is written.
            If FileSaveDialog.FileName = String.Empty Then
                TaskCancelled = True
                Exit Sub
            End If
            Application.DoEvents()

            ' Header row; its eight column names are in the same order as the fields appended for
            ' each entry below.
            bill = String.Format("{0},{1},{2},{3},{4},{5},{6},{7}" & Chr(13) & Chr(10),
                                 """CallType""", """Time""", """CallerSelfIdType""", """CallerSelfId""",
                                 """Duration""", """CallPulses""", """Hangup""", """PhoneNumber""")
            ' ReadBillingEntry selects the entry that the following Get calls read their fields
            ' from.
            For idx = 0 To BillingEntries - 1
                MemoryMap.ReadBillingEntry(idx)
                validRecord = True

                ' ================================
                ' == Retrieve Billing Call Type ==
                ' ================================
                If Not MemoryMap.GetBillingEntryElement("CallType", dwCallType) Then
                    AddWarningToList("CallType")
                End If

                ' =======================
                ' == Retrieve seconds ==
                ' =======================
                If MemoryMap.GetBillingEntryTimeElement("seconds", dwTime) Then
                    ' Seconds are used as a plain binary value, while minutes through year are
                    ' decoded from packed BCD; e.g. a minutes value of &H45 becomes 45.
                    sec = dwTime
                Else
                    AddWarningToList("seconds")
                End If

                ' =======================
                ' == Retrieve minutes ==
                ' =======================
                If MemoryMap.GetBillingEntryTimeElement("minutes", dwTime) Then
                    min = CInt(PackedBcdToLong(dwTime))
                Else
                    AddWarningToList("minutes")
                End If

                ' =======================
                ' == Retrieve hours ==
                ' =======================
                If MemoryMap.GetBillingEntryTimeElement("hours", dwTime) Then
                    hr = CInt(PackedBcdToLong(dwTime))
                Else
                    AddWarningToList("hours")
                End If

                ' =======================
                ' == Retrieve day ==
                ' =======================
                If MemoryMap.GetBillingEntryTimeElement("day", dwTime) Then
                    day = CInt(PackedBcdToLong(dwTime))
                Else
                    AddWarningToList("day")
                End If

                ' =======================
                ' == Retrieve date ==
                ' =======================
                If MemoryMap.GetBillingEntryTimeElement("date", dwTime) Then
                    dt = CInt(PackedBcdToLong(dwTime))
                Else
                    AddWarningToList("date")
                End If

                ' =======================
                ' == Retrieve month ==
                ' =======================
                If MemoryMap.GetBillingEntryTimeElement("month", dwTime) Then
                    mth = CInt(PackedBcdToLong(dwTime))
                Else
                    AddWarningToList("month")
                End If

                ' =======================
                ' == Retrieve year ==
                ' =======================
                If MemoryMap.GetBillingEntryTimeElement("year", dwTime) Then
                    ' The year holds two BCD digits counted from 2000, so 00 to 99 map to 2000 to
                    ' 2099.
                    yr = CInt(2000 + PackedBcdToLong(dwTime))
                Else
                    AddWarningToList("year")
                End If


                ' =================================
                ' == Retrieve CallerSelfId Value ==
                ' =================================
                If MemoryMap.GetBillingEntryElement("CallerSelfId", dwTime) Then

                    ' The ALE test must come first: &HFFFF12 also has &HFF in its third byte and
                    ' would otherwise be taken as 4-digit. With &HFFFF12, the ALE id is 12; with
                    ' &HFF1234, the 4-digit id is 1234; with &H123456, the 6-digit id is 123456.
                    If (dwTime >> 8) = &HFFFFL Then
                        chCallerSelfIdType = CallerSelfIdTypeEnum.CALLERSELFIDTYPE_ALE
                        dwCallerSelfId = CInt(PackedBcdToLong(dwTime And &HFFL))

                    ElseIf (dwTime >> 16) = &HFFL Then
                        chCallerSelfIdType = CallerSelfIdTypeEnum.CALLERSELFIDTYPE_4DIGIT
                        dwCallerSelfId = CInt(PackedBcdToLong(dwTime And &HFFFFL))

                    Else
                        chCallerSelfIdType = CallerSelfIdTypeEnum.CALLERSELFIDTYPE_6DIGIT
                        dwCallerSelfId = CInt(PackedBcdToLong(dwTime And &HFFFFFFL))
                    End If
                Else
                    AddWarningToList("CallerSelfId")
                End If

                ' ===========================
                ' == Retrieve Duration ==
                ' ===========================
                If Not MemoryMap.GetBillingEntryElement("Duration", dwDuration) Then
                    AddWarningToList("Duration")
                End If

                ' ===========================
                ' == Retrieve Call Pulses ==
                ' ===========================
                If Not MemoryMap.GetBillingEntryElement("CallPulses", dwCallPulses) Then
                    AddWarningToList("CallPulses")
                End If

                ' ======================
                ' == Retrieve Hangup ==
                ' ======================
                If Not MemoryMap.GetBillingEntryElement("Hangup", dwHangup) Then
                    AddWarningToList("Hangup")
                End If

                ' ============================
                ' == Retrieve Phone Number ==
                ' ============================
                Dim bPhoneNumberData(15) As Byte
                ' The 16-byte buffer is passed through its first element for MemoryMap to fill.
                If MemoryMap.GetBillingEntryElement("PhoneNumber", bPhoneNumberData(0)) Then

                    ' Zeroes everything from the first non-digit byte onward, so only the leading
                    ' run of ASCII digits survives; e.g. "0412" followed by &HFF bytes becomes
                    ' "0412".
                    For i As Integer = 0 To bPhoneNumberData.Length - 1
                        If Not Char.IsDigit(Chr(bPhoneNumberData(i))) Then
                            For j As Integer = i To bPhoneNumberData.Length - 1
                                bPhoneNumberData(j) = &H0
                            Next
                            Exit For
                        End If
                    Next

                    ' A non-digit in the first byte leaves the whole buffer zeroed, which gives an
                    ' empty number.
                    If bPhoneNumberData(0) = &H0 Then
                        chPhoneNumber = String.Empty
                    Else
                        chPhoneNumber = ByteArrayToString(bPhoneNumberData)
                    End If
                Else
                    AddWarningToList("PhoneNumber")
                End If

                ' Convert all the retrieved information into the billing dump
                bill = bill & """"
                ' Codes outside 0 to 4 leave the call type empty between its quotes.
                Select Case dwCallType
                    Case 0
                        bill = bill & "Local"
                    Case 1
                        bill = bill & "STD"
                    Case 2
                        bill = bill & "TollFree"
                    Case 3
                        bill = bill & "LongDistance"
                    Case 4
                        bill = bill & "Barred"
                End Select

                bill = bill & """"
                bill = bill & ","
                bill = bill & """"

                ' Out-of-range parts, such as month 0 or hour 25, make the DateTime constructor
                ' throw; the exception is swallowed and the Time column stays empty. ToString
                ' formats with the current culture.
                Try
                    Dim dateval As DateTime = New DateTime(yr, mth, dt, hr, min, sec)
                    bill = bill & String.Format("{0}", dateval.ToString)
                Catch ex As ArgumentOutOfRangeException
                End Try

                bill = bill & """"
                bill = bill & ","
                bill = bill & """"
                If validRecord Then
                    ' The type label and the zero padding below both follow the encoding chosen
                    ' when the caller id was decoded.
                    Select Case chCallerSelfIdType
                        Case CallerSelfIdTypeEnum.CALLERSELFIDTYPE_4DIGIT
                            bill = bill & "Selcall"
                        Case CallerSelfIdTypeEnum.CALLERSELFIDTYPE_6DIGIT
                            bill = bill & "Six Digit"
                        Case CallerSelfIdTypeEnum.CALLERSELFIDTYPE_ALE
                            bill = bill & "ALE"
                    End Select
                End If
                bill = bill & """"
                bill = bill & ","
                bill = bill & """"
                If validRecord Then
                    Select Case chCallerSelfIdType
                        Case CallerSelfIdTypeEnum.CALLERSELFIDTYPE_4DIGIT
                            ' Padding keeps leading zeros lost by the BCD decode; e.g. a 4-digit
                            ' id of 12 is written as 0012.
                            bill = bill & String.Format("{0:D4}", dwCallerSelfId)
                        Case CallerSelfIdTypeEnum.CALLERSELFIDTYPE_6DIGIT
                            bill = bill & String.Format("{0:D6}", dwCallerSelfId)
                        Case CallerSelfIdTypeEnum.CALLERSELFIDTYPE_ALE
                            bill = bill & String.Format("{0:D2}", dwCallerSelfId)
                    End Select
                End If
                bill = bill & """"
                bill = bill & ","
                bill = bill & """"
                ' Duration and pulses are written as raw decimal integers with no BCD decoding.
                bill = bill & CStr(dwDuration)
                bill = bill & """"
                bill = bill & ","
                bill = bill & """"
                bill = bill & CStr(dwCallPulses)
                bill = bill & """"
                bill = bill & ","
                bill = bill & """"
                ' Codes outside 0 to 5 leave the hangup column empty.
                Select Case dwHangup
                    Case 0
                        bill = bill & "Busy"
                    Case 1
                        bill = bill & "PhoneDTMF"
                    Case 2
                        bill = bill & "HangupCall"
                    Case 3
                        bill = bill & "CallTimeout"
                    Case 4
                        bill = bill & "VoxTimeout"
                    Case 5
                        bill = bill & "LineReversal"
                End Select

                bill = bill & """"
                bill = bill & ","
                bill = bill & """"
                bill = bill & chPhoneNumber
                bill = bill & """"
                bill = bill & Chr(13) & Chr(10)
            Next idx


            ' The CSV text is turned back into one byte per character with Asc, so the file is
            ' written byte for byte with no encoding preamble.
            ReDim wData(bill.Length - 1)

            For idx = 0 To bill.Length - 1
                wData(idx) = Asc(bill.Chars(idx))
            Next

            'Write File
            fs = File.Open(FileSaveDialog.FileName, FileMode.Create)
            fs.Write(wData, 0, wData.Length)
            fs.Close()
        Catch e As Exception
            ' Any failure from parsing, the dialog or the file write is rethrown as
            ' CreateBillingException with a fixed message.
            Throw New CreateBillingException(String.Format("Unable to Create Billing File"), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Receives the number of calls in the Interconnect's log, then the calls, and writes them
    ''' to a billing file.
    ''' </summary>
    Protected Overrides Sub Start()
        Dim CountSize, EntrySize, BillingEntries As Integer
        Dim CountData As String = Nothing
        Dim BillingData As String = Nothing

        ' Warnings are reset for each run, so WarningList reflects only the latest download.
        m_warning_list = New ArrayList
        Try
            If Not MemoryMap.GetConstant("BILLING_COUNT_SIZE", CountSize) Then Throw New DLLConstantException("BILLING_COUNT_SIZE")
            If Not MemoryMap.GetConstant("BILLING_ENTRY_SIZE", EntrySize) Then Throw New DLLConstantException("BILLING_ENTRY_SIZE")

            CurrentTask = "Receiving Billing Size..."
            If Not Start_DownloadData(AddressOf m_com_transport.DownloadBillingSize, CountSize, CountData) Then Return
            ' The count comes high byte first.
            For Each CountByte As Char In CountData
                ' e.g. count bytes &H01 and &H2C give 1*256 + 44 = 300 entries.
                BillingEntries = BillingEntries * 256 + Asc(CountByte)
            Next

            CurrentTask = "Receiving Billing Data..."
            ' The data download size is the entry count times the per-entry size; with 300 entries
            ' it is 300 times BILLING_ENTRY_SIZE bytes.
            If Not Start_DownloadData(AddressOf m_com_transport.DownloadBillingData, BillingEntries * EntrySize, BillingData) Then Return

            CurrentTask = "Creating Billing File..."
            CreateBillingFile(BillingData, BillingEntries, New MemoryMap())
        Catch ex As WorkerException
            ' A worker error ends the task as failed, using the exception's message and suggested
            ' action.
            SetTaskAsFailed(ex.ErrorMessage, ex.ErrorSuggestedAction)
        End Try
    End Sub

    ''' <summary>
    ''' Calls the download delegate until it reports OK or has failed five times. Between failed
    ''' attempts, DoEvents lets pending events run, so a cancellation can be seen. It returns True
    ''' only after a successful download with no cancellation, and RefData then holds the received
    ''' data.
    ''' </summary>
    Private Function Start_DownloadData(ByVal DownloadData As Comms.ComTransport.DownloadDataDelegate, ByVal DataSize As Integer, ByRef RefData As String) As Boolean
        Dim result As Comms.TransportResultEnum
        Dim retry As Byte

        Do
            result = DownloadData(DataSize, RefData)
            If result = Comms.TransportResultEnum.TRANSPORTRESULT_OK Then Exit Do

            retry += 1 : Application.DoEvents()
            ' A cancellation during the retries returns False without marking the task as failed.
            If TaskCancelled Then Return False
        Loop While retry <> 5

        ' A retry count of 5 is reached only when all five attempts failed, because a successful
        ' attempt exits before the counter is incremented.
        If retry = 5 Then
            'Abort After retries
            SetTaskAsFailed(String.Format("Communications Error on COM {0}", m_com_transport.COMPort),
                            "Please check that the port is not in use by another program", "Please check the physical connection")
            Return False
        End If

        ' Progress is forced to 100 once a download succeeds.
        PercentComplete = 100
        ' Cancellation is checked again after success so the caller stops before the next step.
        If TaskCancelled Then Return False
        Return True
    End Function
End Class
