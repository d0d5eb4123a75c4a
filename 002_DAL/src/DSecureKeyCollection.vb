Option Explicit On 

''' <summary>
''' Key ranges for one client, kept sorted by IDLength, then StartID. The late-bound calls
''' through Object below compile only because Option Strict is not On in this file.
''' </summary>
Public Class DSecureKeyCollection
    Inherits DCollectionBase

    '************************************************************************************
    '*                     PRIVATE STATIC FINAL MEMBERS                                 *
    '************************************************************************************

    'Constructor properties
    Private Const TABLE_NAME As String = "SecureKey"
    Private Const SQL_SELECT_COMMAND As String = "SELECT * FROM SecureKey"

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND)
    End Sub

    Public Sub New(ByVal ConnectionString As String, ByVal ClientID As Integer)
        MyBase.New(ConnectionString, TABLE_NAME, SQL_SELECT_COMMAND, ClientID)
    End Sub

    '************************************************************************************
    '*                             PUBLIC PROPERTIES                                    *
    '************************************************************************************

    Public Default Property Item(ByVal Index As Integer) As DSecureKeyItem
        Get
            Return CType(List.Item(Index), DSecureKeyItem)
        End Get

        Set(ByVal Value As DSecureKeyItem)
            List.Item(Index) = Value
        End Set
    End Property

    '************************************************************************************
    '*                              PUBLIC METHODS                                      *
    '************************************************************************************

    Public Shared Function StartIDLimit(ByVal IDLength As Integer) As Integer
        ' Every ID length starts at 0.
        Return 0
    End Function

    Public Shared Function EndIDLimit(ByVal IDLength As Integer) As Integer
        ' Largest ID with IDLength digits: 4 gives 9999, 6 gives 999999.
        Return CInt(Math.Pow(10, IDLength) - 1)
    End Function

    ''' <summary>
    ''' Relies on the sort in PopulateDList. Within one IDLength the first item has the lowest
    ''' StartID and the last has the highest, so clamping those two bounds the whole range.
    ''' </summary>
    Private Sub Refactor(ByVal IDLength As Integer, ByVal ClientID As Integer)
        Dim StartIDMin As Integer = StartIDLimit(IDLength)
        Dim EndIDMax As Integer = EndIDLimit(IDLength)

        '1 iteration:
        'Ensure an item of each IDLength exists
        'Ensure first startID is not less than min value
        'Ensure last endID is less than or equal to max value
        'Ensure no consecutive rows have the same length and startID

        Dim TempItemOfIDLength As DSecureKeyItem = Nothing

        For i = 0 To List.Count - 1
            If List.Item(i).IDLength = IDLength Then
                TempItemOfIDLength = CType(List.Item(i), DSecureKeyItem)
                Exit For
            End If
        Next i

        'If item of ID length not present, add one
        If TempItemOfIDLength Is Nothing Then
            ' A missing length gets one item covering its full range, e.g. 0 to 9999 for
            ' length 4. No key is set here.
            TempItemOfIDLength = CType(Me.CreateDItem(), DSecureKeyItem)
            TempItemOfIDLength.ClientID = ClientID
            TempItemOfIDLength.IDLength = IDLength
            TempItemOfIDLength.StartID = StartIDMin
            TempItemOfIDLength.EndID = EndIDMax

            ' The list is rebuilt at once so the loops below see the new item in its sorted
            ' place.
            PopulateDList()
        End If

        For i = 0 To List.Count - 1
            'First entry of each IDLength must not start below the minimum start ID
            If List.Item(i).IDLength = IDLength Then
                If List.Item(i).StartID < StartIDMin Then
                    List.Item(i).StartID = StartIDMin
                End If
                Exit For
            End If
        Next i

        Dim MaxItemOfIDLength As DSecureKeyItem = Nothing

        For i = 0 To List.Count - 1
            If List.Item(i).IDLength = IDLength Then
                MaxItemOfIDLength = CType(List.Item(i), DSecureKeyItem)
            End If
        Next i

        If Not MaxItemOfIDLength Is Nothing Then
            If MaxItemOfIDLength.EndID > EndIDMax Then MaxItemOfIDLength.EndID = EndIDMax
        End If

        Dim PopulateRequired As Boolean

        'ensures consecutive items of same length always have different start IDs
        For i = 0 To List.Count - 2
            If (List.Item(i).IDLength = IDLength) AndAlso _
                           (List.Item(i + 1).IDLength = IDLength) Then

                ' With equal StartIDs the later item takes the earlier EndID. The pair becomes
                ' identical, so the next loop deletes the later one.
                If (List.Item(i).StartID = List.Item(i + 1).StartID) Then
                    'if duplicate startID, subsequent ID accommodates earlier ID
                    List.Item(i + 1).EndID = List.Item(i).EndID
                Else
                    '(i+1) ID does not overlap with ID
                    If (List.Item(i + 1).StartID < (List.Item(i).EndID + 1)) Then
                        ' Overlap is removed by moving the later start past the earlier end,
                        ' e.g. 0-499 followed by 300-999 becomes 500-999. A range inside the
                        ' earlier one, such as 100-200, becomes 500-499, which IsValid rejects,
                        ' and the next range is compared with the earlier end.
                        If (List.Item(i + 1).EndID < List.Item(i).EndID) Then List.Item(i + 1).EndID = List.Item(i).EndID
                        List.Item(i + 1).StartID = List.Item(i).EndID + 1
                    End If
                End If
            End If
        Next i

        ' Deletes only exact duplicates left by the step above. The list is rebuilt once at
        ' the end.
        For i = 0 To List.Count - 2
            If List.Item(i).IDLength = IDLength Then
                If List.Item(i + 1).IDLength = IDLength Then

                    If (List.Item(i).StartID = List.Item(i + 1).StartID) AndAlso _
                                   (List.Item(i).EndID = List.Item(i + 1).EndID) Then

                        List.Item(i + 1).Delete()
                        PopulateRequired = True
                    End If
                End If
            End If
        Next i

        If PopulateRequired Then PopulateDList()
    End Sub

    ''' <summary>
    ''' Read-only counterpart of Refactor for one IDLength. Returns True on the first missing
    ''' length, low start, high end or overlap.
    ''' </summary>
    Private Function RefactorRequired(ByVal IDLength As Integer) As Boolean
        Dim StartIDMin As Integer = StartIDLimit(IDLength)
        Dim EndIDMax As Integer = EndIDLimit(IDLength)

        Dim TempItemOfIDLength As DSecureKeyItem = Nothing

        For i = 0 To List.Count - 1
            If List.Item(i).IDLength = IDLength Then
                TempItemOfIDLength = CType(List.Item(i), DSecureKeyItem)
                Exit For
            End If
        Next i

        'If item of ID length not present, refactor required
        If TempItemOfIDLength Is Nothing Then Return True

        If TempItemOfIDLength.StartID < StartIDMin Then Return True

        Dim MaxItemOfIDLength As DSecureKeyItem = Nothing

        For i = 0 To List.Count - 1
            If List.Item(i).IDLength = IDLength Then
                MaxItemOfIDLength = CType(List.Item(i), DSecureKeyItem)
            End If
        Next i

        If Not MaxItemOfIDLength Is Nothing Then
            If MaxItemOfIDLength.EndID > EndIDMax Then Return True
        End If

        'ensures consecutive items of same length always have different start IDs
        For i = 0 To List.Count - 2
            If (List.Item(i).IDLength = IDLength) AndAlso _
               (List.Item(i + 1).IDLength = IDLength) Then

                ' This also catches equal StartIDs, since a start equal to the previous start
                ' is below the previous EndID + 1.
                If (List.Item(i + 1).StartID < List.Item(i).EndID + 1) Then Return True
            End If
        Next i

        Return False
    End Function

    ''' <summary>
    ''' Length 6 is checked only when length 4 needs nothing.
    ''' </summary>
    Public Function RefactorRequired() As Boolean
        Dim AnyRefactorsReq As Boolean

        AnyRefactorsReq = RefactorRequired(4)
        If AnyRefactorsReq Then Return True

        AnyRefactorsReq = RefactorRequired(6)
        If AnyRefactorsReq Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Length 4 is repaired first, then length 6. Each call may rebuild and re-sort the list.
    ''' </summary>
    Public Sub Refactor(ByVal ClientID As Integer)
        Refactor(4, ClientID)
        Refactor(6, ClientID)
    End Sub

    ''' <summary>
    ''' Deletes invalid rows and rows with KEY_NA for one IDLength, but never the last one
    ''' checked. With three such rows, only two are deleted. Returns whether anything was
    ''' deleted.
    ''' </summary>
    Private Function Optimise(ByVal IDLength As Integer, ByVal ClientID As Integer) As Boolean
        Dim IDLengthCount As Integer
        Dim IDLengthCountDeleted As Integer

        For i = 0 To List.Count - 1
            If List.Item(i).IDLength = IDLength Then IDLengthCount += 1
        Next i

        Dim KeyItem As DSecureKeyItem
        Dim WasItemDeleted, PopulateRequired As Boolean

        For i = 0 To List.Count - 1
            KeyItem = CType(List.Item(i), DSecureKeyItem)

            If (KeyItem.IDLength = IDLength) Then
                If (Not (KeyItem.IsValid())) Or _
                                        (KeyItem.IsRedundant_Key(KeyItem.Key)) Then
                    ' Stops once count - 1 rows are gone, so at least one row of each present
                    ' length survives, even if it is invalid.
                    If (IDLengthCountDeleted = IDLengthCount - 1) Then
                        'If at least one item of IDLength exists,
                        'exit the function if all items of IDLength
                        'have been checked:
                        'this allows one row of each IDLength type
                        Exit For
                    End If

                    'List in internal DList is populated only in method
                    'PopulateDList()
                    KeyItem.Delete()
                    IDLengthCountDeleted += 1
                    WasItemDeleted = True
                    PopulateRequired = True
                End If
            End If
        Next i

        If PopulateRequired Then PopulateDList()
        Return WasItemDeleted
    End Function

    Public Function Optimise(ByVal ClientID As Integer) As Boolean
        Dim WasItemDeleted4, WasItemDeleted6 As Boolean

        WasItemDeleted4 = Optimise(4, ClientID)
        ' Both calls always run, so both lengths are optimised even when the first call
        ' deletes rows.
        WasItemDeleted6 = Optimise(6, ClientID)

        Return WasItemDeleted4 Or WasItemDeleted6
    End Function

    'Implement must overrides of DCollectionBase

    Public Overrides Function CreateDItem(ByVal dr As System.Data.DataRow) As DItemBase
        Return New DSecureKeyItem(dr)
    End Function

    Public Overrides Sub PopulateDList()
        MyBase.PopulateDList()

        For i = 0 To Count - 1
            For j = 0 To Count - i - 2
                Dim LeftItem As DSecureKeyItem = Me.Item(j)
                Dim RightItem As DSecureKeyItem = Me.Item(j + 1)

                ' In VB, And binds tighter than Or, so this means a longer IDLength, or the
                ' same IDLength with a greater StartID. Neither operator short-circuits.
                If LeftItem.IDLength > RightItem.IDLength Or LeftItem.IDLength = RightItem.IDLength And LeftItem.StartID > RightItem.StartID Then
                    'reverse items
                    Dim Temp As DSecureKeyItem = Me.Item(j)
                    Me.Item(j) = Me.Item(j + 1)
                    Me.Item(j + 1) = Temp
                End If
            Next j
        Next i
    End Sub

End Class
