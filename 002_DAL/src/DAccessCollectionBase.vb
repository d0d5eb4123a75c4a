''' <summary>
''' Checks a client's ID-range items, each covering StartID to EndID for IDs of 4 or 6 digits, so
''' that the ranges of one length start at 0 or above, end no higher than 10 ^ IDLength - 1 and do
''' not overlap. PopulateDList reloads the items and sorts them by IDLength and then StartID, and
''' Refactor and RefactorRequired depend on that order: the first item of a length is taken as the
''' lowest range, the last as the highest, and neighbours in the list are compared for overlap.
''' RefactorRequired reports whether Refactor has work to do. Optimise deletes invalid or redundant
''' items but leaves at least one item of each length that had any.
''' </summary>
Public MustInherit Class DAccessCollectionBase
    Inherits DCollectionBase

#Region " Constructors "

    Public Sub New(ByVal ConnectionString As String, ByRef TableName As String, ByRef SQLSelectCommand As String)
        MyBase.New(ConnectionString, TableName, SQLSelectCommand)
    End Sub

    Public Sub New(ByVal ConnectionString As String, ByRef TableName As String, ByRef SQLSelectCommand As String, ByVal ClientID As Integer)
        MyBase.New(ConnectionString, TableName, SQLSelectCommand, ClientID)
    End Sub

#End Region

#Region " Properties "

    Default Public Overridable Overloads Property Item(ByVal Index As Integer) As DAccessItemBase
        Get
            Item = CType(MyBase.List.Item(Index), DAccessItemBase)
        End Get
        Set(ByVal Value As DAccessItemBase)
            MyBase.List.Item(Index) = Value
        End Set
    End Property

#Region " IDLength Limits "
    Public Shared Function StartIDLimit(ByVal IDLength As Integer) As Integer
        Return 0
    End Function
    Public Shared Function EndIDLimit(ByVal IDLength As Integer) As Integer
        ' 10 ^ IDLength is a Double that is converted to Integer on return, so a length of 4 gives
        ' 9999 and a length of 6 gives 999999.
        Return (10 ^ IDLength) - 1
    End Function
#End Region

#End Region

#Region " Constraints "

    ''' <summary>
    ''' Expects the list in PopulateDList order. If no item has this length, one covering the whole
    ''' range, 0 to EndIDLimit, is created for the client, and the list is reloaded before the
    ''' passes below run.
    ''' </summary>
    Private Sub Refactor(ByVal IDLength As Integer, ByVal ClientID As Integer)
        Dim StartIDMin As Integer = StartIDLimit(IDLength)
        Dim EndIDMax As Integer = EndIDLimit(IDLength)

        Dim DAccessItem_SameLength, DAccessItem_MaxEndID As DAccessItemBase
        Dim x As Integer
        For x = 0 To MyBase.List.Count - 1
            If MyBase.List(x).IDLength = IDLength Then
                DAccessItem_SameLength = CType(MyBase.List(x), DAccessItemBase)
                Exit For
            End If
        Next
        Dim x2 As Integer
        If DAccessItem_SameLength Is Nothing Then
            DAccessItem_SameLength = CType(CreateDItem(), DAccessItemBase)
            DAccessItem_SameLength.ClientID = ClientID
            DAccessItem_SameLength.IDLength = IDLength
            DAccessItem_SameLength.StartID = StartIDMin
            DAccessItem_SameLength.EndID = EndIDMax

            PopulateDList()
        End If
        ' Only the first item of this length, which has the lowest StartID, is checked: a negative
        ' StartID is raised to 0, and the loop ends at that item whether or not it was changed.
        For x2 = 0 To MyBase.List.Count - 1
            If MyBase.List(x2).IDLength = IDLength Then
                If MyBase.List(x2).StartID < StartIDMin Then
                    MyBase.List(x2).StartID = StartIDMin
                    Exit For
                End If
                Exit For
            End If
        Next
        Dim y As Integer
        ' The last item of this length in sorted order has the highest StartID, and its EndID is
        ' lowered to the limit if it is above it; for example, 9000 to 12000 at length 4 becomes
        ' 9000 to 9999.
        For y = 0 To MyBase.List.Count - 1
            If MyBase.List(y).IDLength = IDLength Then
                DAccessItem_MaxEndID = CType(MyBase.List(y), DAccessItemBase)
            End If
        Next
        If Not DAccessItem_MaxEndID Is Nothing Then
            If DAccessItem_MaxEndID.EndID > EndIDMax Then
                DAccessItem_MaxEndID.EndID = EndIDMax
            End If
        End If

