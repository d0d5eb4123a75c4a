Public Class frmDateTime

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub
    Public Sub New(ByVal Title As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Text = Title
    End Sub

    Public ReadOnly Property DateTime() As DateTime
        Get
            ' Joins the day from one picker with the hour and minute from the other, with seconds
            ' zeroed. For example, 14:07:45 gives 14:07:00.
            Return New DateTime(numDate.Value.Year, numDate.Value.Month, numDate.Value.Day, numTime.Value.Hour, numTime.Value.Minute, 0)
        End Get
    End Property


End Class
