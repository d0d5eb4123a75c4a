''' <summary>
''' Binds the BarredPrefixes table to DBarredPrefix items. The constructors pass the table name and
''' a select of every column to DPrefixCollectionBase, and the second adds a ClientID filter. Loaded
''' items are sorted by Prefix, and the default Item property returns entries typed as
''' DBarredPrefix.
''' </summary>
Public Class DBarredPrefixCollection
    Inherits DPrefixCollectionBase
    Const TABLE_NAME As String = "BarredPrefixes"
    Const SQL_SELECT_COMMAND As String = "SELECT * FROM BarredPrefixes"

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND)
    End Sub

    Public Sub New(ByVal ConnectionString As String, ByVal ClientID As Integer)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND, ClientID)
    End Sub

#Region " Properties "
    ''' <summary>
    ''' The index is a list position after the Prefix sort, which compares strings, so "10" comes
    ''' before "9".
    ''' </summary>
    Public Default Property Item(ByVal Index As Integer) As DBarredPrefix
        Get
            Return MyBase.List.Item(Index)
        End Get
        Set(ByVal Value As DBarredPrefix)
            MyBase.List.Item(Index) = Value
        End Set
    End Property
#End Region
#Region " Methods "
    Public Overrides Function CreateDItem(ByVal dr As System.Data.DataRow) As DItemBase
        Return New DBarredPrefix(dr)
    End Function
#End Region
End Class

Public Class DBarredPrefix
    Inherits DPrefixItemBase

    Public Sub New(ByRef BarredPrefix As DataRow)
        MyBase.New(BarredPrefix)
    End Sub

    ''' <summary>
    ''' Copies only the Prefix into a new row of the target collection, under TargetClientID.
    ''' </summary>
    Public Overrides Function Clone(ByRef TargetDBarredPrefixCollection As DCollectionBase, ByVal TargetClientID As Integer) As DItemBase
        Dim NewPrefix As DBarredPrefix = TargetDBarredPrefixCollection.CreateDItem
        ' Copy the source properties.
        NewPrefix.ClientID = TargetClientID
        NewPrefix.Prefix = Prefix
        ' Return the duplicated prefix.
        Return NewPrefix
    End Function
End Class
