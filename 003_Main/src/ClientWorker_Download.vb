' Downloads one client's configuration over a COM port transport and rewrites that client's
' database rows from it. Start opens per-client DAL collections and runs a ConfigWorker_Populate
' over them. It then pulls four raw images (client, phone access, transceiver access, secure keys)
' through Start_DownloadData, whose retry loop reports progress and honours cancellation. Each
' image is loaded into MemoryMap through its shared members and decoded field by field by one of
' the Create methods. Those methods turn packed-BCD and zero-terminated byte fields into DAL
' items, record unreadable fields through AddWarningToList, and save or roll back their
' collections. Progress events from the transport and the config worker are relayed to this
' worker's own progress properties.
Imports Comms

''' <summary>
''' Holds the per-client DAL collections between Start and the Create methods, so those methods can
''' only run after Start has constructed them.
''' </summary>
Public Class ClientWorker_Download : Inherits Series_2000_Controls.Worker

#Region " Constructor / Destructor "

    ''' <summary>
    ''' The client is resolved from ClientIndex once, here, and every later step works on that
    ''' DClient item, whatever happens to the index or the list afterwards.
    ''' </summary>
    Public Sub New( _
                ByVal Title As String, _
                ByVal GroupPath As String, _
                ByRef ClientList As DAL.DClientCollection, _
                ByVal ClientIndex As Integer, _
                ByRef COMTransport As ComTransport _
                )
        MyBase.New( _
            Title _
            )

        m_group_path = GroupPath
        m_client_list = ClientList
        m_client = ClientList.Item(ClientIndex)

        ' Assigning the WithEvents field attaches the TaskChanged and PercentChanged handlers
        ' further down, so transport progress shows up as this worker's progress.
        Me.m_com_transport = COMTransport
    End Sub

#End Region

#Region " Private Properties "
    ' Land DData Lists
    Private WithEvents m_config_worker As ConfigWorker_Populate
    Private WithEvents m_com_transport As ComTransport
    ''' <summary>
    ''' Created afresh by each Start and Nothing until then; holds one formatted line per field that
    ''' could not be read from an image.
    ''' </summary>
    Private m_warning_list As ArrayList

    ' DAL Client Data
    Private m_group_path As String
    Private m_client_list As DAL.DClientCollection
    Private m_client As DAL.DClient
    ''' <summary>
    ''' Start opens this and the following collections for the current client only; CreateDALClient
    ''' writes only into Item(0) of this settings collection.
    ''' </summary>
    Private m_d_system_settings_list As DAL.DSystemSettingsCollection
    Private m_d_barred_prefixes_list As DAL.DBarredPrefixCollection
    Private m_d_toll_free_prefixes_list As DAL.DTollFreePrefixCollection
    Private m_d_std_prefixes_list As DAL.DSTDPrefixCollection
    Private m_d_ale_phone_access_list As DAL.DALEPhoneAccessCollection
    Private m_d_ale_txcvr_access_list As DAL.DALETxcvrAccessCollection
    Private m_d_channel_list As DAL.DChannelCollection
    Private m_d_scan_table_element_list As DAL.DScanTableElementCollection
    Private m_d_preset_number_list As DAL.DPresetNumberCollection
    ''' <summary>
    ''' These three lists are filled by CreateDALAccess and CreateDALSecureKey, but
    ''' CreateDALClient's error handler also rejects their pending changes.
    ''' </summary>
    Private m_d_phone_access_list As DAL.DPhoneAccessCollection
    Private m_d_txcvr_access_list As DAL.DTxcvrAccessCollection
    Private m_d_secure_key_list As DAL.DSecureKeyCollection
#End Region


#Region " Public Properties "

    Public ReadOnly Property ClientList() As DAL.DClientCollection
        Get
            Return Me.m_client_list
        End Get
    End Property

    Public ReadOnly Property Client() As DAL.DClient
        Get
            Return Me.m_client
        End Get
    End Property

    ''' <summary>
    ''' Nothing until Start has run; afterwards it holds the same lines that ConstructWarningMessage
    ''' joins into one report.
    ''' </summary>
    Public ReadOnly Property WarningList() As ArrayList
        Get
            Return Me.m_warning_list
        End Get
    End Property

#End Region


#Region " Private Methods "

    ''' <summary>
    ''' The three handlers below relay the config worker's cancel permission, percentage and task
    ''' text, so while it runs they appear as this worker's own.
    ''' </summary>
    Private Sub m_config_worker_AllowCancelChanged(ByVal Value As Boolean) Handles m_config_worker.AllowCancelChanged

        Me.AllowCancel = Value

    End Sub

    Private Sub m_config_worker_PercentChanged(ByVal Value As Integer) Handles m_config_worker.PercentChanged

        Me.PercentComplete = Value

    End Sub

    Private Sub m_config_worker_TaskChanged(ByVal Task As String) Handles m_config_worker.TaskChanged

        Me.CurrentTask = Task

    End Sub

    ''' <summary>
    ''' Decodes the lowest eight nibbles of Num as decimal digits, least significant first:
    ''' &amp;H1234 gives 4 + 3*10 + 2*100 + 1*1000 = 1234. Nibbles above the eighth are ignored, and
    ''' each nibble's raw value (0 to 15) is multiplied by its power of ten.
    ''' </summary>
    Public Shared Function PackedBcdToLong(ByVal Num As Long) As Long
        Dim Units As Long
        Dim Result As Long = 0
        Dim Multiplier As Long = 1

        ' Eight passes means at most eight digits, so a value made only of digits 0 to 9 decodes
        ' to no more than 99999999.
        For Ctr As Integer = 0 To 7
            Units = Num And &HF
            Result += Units * Multiplier
            Multiplier *= 10
            ' Shifting right brings the next nibble into the low four bits for the And above on
            ' the following pass.
            Num >>= 4
        Next

        Return Result
    End Function

    ''' <summary>
    ''' Builds text from the bytes before the first zero byte, one character per byte through Chr.
    ''' With no zero byte the whole array is used, and an empty array, or one starting with zero,
    ''' gives String.Empty.
    ''' </summary>
    Public Shared Function ByteArrayToString(ByVal myByteArray() As Byte) As String
        Dim i As Integer
        Dim NewString As String = String.Empty
        For i = 0 To myByteArray.Length - 1
            ' A zero ends the text, so buffers whose unused tail was zeroed by the callers' digit
            ' scans yield just the digits.
            If myByteArray(i) = 0 Then Exit For
            NewString = NewString & Chr(myByteArray(i))
        Next

        Return NewString
    End Function

    ''' <summary>
    ''' Keeps only the low IdLength nibbles and decodes them as BCD. For AccessId &amp;HFF1234 with
    ''' IdLength 4 the loop builds Mask &amp;HFFFF, the And leaves &amp;H1234, and the result is
    ''' 1234; with IdLength 6 the mask is &amp;HFFFFFF and all six digits count.
    ''' </summary>
    Public Shared Function ParseAccessId(ByVal AccessId As Integer, ByVal IdLength As Integer) As Integer
        Dim Mask As Integer
        Dim wIndex As Integer

        ' Mask starts at 0, and each pass shifts it one nibble left and fills the new low nibble;
        ' IdLength 0 leaves it 0, which makes the result 0.
        For wIndex = 0 To IdLength - 1
            Mask <<= 4
            Mask += &HF
        Next

        Return PackedBcdToLong(AccessId And Mask)
    End Function

    ''' <summary>
    ''' A raw id whose bits 16 to 23 are all set, such as &amp;HFF1234, is a 4-digit id; anything
    ''' else, such as &amp;H123456 or &amp;H0F1234, is taken as 6 digits.
    ''' </summary>
    Public Shared Function ParseIdLength(ByVal StartId As Integer) As Integer
        If (StartId And &HFF0000) = &HFF0000 Then
            ' 4 digit id length
            Return 4
        Else
            ' 6 digit id length
            Return 6
        End If
    End Function

    ''' <summary>
    ''' Needs Start to have run, since m_warning_list is only created there. Warnings are appended
    ''' in order after the header; on reaching index 19 the overflow note is added and the loop
    ''' stops, so 25 warnings show the first 19 plus the note, while exactly 19 show all of them
    ''' with no note.
    ''' </summary>
    Public Function ConstructWarningMessage() As String
        Dim ReportString As String
        ReportString = "Some data could not be extracted and has been defaulted..." & vbCrLf & vbCrLf

        For wIndex As Integer = 0 To Me.m_warning_list.Count - 1
            If wIndex = 19 Then
                ReportString &= vbCrLf & "(more warnings than can be displayed)"
                Exit For
            End If

            ' Each entry already ends in vbCrLf from AddWarningToList, so no separator is added
            ' here.
            ReportString &= Me.m_warning_list(wIndex)

        Next
        Return ReportString
    End Function

    ''' <summary>
    ''' Wraps the element name in double quotes, so StopId [3] becomes Unable to find element
    ''' "StopId [3]" followed by a line break.
    ''' </summary>
    Private Sub AddWarningToList(ByVal MissingElement As String)
        Me.m_warning_list.Add(String.Format("Unable to find element {0}" & vbCrLf, """" & MissingElement & """"))
    End Sub

    ''' <summary>
    ''' The two transport handlers update the same progress properties as the config worker
    ''' handlers, so during a download the bar follows the transport.
    ''' </summary>
    Private Sub m_com_device_CurrentTaskChanged(ByVal Value As String) Handles m_com_transport.TaskChanged
        Me.CurrentTask = Value
    End Sub

    Private Sub m_com_device_PercentCompleteChanged(ByVal Value As Integer) Handles m_com_transport.PercentChanged
        Me.PercentComplete = Value
    End Sub

    ''' <summary>
    ''' Public read of the inherited TaskCancelled flag.
    ''' </summary>
    Public Function IsTaskCancelled() As Boolean
        Return Me.TaskCancelled
    End Function

