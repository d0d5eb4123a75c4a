' This class adds some dependency between the DAL and Siren5000.DChannel classes
' that I'm not entirely comfortable with. 

Public Class DChannelCollection
    Inherits DCollectionBase

    ''' <summary>
    ''' The base collection uses this name for filling and updating, and Load uses it to look up and
    ''' alter the table's columns.
    ''' </summary>
    Const TABLE_NAME As String = "Channel"
    Const SQL_SELECT_COMMAND As String = "SELECT * FROM Channel"

#Region " Constructor "
    ''' <summary>
    ''' Selects the channels of every client.
    ''' </summary>
    Public Sub New(ByVal ConnectionString As String)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND)
    End Sub

    ''' <summary>
    ''' The base constructor appends a ClientID parameter filter, so only that client's channels are
    ''' loaded.
    ''' </summary>
    Public Sub New(ByVal ConnectionString As String, ByVal ClientID As Integer)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND, ClientID)
    End Sub
#End Region
#Region " Properties "
    ''' <summary>
    ''' The index is a position in the list as sorted by PopulateDList, not a ChannelNumber or ID.
    ''' The setter replaces the list entry only and leaves the DataTable untouched.
    ''' </summary>
    Public Default Property Item(ByVal Index As Integer) As DChannel
        Get
            Return MyBase.List.Item(Index)
        End Get
        Set(ByVal Value As DChannel)
            MyBase.List.Item(Index) = Value
        End Set
    End Property
#End Region
#Region " Methods "
    ''' <summary>
    ''' The base class calls this factory for each live row in PopulateDList and for each new row
    ''' made by the parameterless CreateDItem.
    ''' </summary>
    Public Overrides Function CreateDItem(ByVal dr As DataRow) As DItemBase
        Return New DChannel(dr)
    End Function

    ''' <summary>
    ''' Rebuilds the list from the DataTable and then sorts it by ChannelNumber ascending, so
    ''' indexes shift after Load, after a successful SaveChanges and after Copy.
    ''' </summary>
    Public Overrides Sub PopulateDList()
        MyBase.PopulateDList()
        Dim temp As DChannel
        Dim i, j As Integer
        ' Bubblesort
        For i = 0 To MyBase.Count - 1
            ' Each outer pass moves the largest remaining number to the end, so the inner bound
            ' shrinks by one and j + 1 never passes the last index. For numbers 3, 1, 2 the first
            ' pass gives 1, 2, 3. Only a strict greater-than swaps, so equal numbers keep their
            ' load order.
            For j = 0 To MyBase.Count - i - 2
                ' Me(j) goes through the default Item property, which casts each entry to
                ' DChannel.
                If Me(j).ChannelNumber > Me(j + 1).ChannelNumber Then
                    temp = Me(j)
                    Me(j) = Me(j + 1)
                    Me(j + 1) = temp
                End If
            Next
        Next
    End Sub

    ' Check that the additional field Antenna has been added
    ' to the underlying DTable
    Public Overrides Function Load() As Boolean

        ' This connection is separate from the adapter's; it is opened only for the schema check
        ' and closed before the base Load runs.
        Dim conn As New System.Data.OleDb.OleDbConnection(ConnectionString)
        conn.Open()

        Dim AntennaColumns As DataTable
        ' The restrictions are catalog, schema, table and column, so the result has a row only if
        ' Channel already has an Antenna column.
        AntennaColumns = conn.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Columns, _
                                                    New Object() {Nothing, Nothing, TABLE_NAME, "Antenna"})
        ' Adding the column before MyBase.Load lets FillSchema and Fill see it, so the DChannel
        ' constructor can read and default Antenna on every row.
        If AntennaColumns.Rows.Count = 0 Then
            Dim cmd As New OleDb.OleDbCommand(String.Format("ALTER TABLE {0} ADD {1} Long Integer", TABLE_NAME, "Antenna"), conn)
            cmd.ExecuteNonQuery()
        End If

        ' Nothing here is caught, so a failure to open or alter throws out of Load instead of
        ' returning False as the base Load does.
        conn.Close()

        Return MyBase.Load()
    End Function
#End Region
End Class

Public Class DChannel
    Inherits DItemBase

    ''' <summary>
    ''' The constructor applies these defaults to any column it reads as NULL.
    ''' </summary>
    Const DEFAULT_CLIENTID As Integer = -1
    Const DEFAULT_CHANNELNUMBER As Integer = 1
    ''' <summary>
    ''' 8000000 lies inside both the receive and transmit ranges below, so a defaulted channel
    ''' passes the frequency checks.
    ''' </summary>
    Const DEFAULT_RXFREQUENCY As Integer = 8000000
    Const DEFAULT_TXFREQUENCY As Integer = 8000000
    Const DEFAULT_MODE As ModeEnum = ModeEnum.MODE_USB
    Const DEFAULT_POWERSELECT As PowerEnum = PowerEnum.POWER_HIGH
    Const DEFAULT_ANTENNA As AntennaEnum = AntennaEnum.ANT_1
    Const DEFAULT_SELCALLTYPE As SelcallTypeEnum = SelcallTypeEnum.SELCALLTYPE_INTERNATIONAL

    Public Const CHANNELNUMBER_MIN As Integer = 1
    Public Const CHANNELNUMBER_MAX As Integer = 50
    Public Const RXFREQUENCY_MIN As Integer = 500000
    Public Const RXFREQUENCY_MAX As Integer = 30000000
    ''' <summary>
    ''' The transmit minimum is above the receive minimum, so 1000000, for example, is a valid
    ''' receive frequency but an invalid transmit frequency.
    ''' </summary>
    Public Const TXFREQUENCY_MIN As Integer = 1600000
    Public Const TXFREQUENCY_MAX As Integer = 30000000

    ''' <summary>
    ''' Values are stored as integers in the row. The 99 members are rejected by the IsValid_*
    ''' functions and map to an empty string in the *ToString functions.
    ''' </summary>
    Public Enum ModeEnum
        MODE_USB = 0
        MODE_LSB = 1
        MODE_AM = 2
        MODE_UNDEFINED = 99
    End Enum
    Public Enum PowerEnum
        POWER_LOW = 0
        POWER_MEDIUM = 1
        POWER_HIGH = 2
        POWER_UNDEFINED = 99
    End Enum
    Public Enum AntennaEnum
        ANT_1 = 0
        ANT_2 = 1
        ANT_UNDEFINED = 99
    End Enum
    Public Enum SelcallTypeEnum
        SELCALLTYPE_INTERNATIONAL = 0
        SELCALLTYPE_CCIR = 1
        SELCALLTYPE_OEM = 2
        SELCALLTYPE_UNDEFINED = 99
    End Enum

    ''' <summary>
    ''' Writing a default into a loaded Unchanged row marks it Modified. A channel read with NULL
    ''' fields therefore makes HasChanges true, and SaveChanges would store the defaults.
    ''' </summary>
    Public Sub New(ByRef Channel As DataRow)
        MyBase.New(Channel)
        If m_dr.Item("ClientID") Is System.DBNull.Value Then ClientID = DEFAULT_CLIENTID
        If m_dr.Item("ChannelNumber") Is System.DBNull.Value Then ChannelNumber = DEFAULT_CHANNELNUMBER
        If m_dr.Item("RXFrequency") Is System.DBNull.Value Then RXFrequency = DEFAULT_RXFREQUENCY
        If m_dr.Item("TXFrequency") Is System.DBNull.Value Then TXFrequency = DEFAULT_TXFREQUENCY
        If m_dr.Item("Mode") Is System.DBNull.Value Then Mode = DEFAULT_MODE
        If m_dr.Item("PowerSelect") Is System.DBNull.Value Then PowerSelect = DEFAULT_POWERSELECT
        ' Note that the table in the previous version of this database
        ' may not have the additional field Antenna.
        If m_dr.Item("Antenna") Is System.DBNull.Value Then Antenna = DEFAULT_ANTENNA
        ' The constructor reads every column by name, so the table must already contain Antenna;
        ' DChannelCollection.Load adds it when it is missing.
        If m_dr.Item("SelcallType") Is System.DBNull.Value Then SelcallType = DEFAULT_SELCALLTYPE
    End Sub

