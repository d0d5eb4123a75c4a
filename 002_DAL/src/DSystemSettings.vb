' Wraps one system-settings DataRow, held in the m_dr field, in a typed item derived from
' DItemBase. The constructor lets the base class take the row first. It then writes a DEFAULT_
' constant into each settings column that still holds DBNull, so that the CType conversions in the
' property getters have a value to convert. The properties read and write the row directly and do
' not check ranges. Callers check a value against its _MIN/_MAX pair with the shared IsValid_
' functions, and the shared ToString functions turn a stored index into the text shown in combo
' boxes. Clone asks a target collection for a new item, gives it a new ClientID and copies every
' other setting into it.
Option Strict On
Option Explicit On

Imports System.Data

Public Class DSystemSettings
    Inherits DItemBase

    ''' <summary>
    ''' ClientID falls back to this value when the row's ClientID column is DBNull. The constructor
    ''' uses it for that one column only.
    ''' </summary>
    Public Const DEFAULT_SITEID As Integer = -1
    '---- Level Settings
    Public Const DEFAULT_LINEOUTLEVELLOCAL As Integer = 2
    Public Const DEFAULT_LINEINLEVELLOCAL As Integer = 4
    Public Const DEFAULT_LINEOUTLEVELAUX As Integer = 2
    Public Const DEFAULT_BACKLIGHTLEVEL As Integer = 2
    Public Const DEFAULT_BACKLIGHTTIMEOUT As Integer = 3
    '---- Switched ON/OFF
    Public Const DEFAULT_ALEENABLED As Integer = 0
    Public Const DEFAULT_REMOTECONFIGURATION As Integer = 0
    '---- Radio Scanning
    Public Const DEFAULT_SCANDWELL As Integer = 0
    Public Const DEFAULT_SCANRESUMETIME As Integer = 0
    '---- Test5000
    Public Const DEFAULT_NOISEREDUCTIONLEVEL As Integer = 0
    Public Const DEFAULT_DIALLINGMETHOD As Integer = 0
    Public Const DEFAULT_DIALTONEWAIT As Integer = 0
    Public Const DEFAULT_DTMFTONELENGTH As Integer = 0
    Public Const DEFAULT_WAITFORANSWER As Integer = 4
    Public Const DEFAULT_WAITFORRING As Integer = 3
    Public Const DEFAULT_LINEREVERSAL As Integer = 0
    Public Const DEFAULT_RINGTILLANSWER As Integer = 1
    Public Const DEFAULT_RINGTILLHANGUP As Integer = 0
    Public Const DEFAULT_CALLLENGTH As Integer = 0
    Public Const DEFAULT_PERIODICBEACON As Integer = 0
    Public Const DEFAULT_AUTOVOX As Integer = 1
    Public Const DEFAULT_VOXTIMEOUT As Integer = 2
    Public Const DEFAULT_VOXHANGTIME As Integer = 2
    Public Const DEFAULT_VOXSENSITIVITY As Integer = 0
    Public Const DEFAULT_HANGUPCOUNTS As Integer = 4
    Public Const DEFAULT_TELCALLNUMBERLENGTH As Integer = 2
    '---- Network Addressing
    Public Const DEFAULT_COUNTRY As Integer = 9
    Public Const DEFAULT_STARTUPSCAN As Integer = 0
    Public Const DEFAULT_SCANMUTE As Integer = 0
    Public Const DEFAULT_CHARGINGMETHOD As Integer = 0
    '---- Telephone Number
    Public Const DEFAULT_STDDIGITS As Integer = 2
    Public Const DEFAULT_PABXPREFIX As String = ""
    '---- Tone Cadence    
    Public Const DEFAULT_BUSYONTIME As Integer = 375
    Public Const DEFAULT_BUSYOFFTIME As Integer = 375
    Public Const DEFAULT_RINGONTIME1 As Integer = 400
    Public Const DEFAULT_RINGOFFTIME1 As Integer = 200
    Public Const DEFAULT_RINGONTIME2 As Integer = 400
    Public Const DEFAULT_RINGOFFTIME2 As Integer = 2000

    ''' <summary>
    ''' Each _MIN/_MAX pair is an inclusive range tested by the matching IsValid_ function. It is
    ''' also the index range covered by the matching ToString table. For every pair that has both, a
    ''' value that passes validation gets a non-empty label. Widening a range means adding Case
    ''' entries to the label function as well, except where the unit-string functions already use
    ''' the _MAX constant as their upper bound.
    ''' </summary>
    Public Const SCANDWELL_MIN As Integer = 0
    Public Const SCANDWELL_MAX As Integer = 9
    Public Const SCANRESUMETIME_MIN As Integer = 0
    Public Const SCANRESUMETIME_MAX As Integer = 8
    Public Const BACKLIGHTLEVEL_MIN As Integer = 0
    Public Const BACKLIGHTLEVEL_MAX As Integer = 2
    Public Const BACKLIGHTTIMEOUT_MIN As Integer = 0
    Public Const BACKLIGHTTIMEOUT_MAX As Integer = 3
    Public Const VOXTIMEOUT_MIN As Integer = 0
    Public Const VOXTIMEOUT_MAX As Integer = 10
    Public Const VOXHANGTIME_MIN As Integer = 0
    Public Const VOXHANGTIME_MAX As Integer = 7
    Public Const VOXSENSITIVITY_MIN As Integer = 0
    Public Const VOXSENSITIVITY_MAX As Integer = 2
    Public Const CHARGINGMETHOD_MIN As Integer = 0
    Public Const CHARGINGMETHOD_MAX As Integer = 3
    Public Const RXTXCONFIG_MIN As Integer = 0
    Public Const RXTXCONFIG_MAX As Integer = 1
    Public Const LOCALLINEOUTLEVEL_MIN As Integer = 0
    Public Const LOCALLINEOUTLEVEL_MAX As Integer = 5
    Public Const LOCALLINEINLEVEL_MIN As Integer = 0
    Public Const LOCALLINEINLEVEL_MAX As Integer = 4
    Public Const AUXLINEOUTLEVEL_MIN As Integer = 0
    Public Const AUXLINEOUTLEVEL_MAX As Integer = 5
    Public Const NOISEREDUCTIONLEVEL_MIN As Integer = 0
    Public Const NOISEREDUCTIONLEVEL_MAX As Integer = 2
    Public Const PERIODICBEACON_MIN As Integer = 0
    Public Const PERIODICBEACON_MAX As Integer = 60
    Public Const DIALLINGMETHOD_MIN As Integer = 0
    Public Const DIALLINGMETHOD_MAX As Integer = 1
    Public Const DIALTONEWAIT_MIN As Integer = 0
    Public Const DIALTONEWAIT_MAX As Integer = 10
    Public Const DTMFTONELENGTH_MIN As Integer = 0
    Public Const DTMFTONELENGTH_MAX As Integer = 3
    Public Const WAITFORANSWER_MIN As Integer = 0
    Public Const WAITFORANSWER_MAX As Integer = 5
    Public Const WAITFORRING_MIN As Integer = 0
    Public Const WAITFORRING_MAX As Integer = 5
    Public Const RINGTILLANSWER_MIN As Integer = 0
    Public Const RINGTILLANSWER_MAX As Integer = 3
    Public Const RINGTILLHANGUP_MIN As Integer = 0
    Public Const RINGTILLHANGUP_MAX As Integer = 10
    Public Const CALLLENGTH_MIN As Integer = 0
    Public Const CALLLENGTH_MAX As Integer = 60
    Public Const HANGUPCOUNTS_MIN As Integer = 0
    Public Const HANGUPCOUNTS_MAX As Integer = 8
    Public Const TELCALLNUMLENGTH_MIN As Integer = 0
    Public Const TELCALLNUMLENGTH_MAX As Integer = 4
    Public Const STDDIGITS_MIN As Integer = 0
    Public Const STDDIGITS_MAX As Integer = 3
    Public Const CADENCETIME_MIN As Integer = 0
    Public Const CADENCETIME_MAX As Integer = 9999

    ''' <summary>
    ''' After the base constructor has run, each settings column of m_dr is tested in turn, and its
    ''' DEFAULT_ constant is written only where the column holds DBNull. A column that already has a
    ''' value keeps it unchanged, even one outside its _MIN/_MAX range. Every column named here must
    ''' exist in the row's table, or the DataRow indexer throws. The parameter is ByRef but is never
    ''' reassigned in this constructor.
    ''' </summary>
    Public Sub New(ByRef SystemSettings As DataRow)

        MyBase.New(SystemSettings)

        ' Defaults are written through the public properties, so each one lands in the row exactly
        ' as a caller's Set would. TypeOf ... Is DBNull tests the column's current content; it
        ' does not test whether the column exists.
        If TypeOf (m_dr("ClientID")) Is DBNull Then
            ClientID = DEFAULT_SITEID
        End If

        '---- Level Settings
        If TypeOf (m_dr("LineOutLevelLocal")) Is DBNull Then
            LineOutLevelLocal = DEFAULT_LINEOUTLEVELLOCAL
        End If
        If TypeOf (m_dr("LineInLevelLocal")) Is DBNull Then
            LineInLevelLocal = DEFAULT_LINEINLEVELLOCAL
        End If
        If TypeOf (m_dr("LineOutLevelAux")) Is DBNull Then
            LineOutLevelAux = DEFAULT_LINEOUTLEVELAUX
        End If
        If TypeOf (m_dr("BacklightLevel")) Is DBNull Then
            BacklightLevel = DEFAULT_BACKLIGHTLEVEL
        End If
        If TypeOf (m_dr("BacklightTimeout")) Is DBNull Then
            BacklightTimeout = DEFAULT_BACKLIGHTTIMEOUT
        End If
        '---- Switched ON/OFF
        If TypeOf (m_dr("ALEEnabled")) Is DBNull Then
            ALEEnabled = DEFAULT_ALEENABLED
        End If
        If TypeOf (m_dr("RemoteConfiguration")) Is DBNull Then
            RemoteConfiguration = DEFAULT_REMOTECONFIGURATION
        End If
        '---- Radio Scanning
        If TypeOf (m_dr("ScanDwell")) Is DBNull Then
            ScanDwell = DEFAULT_SCANDWELL
        End If
        If TypeOf (m_dr("ScanResumeTime")) Is DBNull Then
            ScanResumeTime = DEFAULT_SCANRESUMETIME
        End If
        '---- Test5000
        If TypeOf (m_dr("NoiseReductionLevel")) Is DBNull Then
            NoiseReductionLevel = DEFAULT_NOISEREDUCTIONLEVEL
        End If
        If TypeOf (m_dr("DiallingMethod")) Is DBNull Then
            DiallingMethod = DEFAULT_DIALLINGMETHOD
        End If
        If TypeOf (m_dr("DialToneWait")) Is DBNull Then
            DialToneWait = DEFAULT_DIALTONEWAIT
        End If
        If TypeOf (m_dr("DTMFToneLength")) Is DBNull Then
            DTMFToneLength = DEFAULT_DTMFTONELENGTH
        End If
        If TypeOf (m_dr("WaitForAnswer")) Is DBNull Then
            WaitForAnswer = DEFAULT_WAITFORANSWER
        End If
        If TypeOf (m_dr("WaitForRing")) Is DBNull Then
            WaitForRing = DEFAULT_WAITFORRING
        End If
        If TypeOf (m_dr("LineReversal")) Is DBNull Then
            LineReversal = DEFAULT_LINEREVERSAL
        End If
        If TypeOf (m_dr("RingTillAnswer")) Is DBNull Then
            RingTillAnswer = DEFAULT_RINGTILLANSWER
        End If
        If TypeOf (m_dr("RingTillHangup")) Is DBNull Then
            RingTillHangup = DEFAULT_RINGTILLHANGUP
        End If
        If TypeOf (m_dr("CallLength")) Is DBNull Then
            CallLength = DEFAULT_CALLLENGTH
        End If
        If TypeOf (m_dr("PeriodicBeacon")) Is DBNull Then
            PeriodicBeacon = DEFAULT_PERIODICBEACON
        End If
        If TypeOf (m_dr("AutoVox")) Is DBNull Then
            AutoVox = DEFAULT_AUTOVOX
        End If
        If TypeOf (m_dr("VoxTimeout")) Is DBNull Then
            VoxTimeout = DEFAULT_VOXTIMEOUT
        End If
        If TypeOf (m_dr("VoxHangTime")) Is DBNull Then
            VoxHangTime = DEFAULT_VOXHANGTIME
        End If
        If TypeOf (m_dr("VoxSensitivity")) Is DBNull Then
            VoxSensitivity = DEFAULT_VOXSENSITIVITY
        End If
        If TypeOf (m_dr("HangupCounts")) Is DBNull Then
            HangupCounts = DEFAULT_HANGUPCOUNTS
        End If
        If TypeOf (m_dr("TelcallNumberLength")) Is DBNull Then
            TelcallNumberLength = DEFAULT_TELCALLNUMBERLENGTH
        End If
        '---- Network Addressing
        If TypeOf (m_dr("Country")) Is DBNull Then
            Country = DEFAULT_COUNTRY
        End If
        If TypeOf (m_dr("StartupScan")) Is DBNull Then
            StartupScan = DEFAULT_STARTUPSCAN
        End If
        If TypeOf (m_dr("ScanMute")) Is DBNull Then
            ScanMute = DEFAULT_SCANMUTE
        End If
        If TypeOf (m_dr("ChargingMethod")) Is DBNull Then
            ChargingMethod = DEFAULT_CHARGINGMETHOD
        End If
        '---- Telephone Number
        If TypeOf (m_dr("STDDigits")) Is DBNull Then
            STDDigits = DEFAULT_STDDIGITS
        End If
        ' PABXPrefix is the only String setting. Its default goes through the String property like
        ' the Integer ones, so its getter, which also uses CType, finds a non-null value
        ' afterwards.
        If TypeOf (m_dr("PABXPrefix")) Is DBNull Then
            PABXPrefix = DEFAULT_PABXPREFIX
        End If
        '---- Tone Cadence
        If TypeOf (m_dr("BusyOnTime")) Is DBNull Then
            BusyOnTime = DEFAULT_BUSYONTIME
        End If
        If TypeOf (m_dr("BusyOffTime")) Is DBNull Then
            BusyOffTime = DEFAULT_BUSYOFFTIME
        End If
        If TypeOf (m_dr("RingOnTime1")) Is DBNull Then
            RingOnTime1 = DEFAULT_RINGONTIME1
        End If
        If TypeOf (m_dr("RingOffTime1")) Is DBNull Then
            RingOffTime1 = DEFAULT_RINGOFFTIME1
        End If
        If TypeOf (m_dr("RingOnTime2")) Is DBNull Then
            RingOnTime2 = DEFAULT_RINGONTIME2
        End If
        If TypeOf (m_dr("RingOffTime2")) Is DBNull Then
            RingOffTime2 = DEFAULT_RINGOFFTIME2
        End If

    End Sub


    '===========================================================================
    '= Table values declaration and conversion between numeric and string mode =
    '===========================================================================

    '========
    '= Data =
    '========
    Public Property ClientID() As Integer
        Get
            ' Each getter converts the raw row value with CType under Option Strict. A DBNull or
            ' non-numeric content therefore throws InvalidCastException instead of returning 0.
            ' The constructor's defaulting is what keeps a freshly wrapped row readable.
            Return CType(m_dr("ClientID"), Integer)
        End Get
        Set(ByVal Value As Integer)
            ' Setters write straight into the row with no range check, so run the matching
            ' IsValid_ function first when the value comes from user input. The write changes the
            ' DataRow itself, so the table and any other holder of the same row see it.
            m_dr("ClientID") = Value
        End Set
    End Property

    '---- Level Settings
    Public Property LineOutLevelLocal() As Integer
        Get
            ' Level settings hold table indexes, not dBm values: 0 to 5 for local and aux line
            ' out, and 0 to 4 for local line in. The ToString functions below turn them into dBm
            ' labels.
            Return CType(m_dr("LineOutLevelLocal"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("LineOutLevelLocal") = Value
        End Set
    End Property
    Public Property LineInLevelLocal() As Integer
        Get
            Return CType(m_dr("LineInLevelLocal"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("LineInLevelLocal") = Value
        End Set
    End Property
    Public Property LineOutLevelAux() As Integer
        Get
            Return CType(m_dr("LineOutLevelAux"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("LineOutLevelAux") = Value
        End Set
    End Property
    Public Property BacklightLevel() As Integer
        Get
            Return CType(m_dr("BacklightLevel"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("BacklightLevel") = Value
        End Set
    End Property
    Public Property BacklightTimeout() As Integer
        Get
            Return CType(m_dr("BacklightTimeout"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("BacklightTimeout") = Value
        End Set
    End Property

    '---- Switched ON/OFF
    Public Property ALEEnabled() As Integer
        Get
            ' ALEEnabled and RemoteConfiguration are Integer flags. Nothing in this class limits
            ' them to 0 or 1.
            Return CType(m_dr("ALEEnabled"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("ALEEnabled") = Value
        End Set
    End Property
    Public Property RemoteConfiguration() As Integer
        Get
            Return CType(m_dr("RemoteConfiguration"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("RemoteConfiguration") = Value
        End Set
    End Property

    '---- Radio Scanning
    Public Property ScanDwell() As Integer
        Get
            ' ScanDwell stores one less than the seconds shown: 0 displays as 1 sec and 9 as 10
            ' secs.
            Return CType(m_dr("ScanDwell"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("ScanDwell") = Value
        End Set
    End Property
    Public Property ScanResumeTime() As Integer
        Get
            ' ScanResumeTime indexes a non-linear table: 4 means 5 minutes, and 8 means 30
            ' minutes.
            Return CType(m_dr("ScanResumeTime"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("ScanResumeTime") = Value
        End Set
    End Property

    '---- Test5000
    Public Property NoiseReductionLevel() As Integer
        Get
            ' In this group, most values index the label tables below. VoxTimeout, PeriodicBeacon,
            ' DialToneWait and CallLength are minute or second counts used directly, where 0 shows
            ' "Disabled", or "Limited" for CallLength.
            Return CType(m_dr("NoiseReductionLevel"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("NoiseReductionLevel") = Value
        End Set
    End Property
    Public Property DiallingMethod() As Integer
        Get
            Return CType(m_dr("DiallingMethod"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("DiallingMethod") = Value
        End Set
    End Property
    Public Property DialToneWait() As Integer
        Get
            Return CType(m_dr("DialToneWait"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("DialToneWait") = Value
        End Set
    End Property
    Public Property DTMFToneLength() As Integer
        Get
            Return CType(m_dr("DTMFToneLength"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("DTMFToneLength") = Value
        End Set
    End Property
    Public Property WaitForAnswer() As Integer
        Get
            Return CType(m_dr("WaitForAnswer"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("WaitForAnswer") = Value
        End Set
    End Property
    Public Property WaitForRing() As Integer
        Get
            Return CType(m_dr("WaitForRing"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("WaitForRing") = Value
        End Set
    End Property
    Public Property LineReversal() As Integer
        Get
            ' LineReversal is stored as given. This class only supplies its default of 0 and
            ' copies it in Clone.
            Return CType(m_dr("LineReversal"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("LineReversal") = Value
        End Set
    End Property
    Public Property RingTillAnswer() As Integer
        Get
            Return CType(m_dr("RingTillAnswer"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("RingTillAnswer") = Value
        End Set
    End Property
    Public Property RingTillHangup() As Integer
        Get
            Return CType(m_dr("RingTillHangup"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("RingTillHangup") = Value
        End Set
    End Property
    Public Property CallLength() As Integer
        Get
            Return CType(m_dr("CallLength"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("CallLength") = Value
        End Set
    End Property
    Public Property PeriodicBeacon() As Integer
        Get
            Return CType(m_dr("PeriodicBeacon"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("PeriodicBeacon") = Value
        End Set
    End Property
    Public Property AutoVox() As Integer
        Get
            Return CType(m_dr("AutoVox"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("AutoVox") = Value
        End Set
    End Property
    Public Property VoxTimeout() As Integer
        Get
            Return CType(m_dr("VoxTimeout"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("VoxTimeout") = Value
        End Set
    End Property
    Public Property VoxHangTime() As Integer
        Get
            Return CType(m_dr("VoxHangTime"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("VoxHangTime") = Value
        End Set
    End Property
    Public Property VoxSensitivity() As Integer
        Get
            Return CType(m_dr("VoxSensitivity"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("VoxSensitivity") = Value
        End Set
    End Property
    Public Property HangupCounts() As Integer
        Get
            Return CType(m_dr("HangupCounts"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("HangupCounts") = Value
        End Set
    End Property
    Public Property TelcallNumberLength() As Integer
        Get
            Return CType(m_dr("TelcallNumberLength"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("TelcallNumberLength") = Value
        End Set
    End Property

    '---- Network Addressing
    Public Property Country() As Integer
        Get
            ' Country is kept as an Integer with a default of 9, and this class does not interpret
            ' it.
            Return CType(m_dr("Country"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("Country") = Value
        End Set
    End Property
    Public Property StartupScan() As Integer
        Get
            Return CType(m_dr("StartupScan"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("StartupScan") = Value
        End Set
    End Property
    Public Property ScanMute() As Integer
        Get
            Return CType(m_dr("ScanMute"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("ScanMute") = Value
        End Set
    End Property
    Public Property ChargingMethod() As Integer
        Get
            ' ChargingMethod is an index from 0 to 3 into the table in ChargingMethodToString.
            Return CType(m_dr("ChargingMethod"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("ChargingMethod") = Value
        End Set
    End Property

    '---- Telephone Number
    Public Property STDDigits() As Integer
        Get
            ' STDDigits pairs with IsValid_STDNumLength and STDNumLengthToString, which both use
            ' the STDDIGITS_ bounds.
            Return CType(m_dr("STDDigits"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("STDDigits") = Value
        End Set
    End Property
    Public Property PABXPrefix() As String
        Get
            ' CType to String throws for a DBNull column value, so this getter also relies on the
            ' constructor having filled PABXPrefix.
            Return CType(m_dr("PABXPrefix"), String)
        End Get
        Set(ByVal Value As String)
            m_dr("PABXPrefix") = Value
        End Set
    End Property

    '---- Tone Cadence
    Public Property BusyOnTime() As Integer
        Get
            ' Cadence times are stored as plain numbers. They are bounded only when a caller
            ' checks them with IsValid_CadenceTime.
            Return CType(m_dr("BusyOnTime"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("BusyOnTime") = Value
        End Set
    End Property
    Public Property BusyOffTime() As Integer
        Get
            Return CType(m_dr("BusyOffTime"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("BusyOffTime") = Value
        End Set
    End Property
    Public Property RingOnTime1() As Integer
        Get
            Return CType(m_dr("RingOnTime1"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("RingOnTime1") = Value
        End Set
    End Property
    Public Property RingOffTime1() As Integer
        Get
            Return CType(m_dr("RingOffTime1"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("RingOffTime1") = Value
        End Set
    End Property
    Public Property RingOnTime2() As Integer
        Get
            Return CType(m_dr("RingOnTime2"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("RingOnTime2") = Value
        End Set
    End Property
    Public Property RingOffTime2() As Integer
        Get
            Return CType(m_dr("RingOffTime2"), Integer)
        End Get
        Set(ByVal Value As Integer)
            m_dr("RingOffTime2") = Value
        End Set
    End Property


    '======================
    '= Validity functions =
    '======================
    Public Shared Function IsValid_ScanDwell(ByVal ScanDwell As Integer) As Boolean
        ' Each validator is an inclusive range test. With SCANDWELL_MIN 0 and SCANDWELL_MAX 9, the
        ' values -1 and 10 return False, while 0 and 9 return True. Or evaluates both comparisons,
        ' which has no effect here because neither comparison has side effects.
        If ScanDwell < SCANDWELL_MIN Or ScanDwell > SCANDWELL_MAX Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' The range is 0 to 8, the nine entries in ScanResumeTimeToString, with 0 meaning Off.
    ''' </summary>
    Public Shared Function IsValid_ScanResumeTime(ByVal ScanResumeTime As Integer) As Boolean
        If ScanResumeTime < SCANRESUMETIME_MIN Or ScanResumeTime > SCANRESUMETIME_MAX Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' The range is 0 to 2, matching Low, Medium and High in BacklightLevelToString.
    ''' </summary>
    Public Shared Function IsValid_BacklightLevel(ByVal BacklightLevel As Integer) As Boolean
        If BacklightLevel < BACKLIGHTLEVEL_MIN Or BacklightLevel > BACKLIGHTLEVEL_MAX Then
            Return False
        End If
        Return True
    End Function
    Public Shared Function IsValid_BacklightTimeout(ByVal BacklightTimeout As Integer) As Boolean
        If BacklightTimeout < BACKLIGHTTIMEOUT_MIN Or BacklightTimeout > BACKLIGHTTIMEOUT_MAX Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Checks the VoxTimeout property's range of 0 to 10, where 0 displays as Disabled and 1 to 10
    ''' as minutes.
    ''' </summary>
    Public Shared Function IsValid_VOXTimeout(ByVal VOXTimeout As Integer) As Boolean
        If VOXTimeout < VOXTIMEOUT_MIN Or VOXTimeout > VOXTIMEOUT_MAX Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' The range is 0 to 7, which VOXHangTimeToString shows as 0.3 to 1.0 seconds.
    ''' </summary>
    Public Shared Function IsValid_VOXHangTime(ByVal VOXHangTime As Integer) As Boolean
        If VOXHangTime < VOXHANGTIME_MIN Or VOXHangTime > VOXHANGTIME_MAX Then
            Return False
        End If
        Return True
    End Function
    Public Shared Function IsValid_VOXSensitivity(ByVal VOXSensitivity As Integer) As Boolean
        If VOXSensitivity < VOXSENSITIVITY_MIN Or VOXSensitivity > VOXSENSITIVITY_MAX Then
            Return False
        End If
        Return True
    End Function
    Public Shared Function IsValid_ChargingMethod(ByVal ChargingMethod As Integer) As Boolean
        If ChargingMethod < CHARGINGMETHOD_MIN Or ChargingMethod > CHARGINGMETHOD_MAX Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' LocalLineOutLevel here corresponds to the LineOutLevelLocal property. Its range of 0 to 5
    ''' matches the six dBm labels.
    ''' </summary>
    Public Shared Function IsValid_LocalLineOutLevel(ByVal LocalLineOutLevel As Integer) As Boolean
        If LocalLineOutLevel < LOCALLINEOUTLEVEL_MIN Or LocalLineOutLevel > LOCALLINEOUTLEVEL_MAX Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Corresponds to the LineInLevelLocal property. The range 0 to 4 matches the five dBm labels
    ''' from -24 to 0.
    ''' </summary>
    Public Shared Function IsValid_LocalLineInLevel(ByVal LocalLineInLevel As Integer) As Boolean
        If LocalLineInLevel < LOCALLINEINLEVEL_MIN Or LocalLineInLevel > LOCALLINEINLEVEL_MAX Then
            Return False
        End If
        Return True
    End Function
    Public Shared Function IsValid_AuxLineOutLevel(ByVal AuxLineOutLevel As Integer) As Boolean
        If AuxLineOutLevel < AUXLINEOUTLEVEL_MIN Or AuxLineOutLevel > AUXLINEOUTLEVEL_MAX Then
            Return False
        End If
        Return True
    End Function
    Public Shared Function IsValid_NoiseReductionLevel(ByVal NoiseReductionLevel As Integer) As Boolean
        If NoiseReductionLevel < NOISEREDUCTIONLEVEL_MIN Or NoiseReductionLevel > NOISEREDUCTIONLEVEL_MAX Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Accepts 0 to 60, where 0 means Disabled and 1 to 60 are minutes.
    ''' </summary>
    Public Shared Function IsValid_PeriodicBeacon(ByVal PeriodicBeacon As Integer) As Boolean
        If PeriodicBeacon < PERIODICBEACON_MIN Or PeriodicBeacon > PERIODICBEACON_MAX Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Accepts 0 to 10, where 0 means Disabled and 1 to 10 are seconds.
    ''' </summary>
    Public Shared Function IsValid_DialToneWait(ByVal DialToneWait As Integer) As Boolean
        If DialToneWait < DIALTONEWAIT_MIN Or DialToneWait > DIALTONEWAIT_MAX Then
            Return False
        End If
        Return True
    End Function
    Public Shared Function IsValid_DTMFToneLength(ByVal DTMFToneLength As Integer) As Boolean
        If DTMFToneLength < DTMFTONELENGTH_MIN Or DTMFToneLength > DTMFTONELENGTH_MAX Then
            Return False
        End If
        Return True
    End Function
    Public Shared Function IsValid_WaitForAnswer(ByVal WaitForAnswer As Integer) As Boolean
        If WaitForAnswer < WAITFORANSWER_MIN Or WaitForAnswer > WAITFORANSWER_MAX Then
            Return False
        End If
        Return True
    End Function
    Public Shared Function IsValid_WaitForRing(ByVal WaitForRing As Integer) As Boolean
        If WaitForRing < WAITFORRING_MIN Or WaitForRing > WAITFORRING_MAX Then
            Return False
        End If
        Return True
    End Function
    Public Shared Function IsValid_RingTillAnswer(ByVal RingTillAnswer As Integer) As Boolean
        If RingTillAnswer < RINGTILLANSWER_MIN Or RingTillAnswer > RINGTILLANSWER_MAX Then
            Return False
        End If
        Return True
    End Function
    Public Shared Function IsValid_RingTillHangup(ByVal RingTillHangup As Integer) As Boolean
        If RingTillHangup < RINGTILLHANGUP_MIN Or RingTillHangup > RINGTILLHANGUP_MAX Then
            Return False
        End If
        Return True
    End Function
    Public Shared Function IsValid_CallLength(ByVal CallLength As Integer) As Boolean
        If CallLength < CALLLENGTH_MIN Or CallLength > CALLLENGTH_MAX Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' The range is 0 to 8, which HangupCountsToString shows as 2 to 10 hangups.
    ''' </summary>
    Public Shared Function IsValid_HangupCounts(ByVal HangupCounts As Integer) As Boolean
        If HangupCounts < HANGUPCOUNTS_MIN Or HangupCounts > HANGUPCOUNTS_MAX Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' TelcallNumLength checks the TelcallNumberLength property. The range 0 to 4 covers 6 to 10
    ''' digits.
    ''' </summary>
    Public Shared Function IsValid_TelcallNumLength(ByVal TelcallNumLength As Integer) As Boolean
        If TelcallNumLength < TELCALLNUMLENGTH_MIN Or TelcallNumLength > TELCALLNUMLENGTH_MAX Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Uses the STDDIGITS_ bounds, so it validates the STDDigits property: 0 to 3, meaning 1 to 4
    ''' digits.
    ''' </summary>
    Public Shared Function IsValid_STDNumLength(ByVal STDNumLength As Integer) As Boolean
        If STDNumLength < STDDIGITS_MIN Or STDNumLength > STDDIGITS_MAX Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' The cadence properties share this one range of 0 to 9999. For example, 375 passes and 10000
    ''' fails.
    ''' </summary>
    Public Shared Function IsValid_CadenceTime(ByVal CadenceTime As Integer) As Boolean
        If CadenceTime < CADENCETIME_MIN Or CadenceTime > CADENCETIME_MAX Then
            Return False
        End If
        Return True
    End Function

    '==========================================================================
    '= Mask functions -  given the integer value return the corrisponding str =
    ' == For input into combo boxes == '
    Public Shared Function ScanDwellToString(ByVal Value As Integer) As String
        ' The label is the index plus one, so 0 gives "1 sec" and 9 gives "10 secs". The singular
        ' test Value + 1 = 1 holds only for 0. Values outside the SCANDWELL range are still
        ' formatted: -1 gives "0 secs" and 20 gives "21 secs".
        If Value + 1 = 1 Then
            Return (Value + 1).ToString & " sec"
        Else
            Return (Value + 1).ToString & " secs"
        End If
    End Function

    ''' <summary>
    ''' Maps each index to a fixed, non-linear list of resume delays. Any value other than 0 to 8
    ''' returns an empty string.
    ''' </summary>
    Public Shared Function ScanResumeTimeToString(ByVal Value As Integer) As String
        Select Case Value
            Case 0
                Return "Off"
            Case 1
                Return "1 min"
            Case 2
                Return "2 mins"
            Case 3
                Return "3 mins"
            Case 4
                Return "5 mins"
            Case 5
                Return "10 mins"
            Case 6
                Return "15 mins"
            Case 7
                Return "20 mins"
            Case 8
                Return "30 mins"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' This Select has no Case Else. For any value other than 0, 1 or 2, the function reaches its
    ''' end and returns Nothing, whereas the other label functions return an empty string.
    ''' </summary>
    Public Shared Function BacklightLevelToString(ByVal Value As Integer) As String
        Select Case Value   'BACKLIGHTLEVEL_MIN To BACKLIGHTLEVEL_MAX
            Case 0
                Return "Low"
            Case 1
                Return "Medium"
            Case 2
                Return "High"
        End Select
    End Function

    ''' <summary>
    ''' Index 0 to 3 runs from Always Off through two timeouts to Always On. The default 3 shows
    ''' "Always On".
    ''' </summary>
    Public Shared Function BacklightTimeoutToString(ByVal Value As Integer) As String
        Select Case Value   'BACKLIGHTTIMEOUT_MIN To BACKLIGHTTIMEOUT_MAX
            Case 0
                Return "Always Off"
            Case 1
                Return "Short Timeout"
            Case 2
                Return "Long Timeout"
            Case 3
                Return "Always On"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Supplies only the unit word for VOXTimeoutToString. 1 gets the singular, 2 up to
    ''' VOXTIMEOUT_MAX get the plural, and 0 or any out-of-range value gets an empty string. Because
    ''' the upper bound is the constant, raising VOXTIMEOUT_MAX extends the plural case with no edit
    ''' here.
    ''' </summary>
    Public Shared Function VOXTimeoutToUnitString(ByVal Value As Integer) As String
        Select Case Value   'VOXTIMEOUT_MIN To VOXTIMEOUT_MAX
            Case 1
                Return "min"
            Case 2 To VOXTIMEOUT_MAX
                Return "mins"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' 0 is shown as "Disabled" instead of "0 mins". Values from 1 to the maximum are formatted as
    ''' number, space and unit, so 1 gives "1 min" and 10 gives "10 mins".
    ''' </summary>
    Public Shared Function VOXTimeoutToString(ByVal Value As Integer) As String
        Select Case Value   'VOXTIMEOUT_MIN To VOXTIMEOUT_MAX
            Case 0
                Return "Disabled"
            Case 1 To VOXTIMEOUT_MAX
                Return String.Format("{0} {1}", Value, VOXTimeoutToUnitString(Value))
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Indexes 0 to 7 map to 0.3 through 1.0 seconds in steps of 0.1, so the default 2 shows "0.5
    ''' secs".
    ''' </summary>
    Public Shared Function VOXHangTimeToString(ByVal Value As Integer) As String
        Select Case Value   'VOXHANGTIME_MIN To VOXHANGTIME_MAX
            Case 0
                Return "0.3 secs"
            Case 1
                Return "0.4 secs"
            Case 2
                Return "0.5 secs"
            Case 3
                Return "0.6 secs"
            Case 4
                Return "0.7 secs"
            Case 5
                Return "0.8 secs"
            Case 6
                Return "0.9 secs"
            Case 7
                Return "1.0 secs"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' The default 0 shows "Low". The range matches VOXSENSITIVITY_MIN to VOXSENSITIVITY_MAX.
    ''' </summary>
    Public Shared Function VOXSensitivityToString(ByVal Value As Integer) As String
        Select Case Value   'VOXSENSITIVITY_MIN To VOXSENSITIVITY_MAX
            Case 0
                Return "Low"
            Case 1
                Return "Medium"
            Case 2
                Return "High"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Four charging methods, one time-based and three given by frequency. The default 0 shows
    ''' "Time".
    ''' </summary>
    Public Shared Function ChargingMethodToString(ByVal Value As Integer) As String
        Select Case Value   'CHARGINGMETHOD_MIN To CHARGINGMETHOD_MAX
            Case 0
                Return "Time"
            Case 1
                Return "50 Hz"
            Case 2
                Return "12 kHz"
            Case 3
                Return "16 kHz"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Covers the RXTXCONFIG_ range of 0 to 1: 0 is common and 1 is split.
    ''' </summary>
    Public Shared Function RxTxConfigToString(ByVal Value As Integer) As String
        Select Case Value   'RXTXCONFIG_MIN To RXTXCONFIG_MAX
            Case 0
                Return "RX/TX Common"
            Case 1
                Return "RX/TX Split"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Six labels in 3 dB steps from -6 to 9 dBm. Index 2, the default, is 0 dBm.
    ''' </summary>
    Public Shared Function LocalLineOutLevelToString(ByVal Value As Integer) As String
        Select Case Value   'LOCALLINEOUTLEVEL_MIN To LOCALLINEOUTLEVEL_MAX
            Case 0
                Return "-6 dBm"
            Case 1
                Return "-3 dBm"
            Case 2
                Return "0 dBm"
            Case 3
                Return "3 dBm"
            Case 4
                Return "6 dBm"
            Case 5
                Return "9 dBm"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Five labels in 6 dB steps from -24 to 0 dBm. The default index 4 is the top of the range, 0
    ''' dBm.
    ''' </summary>
    Public Shared Function LocalLineInLevelToString(ByVal Value As Integer) As String
        Select Case Value   'LOCALLINEINLEVEL_MIN To LOCALLINEINLEVEL_MAX
            Case 0
                Return "-24 dBm"
            Case 1
                Return "-18 dBm"
            Case 2
                Return "-12 dBm"
            Case 3
                Return "-6 dBm"
            Case 4
                Return "0 dBm"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Holds the same six labels as LocalLineOutLevelToString, but as a separate table, so editing
    ''' one does not change the other.
    ''' </summary>
    Public Shared Function AuxLineOutLevelToString(ByVal Value As Integer) As String
        Select Case Value   'AUXLINEOUTLEVEL_MIN To AUXLINEOUTLEVEL_MAX
            Case 0
                Return "-6 dBm"
            Case 1
                Return "-3 dBm"
            Case 2
                Return "0 dBm"
            Case 3
                Return "3 dBm"
            Case 4
                Return "6 dBm"
            Case 5
                Return "9 dBm"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' The default 0 shows "Weak". The range matches NOISEREDUCTIONLEVEL_MIN to
    ''' NOISEREDUCTIONLEVEL_MAX.
    ''' </summary>
    Public Shared Function NoiseReductionLevelToString(ByVal Value As Integer) As String
        Select Case Value   'NOISEREDUCTIONLEVEL_MIN To NOISEREDUCTIONLEVEL_MAX
            Case 0
                Return "Weak"
            Case 1
                Return "Medium"
            Case 2
                Return "Strong"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Unit word for PeriodicBeaconToString: singular for 1, plural up to PERIODICBEACON_MAX, and
    ''' empty otherwise, including for 0.
    ''' </summary>
    Public Shared Function PeriodicBeaconToUnitString(ByVal Value As Integer) As String
        Select Case Value   'PERIODICBEACON_MIN To PERIODICBEACON_MAX
            Case 1
                Return "min"
            Case 2 To PERIODICBEACON_MAX
                Return "mins"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' 0 shows "Disabled". Values 1 to 60 read as minutes, for example 1 gives "1 min" and 60 gives
    ''' "60 mins".
    ''' </summary>
    Public Shared Function PeriodicBeaconToString(ByVal Value As Integer) As String
        Select Case Value
            Case 0  'PERIODICBEACON_MIN To PERIODICBEACON_MAX
                Return "Disabled"
            Case 1 To PERIODICBEACON_MAX
                Return String.Format("{0} {1}", Value, PeriodicBeaconToUnitString(Value))
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' 0 is tone dialling, the default, and 1 is pulse dialling.
    ''' </summary>
    Public Shared Function DiallingMethodToString(ByVal Value As Integer) As String
        Select Case Value   'DIALLINGMETHOD_MIN To DIALLINGMETHOD_MAX
            Case 0
                Return "Tone"
            Case 1
                Return "Pulsed"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Same pattern as the other unit helpers but with seconds: 1 gives "sec", and 2 to
    ''' DIALTONEWAIT_MAX give "secs".
    ''' </summary>
    Public Shared Function DialToneWaitToUnitString(ByVal Value As Integer) As String
        Select Case Value   'DIALTONEWAIT_MIN To DIALTONEWAIT_MAX
            Case 1
                Return "sec"
            Case 2 To DIALTONEWAIT_MAX
                Return "secs"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' 0 shows "Disabled". Values 1 to 10 read as seconds, for example 3 gives "3 secs".
    ''' </summary>
    Public Shared Function DialToneWaitToString(ByVal Value As Integer) As String
        Select Case Value
            Case 0   'DIALTONEWAIT_MIN To DIALTONEWAIT_MAX
                Return "Disabled"
            Case 1 To DIALTONEWAIT_MAX
                Return String.Format("{0} {1}", Value, DialToneWaitToUnitString(Value))
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Four fixed, unevenly spaced durations from 70 to 200 ms. The default 0 shows "70 ms".
    ''' </summary>
    Public Shared Function DTMFToneLengthToString(ByVal Value As Integer) As String
        Select Case Value   'DTMFTONELENGTH_MIN To DTMFTONELENGTH_MAX
            Case 0
                Return "70 ms"
            Case 1
                Return "100 ms"
            Case 2
                Return "150 ms"
            Case 3
                Return "200 ms"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' The label is ten seconds times (index plus one). 0 gives "10 secs", the default 4 gives "50
    ''' secs", and 5 gives "60 secs".
    ''' </summary>
    Public Shared Function WaitForAnswerToString(ByVal Value As Integer) As String
        Select Case Value   'WAITFORANSWER_MIN To WAITFORANSWER_MAX
            Case 0
                Return "10 secs"
            Case 1
                Return "20 secs"
            Case 2
                Return "30 secs"
            Case 3
                Return "40 secs"
            Case 4
                Return "50 secs"
            Case 5
                Return "60 secs"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Uses the same ten-second steps as WaitForAnswerToString, in a separate table. The default 3
    ''' gives "40 secs".
    ''' </summary>
    Public Shared Function WaitForRingToString(ByVal Value As Integer) As String
        Select Case Value   'WAITFORRING_MIN To WAITFORRING_MAX
            Case 0
                Return "10 secs"
            Case 1
                Return "20 secs"
            Case 2
                Return "30 secs"
            Case 3
                Return "40 secs"
            Case 4
                Return "50 secs"
            Case 5
                Return "60 secs"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' The label is the index plus two rings, so the default 1 gives "3 rings" and 3 gives "5
    ''' rings".
    ''' </summary>
    Public Shared Function RingTillAnswerToString(ByVal Value As Integer) As String
        Select Case Value   'RINGTILLANSWER_MIN To RINGTILLANSWER_MAX
            Case 0
                Return "2 rings"
            Case 1
                Return "3 rings"
            Case 2
                Return "4 rings"
            Case 3
                Return "5 rings"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' The label is the index plus five rings, so the default 0 gives "5 rings" and 10 gives "15
    ''' rings".
    ''' </summary>
    Public Shared Function RingTillHangupToString(ByVal Value As Integer) As String
        Select Case Value   'RINGTILLHANGUP_MIN To RINGTILLHANGUP_MAX
            Case 0
                Return "5 rings"
            Case 1
                Return "6 rings"
            Case 2
                Return "7 rings"
            Case 3
                Return "8 rings"
            Case 4
                Return "9 rings"
            Case 5
                Return "10 rings"
            Case 6
                Return "11 rings"
            Case 7
                Return "12 rings"
            Case 8
                Return "13 rings"
            Case 9
                Return "14 rings"
            Case 10
                Return "15 rings"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Unit word for CallLengthToString: singular for 1, plural from 2 up to CALLLENGTH_MAX, and
    ''' empty otherwise.
    ''' </summary>
    Public Shared Function CallLengthToUnitString(ByVal Value As Integer) As String
        Select Case Value   'CALLLENGTH_MIN To CALLLENGTH_MAX
            Case 1
                Return "min"
            Case 2 To CALLLENGTH_MAX
                Return "mins"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' 0 shows "Limited", unlike the "Disabled" label used at 0 by the other count-based settings.
    ''' Values 1 to 60 read as minutes, for example 30 gives "30 mins".
    ''' </summary>
    Public Shared Function CallLengthToString(ByVal Value As Integer) As String
        Select Case Value
            Case 0  '   CALLLENGTH_MIN To CALLLENGTH_MAX
                Return "Limited"
            Case 1 To CALLLENGTH_MAX
                Return String.Format("{0} {1}", Value, CallLengthToUnitString(Value))
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' The label is the index plus two hangups, so the default 4 gives "6 hangups" and 8 gives "10
    ''' hangups".
    ''' </summary>
    Public Shared Function HangupCountsToString(ByVal Value As Integer) As String
        Select Case Value  'HANGUPCOUNTS_MIN To HANGUPCOUNTS_MAX
            Case 0
                Return "2 hangups"
            Case 1
                Return "3 hangups"
            Case 2
                Return "4 hangups"
            Case 3
                Return "5 hangups"
            Case 4
                Return "6 hangups"
            Case 5
                Return "7 hangups"
            Case 6
                Return "8 hangups"
            Case 7
                Return "9 hangups"
            Case 8
                Return "10 hangups"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' The label is the index plus six digits, so the default 2 gives "8 digits".
    ''' </summary>
    Public Shared Function TelcallNumLengthToString(ByVal Value As Integer) As String
        Select Case Value   'TELCALLNUMLENGTH_MIN To TELCALLNUMLENGTH_MAX
            Case 0
                Return "6 digits"
            Case 1
                Return "7 digits"
            Case 2
                Return "8 digits"
            Case 3
                Return "9 digits"
            Case 4
                Return "10 digits"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' The label is the index plus one digit, using the singular only for 0. The default 2 gives "3
    ''' digits".
    ''' </summary>
    Public Shared Function STDNumLengthToString(ByVal Value As Integer) As String
        Select Case Value   'STDDIGITS_MIN To STDDIGITS_MAX
            Case 0
                Return "1 digit"
            Case 1
                Return "2 digits"
            Case 2
                Return "3 digits"
            Case 3
                Return "4 digits"
            Case Else
                Return ""
        End Select
    End Function


    ''' <summary>
    ''' Builds a copy of these settings for another client. The target collection creates the new
    ''' item, ClientID comes from TargetClientID, and every other property declared in this class is
    ''' copied by reading it here and writing it there. The source row is only read. The result is
    ''' typed as DItemBase, so callers cast it back to DSystemSettings to reach its properties.
    ''' </summary>
    Public Overrides Function Clone(ByRef TargetDSystemSettingsCollection As DCollectionBase, _
        ByVal TargetClientID As Integer) As DItemBase

        ' CType throws InvalidCastException if CreateDItem returns an item that is not a
        ' DSystemSettings.
        Dim TargetDSystemSettings As DSystemSettings = CType( _
            TargetDSystemSettingsCollection.CreateDItem, DSystemSettings)

        ' ClientID is the one value not taken from the source, which ties the copy to the target
        ' client.
        TargetDSystemSettings.ClientID = TargetClientID

        ' Each value goes through the source getter, so a DBNull in any source column stops the
        ' clone with an InvalidCastException. Values are copied without validation, so an
        ' out-of-range source value arrives unchanged in the target.
        TargetDSystemSettings.LineOutLevelLocal = Me.LineOutLevelLocal
        TargetDSystemSettings.LineInLevelLocal = Me.LineInLevelLocal
        TargetDSystemSettings.LineOutLevelAux = Me.LineOutLevelAux
        TargetDSystemSettings.BacklightLevel = Me.BacklightLevel
        TargetDSystemSettings.BacklightTimeout = Me.BacklightTimeout

        ' The switches, scanning and Test5000 groups follow the same get-then-set pattern in the
        ' property declaration order.
        TargetDSystemSettings.ALEEnabled = Me.ALEEnabled
        TargetDSystemSettings.RemoteConfiguration = Me.RemoteConfiguration

        TargetDSystemSettings.ScanDwell = Me.ScanDwell
        TargetDSystemSettings.ScanResumeTime = Me.ScanResumeTime

        TargetDSystemSettings.NoiseReductionLevel = Me.NoiseReductionLevel
        TargetDSystemSettings.DiallingMethod = Me.DiallingMethod
        TargetDSystemSettings.DialToneWait = Me.DialToneWait
        TargetDSystemSettings.DTMFToneLength = Me.DTMFToneLength
        TargetDSystemSettings.WaitForAnswer = Me.WaitForAnswer
        TargetDSystemSettings.WaitForRing = Me.WaitForRing
        TargetDSystemSettings.LineReversal = Me.LineReversal
        TargetDSystemSettings.RingTillAnswer = Me.RingTillAnswer
        TargetDSystemSettings.RingTillHangup = Me.RingTillHangup
        TargetDSystemSettings.CallLength = Me.CallLength
        TargetDSystemSettings.PeriodicBeacon = Me.PeriodicBeacon
        TargetDSystemSettings.AutoVox = Me.AutoVox
        TargetDSystemSettings.VoxTimeout = Me.VoxTimeout
        TargetDSystemSettings.VoxHangTime = Me.VoxHangTime
        TargetDSystemSettings.VoxSensitivity = Me.VoxSensitivity
        TargetDSystemSettings.HangupCounts = Me.HangupCounts
        TargetDSystemSettings.TelcallNumberLength = Me.TelcallNumberLength

        TargetDSystemSettings.Country = Me.Country
        TargetDSystemSettings.StartupScan = Me.StartupScan
        TargetDSystemSettings.ScanMute = Me.ScanMute
        TargetDSystemSettings.ChargingMethod = Me.ChargingMethod

        TargetDSystemSettings.STDDigits = Me.STDDigits
        ' PABXPrefix is the only String carried over. It uses the same get-then-set path as the
        ' Integer settings.
        TargetDSystemSettings.PABXPrefix = Me.PABXPrefix

        ' The six cadence values are copied as plain numbers.
        TargetDSystemSettings.BusyOnTime = Me.BusyOnTime
        TargetDSystemSettings.BusyOffTime = Me.BusyOffTime
        TargetDSystemSettings.RingOnTime1 = Me.RingOnTime1
        TargetDSystemSettings.RingOffTime1 = Me.RingOffTime1
        TargetDSystemSettings.RingOnTime2 = Me.RingOnTime2
        TargetDSystemSettings.RingOffTime2 = Me.RingOffTime2

        ' The new item is returned with all settings filled from this item.
        Return TargetDSystemSettings
    End Function

End Class