#Region " Auto Client "
    ' Deserialise the data in SourceData into SecureKeyList
    Private Sub CreateDALSecureKey(ByVal SourceData As String, ByVal DLL As MemoryMap, ByVal Client As DAL.DClient, ByRef SecureKeyList As DAL.DSecureKeyCollection)
        ' Turns the string into bytes one character at a time and loads them into MemoryMap, then
        ' walks SECURE_ID_NUMBER entries. An entry becomes a DSecureKeyItem only when StartId,
        ' StopId and ID are all readable; otherwise one warning names the first missing field with
        ' the entry index. Every exception in the Try, including the DLLConstantException thrown
        ' inside it, ends in the handler below.
        Dim DLLData() As Byte                                                   ' Byte array to write string data to .DLL wrapper
        Dim secure_loop As Integer
        Dim byte_loop As Integer

        Dim secure_id_number As Integer

        Dim start_id As Integer
        Dim stop_id As Integer
        Dim id As Integer

        Dim reg_item As DAL.DSecureKeyItem

        Try
            ' An empty SourceData gives a zero-length buffer, so reading its first element for the
            ' memory map write throws and the method ends in the generic exception below.
            ReDim DLLData(SourceData.Length - 1) ' s2k config/ORG file or updated config/ORG file
            For byte_loop = 0 To SourceData.Length - 1
                DLLData(byte_loop) = Asc(SourceData.Chars(byte_loop))
            Next

            ' Update local .DLL wrapper with series 2000 / saved network config
            MemoryMap.WriteSecureKeyMemoryMap(DLLData(0))

            ' MemoryMap is called through the type, not the DLL argument, so the image written
            ' just above is what this constant and every element read below come from; the order
            ' write, select entry, read fields has to be kept.
            If MemoryMap.GetConstant("SECURE_ID_NUMBER", secure_id_number) Then                     ' how many reg ids to convert
                For secure_loop = 0 To secure_id_number - 1                        ' updating config/ORG file
                    ' Selects entry secure_loop; the three GetSecureKeyElement calls below read
                    ' fields of that entry.
                    MemoryMap.ReadSecureKey(secure_loop)
                    If MemoryMap.GetSecureKeyElement("StartId", start_id) Then             ' StartId
                        If MemoryMap.GetSecureKeyElement("StopId", stop_id) Then          ' StopId
                            If MemoryMap.GetSecureKeyElement("ID", id) Then           ' Data
                                reg_item = DirectCast(SecureKeyList.CreateDItem, DAL.DSecureKeyItem)
                                reg_item.ClientID = Client.ID
                                ' The digit count comes from StartId alone and is applied to
                                ' StopId too, so both ends of the range use the same mask.
                                reg_item.IDLength = ParseIdLength(start_id)
                                reg_item.StartID = ParseAccessId(start_id, reg_item.IDLength)
                                reg_item.EndID = ParseAccessId(stop_id, reg_item.IDLength)

                                ' &HFFFF marks an entry with no key and is stored as -1; any other
                                ' value is BCD-decoded, so id &H0042 gives key 42.
                                If id = &HFFFF Then
                                    reg_item.Key = -1
                                Else
                                    reg_item.Key = CInt(PackedBcdToLong(id))
                                End If

                                ' The item was created through the collection, so one that fails
                                ' IsValid is deleted rather than kept for the save.
                                If Not reg_item.IsValid Then
                                    reg_item.Delete()
                                End If
                            Else
                                Me.AddWarningToList(String.Format("ID [{0}]", secure_loop))
                            End If
                        Else
                            Me.AddWarningToList(String.Format("StopId [{0}]", secure_loop))
                        End If
                    Else
                        Me.AddWarningToList(String.Format("StartId [{0}]", secure_loop))
                    End If
                Next
            Else
                Throw New DLLConstantException("SECURE_ID_NUMBER")
            End If

            ' Committed once, after the loop, so an exception at any earlier point leaves nothing
            ' of this list saved.
            SecureKeyList.SaveChanges()

        Catch ex As Exception

            ' Start marked this list's existing items deleted before calling here, and those marks
            ' are pending along with the new items when this runs.
            If SecureKeyList IsNot Nothing Then SecureKeyList.RejectChanges()
            ' The caught exception is not passed on; callers see only this fixed message and
            ' suggestion.
            Throw (New CreateDALClientException( _
                    String.Format("Unable to Create DAL Client - The Database may be corrupt") _
                    , New String() { _
                        "Please try another database" _
                    } _
                ) _
            )

        End Try
    End Sub


    ' Deserialise the data in SourceData into AccessList
    Private Sub CreateDALAccess(ByVal SourceData As String, ByVal DLL As MemoryMap, ByVal Client As DAL.DClient, ByRef AccessList As DAL.DAccessCollectionBase)
        ' Same steps as CreateDALSecureKey, but for access ranges: the image goes through
        ' WriteAccessMemoryMap, ACCESS_NUMBER gives the entry count, and each entry needs StartId,
        ' StopId and Type. Start calls it twice, for phone and transceiver access, so both images
        ' are decoded with one layout and the list passed decides where the items go.
        Dim DLLData() As Byte                                                   ' Byte array to write string data to .DLL wrapper
        Dim access_loop As Integer
        Dim access_number As Integer

        Dim start_id As Integer
        Dim stop_id As Integer
        Dim type As Integer

        Dim access_item As DAL.DAccessItemBase

        Try
            ReDim DLLData(SourceData.Length - 1) ' s2k config/ORG file or updated config/ORG file
            ' access_loop first indexes the byte copy, then is reused below to count entries.
            For access_loop = 0 To SourceData.Length - 1
                DLLData(access_loop) = Asc(SourceData.Chars(access_loop))
            Next

            ' Update local .DLL wrapper with series 2000 / saved network config
            MemoryMap.WriteAccessMemoryMap(DLLData(0))

            If MemoryMap.GetConstant("ACCESS_NUMBER", access_number) Then                    ' how many access entries to convert
                For access_loop = 0 To access_number - 1                       ' updating config/ORG file
                    ' Selects entry access_loop so the GetAccessElement calls below read its
                    ' fields.
                    MemoryMap.ReadAccess(access_loop)
                    If MemoryMap.GetAccessElement("StartId", start_id) Then                 ' StartId
                        If MemoryMap.GetAccessElement("StopId", stop_id) Then          ' StopId
                            If MemoryMap.GetAccessElement("Type", type) Then     ' Type
                                access_item = DirectCast(AccessList.CreateDItem, DAL.DAccessItemBase)
                                access_item.ClientID = Client.ID
                                ' For example StartId &HFF0100 gives IDLength 4 and StartID 100,
                                ' since the masked &H0100 decodes digit by digit to 100.
                                access_item.IDLength = ParseIdLength(start_id)
                                access_item.StartID = ParseAccessId(start_id, access_item.IDLength)
                                access_item.EndID = ParseAccessId(stop_id, access_item.IDLength)
                                ' Type is stored as read, without the BCD decoding applied to the
                                ' ids.
                                access_item.AccessLevel = type

                                If Not access_item.IsValid Then
                                    access_item.Delete()
                                End If
                            Else
                                Me.AddWarningToList(String.Format("Type [{0}]", access_loop))
                            End If
                        Else
                            Me.AddWarningToList(String.Format("StopId [{0}]", access_loop))
                        End If
                    Else
                        Me.AddWarningToList(String.Format("StartId [{0}]", access_loop))
                    End If
                Next
            Else
                ' Thrown inside the Try, so it is replaced by the CreateDALClientException in the
                ' handler below.
                Throw New DLLConstantException("ACCESS_NUMBER")
            End If

            ' Saves only the list passed in; Start's other lists are saved by the other Create
            ' calls.
            AccessList.SaveChanges()

        Catch ex As Exception

            ' Only the list passed in is rolled back; lists saved by earlier Create calls stay
            ' saved.
            If AccessList IsNot Nothing Then AccessList.RejectChanges()
            Throw (New CreateDALClientException( _
                    String.Format("Unable to Create DAL Client - The Database may be corrupt") _
                    , New String() { _
                        "Please try another database" _
                    } _
                ) _
            )

        End Try
    End Sub

    ' Deserialise the data in SourceData into m_client_list
    Private Sub CreateDALClient(ByVal SourceData As String, ByVal DLL As MemoryMap, ByVal Client As DAL.DClient)
        ' Decodes the main image into the client row and the per-client lists in a fixed sequence:
        ' system pins, settings, PABX prefix, barred, toll-free and STD prefixes, ALE levels, tone
        ' timings, channels, scan table and presets. A missing single field only adds a warning; a
        ' missing count constant, or no settings row, throws. Nothing is saved until every section
        ' is decoded.
        Dim chan_index As Integer
        Dim pabx_pos As Integer
        Dim chan_number As Integer
        Dim scan_table_element_number As Integer
        Dim preset_number As Integer
        Dim preset_number_bytes As Integer
        Dim preset_loop As Integer

        Dim DLLData() As Byte                                                   ' Byte array to write string data to .DLL wrapper
        Dim ale_phone_access_level As Byte
        Dim ale_txcvr_access_level As Byte

        ' channel data
        Dim channel_line As Integer

        Dim scan_table_data As Integer
        Dim scan_table_loop As Integer
        Dim preset_number_element() As Byte

        Dim helper_channel As DAL.DChannel

        Dim chan_hash As Hashtable

        ' barred, tollfree, std prefix data
        Dim barred_number As Integer
        Dim tollfree_number As Integer
        Dim std_number As Integer
        Dim prefix_loop As Integer

        Dim ale_loop As Integer

        ' ALE First Scan loop
        Dim ale_access_number As Integer

        ' ID length
        Dim remoteaccesspinloop As Integer

        Dim i As Integer
        Dim j As Integer


        ' Four bytes for the PIN and eight for each prefix; these sizes bound the digit scans
        ' below.
        Dim remote_access_pin_bytes(3) As Byte
        Dim selcall_id_bytes As Integer
        Dim scrambler_code_bytes As Integer
        Dim hopping_code_bytes As Integer
        Dim selcall_six_digit_id_bytes As Integer
        Dim system_settings_pabx_prefix_bytes(7) As Byte

        Dim current_barred_prefix_bytes(7) As Byte
        Dim current_toll_free_prefix_bytes(7) As Byte
        Dim current_std_prefix_bytes(7) As Byte

        Try
            ' The same character-to-byte copy as the other Create methods; an empty SourceData
            ' ends in the handler below.
            ReDim DLLData(SourceData.Length - 1) ' s2k config/ORG file or updated config/ORG file
            For ale_loop = 0 To SourceData.Length - 1
                DLLData(ale_loop) = Asc(SourceData.Chars(ale_loop))
            Next

            ' Update local .DLL wrapper with series 2000 / saved network config
            MemoryMap.WriteE2MemoryMap(DLLData(0))
            ' Read the system pin elements
            MemoryMap.ReadSystemPins()

            If MemoryMap.GetSystemPinsElement("RemoteAccessPin", remote_access_pin_bytes(0)) Then

                ' Cuts the PIN at the first non-digit by zeroing it and everything after, so
                ' ByteArrayToString stops there: bytes "1", "2", &HFF, "7" keep only "12".
                For remoteaccesspinloop = 0 To remote_access_pin_bytes.Length - 1
                    If Char.IsDigit(Chr(remote_access_pin_bytes(remoteaccesspinloop))) = False Then
                        For i = remoteaccesspinloop To remote_access_pin_bytes.Length - 1
                            remote_access_pin_bytes(i) = 0
                        Next
                        Exit For
                    End If
                Next

                ' When the first byte is not a digit the buffer ends up all zeros, and the PIN is
                ' stored as 0 instead of as text.
                If ByteArrayToString(remote_access_pin_bytes) = String.Empty Then
                    Client.RemoteAccessPin = 0
                Else : Client.RemoteAccessPin = ByteArrayToString(remote_access_pin_bytes)
                End If
            Else
                Me.AddWarningToList("RemoteAccessPin")
            End If

            ' The selcall id, six-digit id, scrambler code and hopping prefix are all packed BCD,
            ' so a raw &H1234 is stored as 1234.
            If MemoryMap.GetSystemPinsElement("SelcallID1", selcall_id_bytes) Then              ' Data
                Client.SelcallID = PackedBcdToLong(selcall_id_bytes)
            Else
                Me.AddWarningToList("SelcallID1")
            End If

            If MemoryMap.GetSystemPinsElement("SelcallSixDigitID", selcall_six_digit_id_bytes) Then        ' Data
                Client.SixDigitID = PackedBcdToLong(selcall_six_digit_id_bytes)
            Else
                Me.AddWarningToList("SelcallSixDigitID")
            End If


            If MemoryMap.GetSystemPinsElement("ScramblerCode", scrambler_code_bytes) Then          ' Data
                Client.ScramblerCode = PackedBcdToLong(scrambler_code_bytes)
            Else
                Me.AddWarningToList("ScramblerCode")
            End If

            If MemoryMap.GetSystemPinsElement("HoppingPrefix", hopping_code_bytes) Then        ' Data
                Client.HoppingPrefix = PackedBcdToLong(hopping_code_bytes)
            Else
                Me.AddWarningToList("HoppingPrefix")
            End If


            ' The client's changed fields, including this stamp, are written by
            ' m_client_list.SaveChanges at the end of the Try.
            Client.DateModified = DateTime.Now

            ' System Settings / Barred,Toll Free,STD Prefixes
            If Me.m_d_system_settings_list.Count = 0 Then
                ' Thrown inside the Try, so the handler below rejects every per-client list and
                ' throws its own exception with the same text.
                Throw (New CreateDALClientException( _
                        String.Format("Unable to Create DAL Client - The Database may be corrupt") _
                        , New String() { _
                            "Please try another database" _
                        } _
                    ) _
                )
            End If

            ' With more than one row only Item(0) receives values; the extra rows are reported by
            ' one SystemSettings warning and left untouched.
            If Me.m_d_system_settings_list.Count <> 1 Then

                Me.AddWarningToList("SystemSettings")

            End If

            ' Loads the settings block that the element reads below use; the prefix, ALE and tone
            ' reads further down use the same block, with no further Read call.
            MemoryMap.ReadSystemSettings()