#Region " Merge DAccessItems "
        Dim i As Integer

        Dim Populate As Boolean

        ' Adjacent items of the same length, e.g. 0 to 499 then 300 to 999, become 0 to 499
        ' then 500 to 999. A contained range such as 500 to 700 after 0 to 999 becomes 1000 to
        ' 999, which IsValid rejects, so Optimise removes it, and the next range is compared
        ' with the earlier end.
        For i = 0 To MyBase.List.Count - 2
            If MyBase.List(i).IDLength = IDLength AndAlso MyBase.List(i + 1).IDLength = IDLength Then
                ' Two ranges with the same StartID get the earlier EndID copied into the later
                ' one. For example, 0 to 499 followed by 0 to 999 become two 0 to 499 items, and
                ' the identical pass below then deletes the second.
                If MyBase.List(i).StartID = MyBase.List(i + 1).StartID Then
                    MyBase.List(i + 1).EndID = MyBase.List(i).EndID
                ElseIf MyBase.List(i + 1).StartID < MyBase.List(i).EndID + 1 Then
                    If MyBase.List(i + 1).EndID < MyBase.List(i).EndID Then MyBase.List(i + 1).EndID = MyBase.List(i).EndID
                    MyBase.List(i + 1).StartID = MyBase.List(i).EndID + 1
                End If
            End If
        Next

#Region " Identical DAccessItems "
        ' A later item whose start and end both equal its neighbour's is deleted. The list is
        ' reloaded once after the whole pass, not after each delete.
        For i = 0 To MyBase.List.Count - 2
            If MyBase.List(i).IDLength = IDLength AndAlso MyBase.List(i + 1).IDLength = IDLength Then
                If MyBase.List(i).StartID = MyBase.List(i + 1).StartID AndAlso _
                        MyBase.List(i).EndID = MyBase.List(i + 1).EndID Then
                    MyBase.List(i + 1).Delete()
                    Populate = True
                End If
            End If
        Next
#End Region

        If Populate Then PopulateDList()

#End Region

    End Sub
    ''' <summary>
    ''' Applies the checks Refactor acts on, in the same order, and returns True at the first that
    ''' fails: no item of this length, a negative lowest StartID, a highest EndID above the limit,
    ''' or a neighbour starting at or before the previous end. Gaps between ranges and ranges with
    ''' StartID above EndID are not reported.
    ''' </summary>
    Private Function RefactorRequired(ByVal IDLength As Integer) As Boolean
        Dim StartIDMin As Integer = StartIDLimit(IDLength)
        Dim EndIDMax As Integer = EndIDLimit(IDLength)

        Dim DAccessItem_SameLength, DAccessItem_MaxEndID As DAccessItemBase
        Dim x As Integer
        For x = 0 To MyBase.List.Count - 1
            If MyBase.List(x).IDLength = IDLength Then
                DAccessItem_SameLength = CType(MyBase.List(x), DAccessItemBase)
                Exit For
            End If
        Next
        If DAccessItem_SameLength Is Nothing Then Return True
        If DAccessItem_SameLength.StartID < StartIDMin Then Return True

        For x = 0 To MyBase.List.Count - 1
            If MyBase.List(x).IDLength = IDLength Then
                DAccessItem_MaxEndID = CType(MyBase.List(x), DAccessItemBase)
            End If
        Next
        If Not DAccessItem_MaxEndID Is Nothing Then
            If DAccessItem_MaxEndID.EndID > EndIDMax Then Return True
        End If

#Region " Merge DAccessItems "
        Dim i As Integer

        For i = 0 To MyBase.List.Count - 2
            If MyBase.List(i).IDLength = IDLength AndAlso MyBase.List(i + 1).IDLength = IDLength Then
                If MyBase.List(i + 1).StartID < MyBase.List(i).EndID + 1 Then
                    Return True
                End If
            End If
        Next

