' Manages preset dial entries in the PresetNumber table. The rule enforced here is that one client
' should have exactly one row for each entry number from 1 to 98. RefactorRequired checks that
' rule without changing anything. Refactor enforces it by creating rows for missing entries and
' deleting rows that are out of range or duplicated, then reloads the list if anything changed.
' PopulateDList reloads through the base class and then sorts the items by Entry, so list order
' follows entry order after every reload. DPresetNumber wraps one row, replaces nulls with
' defaults, validates entries and numbers, and clones itself into another client's collection.
Option Strict On
Option Explicit On 

Public Class DPresetNumberCollection
    Inherits DCollectionBase

    '************************************************************************************
    '*                     PRIVATE STATIC FINAL MEMBERS                                 *
    '************************************************************************************

    'Constructor properties
    Private Const TABLE_NAME As String = "PresetNumber"
    Private Const SQL_SELECT_COMMAND As String = "SELECT * FROM PresetNumber"

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND)
    End Sub

    Public Sub New(ByVal ConnectionString As String, ByVal ClientID As Integer)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND, ClientID)
    End Sub

    '************************************************************************************
    '*                             PUBLIC PROPERTIES                                    *
    '************************************************************************************

    Public Default Property Item(ByVal Index As Integer) As DPresetNumber
        Get
            Return CType(List.Item(Index), DPresetNumber)
        End Get

        Set(ByVal Value As DPresetNumber)
            List.Item(Index) = Value
        End Set
    End Property

    '************************************************************************************
    '*                              PUBLIC METHODS                                      *
    '************************************************************************************

    Public Overrides Function CreateDItem(ByVal dr As System.Data.DataRow) As DItemBase
        Return New DPresetNumber(dr)
    End Function

    ''' <summary>
    ''' Scans first and deletes afterwards, so the list is not changed while the loops walk it.
    ''' Example: with entries 1, 1, 3 to 98 and 120, the second 1 and the 120 are deleted, and a row
    ''' for entry 2 is created.
    ''' </summary>
    Public Sub Refactor(ByVal ClientID As Integer)
        'Preset entries are taken to be per client
        Dim EntryMin As Integer = DPresetNumber.ENTRY_MIN
        Dim EntryMax As Integer = DPresetNumber.ENTRY_MAX
        Dim EntriesNotOK As New ArrayList
        Dim PopulateRequired As Boolean

        For i = 0 To Count - 1
            ' Entries such as 0 or 99 are queued for deletion, because the later loop only looks
            ' at 1 to 98 and never matches them.
            If (Item(i).Entry < EntryMin) Or (Item(i).Entry > EntryMax) Then EntriesNotOK.Add(Item(i))
        Next i

        For i = EntryMin To EntryMax
            Dim EntryMatch As Boolean = False

            ' Scans the whole list once for each entry number, so the work is 98 times the item
            ' count.
            For j = 0 To List.Count - 1
                If (Item(j).Entry = i) Then

                    ' The first row found with entry i is kept. Each later row with the same entry
                    ' is queued, and Contains stops the same item being queued twice.
                    If (EntryMatch) Then
                        'i appears more than once in list
                        If (Not EntriesNotOK.Contains(Item(j))) Then EntriesNotOK.Add(Item(j))
                    Else
                        'i appears first time
                        EntryMatch = True
                    End If

                End If
            Next j

            If (Not EntryMatch) Then
                'i does not appear, so add
                Dim NewPresetNumber As DPresetNumber

                ' Only ClientID and Entry are set on the new item; the row is picked up by the
                ' reload at the end of the method.
                NewPresetNumber = CType(CreateDItem(), DPresetNumber)
                NewPresetNumber.ClientID = ClientID
                NewPresetNumber.Entry = i
                PopulateRequired = True
            End If
        Next i

        'Delete items not OK
        For Each EntryNotOK As DPresetNumber In EntriesNotOK
            ' Deletions wait until every scan has finished, so the indexes used by the loops above
            ' stay valid.
            EntryNotOK.Delete()
            PopulateRequired = True
        Next

        ' Reloads only when rows were added or deleted, and the reload also sorts the list again
        ' by Entry.
        If (PopulateRequired) Then PopulateDList()
    End Sub

    ''' <summary>
    ''' Applies the same checks as Refactor but returns True at the first problem it finds: an
    ''' out-of-range entry, a duplicate, or a missing number. An empty list returns True because
    ''' entry 1 is missing.
    ''' </summary>
    Public Function RefactorRequired() As Boolean
        Dim EntryMin As Integer = DPresetNumber.ENTRY_MIN
        Dim EntryMax As Integer = DPresetNumber.ENTRY_MAX

        For i = 0 To Count - 1
            If (Item(i).Entry < EntryMin) Or (Item(i).Entry > EntryMax) Then Return True
        Next i

        For i = EntryMin To EntryMax
            Dim EntryMatch As Boolean = False

            For j = 0 To List.Count - 1
                If (Item(j).Entry = i) Then
                    If (EntryMatch) Then
                        'i appears more than once in list
                        Return True
                    Else
                        'i appears first time
                        EntryMatch = True
                    End If
                End If
            Next j

            If (Not EntryMatch) Then
                'i does not appear, so Refactor required
                Return True
            End If
        Next i

        Return False
    End Function

    ''' <summary>
    ''' Bubble sort in ascending order of Entry. After pass i, the last i+1 places hold the largest
    ''' entries, which is why the inner loop stops at Count-i-2. Example: entries 3, 1, 2 become 1,
    ''' 3, 2 and then 1, 2, 3 in the first pass. Items with equal entries keep their order, because
    ''' only &gt; causes a swap.
    ''' </summary>
    Public Overrides Sub PopulateDList()
        MyBase.PopulateDList()

        For i = 0 To Count - 1
            For j = 0 To Count - i - 2
                If Me.Item(j).Entry > Me.Item(j + 1).Entry Then
                    'reverse items
                    Dim Temp As DPresetNumber

                    ' The swap goes through the typed Item setter, which writes into the base
                    ' List.
                    Temp = Me.Item(j)
                    Me.Item(j) = Me.Item(j + 1)
                    Me.Item(j + 1) = Temp
                End If
            Next j
        Next i
    End Sub

