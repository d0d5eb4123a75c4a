' A dialog for editing the shared details of one or more selected clients at once. Load fills each
' text box from the default client and disables any box where at least one selected client holds a
' different value, so mixed values are shown as locked. Clicking over a disabled box reaches the
' form's MouseDown, which finds that box and enables it so the user can override the mixed value.
' OK then copies every enabled box to all selected clients. The constructor must supply the
' collection and the default client before Load runs, because both handlers enumerate them.
Imports DAL

Public Class frmClient

#Region "Constructor"

    ''' <summary>
    ''' Title becomes the window caption; the collection and default client are kept for Load and
    ''' the OK handler, which both read them without checking for Nothing.
    ''' </summary>
    Public Sub New(ByVal Title As String, ByVal SelectedClientList As DClientCollection, ByVal DefaultClient As DClient)
        MyBase.New()
        InitializeComponent()
        Me.Text = Title
        m_d_client_list_selected = SelectedClientList
        m_d_client_default = DefaultClient
    End Sub

#End Region

#Region "Accessors/Mutators"

    'Client Details
    Property ClientName() As String
        Get
            Return txtClientName.Text
        End Get
        Set(ByVal Value As String)
            txtClientName.Text = Value
        End Set
    End Property

    Property EmailAddress() As String
        Get
            Return txtEmailAddress.Text
        End Get
        Set(ByVal Value As String)
            txtEmailAddress.Text = Value
        End Set
    End Property

    Property PhoneNumber() As String
        Get
            Return txtPhoneNumber.Text
        End Get
        Set(ByVal Value As String)
            txtPhoneNumber.Text = Value
        End Set
    End Property

    Property FaxNumber() As String
        Get
            Return txtFaxNumber.Text
        End Get
        Set(ByVal Value As String)
            txtFaxNumber.Text = Value
        End Set
    End Property

    Property SerialNumber() As String
        Get
            Return txtSerialNumber.Text
        End Get
        Set(ByVal Value As String)
            txtSerialNumber.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Numeric boxes are read with Val, so empty or non-numeric text gives 0 and leading digits are
    ''' kept, e.g. "0042" reads as 42.
    ''' </summary>
    Property RemoteAccessPin() As Integer
        Get
            Return Val(txtRemoteAccessPin.Text)
        End Get
        Set(ByVal Value As Integer)
            ' D4 pads to four digits, e.g. 42 shows as "0042"; larger values show all their
            ' digits, and negatives keep the sign, as in "-0042".
            txtRemoteAccessPin.Text = String.Format("{0:D4}", Value)
        End Set
    End Property

    'Codes
    Property HoppingCode() As Integer
        Get
            Return Val(txtHoppingCode.Text)
        End Get
        Set(ByVal Value As Integer)
            txtHoppingCode.Text = String.Format("{0:D4}", Value)
        End Set
    End Property

    Property SecureCode() As Integer
        Get
            Return Val(txtSecureCode.Text)
        End Get
        Set(ByVal Value As Integer)
            txtSecureCode.Text = String.Format("{0:D4}", Value)
        End Set
    End Property

    'Selcall
    Property SelcallID() As Integer
        Get
            Return Val(txtSelcallID.Text)
        End Get
        Set(ByVal Value As Integer)
            ' D2 pads to two digits, e.g. 7 shows as "07".
            txtSelcallID.Text = String.Format("{0:D2}", Value)
        End Set
    End Property

    Property SixDigitID() As Integer
        Get
            Return Val(txtSixDigitID.Text)
        End Get
        Set(ByVal Value As Integer)
            ' Uses D4 like the four-digit codes, so 123 shows as "0123" and a six-digit value
            ' shows in full.
            txtSixDigitID.Text = String.Format("{0:D4}", Value)
        End Set
    End Property

    Property TaskCancelled() As Boolean
        Get
            Return m_task_cancelled
        End Get
        Set(ByVal Value As Boolean)
            m_task_cancelled = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Only enabled boxes are written, so fields left locked because of mixed values are untouched
    ''' on every client. Setting DialogResult closes the dialog when it is shown modally.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim d_client_current As DClient

        'Update Clients
        If txtClientName.Enabled Then
            For Each d_client_current In m_d_client_list_selected
                ' Assigns only to clients whose value differs from the box, leaving equal values
                ' unassigned.
                If d_client_current.Name <> ClientName Then d_client_current.Name = ClientName
            Next
        End If
        If txtEmailAddress.Enabled Then
            For Each d_client_current In m_d_client_list_selected
                If d_client_current.EmailAddress <> EmailAddress Then d_client_current.EmailAddress = EmailAddress
            Next
        End If
        If txtPhoneNumber.Enabled Then
            For Each d_client_current In m_d_client_list_selected
                If d_client_current.PhoneNumber <> PhoneNumber Then d_client_current.PhoneNumber = PhoneNumber
            Next
        End If
        If txtFaxNumber.Enabled Then
            For Each d_client_current In m_d_client_list_selected
                If d_client_current.FaxNumber <> FaxNumber Then d_client_current.FaxNumber = FaxNumber
            Next
        End If
        If txtSerialNumber.Enabled Then
            For Each d_client_current In m_d_client_list_selected
                If d_client_current.SerialNumber <> SerialNumber Then d_client_current.SerialNumber = SerialNumber
            Next
        End If
        If txtRemoteAccessPin.Enabled Then
            For Each d_client_current In m_d_client_list_selected
                ' An empty PIN box writes 0 here, since the getter goes through Val.
                If d_client_current.RemoteAccessPin <> RemoteAccessPin Then d_client_current.RemoteAccessPin = RemoteAccessPin
            Next
        End If
        If txtHoppingCode.Enabled Then
            For Each d_client_current In m_d_client_list_selected
                ' The hopping code box maps to HoppingPrefix and the secure code box to
                ' ScramblerCode on the client.
                If d_client_current.HoppingPrefix <> HoppingCode Then d_client_current.HoppingPrefix = HoppingCode
            Next
        End If
        If txtSecureCode.Enabled Then
            For Each d_client_current In m_d_client_list_selected
                If d_client_current.ScramblerCode <> SecureCode Then d_client_current.ScramblerCode = SecureCode
            Next
        End If
        If txtSelcallID.Enabled Then
            For Each d_client_current In m_d_client_list_selected
                If d_client_current.SelcallID <> SelcallID Then d_client_current.SelcallID = SelcallID
            Next
        End If
        If txtSixDigitID.Enabled Then
            For Each d_client_current In m_d_client_list_selected
                If d_client_current.SixDigitID <> SixDigitID Then d_client_current.SixDigitID = SixDigitID
            Next
        End If

        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Walks down nested containers to the control under a point in sender's client coordinates. An
    ''' enabled child is searched again with the point shifted into its own coordinates, e.g.
    ''' (50,40) over a panel at (10,10) becomes (40,30). The walk stops at the first disabled
    ''' control and returns it; if an enabled control has no child at the point, the result is
    ''' Nothing.
    ''' </summary>
    Private Function frmClient_GetChildAtPoint(ByVal sender As Control, ByVal point As Point) As Control
        'Controls use relative coordinates, so calculate them from the point
        Dim _result As Control = sender.GetChildAtPoint(point)
        If _result Is Nothing Then Return Nothing
        ' Enabled controls are descended into, so only a disabled control can come back as the
        ' result.
        If _result.Enabled = True Then Return frmClient_GetChildAtPoint(_result, New Point(point.X - _result.Location.X, point.Y - _result.Location.Y))
        Return _result
    End Function

    Private Sub frmClient_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' The event's X and Y are in the form's client coordinates, which matches what
        ' GetChildAtPoint on the form expects.
        Dim _mouse_control As Control = frmClient_GetChildAtPoint(Me, New Point(e.X, e.Y))

        If _mouse_control IsNot Nothing Then
            ' The box still holds the default client's value, so pressing OK after enabling it
            ' writes that value to every selected client.
            _mouse_control.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Each field follows the same steps: show the default client's value, then disable the box as
    ''' soon as any selected client differs from the value the property reads back.
    ''' </summary>
    Private Sub frmClient_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim d_client As DClient

        ClientName = m_d_client_default.Name
        For Each d_client In m_d_client_list_selected
            ' This loop has no Exit For, so it checks every client, but the result is the same as
            ' stopping at the first mismatch.
            If d_client.Name <> ClientName Then
                txtClientName.Enabled = False
            End If
        Next

        EmailAddress = m_d_client_default.EmailAddress
        For Each d_client In m_d_client_list_selected
            If d_client.EmailAddress <> EmailAddress Then
                txtEmailAddress.Enabled = False
                Exit For
            End If
        Next

        PhoneNumber = m_d_client_default.PhoneNumber
        For Each d_client In m_d_client_list_selected
            If d_client.PhoneNumber <> PhoneNumber Then
                txtPhoneNumber.Enabled = False
                Exit For
            End If
        Next

        FaxNumber = m_d_client_default.FaxNumber
        For Each d_client In m_d_client_list_selected
            If d_client.FaxNumber <> FaxNumber Then
                txtFaxNumber.Enabled = False
                Exit For
            End If
        Next

        SerialNumber = m_d_client_default.SerialNumber
        For Each d_client In m_d_client_list_selected
            If d_client.SerialNumber <> SerialNumber Then
                txtSerialNumber.Enabled = False
                Exit For
            End If
        Next

        RemoteAccessPin = m_d_client_default.RemoteAccessPin
        For Each d_client In m_d_client_list_selected
            ' The comparison uses the value read back from the box, e.g. 42 is formatted as "0042"
            ' and read back as 42.
            If d_client.RemoteAccessPin <> RemoteAccessPin Then
                txtRemoteAccessPin.Enabled = False
                Exit For
            End If
        Next

        HoppingCode = m_d_client_default.HoppingPrefix
        For Each d_client In m_d_client_list_selected
            If d_client.HoppingPrefix <> HoppingCode Then
                txtHoppingCode.Enabled = False
                Exit For
            End If
        Next

        SecureCode = m_d_client_default.ScramblerCode
        For Each d_client In m_d_client_list_selected
            If d_client.ScramblerCode <> SecureCode Then
                txtSecureCode.Enabled = False
                Exit For
            End If
        Next

        SelcallID = m_d_client_default.SelcallID
        For Each d_client In m_d_client_list_selected
            If d_client.SelcallID <> SelcallID Then
                txtSelcallID.Enabled = False
                Exit For
            End If
        Next

        SixDigitID = m_d_client_default.SixDigitID
        For Each d_client In m_d_client_list_selected
            If d_client.SixDigitID <> SixDigitID Then
                txtSixDigitID.Enabled = False
                Exit For
            End If
        Next
    End Sub

#Region "Module Level Objects"

    ''' <summary>
    ''' The clients that OK updates. Load compares each of them against the default.
    ''' </summary>
    Private m_d_client_list_selected As DClientCollection
    ''' <summary>
    ''' Supplies the initial value shown in every box.
    ''' </summary>
    Private m_d_client_default As DClient
    ''' <summary>
    ''' Backing store for TaskCancelled; the property only stores and returns it.
    ''' </summary>
    Private m_task_cancelled As Boolean

#End Region

End Class
