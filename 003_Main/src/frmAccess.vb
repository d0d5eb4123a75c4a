' Base access dialog that keeps a default access item and exposes the start ID, end ID and access
' level held in its spinners and combo. The spinners' UpdatingText events are relayed as the
' form's own events with the text passed ByRef, so derived forms can rewrite what a spinner
' displays.
Imports System.ComponentModel

Public Class frmAccess

    ''' <summary>
    ''' Protected so derived forms can validate against the item and seed controls from it.
    ''' </summary>
    Protected m_d_access_default As DAL.DAccessItemBase

    ''' <summary>
    ''' Text is ByRef so a handler's change reaches the spinner that raised the relay.
    ''' </summary>
    Public Event UpdatingText_numStartID(ByRef Text As String)
    Public Event UpdatingText_numEndID(ByRef Text As String)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub New(ByVal Title As String, ByVal DefaultAccessItem As DAL.DAccessItemBase)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Text = Title

        m_d_access_default = DefaultAccessItem

        ' Level names are added in order, so a combo index is the level value.
        cboAccessLevel.Items.AddRange(m_d_access_default.AccessLevelString)
    End Sub

#Region " Properties "

    Public ReadOnly Property IDLength() As Integer
        Get
            Return m_d_access_default.IDLength
        End Get
    End Property

    Public Property StartID() As Decimal
        Get
            Return numStartID.Value
        End Get
        Set(ByVal Value As Decimal)
            numStartID.Value = Value
        End Set
    End Property

    Public Property EndID() As Decimal
        Get
            Return numEndID.Value
        End Get
        Set(ByVal Value As Decimal)
            numEndID.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns -1 when nothing is selected.
    ''' </summary>
    Public Property AccessLevel() As Integer
        Get
            Return cboAccessLevel.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            cboAccessLevel.SelectedIndex = Value
        End Set
    End Property

#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' Passes the spinner's text on by reference, so a handler's change reaches the spinner.
    ''' </summary>
    Private Sub numStartID_UpdatingText(ByRef Text As String) Handles numStartID.UpdatingText
        RaiseEvent UpdatingText_numStartID(Text)
    End Sub

    Private Sub numEndID_UpdatingText(ByRef Text As String) Handles numEndID.UpdatingText
        RaiseEvent UpdatingText_numEndID(Text)
    End Sub

#End Region

End Class
