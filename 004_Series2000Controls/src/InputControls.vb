Public Class TextBox
    Inherits System.Windows.Forms.TextBox
End Class

''' <summary>
''' A text box that takes digits only; control keys such as Backspace pass.
''' </summary>
Public Class NumberBox
    Inherits TextBox

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
        MyBase.OnKeyPress(e)
    End Sub

End Class

Public Class RadioButton
    Inherits System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Checks the button and raises CheckedChanged as a click does, also before the form is shown.
    ''' </summary>
    Public Shadows Sub PerformClick()
        Me.Checked = True
    End Sub

End Class

Public Class NumericUpDown
    Inherits System.Windows.Forms.NumericUpDown

    ''' <summary>
    ''' Raised just before the control shows its text, so a handler can replace it.
    ''' </summary>
    Public Event UpdatingText(ByRef Text As String)

    Private m_value_length As Integer

    ''' <summary>
    ''' The number of digits the value is zero-padded to; 0 for none.
    ''' </summary>
    Public Property ValueLength() As Integer
        Get
            Return m_value_length
        End Get
        Set(ByVal Value As Integer)
            m_value_length = Value
            UpdateEditText()
        End Set
    End Property

    ''' <summary>
    ''' A value set outside Minimum to Maximum is brought to the nearer limit (frmChannel sets Tx
    ''' from Rx as it is typed).
    ''' </summary>
    Public Shadows Property Value() As Decimal
        Get
            Return MyBase.Value
        End Get
        Set(ByVal Value As Decimal)
            MyBase.Value = Math.Min(Math.Max(Value, Me.Minimum), Me.Maximum)
        End Set
    End Property

    Protected Overrides Sub UpdateEditText()
        MyBase.UpdateEditText()
        Dim NewText As String = Me.Text
        If m_value_length > 0 Then NewText = Decimal.Truncate(Me.Value).ToString(New String("0"c, m_value_length))
        RaiseEvent UpdatingText(NewText)
        ' Mono takes the next change of the text as the control's own while ChangingText is set, so
        ' it is set only when the text changes (also after the base class set the same text).
        Me.ChangingText = (NewText <> Me.Text)
        Me.Text = NewText
    End Sub

End Class
