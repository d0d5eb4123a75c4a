''' <summary>
''' Checks a client's slot-numbered items so that every slot from DALEAccessItemBase.SLOT_MIN to
''' SLOT_MAX is held by one item. RefactorRequired only reports whether some slot is empty or
''' shared. Refactor creates items for empty slots, deletes the later duplicates and then calls
''' PopulateDList, which reloads the rows through the base class and bubble-sorts them by Slot.
''' Items whose Slot lies outside the range are neither reported nor removed by either method.
''' </summary>
Public MustInherit Class DALEAccessCollectionBase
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

    ''' <summary>
    ''' Typed view over the base List. The getter's CType throws InvalidCastException if an entry is
    ''' not a DALEAccessItemBase. The setter replaces an entry in place, which is how PopulateDList
    ''' swaps items.
    ''' </summary>
    Default Public Overridable Overloads Property Item(ByVal Index As Integer) As DALEAccessItemBase
        Get
            Item = CType(MyBase.List.Item(Index), DALEAccessItemBase)
        End Get
        Set(ByVal Value As DALEAccessItemBase)
            MyBase.List.Item(Index) = Value
        End Set
    End Property

#End Region

#Region " Constraints "

    ''' <summary>
    ''' For each slot, the first item found in list order is kept and every later item with the same
    ''' slot is collected for deletion. A slot with no item gets a new item from CreateDItem
    ''' carrying the given ClientID. With a range of 1 to 3 and items in slots 1, 1 and 3, the
    ''' second slot-1 item is deleted and a slot-2 item is created.
    ''' </summary>
    Public Sub Refactor(ByVal ClientID As Integer)
        Dim Populate As Boolean

        Dim HasSlot As Boolean

        Dim MinSlot As Integer = DALEAccessItemBase.SLOT_MIN

        Dim MaxSlot As Integer = DALEAccessItemBase.SLOT_MAX

        Dim DAccessItem As DALEAccessItemBase

        Dim DeadDAccessItems As New ArrayList

        Dim i As Integer, j As Integer
        For i = MinSlot To MaxSlot
            HasSlot = False
            For j = 0 To MyBase.List.Count - 1
                If Me.Item(j).Slot = i Then
                    If HasSlot Then
                        DeadDAccessItems.Add(Me.Item(j)) 'Flag for deletion
                    Else
                        HasSlot = True
                    End If
                End If
            Next
            If Not HasSlot Then
                DAccessItem = CType(CreateDItem(), DALEAccessItemBase)
                DAccessItem.ClientID = ClientID
                DAccessItem.Slot = i

                Populate = True
            End If
        Next

        Dim DeadDAccessItem As DALEAccessItemBase
        For Each DeadDAccessItem In DeadDAccessItems
            DeadDAccessItem.Delete()

            Populate = True
        Next

        ' The reload happens only when something was created or deleted, so a collection needing
        ' no change is not refetched.
        If Populate Then
            PopulateDList()
        End If
    End Sub

    ''' <summary>
    ''' Runs the same scan as Refactor but returns True at the first shared or empty slot. It
    ''' therefore returns False exactly when Refactor would make no change.
    ''' </summary>
    Public Function RefactorRequired() As Boolean
        Dim HasSlot As Boolean

        Dim MinSlot As Integer = DALEAccessItemBase.SLOT_MIN

        Dim MaxSlot As Integer = DALEAccessItemBase.SLOT_MAX

        Dim i As Integer, j As Integer
        For i = MinSlot To MaxSlot
            HasSlot = False
            For j = 0 To MyBase.List.Count - 1
                If Me.Item(j).Slot = i Then
                    If HasSlot Then
                        Return True
                    Else
                        HasSlot = True
                    End If
                End If
            Next
            If Not HasSlot Then
                Return True
            End If
        Next

        Return False
    End Function

#End Region

#Region " Methods "

    ''' <summary>
    ''' Pass i stops at Count - i - 2 because the earlier passes have already moved the i largest
    ''' slots to the end; for three items, pass 0 compares pairs (0,1) and (1,2) and pass 1 compares
    ''' only (0,1). Swapping only on a strictly greater slot keeps items that share a slot in their
    ''' loaded order, and that order decides which duplicate Refactor keeps.
    ''' </summary>
    Public Overrides Sub PopulateDList()
        MyBase.PopulateDList()

        Dim i As Integer
        For i = 0 To MyBase.Count - 1

            Dim DAccessItem As DALEAccessItemBase
            Dim DAccessItem2 As DALEAccessItemBase
            Dim DAccessItem_Temp As DALEAccessItemBase

            Dim j As Integer
            For j = 0 To MyBase.Count - i - 2

                'DAccessItem - DAccessItem2
                'DAccessItem Temp
                DAccessItem = Me.Item(j)
                DAccessItem2 = Me.Item(j + 1)
                If DAccessItem.Slot > DAccessItem2.Slot Then
                    DAccessItem_Temp = Me.Item(j)
                    Me.Item(j) = Me.Item(j + 1)
                    Me.Item(j + 1) = DAccessItem_Temp
                End If
            Next
        Next
    End Sub

#End Region

End Class