#Region " System Settings "

            ' Each setting is read straight into the matching property of the one settings row; a
            ' failed read only adds a warning, and the remaining settings are still read.
            If Not MemoryMap.GetSystemSettingsElement("LineOutLevelLocal", Me.m_d_system_settings_list.Item(0).LineOutLevelLocal) Then
                Me.AddWarningToList("LineOutLevelLocal")
            End If

            If Not MemoryMap.GetSystemSettingsElement("LineInLevelLocal", Me.m_d_system_settings_list.Item(0).LineInLevelLocal) Then
                Me.AddWarningToList("LineInLevelLocal")
            End If

            If Not MemoryMap.GetSystemSettingsElement("LineOutLevelAux", Me.m_d_system_settings_list.Item(0).LineOutLevelAux) Then
                Me.AddWarningToList("LineOutLevelAux")
            End If

            If Not MemoryMap.GetSystemSettingsElement("BacklightLevel", Me.m_d_system_settings_list.Item(0).BacklightLevel) Then
                Me.AddWarningToList("BacklightLevel")
            End If

            If Not MemoryMap.GetSystemSettingsElement("BacklightTimeout", Me.m_d_system_settings_list.Item(0).BacklightTimeout) Then
                Me.AddWarningToList("BacklightTimeout")
            End If

            If Not MemoryMap.GetSystemSettingsElement("ALEEnabled", Me.m_d_system_settings_list.Item(0).ALEEnabled) Then
                Me.AddWarningToList("ALEEnabled")
            End If

            If Not MemoryMap.GetSystemSettingsElement("RemoteConfiguration", Me.m_d_system_settings_list.Item(0).RemoteConfiguration) Then
                Me.AddWarningToList("RemoteConfiguration")
            End If

            If Not MemoryMap.GetSystemSettingsElement("ScanDwell", Me.m_d_system_settings_list.Item(0).ScanDwell) Then
                Me.AddWarningToList("ScanDwell")
            End If

            If Not MemoryMap.GetSystemSettingsElement("ScanResumeTime", Me.m_d_system_settings_list.Item(0).ScanResumeTime) Then
                Me.AddWarningToList("ScanResumeTime")
            End If

            If Not MemoryMap.GetSystemSettingsElement("NoiseReductionLevel", Me.m_d_system_settings_list.Item(0).NoiseReductionLevel) Then
                Me.AddWarningToList("NoiseReductionLevel")
            End If

            If Not MemoryMap.GetSystemSettingsElement("DiallingMethod", Me.m_d_system_settings_list.Item(0).DiallingMethod) Then
                Me.AddWarningToList("DiallingMethod")
            End If

            If Not MemoryMap.GetSystemSettingsElement("DialToneWait", Me.m_d_system_settings_list.Item(0).DialToneWait) Then
                Me.AddWarningToList("DialToneWait")
            End If

            If Not MemoryMap.GetSystemSettingsElement("DTMFToneLength", Me.m_d_system_settings_list.Item(0).DTMFToneLength) Then
                Me.AddWarningToList("DTMFToneLength")
            End If

            If Not MemoryMap.GetSystemSettingsElement("WaitForAnswer", Me.m_d_system_settings_list.Item(0).WaitForAnswer) Then
                Me.AddWarningToList("WaitForAnswer")
            End If

            If Not MemoryMap.GetSystemSettingsElement("WaitForRing", Me.m_d_system_settings_list.Item(0).WaitForRing) Then
                Me.AddWarningToList("WaitForRing")
            End If

            If Not MemoryMap.GetSystemSettingsElement("LineReversal", Me.m_d_system_settings_list.Item(0).LineReversal) Then
                Me.AddWarningToList("LineReversal")
            End If

            If Not MemoryMap.GetSystemSettingsElement("RingTillAnswer", Me.m_d_system_settings_list.Item(0).RingTillAnswer) Then
                Me.AddWarningToList("RingTillAnswer")
            End If

            If Not MemoryMap.GetSystemSettingsElement("RingTillHangup", Me.m_d_system_settings_list.Item(0).RingTillHangup) Then
                Me.AddWarningToList("RingTillHangup")
            End If

            If Not MemoryMap.GetSystemSettingsElement("CallLength", Me.m_d_system_settings_list.Item(0).CallLength) Then
                Me.AddWarningToList("CallLength")
            End If

            If Not MemoryMap.GetSystemSettingsElement("PeriodicBeacon", Me.m_d_system_settings_list.Item(0).PeriodicBeacon) Then
                Me.AddWarningToList("PeriodicBeacon")
            End If

            If Not MemoryMap.GetSystemSettingsElement("AutoVox", Me.m_d_system_settings_list.Item(0).AutoVox) Then
                Me.AddWarningToList("AutoVox")
            End If

            If Not MemoryMap.GetSystemSettingsElement("VoxTimeout", Me.m_d_system_settings_list.Item(0).VoxTimeout) Then
                Me.AddWarningToList("VoxTimeout")
            End If

            ' The element is named VoxHang while the property is VoxHangTime; the warning uses the
            ' element name.
            If Not MemoryMap.GetSystemSettingsElement("VoxHang", Me.m_d_system_settings_list.Item(0).VoxHangTime) Then
                Me.AddWarningToList("VoxHang")
            End If

            If Not MemoryMap.GetSystemSettingsElement("VoxSensitivity", Me.m_d_system_settings_list.Item(0).VoxSensitivity) Then
                Me.AddWarningToList("VoxSensitivity")
            End If

            If Not MemoryMap.GetSystemSettingsElement("HangupCounts", Me.m_d_system_settings_list.Item(0).HangupCounts) Then
                Me.AddWarningToList("HangupCounts")
            End If

            If Not MemoryMap.GetSystemSettingsElement("TelcallNumberLength", Me.m_d_system_settings_list.Item(0).TelcallNumberLength) Then
                Me.AddWarningToList("TelcallNumberLength")
            End If

            If Not MemoryMap.GetSystemSettingsElement("Country", Me.m_d_system_settings_list.Item(0).Country) Then
                Me.AddWarningToList("Country")
            End If

            If Not MemoryMap.GetSystemSettingsElement("StartupScan", Me.m_d_system_settings_list.Item(0).StartupScan) Then
                Me.AddWarningToList("StartupScan")
            End If

            If Not MemoryMap.GetSystemSettingsElement("ScanMute", Me.m_d_system_settings_list.Item(0).ScanMute) Then
                Me.AddWarningToList("ScanMute")
            End If

            If Not MemoryMap.GetSystemSettingsElement("ChargingMethod", Me.m_d_system_settings_list.Item(0).ChargingMethod) Then
                Me.AddWarningToList("ChargingMethod")
            End If

            If Not MemoryMap.GetSystemSettingsElement("STDDigits", Me.m_d_system_settings_list.Item(0).STDDigits) Then
                Me.AddWarningToList("STDDigits")
            End If

