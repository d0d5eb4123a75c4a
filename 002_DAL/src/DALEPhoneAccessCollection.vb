''' <summary>
''' Binds the ALEPhoneAccess table to phone access items. Both constructors pass the table name and
''' a select of every column to the base collection, and the second also passes a ClientID.
''' CreateDItem wraps each DataRow in a DALEPhoneAccessItem. That item supplies the five level names
''' and the 0 to 4 range that DALEAccessItemBase.IsValid checks.
''' </summary>
Public Class DALEPhoneAccessCollection
    Inherits DALEAccessCollectionBase

    Const TABLE_NAME As String = "ALEPhoneAccess"
    Const SQL_SELECT_COMMAND As String = "SELECT * FROM ALEPhoneAccess"

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND)
    End Sub

    Public Sub New(ByVal ConnectionString As String, ByVal ClientID As Integer)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND, ClientID)
    End Sub

#Region " Methods "
    Public Overrides Function CreateDItem(ByVal dr As DataRow) As DItemBase
        Return New DALEPhoneAccessItem(dr)
    End Function
#End Region
End Class

Public Class DALEPhoneAccessItem
    Inherits DALEAccessItemBase

    Public Const ACCESSLEVEL_MIN As Integer = 0
    Public Const ACCESSLEVEL_MAX As Integer = 4
    ''' <summary>
    ''' The stored AccessLevel is the index into this array, so ACCESSLEVEL_MAX must stay at its
    ''' last index.
    ''' </summary>
    Private Shared m_access_levels() As String = New String() {"Barred", "Preset", "Preset/Local", "Preset/Local/STD", "All"}

#Region " Constructor "
    Public Sub New(ByRef ALEAccessItem As DataRow)
        MyBase.New(ALEAccessItem)
    End Sub
#End Region
#Region " Methods "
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
        ' The bounds come from the array length: 4 returns the last name, and 5 or -1 returns an
        ' empty string.
        If Value < 0 Or Value > m_access_levels.Length - 1 Then Return String.Empty
        Return m_access_levels(Value)
    End Function
#End Region
End Class