#End Region

        Return False
    End Function
    ''' <summary>
    ''' Length 4 is checked before length 6, and the first True is returned without checking the
    ''' other length.
    ''' </summary>
    Public Function RefactorRequired() As Boolean
        If RefactorRequired(4) Then
            Return True
        End If
        If RefactorRequired(6) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Length 4 is refactored completely, including any reload, before length 6 is started.
    ''' </summary>
    Public Sub Refactor(ByVal ClientID As Integer)
        Refactor(4, ClientID)
        Refactor(6, ClientID)
    End Sub
    ''' <summary>
    ''' Counts the items of this length first, then deletes each one that fails IsValid or whose own
    ''' AccessLevel is redundant, stopping once all but one have been deleted. With three items that
    ''' are all redundant, the first two are deleted and the third is kept. Returns True if any item
    ''' was deleted, and reloads the list only in that case.
    ''' </summary>
    Private Function Optimise(ByVal IDLength As Integer, ByVal ClientID As Integer) As Boolean

#Region " Delete redundant DAccessItems "
        Dim i As Integer
        Dim CountOfDAccessItemsOfSameLength As Integer
        For i = 0 To MyBase.List.Count - 1
            If MyBase.List(i).IDLength = IDLength Then
                CountOfDAccessItemsOfSameLength += 1
            End If
        Next
        Dim DeletedDAccessItemsCount As Integer
        Dim PopulateRequired As Boolean
        For i = 0 To MyBase.List.Count - 1
            Dim DAccessItem As DAccessItemBase = CType(MyBase.List(i), DAccessItemBase)
            ' Or does not short-circuit, so IsRedundant_AccessLevel is evaluated even for an item
            ' that IsValid has already rejected.
            If DAccessItem.IDLength = IDLength AndAlso (Not DAccessItem.IsValid() Or DAccessItem.IsRedundant_AccessLevel(DAccessItem.AccessLevel)) Then
                If DeletedDAccessItemsCount = (CountOfDAccessItemsOfSameLength - 1) Then
                    'The DAccessItems are deleted then re-inserted;
                    'at the end of the refactor, if all the DAccessItems prove redundant, they will all be deleted,
                    'and one must be reinserted to avoid a blank DAccessItems Table.
                    Exit For
                End If
                DAccessItem.Delete()
                DeletedDAccessItemsCount += 1
                PopulateRequired = True
                Optimise = True
            End If
        Next

        If PopulateRequired Then PopulateDList()

#End Region

    End Function
    ''' <summary>
    ''' Both lengths are always optimised, because each result is stored in a variable before Or
    ''' combines them.
    ''' </summary>
    Public Function Optimise(ByVal ClientID As Integer) As Boolean
        Dim WasItemDeleted4 As Boolean = Optimise(4, ClientID)
        Dim WasItemDeleted6 As Boolean = Optimise(6, ClientID)
        Return WasItemDeleted4 Or WasItemDeleted6
    End Function

#End Region

#Region " Methods "

    ''' <summary>
    ''' After the base reload, items of length 4 are sorted before those of length 6, and within a
    ''' length they ascend by StartID. Items with equal keys are never swapped, so their loaded
    ''' order is kept. Refactor's first-item, last-item and neighbour checks depend on this order.
    ''' </summary>
    Public Overrides Sub PopulateDList()
        MyBase.PopulateDList()

        Dim i As Integer
        For i = 0 To MyBase.Count - 1

            Dim DAccessItem As DAccessItemBase
            Dim DAccessItem2 As DAccessItemBase
            Dim DAccessItem_Temp As DAccessItemBase

            Dim j As Integer
            For j = 0 To MyBase.Count - i - 2

                'DAccessItem - DAccessItem2
                'DAccessItem Temp
                DAccessItem = CType(MyBase.List(j), DAccessItemBase)
                DAccessItem2 = CType(MyBase.List(j + 1), DAccessItemBase)
                If DAccessItem.IDLength > DAccessItem2.IDLength Or _
                        (DAccessItem.IDLength = DAccessItem2.IDLength And _
                        DAccessItem.StartID > DAccessItem2.StartID) Then
                    DAccessItem_Temp = CType(MyBase.List(j), DAccessItemBase)
                    MyBase.List(j) = MyBase.List(j + 1)
                    MyBase.List(j + 1) = DAccessItem_Temp
                End If
            Next
        Next
    End Sub

#End Region

End Class