#End Region

#Region " PABX "
            ' Same digit cut as the PIN, over eight bytes: "0", "1", "#" keeps "01".
            If MemoryMap.GetSystemSettingsElement("PABXPrefix", system_settings_pabx_prefix_bytes(0)) Then
                For pabx_pos = 0 To system_settings_pabx_prefix_bytes.Length - 1
                    If Char.IsDigit(Chr(system_settings_pabx_prefix_bytes(pabx_pos))) = False Then
                        For j = pabx_pos To system_settings_pabx_prefix_bytes.Length - 1
                            system_settings_pabx_prefix_bytes(j) = 0
                        Next
                        Exit For
                    End If
                Next

                ' When the first byte is not a digit the scan has zeroed it, so the prefix is set
                ' to an empty string.
                If system_settings_pabx_prefix_bytes(0) = 0 Then
                    Me.m_d_system_settings_list.Item(0).PABXPrefix = String.Empty
                Else : Me.m_d_system_settings_list.Item(0).PABXPrefix = ByteArrayToString(system_settings_pabx_prefix_bytes)
                End If
            Else
                Me.AddWarningToList("PABXPrefix")
            End If
#End Region

#Region " Prefixes "
            ' The count constant sets the loop bound, so its absence throws, while a prefix that
            ' cannot be read only adds a warning with its index.
            If MemoryMap.GetConstant("BARRED_PREFIX_NUMBER", barred_number) Then
                For prefix_loop = 0 To barred_number - 1

                    ' ReDim without Preserve gives a fresh zeroed buffer each pass, so bytes left
                    ' from the previous prefix cannot be read as part of this one.
                    ReDim current_barred_prefix_bytes(7)

                    If MemoryMap.GetSystemSettingsArrayElement("BarredPrefixes", prefix_loop, current_barred_prefix_bytes(0)) Then
                        Dim Prefix As DAL.DBarredPrefix
                        Prefix = DirectCast(Me.m_d_barred_prefixes_list.CreateDItem, DAL.DBarredPrefix)
                        CType(Prefix, DAL.DPrefixItemBase).ClientID = Client.ID
                        ' The prefix text runs to the first zero byte; unlike the PABX prefix it
                        ' is not cut at a non-digit here.
                        CType(Prefix, DAL.DPrefixItemBase).Prefix = ByteArrayToString(current_barred_prefix_bytes)
                        ' The shared static IsValid on the base prefix type decides; an invalid
                        ' prefix is deleted.
                        If DAL.DPrefixItemBase.IsValid(CType(Prefix, DAL.DPrefixItemBase)) = False Then
                            Prefix.Delete()
                        End If
                    Else
                        Me.AddWarningToList(String.Format("BarredPrefix [{0}]", prefix_loop))
                    End If
                Next prefix_loop
            Else
                Throw New DLLConstantException("BARRED_PREFIX_NUMBER")
            End If

            ' Toll-free prefixes follow the same steps as the barred prefixes, with their own
            ' count constant and list.
            If MemoryMap.GetConstant("TOLLFREE_PREFIX_NUMBER", tollfree_number) Then
                For prefix_loop = 0 To tollfree_number - 1

                    ReDim current_toll_free_prefix_bytes(7)
                    If MemoryMap.GetSystemSettingsArrayElement("TollFreePrefixes", prefix_loop, current_toll_free_prefix_bytes(0)) Then
                        Dim Prefix As DAL.DTollFreePrefix
                        Prefix = DirectCast(Me.m_d_toll_free_prefixes_list.CreateDItem, DAL.DTollFreePrefix)
                        CType(Prefix, DAL.DPrefixItemBase).ClientID = Client.ID
                        CType(Prefix, DAL.DPrefixItemBase).Prefix = ByteArrayToString(current_toll_free_prefix_bytes)
                        If DAL.DPrefixItemBase.IsValid(CType(Prefix, DAL.DPrefixItemBase)) = False Then
                            Prefix.Delete()
                        End If
                    Else
                        Me.AddWarningToList(String.Format("TollFreePrefix [{0}]", prefix_loop))
                    End If
                Next prefix_loop
            Else
                Throw New DLLConstantException("TOLLFREE_PREFIX_NUMBER")
            End If

            ' STD prefixes follow the same steps again, with their own count constant and list.
            If MemoryMap.GetConstant("STD_PREFIX_NUMBER", std_number) Then
                For prefix_loop = 0 To std_number - 1

                    ReDim current_std_prefix_bytes(7)

                    If MemoryMap.GetSystemSettingsArrayElement("STDPrefixes", prefix_loop, current_std_prefix_bytes(0)) Then
                        Dim Prefix As DAL.DSTDPrefix
                        Prefix = DirectCast(Me.m_d_std_prefixes_list.CreateDItem, DAL.DSTDPrefix)
                        CType(Prefix, DAL.DPrefixItemBase).ClientID = Client.ID
                        CType(Prefix, DAL.DPrefixItemBase).Prefix = ByteArrayToString(current_std_prefix_bytes)
                        If DAL.DPrefixItemBase.IsValid(CType(Prefix, DAL.DPrefixItemBase)) = False Then
                            Prefix.Delete()
                        End If
                    Else
                        Me.AddWarningToList(String.Format("STDPrefix [{0}]", prefix_loop))
                    End If
                Next prefix_loop
            Else
                Throw New DLLConstantException("STD_PREFIX_NUMBER")
            End If
