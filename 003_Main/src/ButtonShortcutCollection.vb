''' <summary>
''' Typed list of ButtonShortcut entries built on CollectionBase, kept in the order they were added.
''' Add and the Item setter accept only ButtonShortcut, so the getter can hand entries back as that
''' type. A bad index throws ArgumentOutOfRangeException.
''' </summary>
Public Class ButtonShortcutCollection
    Inherits System.Collections.CollectionBase

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region " Methods "
    Public Sub Add(ByVal ButtonShortcut As ButtonShortcut)
        MyBase.List.Add(ButtonShortcut)
    End Sub

#End Region

#Region " Properties "
    Default Public Property Item(ByVal Index As Integer) As ButtonShortcut
        Get
            Return MyBase.List(Index)
        End Get
        Set(ByVal value As ButtonShortcut)
            MyBase.List(Index) = value
        End Set
    End Property
#End Region

End Class
