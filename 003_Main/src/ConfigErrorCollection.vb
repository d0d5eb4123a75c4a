''' <summary>
''' Ordered list of ConfigError entries built on CollectionBase. Add appends one error, and Append
''' adds every entry of another collection at the end, so results from separate checks merge into
''' one list. Append adds the same objects, not copies, and keeps duplicates.
''' </summary>
Public Class ConfigErrorCollection
    Inherits System.Collections.CollectionBase

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region " Methods "
    Public Sub Add(ByVal ConfigError As ConfigError)
        MyBase.List.Add(ConfigError)
    End Sub

    Public Sub Append(ByVal ConfigErrorList As ConfigErrorCollection)
        For Each Err As ConfigError In ConfigErrorList
            MyBase.List.Add(Err)
        Next
    End Sub
#End Region

#Region " Properties "
    Default Public Property Item(ByVal Index As Integer) As ConfigError
        Get
            Return MyBase.List(Index)
        End Get
        Set(ByVal value As ConfigError)
            MyBase.List(Index) = value
        End Set
    End Property
#End Region

End Class