#End Region

#Region " ALE "
            ' Each ALE slot index becomes the item's Slot, so slots start at 0 and follow the
            ' order in the image; the level byte is stored as read.
            If MemoryMap.GetConstant("ALE_ID_NUMBER", ale_access_number) Then
                For ale_loop = 0 To ale_access_number - 1
                    If MemoryMap.GetSystemSettingsArrayElement("ALEPhoneAccessLevels", ale_loop, ale_phone_access_level) Then
                        Dim reg_item As DAL.DALEAccessItemBase
                        reg_item = DirectCast(Me.m_d_ale_phone_access_list.CreateDItem, DAL.DALEAccessItemBase)
                        reg_item.ClientID = Client.ID
                        reg_item.Slot = ale_loop
                        reg_item.AccessLevel = ale_phone_access_level

                        If Not reg_item.IsValid Then
                            reg_item.Delete()
                        End If
                    Else
                        Me.AddWarningToList(String.Format("ALEPhoneAccessLevels [{0}]", ale_loop))
                    End If
                Next
            Else
                Throw New DLLConstantException("ALE_ID_NUMBER")
            End If

            ' ALE_ID_NUMBER is read again, so the transceiver table gets the same slot count as
            ' the phone table.
            If MemoryMap.GetConstant("ALE_ID_NUMBER", ale_access_number) Then
                For ale_loop = 0 To ale_access_number - 1
                    If MemoryMap.GetSystemSettingsArrayElement("ALETxcvrAccessLevels", ale_loop, ale_txcvr_access_level) Then
                        Dim reg_item As DAL.DALEAccessItemBase
                        reg_item = DirectCast(Me.m_d_ale_txcvr_access_list.CreateDItem, DAL.DALEAccessItemBase)
                        reg_item.ClientID = Client.ID
                        reg_item.Slot = ale_loop
                        reg_item.AccessLevel = ale_txcvr_access_level

                        If Not reg_item.IsValid Then
                            reg_item.Delete()
                        End If
                    Else
                        Me.AddWarningToList(String.Format("ALETxcvrAccessLevels [{0}]", ale_loop))
                    End If
                Next
            Else
                Throw New DLLConstantException("ALE_ID_NUMBER")
            End If

