''' <summary>
''' Binds the ALETxcvrAccess table to transceiver access items. The constructors pass the table name
''' and a select of every column to the base collection, and the second also passes a ClientID.
''' CreateDItem wraps each DataRow in a DALETxcvrAccessItem, whose three level names and 0 to 2
''' range drive IsValid and the display strings.
''' </summary>
Public Class DALETxcvrAccessCollection
    Inherits DALEAccessCollectionBase

    Const TABLE_NAME As String = "ALETxcvrAccess"
    Const SQL_SELECT_COMMAND As String = "SELECT * FROM ALETxcvrAccess"

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND)
    End Sub

    Public Sub New(ByVal ConnectionString As String, ByVal ClientID As Integer)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND, ClientID)
    End Sub

    Public Overrides Function CreateDItem(ByVal dr As DataRow) As DItemBase
        Return New DALETxcvrAccessItem(dr)
    End Function

End Class

Public Class DALETxcvrAccessItem
    Inherits DALEAccessItemBase

    Public Const ACCESSLEVEL_MIN As Integer = 0
    Public Const ACCESSLEVEL_MAX As Integer = 2
    ''' <summary>
    ''' The index equals the stored AccessLevel, so ACCESSLEVEL_MAX (2) must match the last index.
    ''' </summary>
    Private Shared m_access_levels() As String = New String() {"Barred", "ALE Calls", "All"}

    Public Sub New(ByRef ALEAccessItem As DataRow)
        MyBase.New(ALEAccessItem)
    End Sub

    Public Overrides ReadOnly Property AccessLevelString() As String()
        Get
            Return m_access_levels
        End Get
    End Property

    Public Overrides Function IsValid_AccessLevel(ByVal AccessLevel As Integer) As Boolean
        If AccessLevel < ACCESSLEVEL_MIN Or AccessLevel > ACCESSLEVEL_MAX Then Return False
        Return True
    End Function

    Public Shared Function AccessLevelToString(ByVal Value As Integer) As String
        ' For example, 2 gives the last name, while 3 gives an empty string rather than an index
        ' error.
        If Value < 0 Or Value > m_access_levels.Length - 1 Then Return String.Empty
        Return m_access_levels(Value)
    End Function

End Class
