Public Class frmPhoneNumber

    Public Sub New(ByVal Title As String, ByVal Phone As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.Text = Title
        Me.txtPhoneNumber.Text = Phone

    End Sub

    ''' <summary>
    ''' Returned as typed; this form does no validation beyond the MaxLength of 255.
    ''' </summary>
    Public ReadOnly Property PhoneNumber() As String
        Get
            Return Me.txtPhoneNumber.Text
        End Get
    End Property

End Class