#Region " AM Tone settings (BusyOn/Offtime, PagingRing1/2 On/Off Time) "

            ' Tone on/off timings are read from the settings block loaded earlier, into the same
            ' single settings row.
            If Not MemoryMap.GetSystemSettingsElement("BusyOnTime", Me.m_d_system_settings_list.Item(0).BusyOnTime) Then
                Me.AddWarningToList("BusyOnTime")
            End If

            If Not MemoryMap.GetSystemSettingsElement("BusyOffTime", Me.m_d_system_settings_list.Item(0).BusyOffTime) Then
                Me.AddWarningToList("BusyOffTime")
            End If

            If Not MemoryMap.GetSystemSettingsElement("RingOnTime1", Me.m_d_system_settings_list.Item(0).RingOnTime1) Then
                Me.AddWarningToList("RingOnTime1")
            End If

            If Not MemoryMap.GetSystemSettingsElement("RingOffTime1", Me.m_d_system_settings_list.Item(0).RingOffTime1) Then
                Me.AddWarningToList("RingOffTime1")
            End If

            If Not MemoryMap.GetSystemSettingsElement("RingOnTime2", Me.m_d_system_settings_list.Item(0).RingOnTime2) Then
                Me.AddWarningToList("RingOnTime2")
            End If

            If Not MemoryMap.GetSystemSettingsElement("RingOffTime2", Me.m_d_system_settings_list.Item(0).RingOffTime2) Then
                Me.AddWarningToList("RingOffTime2")
            End If

#End Region

#End Region

#Region " Channels/Scan/Presets "
            ' Maps each valid channel's 0-based position in the image to its DChannel, so scan
            ' slots, which hold positions, can be turned into channel numbers below.
            chan_hash = New Hashtable

            ' Channel
            If MemoryMap.GetConstant("CHANNEL_NUMBER", chan_number) Then
                ' A DChannel is created for every position before its fields are read; a field
                ' that cannot be read is not set here and adds a warning naming the field but not
                ' the position.
                For chan_index = 0 To chan_number - 1
                    ' Read each channel
                    MemoryMap.ReadChannel(chan_index)

                    helper_channel = DirectCast(Me.m_d_channel_list.CreateDItem, DAL.DChannel)

                    helper_channel.ClientID = Client.ID

                    ' Channel number and both frequencies are packed BCD: a raw &H00000017 gives
                    ' channel 17, and a frequency can use all eight digits the decoder reads.
                    If MemoryMap.GetChannelElement("ChannelNumber", channel_line) Then ' Channel Number
                        helper_channel.ChannelNumber = CInt(PackedBcdToLong(channel_line))
                    Else
                        Me.AddWarningToList("ChannelNumber")
                    End If

                    If MemoryMap.GetChannelElement("RXFrequency", channel_line) Then ' RX Frequency
                        helper_channel.RXFrequency = PackedBcdToLong(channel_line)
                    Else
                        Me.AddWarningToList("RXFrequency")
                    End If

                    If MemoryMap.GetChannelElement("TXFrequency", channel_line) Then ' TX Frequency
                        helper_channel.TXFrequency = PackedBcdToLong(channel_line)
                    Else
                        Me.AddWarningToList("TXFrequency")
                    End If

                    ' Mode, selcall type, power and antenna are read straight into the item
                    ' without decoding.
                    If Not MemoryMap.GetChannelElement("Mode", helper_channel.Mode) Then ' Mode
                        Me.AddWarningToList("Mode")
                    End If

                    If Not MemoryMap.GetChannelElement("SelcallType", helper_channel.SelcallType) Then ' SelcallType
                        Me.AddWarningToList("SelcallType")
                    End If

                    If Not MemoryMap.GetChannelElement("PowerSelect", helper_channel.PowerSelect) Then ' PowerSelect
                        Me.AddWarningToList("PowerSelect")
                    End If

                    If Not MemoryMap.GetChannelElement("Antenna", helper_channel.Antenna) Then ' Antenna
                        Me.AddWarningToList("Antenna")
                    End If

                    ' Only channels that pass IsValid enter chan_hash, so a deleted channel can
                    ' never be picked by a scan slot.
                    If DAL.DChannel.IsValid(helper_channel) Then
                        chan_hash.Add( _
                                    chan_index, _
                                    helper_channel _
                                )
                    Else
                        helper_channel.Delete()
                    End If

                Next

            Else
                Throw New DLLConstantException("CHANNEL_NUMBER")
            End If

            ' Called after every channel has been created and before any scan element is checked
            ' against m_d_channel_list.
            Me.m_d_channel_list.PopulateDList()

            ' Scan
            If MemoryMap.GetConstant("SCANTABLESLOTS", scan_table_element_number) Then
                ' The scan table is loaded once; each slot is then read by its index.
                MemoryMap.ReadScanTable()
                For scan_table_loop = 0 To scan_table_element_number - 1
                    If MemoryMap.GetScanTableElement( _
                                    scan_table_loop, _
                                    scan_table_data _
                                ) Then

                        ' Hashtable returns Nothing for a missing key. A slot value of 3 picks the
                        ' channel decoded at position 3 and copies its ChannelNumber; a value with
                        ' no valid channel is skipped with no warning.
                        helper_channel = chan_hash.Item(scan_table_data)

                        If helper_channel IsNot Nothing Then
                            Dim scan_data As DAL.DScanTableElement
                            scan_data = DirectCast(Me.m_d_scan_table_element_list.CreateDItem, DAL.DScanTableElement)

                            scan_data.ClientID = Client.ID
                            scan_data.ChannelNumber = helper_channel.ChannelNumber

                            ' IsValid receives the channel list as well as the element; an element
                            ' that fails is deleted.
                            If Not DAL.DScanTableElement.IsValid(scan_data, Me.m_d_channel_list) Then
                                scan_data.Delete()
                            End If
                        End If

                    Else
                        Me.AddWarningToList(String.Format("ScanTableElement [{0}]", scan_table_loop))
                    End If

                Next

            Else
                Throw New DLLConstantException("SCANTABLESLOTS")
            End If

            ' PresetNumber
            If MemoryMap.GetConstant("PRESET_NUMBER", preset_number) Then
                If MemoryMap.GetConstant("PRESET_NUMBER_BYTES", preset_number_bytes) Then

                    For preset_loop = 0 To preset_number - 1
                        MemoryMap.ReadPresetNumber(preset_loop)

                        ' A fresh zeroed buffer per preset; with PRESET_NUMBER_BYTES 16 it has
                        ' indices 0 to 15, and ByteArrayToString stops at its first zero.
                        ReDim preset_number_element(preset_number_bytes - 1)

                        If MemoryMap.GetPresetNumber(preset_number_element(0)) Then

                            Dim pres_data As DAL.DPresetNumber
                            pres_data = DirectCast(Me.m_d_preset_number_list.CreateDItem, DAL.DPresetNumber)
                            pres_data.ClientID = Client.ID
                            ' Entries are numbered from 1, so position 0 in the image becomes
                            ' entry 1.
                            pres_data.Entry = 1 + preset_loop
                            pres_data.Value = ByteArrayToString(preset_number_element)
                            ' An invalid preset keeps its row with an empty value instead of being
                            ' deleted, so every readable position still has an entry.
                            If DAL.DPresetNumber.IsValid(pres_data) = False Then
                                pres_data.Value = ""
                            End If
                        Else
                            Me.AddWarningToList(String.Format("PresetNumber [{0}]", preset_loop))
                        End If
                    Next
                Else
                    Throw New DLLConstantException("PRESET_NUMBER or PRESET_NUMBER_BYTES")
                End If
            Else
                Throw New DLLConstantException("PRESET_NUMBER or PRESET_NUMBER_BYTES")
            End If

