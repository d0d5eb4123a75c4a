' Exposes the Client table as a typed collection. The constructor gives the base class the table
' name and a query that selects every row. CreateDItem turns a DataRow into a DClient, and the
' default Item property casts list entries back to DClient.
Option Strict On
Option Explicit On 
Option Infer Off

Public Class DClientCollection
    Inherits DCollectionBase

    '************************************************************************************
    '*                     PRIVATE STATIC FINAL MEMBERS                                 *
    '************************************************************************************

    'Constructor properties
    Private Const TABLE_NAME As String = "Client"
    Private Const SQL_SELECT_COMMAND As String = "SELECT * FROM Client"

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND)
    End Sub

    '************************************************************************************
    '*                             PUBLIC PROPERTIES                                    *
    '************************************************************************************

    Public Default Property Item(ByVal Index As Integer) As DClient
        Get
            ' CType throws InvalidCastException if the entry at Index is not a DClient.
            Return CType(List.Item(Index), DClient)
        End Get

        Set(ByVal Value As DClient)
            List.Item(Index) = Value
        End Set
    End Property

    '************************************************************************************
    '*                         OVERRIDEN METHODS FROM BASE CLASS                         *
    '************************************************************************************

    Public Overrides Function CreateDItem(ByVal dr As System.Data.DataRow) As DItemBase
        ' Overrides the base factory so that each row becomes a DClient built on that DataRow.
        Return New DClient(dr)
    End Function

End Class
