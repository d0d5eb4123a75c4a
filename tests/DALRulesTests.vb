Imports DAL

Public Class DALRulesTests

    <Fact>
    Public Sub PrefixMustBeOneToEightDigits()
        ' A valid prefix has one to eight characters, all digits; leading zeros count toward the
        ' eight.
        Assert.True(DPrefixItemBase.IsValid_Prefix("0044"))
        Assert.True(DPrefixItemBase.IsValid_Prefix("12345678"))
        Assert.False(DPrefixItemBase.IsValid_Prefix(""))
        Assert.False(DPrefixItemBase.IsValid_Prefix("123456789"))
        Assert.False(DPrefixItemBase.IsValid_Prefix("+44"))
    End Sub

    <Fact>
    Public Sub AleAccessChecksSlotAndTheSubclassLevelRange()
        ' Columns added by name alone are string columns, which is enough for the item wrappers to
        ' read and write.
        Dim Table As New DataTable()
        For Each Name As String In New String() {"ID", "ClientID", "Slot", "AccessLevel"}
            Table.Columns.Add(Name)
        Next
        Dim Phone As New DALEPhoneAccessItem(Table.Rows.Add())
        Dim Txcvr As New DALETxcvrAccessItem(Table.Rows.Add())
        ' A new row with Slot and AccessLevel left empty is not valid.
        Assert.False(Phone.IsValid())
        Phone.Slot = 99
        Phone.AccessLevel = 4
        Txcvr.Slot = 0
        Txcvr.AccessLevel = 4
        Assert.True(Phone.IsValid())
        ' The same level 4 passes for the ALE phone item but fails for the ALE transceiver item,
        ' whose own level range is narrower.
        Assert.False(Txcvr.IsValid())
        ' Slot 99 is accepted but 100 is not.
        Phone.Slot = 100
        Assert.False(Phone.IsValid())
    End Sub

    <Fact>
    Public Sub AccessLevelNamesCoverTheirRangesOnly()
        Assert.Equal("All", DPhoneAccessItem.AccessLevelToString(DPhoneAccessItem.ACCESSLEVEL_MAX))
        ' Levels outside a class's range have no name and give the empty string, both above
        ' ACCESSLEVEL_MAX and below zero.
        Assert.Equal("", DPhoneAccessItem.AccessLevelToString(DPhoneAccessItem.ACCESSLEVEL_MAX + 1))
        Assert.Equal("Selcalls and Telcalls", DTxcvrAccessItem.AccessLevelToString(DTxcvrAccessItem.ACCESSLEVEL_MAX))
        Assert.Equal("", DTxcvrAccessItem.AccessLevelToString(-1))
        ' The ALE classes keep ranges of their own: level 2 is already "All" for the ALE
        ' transceiver, and 5 is past the ALE phone range.
        Assert.Equal("All", DALETxcvrAccessItem.AccessLevelToString(2))
        Assert.Equal("", DALEPhoneAccessItem.AccessLevelToString(5))
    End Sub

End Class