#Region " Properties "
    ''' <summary>
    ''' The getters convert the row value directly and rely on the constructor having replaced
    ''' NULLs, so a NULL written later fails on the next read.
    ''' </summary>
    Public Property ClientID() As Integer
        Get
            Return m_dr.Item("ClientID")
        End Get
        Set(ByVal Value As Integer)
            m_dr.Item("ClientID") = Value
        End Set
    End Property

    Public Property ChannelNumber() As Integer
        Get
            Return m_dr.Item("ChannelNumber")
        End Get
        Set(ByVal Value As Integer)
            m_dr.Item("ChannelNumber") = Value
        End Set
    End Property

    Public Property RXFrequency() As Integer
        Get
            Return m_dr.Item("RXFrequency")
        End Get
        Set(ByVal Value As Integer)
            m_dr.Item("RXFrequency") = Value
        End Set
    End Property

    Public Property TXFrequency() As Integer
        Get
            Return m_dr.Item("TXFrequency")
        End Get

        Set(ByVal Value As Integer)
            m_dr.Item("TXFrequency") = Value
        End Set
    End Property

    ''' <summary>
    ''' Any stored integer is returned as a ModeEnum even if it is unnamed, for example 5, which
    ''' IsValid_Mode then rejects.
    ''' </summary>
    Public Property Mode() As ModeEnum
        Get
            Return m_dr.Item("Mode")
        End Get
        Set(ByVal Value As ModeEnum)
            m_dr.Item("Mode") = Value
        End Set
    End Property

    Public Property PowerSelect() As PowerEnum
        Get
            Return m_dr.Item("PowerSelect")
        End Get
        Set(ByVal Value As PowerEnum)
            m_dr.Item("PowerSelect") = Value
        End Set
    End Property

    Public Property Antenna() As AntennaEnum
        Get
            Return m_dr.Item("Antenna")
        End Get
        Set(ByVal Value As AntennaEnum)
            m_dr.Item("Antenna") = Value
        End Set
    End Property

    Public Property SelcallType() As SelcallTypeEnum
        Get
            Return m_dr.Item("SelcallType")
        End Get
        Set(ByVal Value As SelcallTypeEnum)
            m_dr.Item("SelcallType") = Value
        End Set
    End Property
