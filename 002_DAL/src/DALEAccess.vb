''' <summary>
''' The columns of the ALE access lists, named as the DALEAccessItemBase properties they show.
''' </summary>
Public Class DALEAccess
    Public Enum ColumnEnum
        Slot
        AccessLevel
    End Enum
End Class
