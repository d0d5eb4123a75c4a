' Holds scan table elements, each a ScanTableElement row that links a client to a channel number.
' The collection loads the table, with or without a ClientID, and builds DScanTableElement items
' through CreateDItem. An element is valid only when its channel number is between 0 and 49 and
' also appears in a supplied DChannelCollection, so the result depends on the channel list at the
' moment of the call. MakeInvalid sets the number to -1 so that a later IsValid check fails. Clone
' copies an element into another client's collection and keeps the same channel number.
Option Strict On
Option Explicit On 
Option Infer Off

Public Class DScanTableElementCollection
    Inherits DCollectionBase

    '************************************************************************************
    '*                     PRIVATE STATIC FINAL MEMBERS                                 *
    '************************************************************************************

    'Constructor properties
    Private Const TABLE_NAME As String = "ScanTableElement"
    Private Const SQL_SELECT_COMMAND As String = "SELECT * FROM ScanTableElement"

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND)
    End Sub

    Public Sub New(ByVal ConnectionString As String, ByVal ClientID As Integer)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND, ClientID)
    End Sub

    '************************************************************************************
    '*                             PUBLIC PROPERTIES                                    *
    '************************************************************************************

    Public Default Property Item(ByVal Index As Integer) As DScanTableElement
        Get
            ' The cast throws if the entry is not a DScanTableElement.
            Return CType(List.Item(Index), DScanTableElement)
        End Get

        Set(ByVal Value As DScanTableElement)
            List.Item(Index) = Value
        End Set
    End Property

    Public Overrides Function CreateDItem(ByVal dr As System.Data.DataRow) As DItemBase
        ' Wraps the row; the DScanTableElement constructor fills in null ClientID and
        ' ChannelNumber.
        Return New DScanTableElement(dr)
    End Function

End Class

''' <summary>
''' Wraps one ScanTableElement row, reading and writing ClientID and ChannelNumber directly in it.
''' </summary>
Public Class DScanTableElement
    Inherits DItemBase

    '************************************************************************************
    '*                             PUBLIC STATIC FINAL MEMBERS                                *
    '************************************************************************************

    Private Const DEFAULT_SITEID As Integer = -1
    ''' <summary>
    ''' -1 fails the range check in IsValid, so a row read with a null channel is invalid, the same
    ''' as one set by MakeInvalid.
    ''' </summary>
    Private Const DEFAULT_CHANNELNUMBER As Integer = -1

    '************************************************************************************
    '*                             CONSTRUCTORS                                         *
    '************************************************************************************

    Public Sub New(ByRef ScanTableElement As DataRow)
        MyBase.New(ScanTableElement)
        ' Defaults are written into the row so the CInt getters do not throw on DBNull.
        If TypeOf m_dr("ClientID") Is DBNull Then Me.ClientID = DEFAULT_SITEID
        If TypeOf m_dr("ChannelNumber") Is DBNull Then Me.ChannelNumber = DEFAULT_CHANNELNUMBER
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

    Public Property ChannelNumber() As Integer
        Get
            Return CInt(m_dr("ChannelNumber"))
        End Get

        Set(ByVal Value As Integer)
            m_dr("ChannelNumber") = Value
        End Set
    End Property

    '************************************************************************************
    '*                             PUBLIC METHODS                             *
    '************************************************************************************

    Public Shared Function IsValid(ByVal ScanTableElement As DScanTableElement, ByVal ChannelList As DChannelCollection) As Boolean
        ' The range is checked before the list is searched: 0 to 49 continue, while -1 or 50
        ' return False at once.
        If (ScanTableElement.ChannelNumber < 0) Or _
               (ScanTableElement.ChannelNumber >= 50) Then Return False

        Dim ChannelFound As Boolean

        ' Linear search that stops at the first channel with a matching number. An empty
        ' ChannelList makes every element invalid.
        For Each Channel As DChannel In ChannelList
            If (Channel.ChannelNumber = ScanTableElement.ChannelNumber) Then
                ChannelFound = True
                Exit For
            End If
        Next Channel

        ' A number in range with no matching DChannel still fails, for example 12 when the list
        ' holds only channels 1 and 2.
        If Not ChannelFound Then Return False

        Return True
    End Function

    Public Sub MakeInvalid()
        ' -1 is below 0, so IsValid rejects the element without searching the channel list.
        Me.ChannelNumber = -1
    End Sub

    Public Overrides Function Clone(ByRef TargetDScanTableElementCollection As DCollectionBase, ByVal TargetClientID As Integer) As DItemBase
        Dim NewScanTableElement As DScanTableElement

        ' Creates the new item in the target collection for the target client; the channel number
        ' is copied as it is and not checked against that client's channels.
        NewScanTableElement = CType(TargetDScanTableElementCollection.CreateDItem(), DScanTableElement)
        NewScanTableElement.ClientID = TargetClientID
        'the channel has to be defined by site, hence this method
        NewScanTableElement.ChannelNumber = Me.ChannelNumber
        Return NewScanTableElement
    End Function

End Class