#End Region

#Region " Shared Methods "
    ''' <summary>
    ''' Both ends count: 1 and 50 pass, and 0 and 51 fail.
    ''' </summary>
    Public Shared Function IsValid_ChannelNumber(ByVal ChannelNumber As Integer) As Boolean
        If ChannelNumber >= CHANNELNUMBER_MIN And ChannelNumber <= CHANNELNUMBER_MAX Then Return True
        Return False
    End Function

    Public Shared Function IsValid_RxFrequency(ByVal RxFrequency As Integer) As Boolean
        If RxFrequency >= RXFREQUENCY_MIN And RxFrequency <= RXFREQUENCY_MAX Then Return True
        Return False
    End Function

    Public Shared Function IsValid_TxFrequency(ByVal TxFrequency As Integer) As Boolean
        If TxFrequency >= TXFREQUENCY_MIN And TxFrequency <= TXFREQUENCY_MAX Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Only the three named modes pass; MODE_UNDEFINED and any unnamed number fail.
    ''' </summary>
    Public Shared Function IsValid_Mode(ByVal Mode As ModeEnum) As Boolean
        Select Case Mode
            Case ModeEnum.MODE_USB, ModeEnum.MODE_LSB, ModeEnum.MODE_AM
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Shared Function IsValid_PowerSelect(ByVal PowerSelect As PowerEnum) As Boolean
        Select Case PowerSelect
            Case PowerEnum.POWER_LOW, PowerEnum.POWER_MEDIUM, PowerEnum.POWER_HIGH
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Shared Function IsValid_Antenna(ByVal Antenna As AntennaEnum) As Boolean
        Select Case Antenna
            Case AntennaEnum.ANT_1, AntennaEnum.ANT_2
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Shared Function IsValid_SelcallType(ByVal SelcallType As SelcallTypeEnum) As Boolean
        Select Case SelcallType
            Case SelcallTypeEnum.SELCALLTYPE_INTERNATIONAL, SelcallTypeEnum.SELCALLTYPE_CCIR, _
                SelcallTypeEnum.SELCALLTYPE_OEM
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Checks each field in turn and returns False at the first failure, so a channel passes only
    ''' if all seven checks pass.
    ''' </summary>
    Public Shared Function IsValid(ByVal Channel As DChannel) As Boolean
        If Not IsValid_ChannelNumber(Channel.ChannelNumber) Then Return False
        If Not IsValid_RxFrequency(Channel.RXFrequency) Then Return False
        If Not IsValid_TxFrequency(Channel.TXFrequency) Then Return False
        If Not IsValid_Mode(Channel.Mode) Then Return False
        If Not IsValid_PowerSelect(Channel.PowerSelect) Then Return False
        If Not IsValid_Antenna(Channel.Antenna) Then Return False
        If Not IsValid_SelcallType(Channel.SelcallType) Then Return False
        Return True
    End Function