#End Region


            ' The client row is saved first, then each list this method filled; the phone,
            ' transceiver and secure key lists are saved by their own Create methods.
            Me.m_client_list.SaveChanges()

            Me.m_d_barred_prefixes_list.SaveChanges()
            Me.m_d_toll_free_prefixes_list.SaveChanges()
            Me.m_d_std_prefixes_list.SaveChanges()
            Me.m_d_ale_phone_access_list.SaveChanges()
            Me.m_d_ale_txcvr_access_list.SaveChanges()
            Me.m_d_system_settings_list.SaveChanges()
            Me.m_d_channel_list.SaveChanges()
            Me.m_d_scan_table_element_list.SaveChanges()
            Me.m_d_preset_number_list.SaveChanges()

        Catch ex As Exception

            ' Rejects all twelve per-client lists, including the three this method does not fill,
            ' whose pending changes here are the deletions Start marked; m_client_list is not
            ' rejected.
            If Me.m_d_barred_prefixes_list IsNot Nothing Then Me.m_d_barred_prefixes_list.RejectChanges()
            If Me.m_d_toll_free_prefixes_list IsNot Nothing Then Me.m_d_toll_free_prefixes_list.RejectChanges()
            If Me.m_d_std_prefixes_list IsNot Nothing Then Me.m_d_std_prefixes_list.RejectChanges()
            If Me.m_d_ale_phone_access_list IsNot Nothing Then Me.m_d_ale_phone_access_list.RejectChanges()
            If Me.m_d_ale_txcvr_access_list IsNot Nothing Then Me.m_d_ale_txcvr_access_list.RejectChanges()
            If Me.m_d_system_settings_list IsNot Nothing Then Me.m_d_system_settings_list.RejectChanges()
            If Me.m_d_channel_list IsNot Nothing Then Me.m_d_channel_list.RejectChanges()
            If Me.m_d_scan_table_element_list IsNot Nothing Then Me.m_d_scan_table_element_list.RejectChanges()
            If Me.m_d_preset_number_list IsNot Nothing Then Me.m_d_preset_number_list.RejectChanges()
            If Me.m_d_phone_access_list IsNot Nothing Then Me.m_d_phone_access_list.RejectChanges()
            If Me.m_d_txcvr_access_list IsNot Nothing Then Me.m_d_txcvr_access_list.RejectChanges()
            If Me.m_d_secure_key_list IsNot Nothing Then Me.m_d_secure_key_list.RejectChanges()

            Throw (New CreateDALClientException( _
                    String.Format("Unable to Create DAL Client - The Database may be corrupt") _
                    , New String() { _
                        "Please try another database" _
                    } _
                ) _
            )

        End Try


    End Sub

#End Region


