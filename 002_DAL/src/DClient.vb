''' <summary>
''' Wraps one client row, with each property reading or writing the same-named column of the
''' DataRow. The constructor replaces NULL columns with empty strings, zeros or the current time.
''' Clone asks a target collection for a new row and copies the contact and identifier fields into
''' it.
''' </summary>
Public Class DClient
    Inherits DItemBase

    ''' <summary>
    ''' Filling defaults into a loaded Unchanged row marks it Modified, so a client read with NULL
    ''' fields leaves its collection with pending changes.
    ''' </summary>
    Public Sub New(ByRef Client As DataRow)
        MyBase.New(Client)
        ' Deal with possibly NULL values from the database.
        If m_dr.Item("Name") Is System.DBNull.Value Then Name = ""
        If m_dr.Item("EmailAddress") Is System.DBNull.Value Then EmailAddress = ""
        If m_dr.Item("PhoneNumber") Is System.DBNull.Value Then PhoneNumber = ""
        If m_dr.Item("FaxNumber") Is System.DBNull.Value Then FaxNumber = ""
        If m_dr.Item("SerialNumber") Is System.DBNull.Value Then SerialNumber = ""
        If m_dr.Item("SelcallID") Is System.DBNull.Value Then SelcallID = 0
        If m_dr.Item("SixDigitID") Is System.DBNull.Value Then SixDigitID = 0
        If m_dr.Item("ScramblerCode") Is System.DBNull.Value Then ScramblerCode = 0
        If m_dr.Item("RemoteAccessPin") Is System.DBNull.Value Then RemoteAccessPin = 0
        If m_dr.Item("HoppingPrefix") Is System.DBNull.Value Then HoppingPrefix = 0
        ' DateModified is set first so that a missing DateCreated copies it; a row with both NULL
        ' gets the same instant in each.
        If m_dr.Item("DateModified") Is System.DBNull.Value Then DateModified = Date.Now
        If m_dr.Item("DateCreated") Is System.DBNull.Value Then DateCreated = DateModified
    End Sub

#Region " Properties "
    ''' <summary>
    ''' The getters convert the stored value directly and rely on the constructor having removed
    ''' NULLs.
    ''' </summary>
    Public Property Name() As String
        Get
            Return m_dr.Item("Name")
        End Get
        Set(ByVal Value As String)
            m_dr.Item("Name") = Value
        End Set
    End Property
    Public Property EmailAddress() As String
        Get
            Return m_dr.Item("EmailAddress")
        End Get
        Set(ByVal Value As String)
            m_dr.Item("EmailAddress") = Value
        End Set
    End Property
    Public Property PhoneNumber() As String
        Get
            Return m_dr.Item("PhoneNumber")
        End Get
        Set(ByVal Value As String)
            m_dr.Item("PhoneNumber") = Value
        End Set
    End Property
    Public Property FaxNumber() As String
        Get
            Return m_dr.Item("FaxNumber")
        End Get
        Set(ByVal Value As String)
            m_dr.Item("FaxNumber") = Value
        End Set
    End Property
    Public Property SerialNumber() As String
        Get
            Return m_dr.Item("SerialNumber")
        End Get
        Set(ByVal Value As String)
            m_dr.Item("SerialNumber") = Value
        End Set
    End Property
    ''' <summary>
    ''' No range is checked on these identifiers, so any Integer is stored as given.
    ''' </summary>
    Public Property SelcallID() As Integer
        Get
            Return m_dr.Item("SelcallID")
        End Get
        Set(ByVal Value As Integer)
            m_dr.Item("SelcallID") = Value
        End Set
    End Property
    Public Property SixDigitID() As Integer
        Get
            Return m_dr.Item("SixDigitID")
        End Get
        Set(ByVal Value As Integer)
            m_dr.Item("SixDigitID") = Value
        End Set
    End Property
    Public Property ScramblerCode() As Integer
        Get
            Return m_dr.Item("ScramblerCode")
        End Get
        Set(ByVal Value As Integer)
            m_dr.Item("ScramblerCode") = Value
        End Set
    End Property
    Public Property RemoteAccessPin() As Integer
        Get
            Return m_dr.Item("RemoteAccessPin")
        End Get
        Set(ByVal Value As Integer)
            m_dr.Item("RemoteAccessPin") = Value
        End Set
    End Property
    Public Property HoppingPrefix() As Integer
        Get
            Return m_dr.Item("HoppingPrefix")
        End Get
        Set(ByVal Value As Integer)
            m_dr.Item("HoppingPrefix") = Value
        End Set
    End Property
    ''' <summary>
    ''' Only the constructor assigns these dates here; the other setters do not update DateModified.
    ''' </summary>
    Public Property DateModified() As DateTime
        Get
            Return m_dr.Item("DateModified")
        End Get
        Set(ByVal Value As DateTime)
            m_dr.Item("DateModified") = Value
        End Set
    End Property
    Public Property DateCreated() As DateTime
        Get
            Return m_dr.Item("DateCreated")
        End Get
        Set(ByVal Value As DateTime)
            m_dr.Item("DateCreated") = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' TargetClientID is not used and the two dates are not copied, so the new row's dates depend
    ''' on how the target's item was constructed.
    ''' </summary>
    Public Overrides Function Clone(ByRef TargetDClientCollection As DCollectionBase, ByVal TargetClientID As Integer) As DItemBase
        ' The parameterless CreateDItem adds the row to the target's DataTable but not to its
        ' list. The assignment throws if the target's factory does not make a DClient.
        Dim NewClient As DClient = TargetDClientCollection.CreateDItem
        ' Copy the source properties.
        NewClient.Name = Name
        NewClient.EmailAddress = EmailAddress
        NewClient.PhoneNumber = PhoneNumber
        NewClient.FaxNumber = FaxNumber
        NewClient.SerialNumber = SerialNumber
        NewClient.SelcallID = SelcallID
        NewClient.SixDigitID = SixDigitID
        NewClient.ScramblerCode = ScramblerCode
        NewClient.RemoteAccessPin = RemoteAccessPin
        NewClient.HoppingPrefix = HoppingPrefix
        ' Return the duplicated client.
        Return NewClient
    End Function
End Class