End Class

''' <summary>
''' Wraps one PresetNumber row; the properties read and write ClientID, Entry and PhoneNumber
''' directly in that row.
''' </summary>
Public Class DPresetNumber
    Inherits DItemBase

    '************************************************************************************
    '*                             PUBLIC STATIC FINAL MEMBERS                          *
    '************************************************************************************

    Private Const DEFAULT_SITEID As Integer = -1
    ''' <summary>
    ''' -1 lies outside 1 to 98, so a row that had a null Entry is rejected by IsValid_Entry and
    ''' deleted by Refactor.
    ''' </summary>
    Private Const DEFAULT_ENTRY As Integer = -1

    Public Const DEFAULT_NUMBER As String = ""
    Public Const ENTRY_MIN As Integer = 1
    ''' <summary>
    ''' 1 to 98 gives 98 entry slots for each client.
    ''' </summary>
    Public Const ENTRY_MAX As Integer = 98

    '************************************************************************************
    '*                             CONSTRUCTORS                                         *
    '************************************************************************************

    Public Sub New(ByRef PresetNumber As DataRow)
        MyBase.New(PresetNumber)
        ' Nulls are written back into the row, so the CInt and CStr getters below do not throw on
        ' DBNull.
        If TypeOf m_dr("ClientID") Is DBNull Then Me.ClientID = DEFAULT_SITEID
        If TypeOf m_dr("Entry") Is DBNull Then Me.Entry = DEFAULT_ENTRY
        If TypeOf m_dr("PhoneNumber") Is DBNull Then Me.Value = DEFAULT_NUMBER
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

    Public Property Entry() As Integer
        Get
            Return CInt(m_dr("Entry"))
        End Get

        Set(ByVal Value As Integer)
            m_dr("Entry") = Value
        End Set
    End Property

    Public Property Value() As String
        Get
            Return CStr(m_dr("PhoneNumber"))
        End Get

        Set(ByVal Value As String)
            m_dr("PhoneNumber") = Value
        End Set
    End Property

    '************************************************************************************
    '*                             PUBLIC METHODS                             *
    '************************************************************************************

    Public Shared Function IsValid_Entry(ByVal Entry As Integer) As Boolean
        If (Entry < ENTRY_MIN) Or (Entry > ENTRY_MAX) Then Return False

        Return True
    End Function

    Public Shared Function IsValid_PresetNumber(ByVal PresetNumber As String) As Boolean
        ' Accepts at most 16 characters, all of them digits, so an empty string passes. Passing
        ' Nothing throws when Length is read.
        If (PresetNumber.Length > 16) Then Return False

        For i = 0 To PresetNumber.Length - 1
            ' Each character is compared ordinally with 0 and 9. For example, 12a fails at a and
            ' +44 fails at +.
            If (String.CompareOrdinal(PresetNumber.Chars(i), "0") < 0) Or (String.CompareOrdinal(PresetNumber.Chars(i), "9") > 0) Then
                Return False
            End If
        Next i

        Return True
    End Function

    ''' <summary>
    ''' A blank Value passes, so an item cleared by MakeEmpty is still valid as long as its Entry is
    ''' in range.
    ''' </summary>
    Public Shared Function IsValid(ByVal PresetNumber As DPresetNumber) As Boolean
        If (Not IsValid_Entry(PresetNumber.Entry)) Then Return False
        If (Not IsValid_PresetNumber(PresetNumber.Value)) Then Return False

        Return True
    End Function

    Public Sub MakeEmpty()
        ' Clears only the number; Entry and ClientID are kept, so the slot stays in place.
        Me.Value = DEFAULT_NUMBER
    End Sub

    'Implement must overrides of DItemBase

    Public Overrides Function Clone(ByRef TargetDPresetNumberCollection As DCollectionBase, ByVal TargetClientID As Integer) As DItemBase
        ' Creates the new item through the target collection and gives it the target client,
        ' copying Entry and the number. The ByRef parameter is never reassigned.
        Dim NewPresetNumber As DPresetNumber

        NewPresetNumber = CType(TargetDPresetNumberCollection.CreateDItem(), DPresetNumber)
        NewPresetNumber.ClientID = TargetClientID
        NewPresetNumber.Entry = Me.Entry
        NewPresetNumber.Value = Me.Value
        Return NewPresetNumber
    End Function

End Class
