' Builds the binary memory images that configure one client device from its database records, and
' sends them over a COM transport. Start loads the client's settings, prefixes, access ranges,
' channels, scan table, presets and secure keys into collections and runs a ConfigWorker_Populate
' over them first. It then fills four images through MemoryMap, each as a string with one
' character per byte: client data, phone access, transceiver access and secure keys. Each image is
' sent in turn with retries, stopping at the first failure or cancellation, and a time-and-date
' command is sent last. Progress, task text and cancel permission from the helper worker and the
' transport are forwarded to this worker's own properties.
Imports System.Threading

Imports DAL
Imports Comms

Public Class ClientWorker_Upload
    Inherits Series_2000_Controls.Worker

    ''' <summary>
    ''' SourceDClient is stored as a reference, and its ID later selects every collection loaded in
    ''' Start. The transport's TimeDate is set here, before any upload starts.
    ''' </summary>
    Public Sub New(ByVal Title As String, ByRef SourceDClient As DAL.DClient, ByVal ConnectionString As String, ByVal COMTransport As Comms.ComTransport, ByVal TimeDate As DateTime)
        MyBase.New(Title)
        m_d_client = SourceDClient
        m_connection = ConnectionString
        m_com_transport = COMTransport
        m_com_transport.TimeDate = TimeDate
    End Sub

    '****************************************************************************************************************************
    ' Public Properties
    '****************************************************************************************************************************
    Public ReadOnly Property WarningList() As ArrayList
        Get
            ' Holds Nothing until Start runs, and a new list is created on each run.
            Return m_warning_list
        End Get
    End Property

    ''' <summary>
    ''' Declared WithEvents so that the transport's TaskChanged and PercentChanged events reach the
    ''' handlers below throughout the uploads.
    ''' </summary>
    Private WithEvents m_com_transport As Comms.ComTransport

    ''' <summary>
    ''' Assigned only inside Start, so its forwarded events can start only after Start creates it.
    ''' </summary>
    Private WithEvents m_config_worker As ConfigWorker_Populate

    ''' <summary>
    ''' Each entry is one formatted line that already ends in CrLf, added whenever MemoryMap refuses
    ''' to set a named element.
    ''' </summary>
    Private m_warning_list As ArrayList

    Private m_connection As String
    Private m_d_client As DClient

    ''' <summary>
    ''' These collections are loaded in Start from m_connection for the client's ID.
    ''' ConstructClientData reads them as the source for the system settings, prefix, ALE, channel,
    ''' scan table and preset parts of the client image.
    ''' </summary>
    Private m_d_system_settings_list As DSystemSettingsCollection
    Private m_d_barred_prefixes_list As DBarredPrefixCollection
    Private m_d_toll_free_prefixes_list As DTollFreePrefixCollection
    Private m_d_std_prefixes_list As DSTDPrefixCollection
    Private m_d_ale_phone_access_list As DALEPhoneAccessCollection
    Private m_d_ale_txcvr_access_list As DALETxcvrAccessCollection
    Private m_d_channel_list As DChannelCollection
    Private m_d_scan_table_element_list As DScanTableElementCollection
    Private m_d_preset_number_list As DPresetNumberCollection

    ''' <summary>
    ''' These are read only by ConstructAccessData and ConstructSecureKeyData, and each one becomes
    ''' its own image.
    ''' </summary>
    Private m_d_phone_access_list As DPhoneAccessCollection
    Private m_d_txcvr_access_list As DTxcvrAccessCollection
    Private m_d_secure_key_list As DSecureKeyCollection

    ' Bytes written to the port at a time during an upload.
    Private Const PACKET_SIZE As Integer = 64

    ''' <summary>
    ''' The three handlers that follow pass the helper worker's progress state straight through, so
    ''' the UI sees a single worker for the whole job.
    ''' </summary>
    Private Sub m_config_worker_AllowCancelChanged(ByVal Value As Boolean) Handles m_config_worker.AllowCancelChanged
        AllowCancel = Value
    End Sub

    Private Sub m_config_worker_PercentChanged(ByVal Value As Integer) Handles m_config_worker.PercentChanged
        PercentComplete = Value
    End Sub

    Private Sub m_config_worker_TaskChanged(ByVal Task As String) Handles m_config_worker.TaskChanged
        CurrentTask = Task
    End Sub

    ''' <summary>
    ''' Packs the lowest eight decimal digits of Num into eight 4-bit nibbles, with the least
    ''' significant digit in the lowest nibble. For example, 1234 becomes &amp;H1234 (4660), and
    ''' 123456789 becomes &amp;H23456789 because its ninth digit is dropped.
    ''' </summary>
    Public Shared Function LongToPackedBcd(ByVal Num As Long) As Long
        Dim i As Integer
        Dim Value As Long

        Value = 0
        i = 0
        Do While i <= 7
            ' Each pass takes the current lowest digit and shifts it into nibble position i, then
            ' integer division removes that digit from Num.
            Value = Value + ((Num Mod 10) << (i * 4))
            Num = Num \ 10
            i = i + 1
        Loop

        Return Value
    End Function

    ''' <summary>
    ''' Returns a byte array one element longer than ByteArraySize, because VB ReDim takes an upper
    ''' bound. This leaves room for a terminating zero after even a full-length string. For example,
    ''' "12" with size 8 gives nine bytes: the codes for '1' and '2', then zeros.
    ''' </summary>
    Private Shared Function StringToByteArray(ByVal str As String, ByVal ByteArraySize As Integer) As Byte()
        Dim IntLoop As Integer
        Dim ByteArray() As Byte

        ' A string longer than the field throws. Callers catch this as a general Exception and
        ' rethrow it as ConstructDataException.
        If (str.Length > ByteArraySize) Then
            Throw New Exception("String is greater length than byte array")
        End If

        ReDim ByteArray(ByteArraySize)  ' extra byte for NULL character - or we could truncate

        For IntLoop = 0 To str.Length - 1
            ' Each character is converted with Asc, one byte per character.
            ByteArray(IntLoop) = Asc(str.Chars(IntLoop))
        Next

        ' Add a null
        ByteArray(str.Length) = 0

        Return ByteArray
    End Function

    ''' <summary>
    ''' Builds an ID as packed BCD, with every nibble above the low IdLength nibbles set to F. For
    ''' example, AccessId 42 with IdLength 3 gives -1 &lt;&lt; 12 = &amp;HFFFFF000, ORed with
    ''' &amp;H42, which is &amp;HFFFFF042. Digits beyond IdLength are overwritten by F nibbles. An
    ''' IdLength of 0 yields -1, and an IdLength of 8 or more shifts every bit out and leaves plain
    ''' BCD.
    ''' </summary>
    Public Shared Function ParseAccessId(ByVal AccessId As Integer, ByVal IdLength As Integer) As Integer
        Dim int_loop As Integer
        Dim id As Integer

        ' Starting from -1 sets all bits, so each left shift of 4 clears exactly one more low
        ' nibble to receive a digit.
        id = (-1)

        For int_loop = 0 To IdLength - 1
            id = id << 4
        Next

        ' The Long from LongToPackedBcd is ORed with the sign-extended mask. For IdLength up to 7,
        ' the result fits back into Integer as a negative value.
        Return (id Or LongToPackedBcd(AccessId))
    End Function

    ''' <summary>
    ''' Must be called after Start has created m_warning_list. Each warning already carries its own
    ''' CrLf, so the lines are only concatenated after the header.
    ''' </summary>
    Public Function ConstructWarningMessage() As String
        Dim int_loop As Integer
        Dim msg As String

        msg = "Some data could not be extracted and has been omitted..." & vbCrLf & vbCrLf

        For int_loop = 0 To m_warning_list.Count - 1
            msg = msg & m_warning_list(int_loop)
        Next

        Return msg
    End Function

    ''' <summary>
    ''' The element name is wrapped in double quotes, for example: Unable to find element "StartId
    ''' [3]".
    ''' </summary>
    Private Sub AddWarningToList(ByVal MissingElement As String)
        m_warning_list.Add(String.Format("Unable to find element {0}" & vbCrLf, """" & MissingElement & """"))
    End Sub

    ''' <summary>
    ''' Forwards the transport's progress during uploads, which replaces whatever the helper worker
    ''' reported earlier.
    ''' </summary>
    Private Sub m_com_device_CurrentTaskChanged(ByVal Value As String) Handles m_com_transport.TaskChanged
        CurrentTask = Value
    End Sub

    Private Sub m_com_device_PercentCompleteChanged(ByVal Value As Integer) Handles m_com_transport.PercentChanged
        PercentComplete = Value
    End Sub

    ''' <summary>
    ''' Public wrapper so that code outside the worker can poll the cancel flag.
    ''' </summary>
    Public Function IsTaskCancelled() As Boolean
        Return TaskCancelled
    End Function

    ''' <summary>
    ''' Fills one secure-key record per device slot, commits each record with WriteSecureKey, then
    ''' reads back the whole secure-key area as a string. Database entries beyond the slot count are
    ''' ignored, and slots without an entry get -1 in all three fields. Any failure inside is
    ''' replaced by a ConstructDataException with a fixed message.
    ''' </summary>
    Private Sub ConstructSecureKeyData(ByRef Target As String, ByVal DLL As MemoryMap, ByRef SourceClient As DAL.DClient, ByRef SecureKeyList As DSecureKeyCollection)
        Dim i As Integer
        Dim IntLoop As Integer
        Dim Buffer() As Byte
        Dim StringBuffer As Text.StringBuilder
        Dim ByteSizeOneSecureKey As Integer
        Dim ByteSizeAllSecureKeys As Integer
        Dim StartId As Integer
        Dim StopId As Integer
        Dim ID As Integer

        Try
            ' SECURE_ID_NUMBER is the number of device slots. It drives the loop, and later the
            ' buffer size as well.
            If (MemoryMap.GetConstant("SECURE_ID_NUMBER", i) = True) Then
                For IntLoop = 0 To i - 1
                    ' Start and stop IDs are padded with F nibbles to their IDLength, while the
                    ' key itself is plain packed BCD.
                    If (IntLoop < SecureKeyList.Count) Then
                        StartId = ParseAccessId(SecureKeyList.Item(IntLoop).StartID, SecureKeyList.Item(IntLoop).IDLength)
                        StopId = ParseAccessId(SecureKeyList.Item(IntLoop).EndID, SecureKeyList.Item(IntLoop).IDLength)
                        ID = LongToPackedBcd(SecureKeyList.Item(IntLoop).Key)
                    Else
                        StartId = -1
                        StopId = -1
                        ID = -1
                    End If

                    ' A set that fails is recorded as a warning rather than an error, so the slot
                    ' is still written with whatever values were accepted.
                    If (MemoryMap.SetSecureKeyElement("StartId", StartId) = False) Then
                        AddWarningToList(String.Format("StartId [{0}]", IntLoop))
                    End If

                    If (MemoryMap.SetSecureKeyElement("StopId", StopId) = False) Then
                        AddWarningToList(String.Format("StopId [{0}]", IntLoop))
                    End If

                    If (MemoryMap.SetSecureKeyElement("ID", ID) = False) Then
                        AddWarningToList(String.Format("ID [{0}]", IntLoop))
                    End If

                    ' Commits the three values just set to slot IntLoop. All three sets must come
                    ' before this call for that slot.
                    MemoryMap.WriteSecureKey(IntLoop)
                Next
            Else
                Throw New DLLConstantException("SECURE_ID_NUMBER")
            End If

            If (MemoryMap.GetConstant("SECURE_ID_ENTRY_SIZE", ByteSizeOneSecureKey) = False) Then
                Throw New DLLConstantException("SECURE_ID_ENTRY_SIZE")
            End If

            ' For example, 10 slots of 8 bytes each give an 80-byte buffer. A count or entry size
            ' of zero gives an empty array, and then Buffer(0) throws and is reported through the
            ' catch.
            ByteSizeAllSecureKeys = i * ByteSizeOneSecureKey
            ReDim Buffer(ByteSizeAllSecureKeys - 1)

            ' The first element is passed so that the whole buffer is filled from its start.
            MemoryMap.ReadSecureKeyMemoryMap(Buffer(0))
            StringBuffer = New Text.StringBuilder()

            ' Converts each byte to one character with Chr, so the string's length equals the
            ' image size in bytes.
            For IntLoop = 0 To Buffer.Length - 1
                StringBuffer.Append(Chr(Buffer(IntLoop)))
            Next

            Target = StringBuffer.ToString()
        Catch e As Exception
            ' The original exception is discarded, including DLLConstantException and the
            ' array-size exception, so every cause surfaces with the same message and suggestion.
            Throw New ConstructDataException(String.Format("Unable to Construct Secure Call ID Data - The Database may be corrupt"), New String() {"Please try another database"})
        End Try
    End Sub

    ''' <summary>
    ''' Same slot-fill, write and read-back pattern as ConstructSecureKeyData, but for access ranges
    ''' with a level instead of a key. Start calls it twice, with the phone and transceiver access
    ''' lists, passing a new MemoryMap each time.
    ''' </summary>
    Private Sub ConstructAccessData(ByRef Target As String, ByVal DLL As MemoryMap, ByRef SourceClient As DAL.DClient, ByRef AccessList As DAL.DAccessCollectionBase)
        Dim i As Integer
        Dim IntLoop As Integer
        Dim Buffer() As Byte
        Dim StringBuffer As Text.StringBuilder
        Dim ByteSizeOneAccess As Integer
        Dim ByteSizeAllAccesss As Integer
        Dim StartId As Integer
        Dim StopId As Integer
        Dim AccessLevel As Integer

        Try
            ' ACCESS_NUMBER gives the slot count. Slots past the end of AccessList get -1 for the
            ' start, stop and type fields.
            If (MemoryMap.GetConstant("ACCESS_NUMBER", i) = True) Then
                For IntLoop = 0 To i - 1
                    If (IntLoop < AccessList.Count) Then
                        StartId = ParseAccessId(AccessList.Item(IntLoop).StartID, AccessList.Item(IntLoop).IDLength)
                        StopId = ParseAccessId(AccessList.Item(IntLoop).EndID, AccessList.Item(IntLoop).IDLength)
                        AccessLevel = AccessList.Item(IntLoop).AccessLevel
                    Else
                        StartId = -1
                        StopId = -1
                        AccessLevel = -1
                    End If

                    If (MemoryMap.SetAccessElement("StartId", StartId) = False) Then
                        AddWarningToList(String.Format("StartId [{0}]", IntLoop))
                    End If

                    If (MemoryMap.SetAccessElement("StopId", StopId) = False) Then
                        AddWarningToList(String.Format("StopId [{0}]", IntLoop))
                    End If

                    If (MemoryMap.SetAccessElement("Type", AccessLevel) = False) Then
                        AddWarningToList(String.Format("Type [{0}]", IntLoop))
                    End If

                    ' Commits slot IntLoop after its three elements are set.
                    MemoryMap.WriteAccess(IntLoop)
                Next
            Else
                Throw New DLLConstantException("ACCESS_NUMBER")
            End If

            If (MemoryMap.GetConstant("ACCESS_ENTRY_SIZE", ByteSizeOneAccess) = False) Then
                Throw New DLLConstantException("ACCESS_ENTRY_SIZE")
            End If

            ' The readback covers every slot, whether filled from the database or set to -1.
            ByteSizeAllAccesss = i * ByteSizeOneAccess
            ReDim Buffer(ByteSizeAllAccesss - 1)

            MemoryMap.ReadAccessMemoryMap(Buffer(0))
            StringBuffer = New Text.StringBuilder()

            For IntLoop = 0 To Buffer.Length - 1
                StringBuffer.Append(Chr(Buffer(IntLoop)))
            Next

            Target = StringBuffer.ToString()
        Catch e As Exception
            Throw New ConstructDataException(String.Format("Unable to Construct Access Data - The Database may be corrupt"), New String() {"Please try another database"})
        End Try
    End Sub

    ''' <summary>
    ''' Builds the main device image in a fixed order: system pins, then system settings with the
    ''' prefix and ALE arrays, then channels, the scan table, presets and system status, and finally
    ''' a readback of the whole E2 area. The scan table step depends on the channel index built in
    ''' the channel step. Any exception, including one from an over-long string or a duplicate
    ''' channel number, is rethrown as ConstructDataException.
    ''' </summary>
    Private Sub ConstructClientData(ByRef Target As String, ByVal DLL As MemoryMap, ByRef SourceClient As DAL.DClient)

        Dim RemotePinsRemoteAccessPin() As Byte
        Dim SelcallID1 As Long
        Dim SelcallSixDigitID As Long
        Dim ScramblerCode As Long
        Dim HoppingPrefix As Long

        Dim SystemSettingsPABXPrefix() As Byte

        Dim BarredPrefixesNumber As Integer
        Dim ChannelSlots As Integer
        Dim BarredPrefixes() As Byte

        Dim TollFreePrefixesNumber As Integer
        Dim TollFreePrefixes() As Byte

        Dim STDPrefixesNumber As Integer
        Dim STDPrefixes() As Byte

        Dim ALEPhoneAccessLevels() As Byte

        Dim IntLoop As Integer
        Dim DLLIntLoop As Integer

        Dim E2Size As Integer
        Dim Buffer() As Byte
        Dim StringBuffer As Text.StringBuilder

        Dim slot As Integer


        Dim d_channel As DChannel
        Dim DCHannel_Index As Hashtable

        Dim ChannelNumber As Integer
        Dim ScanTableSlots As Integer
        Dim ScanTableElement As DScanTableElement
        Dim ScanTableIndex As Object

        Dim PresetNumber As DPresetNumber

        Dim PresetNumberSlots As Integer
        Dim ByteSizeOnePreset As Integer

        Dim SystemSettings As DAL.DSystemSettings

        Try
            ReDim RemotePinsRemoteAccessPin(3)
            ' D4 zero-pads the PIN to four digits, so 7 becomes "0007". The returned array holds
            ' five bytes, with a trailing zero, and the ReDim above is replaced.
            RemotePinsRemoteAccessPin = StringToByteArray(String.Format("{0:D4}", SourceClient.RemoteAccessPin), 4)

            If (MemoryMap.SetSystemPinsElement("RemoteAccessPin", RemotePinsRemoteAccessPin(0)) = False) Then
                AddWarningToList("RemoteAccessPin")
            End If

            ' The ID, scrambler and hopping values are stored as packed BCD. For example,
            ' SelcallID 1234 is stored as &H1234.
            SelcallID1 = LongToPackedBcd(SourceClient.SelcallID)
            If (MemoryMap.SetSystemPinsElement("SelcallID1", SelcallID1) = False) Then
                AddWarningToList("SelcallID1")
            End If

            SelcallSixDigitID = LongToPackedBcd(SourceClient.SixDigitID)
            If (MemoryMap.SetSystemPinsElement("SelcallSixDigitID", SelcallSixDigitID) = False) Then
                AddWarningToList("SelcallSixDigitID")
            End If

            ScramblerCode = LongToPackedBcd(SourceClient.ScramblerCode)
            If (MemoryMap.SetSystemPinsElement("ScramblerCode", ScramblerCode) = False) Then
                AddWarningToList("ScramblerCode")
            End If

            HoppingPrefix = LongToPackedBcd(SourceClient.HoppingPrefix)
            If (MemoryMap.SetSystemPinsElement("HoppingPrefix", HoppingPrefix) = False) Then
                AddWarningToList("HoppingPrefix")
            End If

            ' Commits the four pin and ID values above as one record.
            MemoryMap.WriteSystemPins()

            ' Only the first settings row is used, so the collection must hold at least one row.
            ' An empty collection throws, and that is reported as ConstructDataException.
            SystemSettings = m_d_system_settings_list.Item(0)
            If (MemoryMap.SetSystemSettingsElement("LineOutLevelLocal", SystemSettings.LineOutLevelLocal)) = False Then
                AddWarningToList("LineOutLevelLocal")
            End If

            If (MemoryMap.SetSystemSettingsElement("LineInLevelLocal", SystemSettings.LineInLevelLocal)) = False Then
                AddWarningToList("LineInLevelLocal")
            End If

            If (MemoryMap.SetSystemSettingsElement("LineOutLevelAux", SystemSettings.LineOutLevelAux)) = False Then
                AddWarningToList("LineOutLevelAux")
            End If

            If (MemoryMap.SetSystemSettingsElement("BacklightLevel", SystemSettings.BacklightLevel)) = False Then
                AddWarningToList("BacklightLevel")
            End If

            If (MemoryMap.SetSystemSettingsElement("BacklightTimeout", SystemSettings.BacklightTimeout)) = False Then
                AddWarningToList("BacklightTimeout")
            End If

            If (MemoryMap.SetSystemSettingsElement("ALEEnabled", SystemSettings.ALEEnabled)) = False Then
                AddWarningToList("ALEEnabled")
            End If

            If (MemoryMap.SetSystemSettingsElement("RemoteConfiguration", SystemSettings.RemoteConfiguration)) = False Then
                AddWarningToList("RemoteConfiguration")
            End If

            If (MemoryMap.SetSystemSettingsElement("ScanDwell", SystemSettings.ScanDwell)) = False Then
                AddWarningToList("ScanDwell")
            End If

            If (MemoryMap.SetSystemSettingsElement("ScanResumeTime", SystemSettings.ScanResumeTime)) = False Then
                AddWarningToList("ScanResumeTime")
            End If

            If (MemoryMap.SetSystemSettingsElement("NoiseReductionLevel", SystemSettings.NoiseReductionLevel)) = False Then
                AddWarningToList("NoiseReductionLevel")
            End If

            If (MemoryMap.SetSystemSettingsElement("DiallingMethod", SystemSettings.DiallingMethod)) = False Then
                AddWarningToList("DiallingMethod")
            End If

            If (MemoryMap.SetSystemSettingsElement("DialToneWait", SystemSettings.DialToneWait)) = False Then
                AddWarningToList("DialToneWait")
            End If

            If (MemoryMap.SetSystemSettingsElement("DTMFToneLength", SystemSettings.DTMFToneLength)) = False Then
                AddWarningToList("DTMFToneLength")
            End If

            If (MemoryMap.SetSystemSettingsElement("WaitForAnswer", SystemSettings.WaitForAnswer)) = False Then
                AddWarningToList("WaitForAnswer")
            End If

            If (MemoryMap.SetSystemSettingsElement("WaitForRing", SystemSettings.WaitForRing)) = False Then
                AddWarningToList("WaitForRing")
            End If

            If (MemoryMap.SetSystemSettingsElement("LineReversal", SystemSettings.LineReversal)) = False Then
                AddWarningToList("LineReversal")
            End If

            If (MemoryMap.SetSystemSettingsElement("RingTillAnswer", SystemSettings.RingTillAnswer)) = False Then
                AddWarningToList("RingTillAnswer")
            End If

            If (MemoryMap.SetSystemSettingsElement("RingTillHangup", SystemSettings.RingTillHangup)) = False Then
                AddWarningToList("RingTillHangup")
            End If

            If (MemoryMap.SetSystemSettingsElement("CallLength", SystemSettings.CallLength)) = False Then
                AddWarningToList("CallLength")
            End If

            If (MemoryMap.SetSystemSettingsElement("PeriodicBeacon", SystemSettings.PeriodicBeacon)) = False Then
                AddWarningToList("PeriodicBeacon")
            End If

            If (MemoryMap.SetSystemSettingsElement("AutoVox", SystemSettings.AutoVox)) = False Then
                AddWarningToList("AutoVox")
            End If

            If (MemoryMap.SetSystemSettingsElement("VoxTimeout", SystemSettings.VoxTimeout)) = False Then
                AddWarningToList("VoxTimeout")
            End If

            If (MemoryMap.SetSystemSettingsElement("VoxHang", SystemSettings.VoxHangTime)) = False Then
                AddWarningToList("VoxHang")
            End If

            If (MemoryMap.SetSystemSettingsElement("VoxSensitivity", SystemSettings.VoxSensitivity)) = False Then
                AddWarningToList("VoxSensitivity")
            End If

            If (MemoryMap.SetSystemSettingsElement("HangupCounts", SystemSettings.HangupCounts)) = False Then
                AddWarningToList("HangupCounts")
            End If

            If (MemoryMap.SetSystemSettingsElement("TelcallNumberLength", SystemSettings.TelcallNumberLength)) = False Then
                AddWarningToList("TelcallNumberLength")
            End If

            If (MemoryMap.SetSystemSettingsElement("Country", SystemSettings.Country)) = False Then
                AddWarningToList("Country")
            End If

            If (MemoryMap.SetSystemSettingsElement("StartupScan", SystemSettings.StartupScan)) = False Then
                AddWarningToList("StartupScan")
            End If

            If (MemoryMap.SetSystemSettingsElement("ScanMute", SystemSettings.ScanMute)) = False Then
                AddWarningToList("ScanMute")
            End If

            If (MemoryMap.SetSystemSettingsElement("ChargingMethod", SystemSettings.ChargingMethod)) = False Then
                AddWarningToList("ChargingMethod")
            End If

            If (MemoryMap.SetSystemSettingsElement("STDDigits", SystemSettings.STDDigits)) = False Then
                AddWarningToList("STDDigits")
            End If

            ReDim SystemSettingsPABXPrefix(7)
            ' The PABX prefix is limited to 8 characters. Its array is nine bytes long, with a
            ' terminating zero.
            SystemSettingsPABXPrefix = StringToByteArray(SystemSettings.PABXPrefix, 8)

            If (MemoryMap.SetSystemSettingsElement("PABXPrefix", SystemSettingsPABXPrefix(0)) = False) Then
                AddWarningToList("PABXPrefix")
            End If


            ' The device defines how many barred prefix slots exist. Database prefixes beyond that
            ' count are ignored, and unfilled slots get an empty string, meaning a first byte of
            ' zero.
            If (MemoryMap.GetConstant("BARRED_PREFIX_NUMBER", BarredPrefixesNumber) = True) Then
                For DLLIntLoop = 0 To BarredPrefixesNumber - 1
                    ' A new array is made for each slot, so an empty slot does not inherit the
                    ' previous prefix's bytes.
                    ReDim BarredPrefixes(7)
                    If (DLLIntLoop < m_d_barred_prefixes_list.Count) Then
                        BarredPrefixes = StringToByteArray(m_d_barred_prefixes_list.Item(DLLIntLoop).Prefix, 8)
                    Else
                        BarredPrefixes(0) = 0
                    End If

                    ' The element name stays the same for every slot, and DLLIntLoop picks the
                    ' array index within it.
                    If (MemoryMap.SetSystemSettingsArrayElement("BarredPrefixes", DLLIntLoop, BarredPrefixes(0)) = False) Then
                        AddWarningToList(String.Format("BarredPrefix [{0}]", DLLIntLoop))
                    End If

                Next
            Else
                Throw New DLLConstantException("BARRED_PREFIX_NUMBER")
            End If

            If (MemoryMap.GetConstant("TOLLFREE_PREFIX_NUMBER", TollFreePrefixesNumber) = True) Then
                For DLLIntLoop = 0 To TollFreePrefixesNumber - 1
                    ReDim TollFreePrefixes(7)
                    If (DLLIntLoop < m_d_toll_free_prefixes_list.Count) Then
                        TollFreePrefixes = StringToByteArray(m_d_toll_free_prefixes_list.Item(DLLIntLoop).Prefix, 8)
                    Else
                        TollFreePrefixes(0) = 0
                    End If

                    If (MemoryMap.SetSystemSettingsArrayElement("TollFreePrefixes", DLLIntLoop, TollFreePrefixes(0)) = False) Then
                        AddWarningToList(String.Format("TollFreePrefix [{0}]", DLLIntLoop))
                    End If
                Next
            Else
                Throw New DLLConstantException("TOLLFREE_PREFIX_NUMBER")
            End If

            If (MemoryMap.GetConstant("STD_PREFIX_NUMBER", STDPrefixesNumber) = True) Then
                For DLLIntLoop = 0 To STDPrefixesNumber - 1
                    ReDim STDPrefixes(7)
                    If (DLLIntLoop < m_d_std_prefixes_list.Count) Then
                        STDPrefixes = StringToByteArray(m_d_std_prefixes_list.Item(DLLIntLoop).Prefix, 8)
                    Else
                        STDPrefixes(0) = 0
                    End If

                    If (MemoryMap.SetSystemSettingsArrayElement("STDPrefixes", DLLIntLoop, STDPrefixes(0)) = False) Then
                        AddWarningToList(String.Format("STDPrefix [{0}]", DLLIntLoop))
                    End If
                Next
            Else
                Throw New DLLConstantException("STD_PREFIX_NUMBER")
            End If

            'All phone access are named the same even though they are 0 to 3.
            'They all file under ALEPhoneAccessLevels
            ReDim ALEPhoneAccessLevels(1)
            ' Unlike the prefix loops, this loop runs over the database rows and writes each one
            ' at its own Slot value. Slots with no row are left as MemoryMap holds them.
            For DLLIntLoop = 0 To m_d_ale_phone_access_list.Count - 1
                slot = m_d_ale_phone_access_list(DLLIntLoop).Slot
                ALEPhoneAccessLevels(0) = m_d_ale_phone_access_list(DLLIntLoop).AccessLevel
                If (MemoryMap.SetSystemSettingsArrayElement("ALEPhoneAccessLevels", slot, ALEPhoneAccessLevels(0)) = False) Then
                    AddWarningToList(String.Format("ALEPhoneAccessLevels [{0}]", slot))
                End If
            Next

            'All txcvr access are named the same even though they are 0 to 3.
            'They all file under ALETxcvrAccessLevels
            For DLLIntLoop = 0 To m_d_ale_txcvr_access_list.Count - 1
                ' The phone access scratch array is reused here, because only its first byte is
                ' passed.
                slot = m_d_ale_txcvr_access_list(DLLIntLoop).Slot
                ALEPhoneAccessLevels(0) = m_d_ale_txcvr_access_list(DLLIntLoop).AccessLevel
                If (MemoryMap.SetSystemSettingsArrayElement("ALETxcvrAccessLevels", slot, ALEPhoneAccessLevels(0)) = False) Then
                    AddWarningToList(String.Format("ALETxcvrAccessLevels [{0}]", slot))
                End If
            Next

            'Upload ringer settings
            If (MemoryMap.SetSystemSettingsElement("BusyOnTime", SystemSettings.BusyOnTime)) = False Then
                AddWarningToList("BusyOnTime")
            End If

            If (MemoryMap.SetSystemSettingsElement("BusyOffTime", SystemSettings.BusyOffTime)) = False Then
                AddWarningToList("BusyOffTime")
            End If

            If (MemoryMap.SetSystemSettingsElement("RingOnTime1", SystemSettings.RingOnTime1)) = False Then
                AddWarningToList("RingOnTime1")
            End If

            If (MemoryMap.SetSystemSettingsElement("RingOffTime1", SystemSettings.RingOffTime1)) = False Then
                AddWarningToList("RingOffTime1")
            End If

            If (MemoryMap.SetSystemSettingsElement("RingOnTime2", SystemSettings.RingOnTime2)) = False Then
                AddWarningToList("RingOnTime2")
            End If

            If (MemoryMap.SetSystemSettingsElement("RingOffTime2", SystemSettings.RingOffTime2)) = False Then
                AddWarningToList("RingOffTime2")
            End If

            ' This one write commits every system setting set above, including the prefix arrays,
            ' the ALE access levels and the ringer timings.
            MemoryMap.WriteSystemSettings()

            'Upload channel data
            DCHannel_Index = New Hashtable
            ' Each database channel takes the slot with the same position. DCHannel_Index maps its
            ' channel number to that slot so the scan table can look it up below.
            If (MemoryMap.GetConstant("CHANNEL_NUMBER", ChannelSlots)) = True Then
                For ChannelNumber = 0 To ChannelSlots - 1
                    If (ChannelNumber < m_d_channel_list.Count) Then
                        d_channel = m_d_channel_list.Item(ChannelNumber)
                        ' Hashtable.Add throws if two channels share a ChannelNumber, which ends
                        ' the whole construction.
                        DCHannel_Index.Add(m_d_channel_list.Item(ChannelNumber).ChannelNumber, ChannelNumber)
                    Else
                        ' Unused slots are filled from a new item that has been marked invalid, so
                        ' every device slot is written.
                        d_channel = m_d_channel_list.CreateDItem()
                        d_channel.MakeInvalid()
                    End If

                    ' The channel number and both frequencies are stored as packed BCD, so only
                    ' their lowest eight decimal digits are kept.
                    If (MemoryMap.SetChannelElement("ChannelNumber", LongToPackedBcd(d_channel.ChannelNumber)) = False) Then
                        AddWarningToList("ChannelNumber")
                    End If

                    If (MemoryMap.SetChannelElement("RXFrequency", LongToPackedBcd(d_channel.RXFrequency)) = False) Then
                        AddWarningToList("RXFrequency")
                    End If

                    If (MemoryMap.SetChannelElement("TXFrequency", LongToPackedBcd(d_channel.TXFrequency)) = False) Then
                        AddWarningToList("TXFrequency")
                    End If

                    If (MemoryMap.SetChannelElement("Mode", d_channel.Mode) = False) Then
                        AddWarningToList("Mode")
                    End If

                    If (MemoryMap.SetChannelElement("SelcallType", d_channel.SelcallType) = False) Then
                        AddWarningToList("SelcallType")
                    End If

                    If (MemoryMap.SetChannelElement("PowerSelect", d_channel.PowerSelect) = False) Then
                        AddWarningToList("PowerSelect")
                    End If

                    If (MemoryMap.SetChannelElement("Antenna", d_channel.Antenna) = False) Then
                        AddWarningToList("Antenna")
                    End If

                    MemoryMap.WriteChannel(ChannelNumber)
                Next
            Else
                Throw New DLLConstantException("CHANNEL_NUMBER")
            End If

            ' Each scan table slot stores a channel's slot position, not its channel number.
            If (MemoryMap.GetConstant("SCANTABLESLOTS", ScanTableSlots) = True) Then
                For DLLIntLoop = 0 To ScanTableSlots - 1
                    If (DLLIntLoop < m_d_scan_table_element_list.Count) Then
                        ScanTableElement = m_d_scan_table_element_list.Item(DLLIntLoop)
                    Else
                        ScanTableElement = m_d_scan_table_element_list.CreateDItem()
                        ScanTableElement.MakeInvalid()
                    End If

                    ' For example, if channels 10 and 25 sit in slots 0 and 1, a scan entry for
                    ' channel 25 becomes 1.
                    ScanTableIndex = DCHannel_Index.Item(ScanTableElement.ChannelNumber)
                    ' A channel number that is not in the index, such as one from a placeholder or
                    ' a channel that was dropped, is stored as -1.
                    If (ScanTableIndex Is Nothing = True) Then
                        ScanTableElement.MakeInvalid()
                        ScanTableIndex = (-1)
                    End If

                    If (MemoryMap.SetScanTableElement(DLLIntLoop, ScanTableIndex) = False) Then
                        AddWarningToList(String.Format("ScanTableElement [{0}]", DLLIntLoop))
                    End If
                Next

                ' The whole scan table is committed once, after every slot is set.
                MemoryMap.WriteScanTable()
            Else
                Throw New DLLConstantException("SCANTABLESLOTS")
            End If

            ' Both constants are needed: the slot count drives the loop, and the byte size bounds
            ' each preset string.
            If ((MemoryMap.GetConstant("PRESET_NUMBER", PresetNumberSlots)) = True) AndAlso _
                (MemoryMap.GetConstant("PRESET_NUMBER_BYTES", ByteSizeOnePreset) = True) Then
                For DLLIntLoop = 0 To PresetNumberSlots - 1
                    For IntLoop = 0 To m_d_preset_number_list.Count - 1
                        ' Presets are matched by Entry, which is the slot number plus 1. Exit For
                        ' leaves IntLoop below Count. When no match is found, the loop finishes
                        ' with IntLoop equal to Count, which is also the case for an empty list,
                        ' and that selects the blank preset below.
                        If (m_d_preset_number_list(IntLoop).Entry = 1 + DLLIntLoop) Then
                            PresetNumber = m_d_preset_number_list(IntLoop)
                            Exit For
                        End If
                    Next

                    ' No stored preset for this entry, so upload a blank one
                    If (IntLoop = m_d_preset_number_list.Count) Then
                        PresetNumber = m_d_preset_number_list.CreateDItem()
                        PresetNumber.Entry = (1 + DLLIntLoop)
                        PresetNumber.MakeEmpty()
                    End If

                    ReDim Buffer(ByteSizeOnePreset - 1)
                    ' StringToByteArray returns ByteSizeOnePreset + 1 bytes. A Value longer than
                    ' ByteSizeOnePreset throws.
                    Buffer = StringToByteArray(PresetNumber.Value, Buffer.Length)

                    If (MemoryMap.SetPresetNumber(Buffer(0)) = False) Then
                        AddWarningToList(String.Format("PresetNumber [{0}]", DLLIntLoop))
                    End If

                    ' Commits the preset just set into slot DLLIntLoop.
                    MemoryMap.WritePresetNumber(DLLIntLoop)
                Next
            Else
                Throw New DLLConstantException("PRESET_NUMBER or PRESET_NUMBER_BYTES")
            End If

            If (MemoryMap.SetSystemStatusElement("Channel", 0) = False) Then
                AddWarningToList("Channel")
            End If

            ' Channel is set to 0, and ProgrammedChannels is the database row count, not the
            ' device slot count.
            If (MemoryMap.SetSystemStatusElement("ProgrammedChannels", m_d_channel_list.Count) = False) Then
                AddWarningToList("ProgrammedChannels")
            End If

            MemoryMap.WriteSystemStatus()

            ' E2_SIZE is the full size of the client image read back below.
            If (MemoryMap.GetConstant("E2_SIZE", E2Size) = False) Then
                Throw New DLLConstantException("E2_SIZE")
            End If

            ReDim Buffer(E2Size - 1)

            MemoryMap.ReadE2MemoryMap(Buffer(0))
            StringBuffer = New Text.StringBuilder()

            ' Converts each byte to one character with Chr, the same encoding used for the access
            ' and secure key images.
            For IntLoop = 0 To Buffer.Length - 1
                StringBuffer.Append(Chr(Buffer(IntLoop)))
            Next

            Target = StringBuffer.ToString()
        Catch e As Exception
            Throw New ConstructDataException(String.Format("Unable to Construct Client Data - The Database may be corrupt"), New String() {"Please try another database"})
        End Try
    End Sub

    ''' <summary>
    ''' Loads the client's lists, builds the client, access and secure key images from them and
    ''' sends them, then sets the Interconnect's clock.
    ''' </summary>
    Protected Overrides Sub Start()
        ' The four images start as Nothing and are filled ByRef by the Construct methods.
        Dim ClientData As String = Nothing
        Dim PhoneAccessData As String = Nothing
        Dim TxcvrAccessData As String = Nothing
        Dim SecureKeyData As String = Nothing

        ' The list is reset on each run, so warnings from an earlier run are cleared.
        m_warning_list = New ArrayList
        Try
            CurrentTask = "Constructing Data..."
            ' Each collection is loaded for this client's ID from the same connection string.
            m_d_system_settings_list = New DSystemSettingsCollection(m_connection, m_d_client.ID)
            m_d_barred_prefixes_list = New DBarredPrefixCollection(m_connection, m_d_client.ID)
            m_d_toll_free_prefixes_list = New DTollFreePrefixCollection(m_connection, m_d_client.ID)
            m_d_std_prefixes_list = New DSTDPrefixCollection(m_connection, m_d_client.ID)
            m_d_ale_phone_access_list = New DALEPhoneAccessCollection(m_connection, m_d_client.ID)
            m_d_ale_txcvr_access_list = New DALETxcvrAccessCollection(m_connection, m_d_client.ID)
            m_d_channel_list = New DChannelCollection(m_connection, m_d_client.ID)
            m_d_scan_table_element_list = New DScanTableElementCollection(m_connection, m_d_client.ID)
            m_d_preset_number_list = New DPresetNumberCollection(m_connection, m_d_client.ID)
            m_d_phone_access_list = New DPhoneAccessCollection(m_connection, m_d_client.ID)
            m_d_txcvr_access_list = New DTxcvrAccessCollection(m_connection, m_d_client.ID)
            m_d_secure_key_list = New DSecureKeyCollection(m_connection, m_d_client.ID)
            ' The helper worker gets every collection. Its progress events are forwarded through
            ' the handlers above.
            m_config_worker = New ConfigWorker_Populate("", m_connection, m_d_client, m_d_system_settings_list, m_d_barred_prefixes_list, m_d_toll_free_prefixes_list, m_d_std_prefixes_list, m_d_ale_phone_access_list, m_d_ale_txcvr_access_list, m_d_channel_list, m_d_scan_table_element_list, m_d_preset_number_list, m_d_phone_access_list, m_d_txcvr_access_list, m_d_secure_key_list)
            ' Runs synchronously, so the images below are built only after the helper has
            ' finished.
            m_config_worker.DoWork()
            ' A failure in the helper becomes this worker's failure, with the same message and
            ' suggested action.
            If m_config_worker.TaskFailed Then
                SetTaskAsFailed(m_config_worker.ErrorMessage, m_config_worker.ErrorSuggestedAction)
                Return
            End If
            If TaskCancelled Then Return

            ' All four images are fully built before anything is sent. A construction exception
            ' therefore stops the job before any transmission.
            ConstructClientData(ClientData, New MemoryMap(), m_d_client)
            ConstructAccessData(PhoneAccessData, New MemoryMap(), m_d_client, m_d_phone_access_list)
            ConstructAccessData(TxcvrAccessData, New MemoryMap(), m_d_client, m_d_txcvr_access_list)
            ConstructSecureKeyData(SecureKeyData, New MemoryMap(), m_d_client, m_d_secure_key_list)

            CurrentTask = "Sending Client Data..."
            ' Uploads run in a fixed order, and each one is attempted only if the one before it
            ' succeeded and the task was not cancelled.
            If Not Start_UploadData(AddressOf m_com_transport.UploadClientData, ClientData, PACKET_SIZE) Then Return
            CurrentTask = "Sending Phone Access Data..."
            If Not Start_UploadData(AddressOf m_com_transport.UploadPhoneAccessData, PhoneAccessData, PACKET_SIZE) Then Return
            CurrentTask = "Sending Txcvr Access Data..."
            If Not Start_UploadData(AddressOf m_com_transport.UploadTxcvrAccessData, TxcvrAccessData, PACKET_SIZE) Then Return
            CurrentTask = "Sending Secure Key Data..."
            If Not Start_UploadData(AddressOf m_com_transport.UploadSecureKeyData, SecureKeyData, PACKET_SIZE) Then Return
            CurrentTask = "Sending Time and Date..."
            ' Passing True means that exhausting the retries marks the whole task as failed.
            Start_SendCommand(AddressOf m_com_transport.SendTimeDate, True)
        Catch ex As Series_2000_Controls.WorkerException
            SetTaskAsFailed(ex.ErrorMessage, ex.ErrorSuggestedAction)
        End Try
    End Sub

    ''' <summary>
    ''' Sends Data through the given transport method, trying up to five times. It returns False
    ''' when the task was cancelled or all five attempts failed, in which case the task is already
    ''' marked failed. It returns True only after a successful send with no pending cancel.
    ''' </summary>
    Private Function Start_UploadData(ByVal UploadData As Comms.ComTransport.UploadDataDelegate, ByVal Data As String, ByVal PacketSize As Integer) As Boolean
        Dim IntLoop As Integer
        Dim FailureMessage As String
        Dim TransportResult As TransportResultEnum
        Dim IntLoop2 As Integer

        Dim StringArray(1) As String

        ' The failure message and its two suggestions are prepared before the loop, and are used
        ' only if all attempts fail.
        FailureMessage = String.Format("Communications Error on COM {0}", m_com_transport.COMPort)

        StringArray(0) = "Please check that the port is not in use by another program"
        StringArray(1) = "Please check the physical connection"

        IntLoop = 0
        ' IntLoop counts failed attempts, and a success leaves the loop early with the count below
        ' 5.
        Do While (IntLoop < 5)
            TransportResult = UploadData(Data, PacketSize)
            If (TransportResult <> TransportResultEnum.TRANSPORTRESULT_OK) Then
                ' The result text describes the latest failure, and it is cleared again after the
                ' wait.
                If (TransportResult = TransportResultEnum.TRANSPORTRESULT_ERROR_CHKSUM) Then
                    CurrentResult = "-> Checksum Error"
                ElseIf (TransportResult = TransportResultEnum.TRANSPORTRESULT_ERROR_TIMEOUT) Then
                    CurrentResult = "-> Comms Timeout"
                Else
                    CurrentResult = "-> Comms Failure"
                End If

                IntLoop = IntLoop + 1
                ' Waits about one second between attempts, as ten 100 ms sleeps. It pumps messages
                ' and checks for cancel after each one, so a cancel is seen within about 100 ms.
                For IntLoop2 = 0 To 9
                    Application.DoEvents()
                    If (Me.TaskCancelled = True) Then
                        Return False
                    End If

                    Thread.Sleep(100)
                Next
                CurrentResult = String.Empty

            Else
                Exit Do
            End If
        Loop

        ' Five failures in a row means every attempt failed.
        If (IntLoop = 5) Then
            SetTaskAsFailed(FailureMessage, StringArray)
            Return False
        End If

        ' The bar is shown as complete for this upload before the caller moves on to the next one.
        PercentComplete = 100
        If (Me.TaskCancelled = True) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Runs a single transport command with up to five attempts and no wait between them.
    ''' FailAllIfCommsFails chooses whether exhausting the retries marks the task as failed or only
    ''' returns False.
    ''' </summary>
    Private Function Start_SendCommand(ByVal SendCommand As Comms.ComTransport.SendCommandDelegate, ByVal FailAllIfCommsFails As Boolean) As Boolean
        Dim IntLoop As Byte

        IntLoop = 0
        Do While (IntLoop < 5)
            If (SendCommand() = TransportResultEnum.TRANSPORTRESULT_OK) Then
                Exit Do
            Else
                IntLoop = IntLoop + 1
                ' Messages are pumped after each failed attempt, so a cancel can end the retries
                ' early.
                Application.DoEvents()
                If (Me.TaskCancelled = True) Then
                    Return False
                End If
            End If
        Loop

        ' Five failures in a row means every attempt failed.
        If (IntLoop = 5) Then
            If (FailAllIfCommsFails = True) Then
                SetTaskAsFailed(String.Format("Communications Error on COM {0}", m_com_transport.COMPort), New String() _
                {"Please check that the port is not in use by another program", _
                 "Please check the physical connection"})
            End If

            Return False
        End If

        ' Reached only after the command succeeds.
        PercentComplete = 100
        If (Me.TaskCancelled = True) Then
            Return False
        End If

        Return True
    End Function
End Class