#End Region

#Region " Methods "
    ' We probably don't want to make the channel number invalid
    ' because this will delete all the other items in the channel.
    Public Sub MakeInvalid()
        ' -1 is below CHANNELNUMBER_MIN and 0 is below both frequency minimums, so IsValid fails
        ' on this item afterwards. Mode, PowerSelect, Antenna and SelcallType keep their values.
        ChannelNumber = -1
        RXFrequency = 0
        TXFrequency = 0
    End Sub

    ''' <summary>
    ''' Adds a new row to the target's DataTable through its parameterless CreateDItem and copies
    ''' every setting except ID, with ClientID replaced by TargetClientID. The assignment to
    ''' DChannel throws if the target's factory makes another item type.
    ''' </summary>
    Public Overrides Function Clone(ByRef TargetDChannelCollection As DCollectionBase, ByVal TargetClientID As Integer) As DItemBase
        ' CreateDItem does not add the item to the target's list, so the clone appears there only
        ' once that collection repopulates, for example after a successful SaveChanges.
        Dim NewChannel As DChannel = TargetDChannelCollection.CreateDItem
        ' Copy the source properties.
        NewChannel.ClientID = TargetClientID
        NewChannel.ChannelNumber = ChannelNumber
        NewChannel.RXFrequency = RXFrequency
        NewChannel.TXFrequency = TXFrequency
        NewChannel.Mode = Mode
        NewChannel.SelcallType = SelcallType
        NewChannel.PowerSelect = PowerSelect
        NewChannel.Antenna = Antenna
        ' Return the duplicated channel.
        Return NewChannel
    End Function

    ''' <summary>
    ''' Returns text for each named mode; unknown values, including MODE_UNDEFINED, give an empty
    ''' string.
    ''' </summary>
    Public Shared Function ModeEnumToString(ByVal Value As ModeEnum) As String
        Select Case Value
            Case ModeEnum.MODE_USB
                Return "USB"
            Case ModeEnum.MODE_LSB
                Return "LSB"
            Case ModeEnum.MODE_AM
                Return "AM"
            Case Else
                Return String.Empty
        End Select
    End Function

    Public Shared Function PowerEnumToString(ByVal Value As PowerEnum) As String
        Select Case Value
            Case PowerEnum.POWER_LOW
                Return "Low"
            Case PowerEnum.POWER_MEDIUM
                Return "Medium"
            Case PowerEnum.POWER_HIGH
                Return "High"
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' ANT_1 and ANT_2 map to ANT1 and ANT2, and anything else gives an empty string.
    ''' </summary>
    Public Shared Function AntennaEnumToString(ByVal Value As AntennaEnum) As String
        Select Case Value
            Case AntennaEnum.ANT_1
                Return "ANT1"
            Case AntennaEnum.ANT_2
                Return "ANT2"
            Case Else
                Return String.Empty
        End Select
    End Function

    Public Shared Function SelcallTypeEnumToString(ByVal Value As SelcallTypeEnum) As String
        Select Case Value
            Case SelcallTypeEnum.SELCALLTYPE_INTERNATIONAL
                Return "International"
            Case SelcallTypeEnum.SELCALLTYPE_CCIR
                Return "CCIR"
            Case SelcallTypeEnum.SELCALLTYPE_OEM
                Return "OEM"
            Case Else
                Return String.Empty
        End Select
    End Function

#End Region
End Class
