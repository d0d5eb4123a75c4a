''' <summary>
''' Wraps one data row of an ID-range access record. ClientID, IDLength, StartID and EndID are read
''' and written straight through the row in m_dr, while AccessLevel, its limits and labels, and its
''' validity and redundancy rules are left to derived classes. The constructor replaces null columns
''' with defaults so the Integer getters can convert them. The shared IsValid_ checks are combined
''' in IsValid, which DAccessCollectionBase.Optimise uses to pick items for deletion, and Clone
''' copies a range into another collection for a different client.
''' </summary>
Public MustInherit Class DAccessItemBase
    Inherits DItemBase

    ''' <summary>
    ''' Used as the ClientID when that column is null; the constants below fill the other null
    ''' columns.
    ''' </summary>
    Private Const DEFAULT_SITEID As Integer = -1
    Private Const DEFAULT_IDLENGTH As Integer = 0
    Private Const DEFAULT_STARTID As Integer = 0
    Private Const DEFAULT_ENDID As Integer = 0
    Private Const DEFAULT_ACCESSLEVEL As Integer = 0

#Region " Constructors "

    Public Sub New(ByRef AccessItem As DataRow)
        MyBase.New(AccessItem)

        ' A DBNull column would make the getters' CType to Integer throw InvalidCastException, so
        ' each null column is replaced here.
        If TypeOf m_dr.Item("ClientID") Is DBNull Then
            Me.ClientID = DEFAULT_SITEID
        End If

        If TypeOf m_dr.Item("IDLength") Is DBNull Then
            Me.IDLength = DEFAULT_IDLENGTH
        End If

        If TypeOf m_dr.Item("StartID") Is DBNull Then
            Me.StartID = DEFAULT_STARTID
        End If
        If TypeOf m_dr.Item("EndID") Is DBNull Then
            Me.EndID = DEFAULT_ENDID
        End If

        ' AccessLevel is set through the derived override, which runs here before the derived
        ' class's own constructor body and field initialisers have run.
        If TypeOf m_dr.Item("AccessLevel") Is DBNull Then
            Me.AccessLevel = DEFAULT_ACCESSLEVEL
        End If
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Each property reads and writes the row's column directly, so a change lands in the DataRow
    ''' and the item keeps no separate copy.
    ''' </summary>
    Public Property ClientID() As Integer
        Get
            ClientID = CType(Me.m_dr.Item("ClientID"), Integer)
        End Get
        Set(ByVal Value As Integer)
            Me.m_dr.Item("ClientID") = Value
        End Set
    End Property

    Public Property IDLength() As Integer
        Get
            IDLength = CType(Me.m_dr.Item("IDLength"), Integer)
        End Get
        Set(ByVal Value As Integer)
            Me.m_dr.Item("IDLength") = Value
        End Set
    End Property

    Public Property StartID() As Integer
        Get
            StartID = CType(Me.m_dr.Item("StartID"), Integer)
        End Get
        Set(ByVal Value As Integer)
            Me.m_dr.Item("StartID") = Value
        End Set
    End Property

    Public Property EndID() As Integer
        Get
            EndID = CType(Me.m_dr.Item("EndID"), Integer)
        End Get
        Set(ByVal Value As Integer)
            Me.m_dr.Item("EndID") = Value
        End Set
    End Property

    Public MustOverride Property AccessLevel() As Integer

#Region " AccessLevel Limits "
    Public MustOverride ReadOnly Property AccessLevelMin() As Integer
    Public MustOverride ReadOnly Property AccessLevelMax() As Integer
#End Region
    Public MustOverride ReadOnly Property AccessLevelString() As String()

#End Region

#Region " Constraints "

    Public MustOverride Function IsRedundant_AccessLevel(ByVal AccessLevel As Integer) As Boolean
    Public MustOverride Function IsValid_AccessLevel(ByVal AccessLevel As Integer) As Boolean

    ''' <summary>
    ''' Only 4-digit and 6-digit IDs are valid, matching the two lengths that DAccessCollectionBase
    ''' refactors and optimises.
    ''' </summary>
    Public Shared Function IsValid_IDLength(ByVal IDLength As Integer) As Boolean
        Select Case IDLength
            Case 4, 6
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' StartID must not be -1, must fit in IDLength digits and must not exceed EndID. For length 4,
    ''' a StartID of 10000 fails the digit check, and a StartID of 500 with EndID 499 fails the
    ''' order check.
    ''' </summary>
    Public Shared Function IsValid_StartID(ByVal IDLength As Integer, ByVal StartID As Integer, ByVal EndID As Integer) As Boolean
        If StartID = -1 Then Return False
        If StartID >= (10 ^ IDLength) Then Return False
        If StartID > EndID Then Return False
        Return True
    End Function
    ''' <summary>
    ''' For length 4, an EndID of 9999 passes and 10000 fails.
    ''' </summary>
    Public Shared Function IsValid_EndID(ByVal IDLength As Integer, ByVal StartID As Integer, ByVal EndID As Integer) As Boolean
        If EndID >= (10 ^ IDLength) Then Return False
        If StartID > EndID Then Return False
        Return True
    End Function
    ''' <summary>
    ''' The checks stop at the first failure, and the length check runs first, so the range checks
    ''' only ever see a length of 4 or 6.
    ''' </summary>
    Public Function IsValid() As Boolean
        If Not IsValid_IDLength(Me.IDLength) Then Return False
        If Not IsValid_StartID(Me.IDLength, Me.StartID, Me.EndID) Then Return False
        If Not IsValid_EndID(Me.IDLength, Me.StartID, Me.EndID) Then Return False
        If Not IsValid_AccessLevel(Me.AccessLevel) Then Return False
        Return True
    End Function

#End Region

#Region " Methods "

    ''' <summary>
    ''' The copy is built by the target collection's CreateDItem, so it has that collection's item
    ''' type. It takes this item's length, range and AccessLevel, and its ClientID comes from
    ''' TargetClientID.
    ''' </summary>
    Public Overrides Function Clone(ByRef TargetDAccessCollection As DCollectionBase, ByVal TargetClientID As Integer) As DItemBase
        Dim TargetDAccessItem As DAccessItemBase = CType(TargetDAccessCollection.CreateDItem(), DAccessItemBase)
        TargetDAccessItem.ClientID = TargetClientID
        TargetDAccessItem.IDLength = Me.IDLength
        TargetDAccessItem.StartID = Me.StartID
        TargetDAccessItem.EndID = Me.EndID
        TargetDAccessItem.AccessLevel = Me.AccessLevel
        Return TargetDAccessItem
    End Function

#End Region

End Class
