' Models phone access permissions stored in the PhoneAccess table. DPhoneAccessItem reads and
' writes the AccessLevel column as an integer in the range 0 to 4, and maps each level to a
' display name through one shared array. The two collection constructors pass the same table and
' query to the base class, one of them also passing a ClientID, and CreateDItem wraps each row as
' a DPhoneAccessItem. Level 0 is treated as redundant, and any level outside 0 to 4 is invalid.
Option Strict On
Option Explicit On 
Option Infer Off

''' <summary>
''' Each instance wraps one DataRow, and the level properties read or write that row directly.
''' </summary>
Public Class DPhoneAccessItem
    Inherits DAccessItemBase

    '************************************************************************************
    '*                             PUBLIC STATIC FINAL MEMBERS                          *
    '************************************************************************************

    Public Const ACCESSLEVEL_MIN As Integer = 0
    ''' <summary>
    ''' The five levels 0 to 4 match the five names in m_access_levels, so a level can be used
    ''' directly as an index into that array.
    ''' </summary>
    Public Const ACCESSLEVEL_MAX As Integer = 4

    '************************************************************************************
    '*                             PRIVATE MEMBERS                                      *
    '************************************************************************************

    Private Shared m_access_levels() As String = {"Barred", "Preset", "Preset/Local", "Preset/Local/STD", "All"}

    '************************************************************************************
    '*                             CONSTRUCTORS                                         *
    '************************************************************************************

    Public Sub New(ByRef PhoneAccess As DataRow)
        MyBase.New(PhoneAccess)
    End Sub

    '************************************************************************************
    '*                             PUBLIC PROPERTIES                             *
    '************************************************************************************

    Public Overrides Property AccessLevel() As Integer
        Get
            ' The constructor does not replace a null AccessLevel, so CInt throws if the column
            ' holds DBNull.
            Return CInt(m_dr("AccessLevel"))
        End Get

        Set(ByVal Value As Integer)
            m_dr("AccessLevel") = Value
        End Set
    End Property

    Public Overrides ReadOnly Property AccessLevelMin() As Integer
        Get
            Return ACCESSLEVEL_MIN
        End Get
    End Property

    Public Overrides ReadOnly Property AccessLevelMax() As Integer
        Get
            Return ACCESSLEVEL_MAX
        End Get
    End Property

    Public Overrides ReadOnly Property AccessLevelString() As String()
        Get
            ' Returns the shared array itself, not a copy, so changing one of its elements changes
            ' the names seen by every item.
            Return m_access_levels
        End Get
    End Property

    '************************************************************************************
    '*                             INTEGRITY METHODS                             *
    '************************************************************************************

    Public Overrides Function IsRedundant_AccessLevel(ByVal AccessLevel As Integer) As Boolean
        ' Only level 0 (Barred) counts as redundant; every other value returns False here, even
        ' one outside the valid range.
        If AccessLevel = ACCESSLEVEL_MIN Then Return True

        Return False
    End Function

    Public Overrides Function IsValid_AccessLevel(ByVal AccessLevel As Integer) As Boolean
        ' Example: 5 or -1 returns False, and 0 through 4 return True.
        If ((AccessLevel < ACCESSLEVEL_MIN) Or _
            (AccessLevel > ACCESSLEVEL_MAX)) Then _
        Return False

        Return True
    End Function

    '************************************************************************************
    '*                             PUBLIC METHODS                                      *
    '************************************************************************************

    Public Shared Function AccessLevelToString(ByVal Value As Integer) As String
        ' The bound comes from the array length, so an unknown value returns String.Empty instead
        ' of throwing. For example, 2 returns Preset/Local and 7 returns an empty string.
        If ((Value < 0) Or _
            (Value > m_access_levels.Length - 1)) Then _
        Return String.Empty

        Return m_access_levels(Value)
    End Function

End Class

''' <summary>
''' Passes its table name and query to DAccessCollectionBase, and builds DPhoneAccessItem objects
''' through CreateDItem.
''' </summary>
Public Class DPhoneAccessCollection
    Inherits DAccessCollectionBase

    '************************************************************************************
    '*                     PRIVATE STATIC FINAL MEMBERS                                 *
    '************************************************************************************

    'Constructor properties
    Private Const TABLE_NAME As String = "PhoneAccess"
    Private Const SQL_SELECT_COMMAND As String = "SELECT * FROM PhoneAccess"

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND)
    End Sub

    ''' <summary>
    ''' Gives the base constructor the same table and query plus the ClientID.
    ''' </summary>
    Public Sub New(ByVal ConnectionString As String, ByVal ClientID As Integer)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND, ClientID)
    End Sub

    '************************************************************************************
    '*                              PUBLIC METHODS                                      *
    '************************************************************************************

    Public Overrides Function CreateDItem(ByVal dr As System.Data.DataRow) As DItemBase
        ' Wraps the row without reading it, so a null AccessLevel is only seen when the property
        ' is read.
        Return New DPhoneAccessItem(dr)
    End Function

End Class
