' Exposes the STDPrefixes table as typed DSTDPrefix items, loaded either for all rows or with a
' ClientID. The collection gives DPrefixCollectionBase its table name and query, turns rows into
' DSTDPrefix through CreateDItem, and casts list entries back in Item. DSTDPrefix takes its
' ClientID and Prefix properties from its base class. It adds Clone, which creates an item in
' another collection that has the same prefix but a different client.
Option Strict On
Option Explicit On 
Option Infer Off

Public Class DSTDPrefixCollection
    Inherits DPrefixCollectionBase

    '************************************************************************************
    '*                     PRIVATE STATIC FINAL MEMBERS                                 *
    '************************************************************************************

    'Constructor properties
    Private Const TABLE_NAME As String = "STDPrefixes"
    Private Const SQL_SELECT_COMMAND As String = "SELECT * FROM STDPrefixes"

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND)
    End Sub

    Public Sub New(ByVal ConnectionString As String, ByVal ClientID As Integer)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND, ClientID)
    End Sub

    '************************************************************************************
    '*                             PUBLIC PROPERTIES                                    *
    '************************************************************************************

    Public Default Overloads Property Item(ByVal Index As Integer) As DSTDPrefix
        Get
            ' Declared Overloads alongside the base class's members; the cast throws if the entry
            ' is not a DSTDPrefix.
            Return CType(List.Item(Index), DSTDPrefix)
        End Get

        Set(ByVal Value As DSTDPrefix)
            List.Item(Index) = Value
        End Set
    End Property

    '************************************************************************************
    '*                             PUBLIC METHODS                                      *
    '************************************************************************************

    Public Overrides Function CreateDItem(ByVal dr As System.Data.DataRow) As DItemBase
        ' Wraps the given DataRow as a DSTDPrefix.
        Return New DSTDPrefix(dr)
    End Function


End Class

Public Class DSTDPrefix
    Inherits DPrefixItemBase

    '************************************************************************************
    '*                             CONSTRUCTORS                                         *
    '************************************************************************************

    Public Sub New(ByRef STDPrefix As DataRow)
        MyBase.New(STDPrefix)
    End Sub

    ''' <summary>
    ''' Copies only Prefix and sets the target ClientID; any other columns of the new item keep
    ''' whatever CreateDItem gave them.
    ''' </summary>
    Public Overrides Function Clone(ByRef TargetDSTDPrefixCollection As DCollectionBase, ByVal TargetClientID As Integer) As DItemBase
        Dim NewSTDPrefix As DSTDPrefix

        NewSTDPrefix = CType(TargetDSTDPrefixCollection.CreateDItem(), DSTDPrefix)
        NewSTDPrefix.ClientID = TargetClientID
        NewSTDPrefix.Prefix = Me.Prefix
        Return NewSTDPrefix
    End Function

End Class
