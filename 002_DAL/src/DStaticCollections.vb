' Provides data-access wrappers for three tables: transceiver access rules, toll-free prefixes and
' system settings. Each collection class passes its table name and a SELECT of every column to its
' base class, optionally with a client ID. Each collection overrides CreateDItem as the factory
' that wraps a DataRow in that collection's item type. Transceiver access levels are integers from
' 0 to 2 that also index a shared array of display names.
Option Strict On
Option Explicit On 

Public Class DTxcvrAccessItem: Inherits DAccessItemBase

    ' -- access levels --
    Public Const ACCESSLEVEL_MIN As Integer = 0
    Public Const ACCESSLEVEL_MAX As Integer = 2

    ''' <summary>
    ''' Index order must match the level numbers: level 0 is "Barred" and level 2 is "Selcalls and
    ''' Telcalls".
    ''' </summary>
    Private Shared m_access_levels() As String = New String() {"Barred", "Selcalls Only", "Selcalls and Telcalls"}

    Public Sub New(ByRef TxcvrAccess As DataRow)
        MyBase.New(TxcvrAccess)
    End Sub

    Public Overrides Property AccessLevel() As Integer
        Get
            ' Reads the row's column directly, so the value reflects whatever the row currently
            ' holds.
            Return CType(m_dr.Item("AccessLevel"), Integer)
        End Get
        Set(ByVal Value As Integer)
            ' Stores the value as given, with no range check here; IsValid_AccessLevel holds the 0
            ' to 2 rule.
            m_dr.Item("AccessLevel") = Value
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
            Return m_access_levels
        End Get
    End Property

    Public Overrides Function IsRedundant_AccessLevel(ByVal AccessLevel As Integer) As Boolean
        ' Only the minimum level counts as redundant; for example 0 gives True, and 1 or 2 give
        ' False.
        Return (AccessLevel = ACCESSLEVEL_MIN)
    End Function

    Public Overrides Function IsValid_AccessLevel(ByVal AccessLevel As Integer) As Boolean
        ' Bounds are inclusive, so -1 and 3 fail while 0, 1 and 2 pass.
        If AccessLevel < ACCESSLEVEL_MIN Or AccessLevel > ACCESSLEVEL_MAX Then
            Return False
        End If

        Return True

    End Function

    Public Shared Function AccessLevelToString(ByVal Value As Integer) As String
        ' Bounds come from the array length rather than the constants; for example 1 returns
        ' "Selcalls Only" and 5 returns an empty string instead of throwing.
        If Value < 0 Or Value > m_access_levels.Length - 1 Then
            Return String.Empty
        Else
            Return m_access_levels(Value)
        End If
    End Function
End Class

Public Class DTxcvrAccessCollection : Inherits DAccessCollectionBase

    Private Const TABLE_NAME As String = "TxcvrAccess"
    Private Const SQL_SELECT_COMMAND As String = _
        "SELECT * FROM " & TABLE_NAME

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND)
    End Sub

    Public Sub New(ByVal ConnectionString As String, ByVal ClientID As Integer)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND, ClientID)
    End Sub

    ''' <summary>
    ''' Wraps each row of the TxcvrAccess table as a DTxcvrAccessItem.
    ''' </summary>
    Public Overloads Overrides Function CreateDItem(ByVal dr As System.Data.DataRow) As DItemBase
        Return New DTxcvrAccessItem(dr)
    End Function
End Class

Public Class DTollFreePrefixCollection : Inherits DPrefixCollectionBase

    Private Const TABLE_NAME As String = "TollFreePrefixes"
    Private Const SQL_SELECT_COMMAND As String = _
        "SELECT * FROM " & TABLE_NAME

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND)
    End Sub

    Public Sub New(ByVal ConnectionString As String, ByVal ClientID As Integer)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND, ClientID)
    End Sub

    ''' <summary>
    ''' Typed indexer hiding the base one; an entry that is not a DTollFreePrefix makes the cast
    ''' throw.
    ''' </summary>
    Default Public Shadows Property Item(ByVal Index As Integer) As DTollFreePrefix
        Get
            Return CType(List.Item(Index), DTollFreePrefix)
        End Get
        Set(ByVal Value As DTollFreePrefix)
            List.Item(Index) = Value
        End Set
    End Property

    Public Overrides Function CreateDItem(ByVal dr As DataRow) As DItemBase
        Return New DTollFreePrefix(dr)
    End Function
End Class

Public Class DTollFreePrefix : Inherits DPrefixItemBase

    Public Sub New(ByRef TollFreePrefix As DataRow)
        MyBase.New(TollFreePrefix)
    End Sub

    Public Overrides Function Clone(ByRef TargetDTollFreePrefixCollection As DCollectionBase, ByVal TargetClientID As Integer) As DItemBase

        ' DirectCast requires the target collection to produce a DTollFreePrefix, otherwise it
        ' throws InvalidCastException.
        Dim tgt As DTollFreePrefix = DirectCast(TargetDTollFreePrefixCollection.CreateDItem(), DTollFreePrefix)

        ' Only the client ID and prefix are set on the copy, so it is reassigned to the target
        ' client.
        tgt.ClientID = TargetClientID
        tgt.Prefix = Me.Prefix
        Return tgt

    End Function

End Class

Public Class DSystemSettingsCollection : Inherits DCollectionBase

    Private Const TABLE_NAME As String = "SystemSettings"
    Private Const SQL_SELECT_COMMAND As String = _
        "SELECT * FROM " & TABLE_NAME

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND)
    End Sub

    Public Sub New(ByVal ConnectionString As String, ByVal ClientID As Integer)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND, ClientID)
    End Sub

    ''' <summary>
    ''' Returns list entries cast to DSystemSettings; the setter replaces the entry at that index.
    ''' </summary>
    Default Public Shadows Property Item(ByVal Index As Integer) As DSystemSettings
        Get
            Return CType(List.Item(Index), DSystemSettings)
        End Get
        Set(ByVal Value As DSystemSettings)
            List.Item(Index) = Value
        End Set
    End Property

    Public Overrides Function CreateDItem(ByVal dr As DataRow) As DItemBase
        Return New DSystemSettings(dr)
    End Function
End Class