#End Region

    ''' <summary>
    ''' Receives the client, access and secure key images and turns them into the client's rows,
    ''' which replace the ones it had. Nothing is changed unless all four images arrive.
    ''' </summary>
    Protected Overrides Sub Start()
        ' ClientData and the other strings are filled by the transport delegates through
        ' Start_DownloadData's ByRef argument.
        Dim E2Size, AccessNumber, AccessEntrySize, SecureKeyNumber, SecureKeyEntrySize As Integer
        Dim ClientData As String = Nothing
        Dim PhoneAccessData As String = Nothing
        Dim TxcvrAccessData As String = Nothing
        Dim SecureKeyData As String = Nothing

        ' A new list per run, so warnings from an earlier Start do not carry over.
        Me.m_warning_list = New ArrayList
        Try
            Me.CurrentTask = "Constructing Data..."
            ' Each collection is opened for the current client only, with the client list's
            ' connection string.
            Me.m_d_system_settings_list = New DAL.DSystemSettingsCollection(Me.m_client_list.ConnectionString, Me.m_client.ID)
            Me.m_d_barred_prefixes_list = New DAL.DBarredPrefixCollection(Me.m_client_list.ConnectionString, Me.m_client.ID)
            Me.m_d_toll_free_prefixes_list = New DAL.DTollFreePrefixCollection(Me.m_client_list.ConnectionString, Me.m_client.ID)
            Me.m_d_std_prefixes_list = New DAL.DSTDPrefixCollection(Me.m_client_list.ConnectionString, Me.m_client.ID)
            Me.m_d_ale_phone_access_list = New DAL.DALEPhoneAccessCollection(Me.m_client_list.ConnectionString, Me.m_client.ID)
            Me.m_d_ale_txcvr_access_list = New DAL.DALETxcvrAccessCollection(Me.m_client_list.ConnectionString, Me.m_client.ID)
            Me.m_d_channel_list = New DAL.DChannelCollection(Me.m_client_list.ConnectionString, Me.m_client.ID)
            Me.m_d_scan_table_element_list = New DAL.DScanTableElementCollection(Me.m_client_list.ConnectionString, Me.m_client.ID)
            Me.m_d_preset_number_list = New DAL.DPresetNumberCollection(Me.m_client_list.ConnectionString, Me.m_client.ID)
            Me.m_d_phone_access_list = New DAL.DPhoneAccessCollection(Me.m_client_list.ConnectionString, Me.m_client.ID)
            Me.m_d_txcvr_access_list = New DAL.DTxcvrAccessCollection(Me.m_client_list.ConnectionString, Me.m_client.ID)
            Me.m_d_secure_key_list = New DAL.DSecureKeyCollection(Me.m_client_list.ConnectionString, Me.m_client.ID)
            ' The config worker gets these same collection objects, so the deletion loop below
            ' works on whatever they hold after DoWork; its progress reaches this worker through
            ' the handlers above.
            Me.m_config_worker = New ConfigWorker_Populate("", Me.m_client_list.ConnectionString, Me.m_client, Me.m_d_system_settings_list, Me.m_d_barred_prefixes_list, Me.m_d_toll_free_prefixes_list, Me.m_d_std_prefixes_list, Me.m_d_ale_phone_access_list, Me.m_d_ale_txcvr_access_list, Me.m_d_channel_list, Me.m_d_scan_table_element_list, Me.m_d_preset_number_list, Me.m_d_phone_access_list, Me.m_d_txcvr_access_list, Me.m_d_secure_key_list)
            Me.m_config_worker.DoWork()
            ' A failed config run ends the task with its message and suggestion before anything is
            ' downloaded.
            If Me.m_config_worker.TaskFailed Then
                Me.SetTaskAsFailed(Me.m_config_worker.ErrorMessage, Me.m_config_worker.ErrorSuggestedAction)
                Return
            End If
            If Me.TaskCancelled Then Return

            ' The sizes are read before any transfer so each download asks for an exact byte
            ' count: the client image is E2_SIZE bytes, and each access image is ACCESS_NUMBER *
            ' ACCESS_ENTRY_SIZE, so 200 entries of 8 bytes give 1600.
            If Not MemoryMap.GetConstant("E2_SIZE", E2Size) Then Throw New DLLConstantException("E2_SIZE")
            If Not MemoryMap.GetConstant("ACCESS_NUMBER", AccessNumber) Then Throw New DLLConstantException("ACCESS_NUMBER")
            If Not MemoryMap.GetConstant("ACCESS_ENTRY_SIZE", AccessEntrySize) Then Throw New DLLConstantException("ACCESS_ENTRY_SIZE")
            If Not MemoryMap.GetConstant("SECURE_ID_NUMBER", SecureKeyNumber) Then Throw New DLLConstantException("SECURE_ID_NUMBER")
            If Not MemoryMap.GetConstant("SECURE_ID_ENTRY_SIZE", SecureKeyEntrySize) Then Throw New DLLConstantException("SECURE_ID_ENTRY_SIZE")

            Me.CurrentTask = "Receiving Client Data..."
            ' Start_DownloadData returns False once it has marked the task failed or seen a
            ' cancel, so Start returns without touching the database.
            If Not Start_DownloadData(AddressOf Me.m_com_transport.DownloadClientData, E2Size, ClientData) Then Return
            Me.CurrentTask = "Receiving Phone Access Data..."
            If Not Start_DownloadData(AddressOf Me.m_com_transport.DownloadPhoneAccessData, AccessNumber * AccessEntrySize, PhoneAccessData) Then Return
            Me.CurrentTask = "Receiving Txcvr Access Data..."
            If Not Start_DownloadData(AddressOf Me.m_com_transport.DownloadTxcvrAccessData, AccessNumber * AccessEntrySize, TxcvrAccessData) Then Return
            Me.CurrentTask = "Receiving Secure Key Data..."
            If Not Start_DownloadData(AddressOf Me.m_com_transport.DownloadSecureKeyData, SecureKeyNumber * SecureKeyEntrySize, SecureKeyData) Then Return

            ' All transfers are done; cancelling is switched off so the deletions and rewrites
            ' below run to the end.
            Me.AllowCancel = False
            Me.CurrentTask = "Updating Group..."
            ' The rows received replace the client's own; its settings row is updated in place.
            For Each List As DAL.DCollectionBase In New DAL.DCollectionBase() {Me.m_d_barred_prefixes_list, Me.m_d_toll_free_prefixes_list, Me.m_d_std_prefixes_list, Me.m_d_ale_phone_access_list, Me.m_d_ale_txcvr_access_list, Me.m_d_channel_list, Me.m_d_scan_table_element_list, Me.m_d_preset_number_list, Me.m_d_phone_access_list, Me.m_d_txcvr_access_list, Me.m_d_secure_key_list}
                For Each Item As DAL.DItemBase In List
                    Item.Delete()
                Next
            Next
            ' Order matters: CreateDALClient saves the settings, prefix, ALE, channel, scan and
            ' preset lists, and the three calls after it each save one more list, so a failure in
            ' a later call leaves the earlier saves in place.
            CreateDALClient(ClientData, New MemoryMap(), Me.m_client)
            CreateDALAccess(PhoneAccessData, New MemoryMap(), Me.m_client, Me.m_d_phone_access_list)
            CreateDALAccess(TxcvrAccessData, New MemoryMap(), Me.m_client, Me.m_d_txcvr_access_list)
            CreateDALSecureKey(SecureKeyData, New MemoryMap(), Me.m_client, Me.m_d_secure_key_list)
        Catch ex As Series_2000_Controls.WorkerException
            Me.SetTaskAsFailed(ex.ErrorMessage, ex.ErrorSuggestedAction)
        End Try
    End Sub

    ''' <summary>
    ''' Tries the transfer up to five times. The counter rises only after a failure, so success on
    ''' the fifth try returns True with retries at 4, while a fifth failure leaves retries at 5 and
    ''' fails the task, naming the transport's COM port. DataSize is passed straight to the
    ''' delegate, which fills RefData.
    ''' </summary>
    Private Function Start_DownloadData( _
            ByVal DownloadData As ComTransport.DownloadDataDelegate, _
            ByVal DataSize As Integer, _
            ByRef RefData As String _
            ) As Boolean

        ' Call the download delegate several times
        ' each time waiting 1 second for it to complete
        ' If it still fails give up.
        Dim res As TransportResultEnum
        ' Starts at 0 and counts only up to 5, so a Byte is enough.
        Dim retries As Byte

        Do
            res = DownloadData.Invoke(DataSize, RefData)

            Select Case res
                Case TransportResultEnum.TRANSPORTRESULT_OK
                    Exit Do

                ' Any result other than OK is retried; the three listed errors also show a short
                ' result text during the pause, and any other value is retried with no text.
                Case TransportResultEnum.TRANSPORTRESULT_ERROR_COM
                    Me.CurrentResult = ("-> Comms Failure")

                Case TransportResultEnum.TRANSPORTRESULT_ERROR_CHKSUM
                    Me.CurrentResult = ("-> Checksum Error")

                Case TransportResultEnum.TRANSPORTRESULT_ERROR_TIMEOUT
                    Me.CurrentResult = ("-> Comms Timeout")

            End Select

            retries = retries + 1
            Dim i As Integer
            ' Ten 100 ms sleeps with DoEvents between them keep the UI responsive and let a cancel
            ' be seen within about a tenth of a second. A cancel returns False without
            ' SetTaskAsFailed, and the pause also runs after the fifth failure.
            For i = 0 To 9
                Application.DoEvents()
                If Me.TaskCancelled = True Then
                    Return False
                End If
                Threading.Thread.Sleep(100)
            Next

            ' Clears the error text before the next attempt, and also after the last one.
            Me.CurrentResult = String.Empty

        Loop While retries <> 5

        ' Reached only when every attempt failed, since Exit Do on success leaves retries below 5.
        If retries = 5 Then
            Me.SetTaskAsFailed( _
                    String.Format("Communications Error on COM {0}", m_com_transport.COMPort), _
                    New String() { _
                        "Please check that the port is not in use by another program", _
                        "Please check the physical connection"})
            Return False
        End If

        ' Set after each successful transfer; a cancel seen here still makes the function return
        ' False.
        Me.PercentComplete = 100
        If Me.TaskCancelled Then
            Return False
        End If

        Return True
    End Function

End Class
