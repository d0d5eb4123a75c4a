' Wraps one SecureKey row, which assigns a call key to the range StartID to EndID of IDs with 4 or
' 6 digits for one client. The constructor replaces null columns with defaults so the Integer
' getters can read every column. Most of those defaults are then caught by validation: for
' example, IDLength 0 fails the length check. IsValid calls the DAccessItemBase length, start and
' end checks, plus this class's own key check. A key of -1 (KEY_NA) passes validation but is
' marked as redundant. Clone copies every column into a new item in another collection for another
' client.
Option Strict On
Option Explicit On 
Option Infer Off

Public Class DSecureKeyItem 'Each row indicates keys for IDs of given IDLength
    Inherits DItemBase
    'Certain columns have default values as an object
    'may be modified after table write
    'but before re/population, and hence before it
    'needs to be integrity checked.
    'These default values are inserted to avoid a write
    'error due to non-null column constraint, when
    'the corresponding column value is null. (note "" != null).
    'These default values are then detected on read, and,
    'if permitted, handled accordingly.

    '************************************************************************************
    '*                             PUBLIC STATIC FINAL MEMBERS                          *
    '************************************************************************************

    Private Const DEFAULT_SITEID As Integer = -1
    ''' <summary>
    ''' 0 is neither 4 nor 6, so a row read with a null IDLength fails the length check.
    ''' </summary>
    Private Const DEFAULT_IDLENGTH As Integer = 0
    Private Const DEFAULT_STARTID As Integer = 0 'StartIDLimit(IDLength = 4)
    ''' <summary>
    ''' With both defaults at 0, a null range becomes 0 to 0, which covers the single ID 0.
    ''' </summary>
    Private Const DEFAULT_ENDID As Integer = 0
    Private Const DEFAULT_KEY As Integer = -1

    Public Const KEY_LENGTH As Integer = 4 '0 - 9999, 4 digits
    Public Const KEY_MIN As Integer = 0
    Public Const KEY_MAX As Integer = 9999
    ''' <summary>
    ''' KEY_NA is the same as DEFAULT_KEY, so a null CallKey reads back as -1. IsValid_Key accepts
    ''' that value and IsRedundant_Key flags it.
    ''' </summary>
    Public Const KEY_NA As Integer = DEFAULT_KEY

    '************************************************************************************
    '*                             CONSTRUCTORS                                         *
    '************************************************************************************

    Public Sub New(ByRef SecureKeyItem As DataRow)
        MyBase.New(SecureKeyItem)
        If TypeOf m_dr("ClientID") Is DBNull Then Me.ClientID = DEFAULT_SITEID
        If TypeOf m_dr("IDLength") Is DBNull Then Me.IDLength = DEFAULT_IDLENGTH
        If TypeOf m_dr("StartID") Is DBNull Then Me.StartID = DEFAULT_STARTID
        If TypeOf m_dr("EndID") Is DBNull Then Me.EndID = DEFAULT_ENDID
        ' Nulls are written back into the row, so none of the CInt getters below meet DBNull.
        If TypeOf m_dr("CallKey") Is DBNull Then Me.Key = KEY_NA
    End Sub

    '************************************************************************************
    '*                             PUBLIC PROPERTIES                             *
    '************************************************************************************

    Public Property ClientID() As Integer
        Get
            Return CInt(m_dr("ClientID"))
        End Get

        Set(ByVal Value As Integer)
            m_dr("ClientID") = Value
        End Set
    End Property

    Public Property IDLength() As Integer
        Get
            Return CInt(m_dr("IDLength"))
        End Get

        Set(ByVal Value As Integer)
            m_dr("IDLength") = Value
        End Set
    End Property

    Public Property StartID() As Integer
        Get
            Return CInt(m_dr("StartID"))
        End Get

        Set(ByVal Value As Integer)
            m_dr("StartID") = Value
        End Set
    End Property

    Public Property EndID() As Integer
        Get
            Return CInt(m_dr("EndID"))
        End Get

        Set(ByVal Value As Integer)
            m_dr("EndID") = Value
        End Set
    End Property

    Public Property Key() As Integer
        Get
            Return CInt(m_dr("CallKey"))
        End Get

        Set(ByVal Value As Integer)
            m_dr("CallKey") = Value
        End Set
    End Property

    Public ReadOnly Property KeyMin() As Integer
        Get
            Return DSecureKeyItem.KEY_MIN
        End Get
    End Property

    Public ReadOnly Property KeyMax() As Integer
        Get
            Return DSecureKeyItem.KEY_MAX
        End Get
    End Property

    '************************************************************************************
    '*                             INTEGRITY METHODS                             *
    '************************************************************************************

    Public Shared Function IsValid_IDLength(ByVal IDLength As Integer) As Boolean
        ' The empty Case 4, 6 falls through to Return True; every other length returns False.
        Select Case IDLength
            Case 4, 6
            Case Else
                Return False
        End Select

        Return True
    End Function

    Public Shared Function IsValid_StartID(ByVal IDLength As Integer, ByVal StartID As Integer, ByVal EndID As Integer) As Boolean
        ' -1 is the value set by MakeInvalid. Math.Pow returns a Double, so the comparison is done
        ' in Double: for IDLength 4, 10000 fails and 9999 passes.
        If (StartID = -1) Then Return False
        If (StartID >= Math.Pow(10, IDLength)) Then Return False
        ' A reversed range fails here and also in IsValid_EndID. For example, 500 to 499 fails.
        If (StartID > EndID) Then Return False

        Return True
    End Function

    Public Shared Function IsValid_EndID(ByVal IDLength As Integer, ByVal StartID As Integer, ByVal EndID As Integer) As Boolean
        ' There is no lower bound here. Example: for IDLength 6, EndID 1000000 fails and 999999
        ' passes.
        If (EndID >= Math.Pow(10, IDLength)) Then Return False
        If (StartID > EndID) Then Return False

        Return True
    End Function

    Public Function IsRedundant_Key(ByVal SecureKey As Integer) As Boolean
        ' Reads only its argument, not this item's Key.
        If (SecureKey = KEY_NA) Then Return True

        Return False
    End Function

    Public Shared Function IsValid_Key(ByVal SecureKey As Integer) As Boolean
        ' KEY_NA skips the range check, so the accepted keys are -1 and 0 to 9999, while -5 or
        ' 10000 fail.
        If (SecureKey <> KEY_NA) Then
            If ((SecureKey < KEY_MIN) Or _
                (SecureKey > KEY_MAX)) Then _
            Return False
        End If

        Return True
    End Function

    Public Function IsValid() As Boolean
        ' These three checks are the DAccessItemBase versions; only the key check uses this
        ' class's own function.
        If (Not DAccessItemBase.IsValid_IDLength(Me.IDLength)) Then Return False
        If (Not DAccessItemBase.IsValid_StartID(Me.IDLength, Me.StartID, Me.EndID)) Then Return False
        If (Not DAccessItemBase.IsValid_EndID(Me.IDLength, Me.StartID, Me.EndID)) Then Return False

        If (Not IsValid_Key(Me.Key)) Then Return False

        Return True
    End Function

    Public Sub MakeInvalid()
        ' StartID -1 fails IsValid_StartID, which makes IsValid return False.
        Me.StartID = -1
    End Sub

    'Implement must overrides of DItemBase

    Public Overrides Function Clone(ByRef TargetDAccessCollection As DCollectionBase, ByVal TargetClientID As Integer) As DItemBase
        Dim NewItem As DSecureKeyItem

        ' The new item comes from the target collection, so its row belongs to that collection. It
        ' gets the target client, and IDLength, range and key are copied unchanged.
        NewItem = CType(TargetDAccessCollection.CreateDItem(), DSecureKeyItem)
        NewItem.ClientID = TargetClientID
        NewItem.IDLength = Me.IDLength
        NewItem.StartID = Me.StartID
        NewItem.EndID = Me.EndID
        NewItem.Key = Me.Key
        Return NewItem
    End Function

End Class
