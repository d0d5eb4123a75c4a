Imports Series_2000_Controls
Imports Tools
Imports DAL

Public Class frmSecureKey

#Region "Declarations"
    ''' <summary>
    ''' Text is ByRef, so a handler can replace what the ID field displays.
    ''' </summary>
    Public Shadows Event UpdatingText_numEndID(ByRef Text As String) 'for DOP ready
    Public Shadows Event UpdatingText_numStartID(ByRef Text As String) 'for DOP ready

    Protected m_d_key_default As DSecureKeyItem
#End Region
#Region " Public Methods "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub
    Public Sub New(ByVal Title As String, ByVal DefaultKeyItem As DSecureKeyItem)
        'replace old method of passing variables using public properties.  WHat happens if i need more than one constructor? (cont... i won't even have to call these variables with the "m_" prefix!!!, more non-hungarian garbage locally!  Interface remains @ my scope (therefore public)
        'if i do need more than one interface to be available then i fucked up higher up, in the dal methods.
        MyBase.New()

        InitializeComponent()

        Me.Text = Title
        m_d_key_default = DefaultKeyItem
    End Sub
#End Region
    ''' <summary>
    ''' Only valid after the two-argument constructor; otherwise m_d_key_default is Nothing and this
    ''' throws.
    ''' </summary>
    Public ReadOnly Property IDLength() As Int32
        Get
            Return m_d_key_default.IDLength
        End Get
    End Property
    Public Property StartID() As Decimal
        Get
            Return numStartID.Value
        End Get
        Set(ByVal s As Decimal)
            numStartID.Value = s
        End Set
    End Property
    Public Property EndID() As Decimal
        Get
            Return numEndID.Value
        End Get
        Set(ByVal s As Decimal)
            numEndID.Value = s
        End Set
    End Property
    ''' <summary>
    ''' Returns -1 while the key field is disabled, so callers read -1 as no secure key; the setter
    ''' takes the same -1 to switch it off.
    ''' </summary>
    Public Property Key() As Integer
        Get
            If numKey.Enabled Then
                Return numKey.Value
            End If
            Return DSecureKeyItem.KEY_NA
        End Get
        Set(ByVal s As Integer)
            ' Setting Checked also raises CheckedChanged, which syncs numKey.Enabled; the explicit
            ' Enabled lines keep the same state.
            If s = DSecureKeyItem.KEY_NA Then
                chkSecureCallIDEnabled.Checked = False
                numKey.Enabled = False
            Else
                chkSecureCallIDEnabled.Checked = True
                numKey.Enabled = True
                numKey.Value = s
            End If
        End Set
    End Property

    Private Sub numStartID_UpdatingText(ByRef Text As String) Handles numStartID.UpdatingText
        RaiseEvent UpdatingText_numStartID(Text)
    End Sub


    Private Sub numEndID_UpdatingText(ByRef Text As String) Handles numEndID.UpdatingText
        RaiseEvent UpdatingText_numEndID(Text)
    End Sub


    Private Sub chkSecureCallIDEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSecureCallIDEnabled.CheckedChanged
        numKey.Enabled = chkSecureCallIDEnabled.Checked
    End Sub


    Private Sub numKey_UpdatingText(ByRef Text As String) Handles numKey.UpdatingText
        ' Key reads -1 whenever numKey is disabled, so the field shows blank instead of a stale
        ' number.
        If Me.Key = DSecureKeyItem.KEY_NA Then
            Text = ""
        End If
    End Sub
End Class
