''' <summary>
''' Edits several secure keys at once. Only the access level is written back; the ID range is never
''' changed.
''' </summary>
Public Class frmSecureKey_MultiEdit

#Region "Generated Code"

    Public Sub New(ByVal Title As String, ByVal SelectedKeyList As DAL.DSecureKeyCollection, ByVal DefaultKeyItem As DAL.DSecureKeyItem)
        MyBase.New(Title, DefaultKeyItem)
        ' this is required for designer support
        InitializeComponent()

        ' store selected items
        m_d_key_list_selected = SelectedKeyList
    End Sub

#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' Disabled ID fields show blank instead of the default item's value.
    ''' </summary>
    Private Sub frmSecureKey_MultiEdit_UpdatingText_numStartID(ByRef Text As String) Handles MyBase.UpdatingText_numStartID
        If numStartID.Enabled = False Then
            Text = String.Empty
        End If
    End Sub

    Private Sub frmSecureKey_MultiEdit_UpdatingText_numEndID(ByRef Text As String) Handles MyBase.UpdatingText_numEndID
        If numEndID.Enabled = False Then
            Text = String.Empty
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' validate input
        If (grpSecureCall.Enabled = True) Then
            If DAL.DSecureKeyItem.IsValid_Key(Key) = False Then
                DisplayError("Configuration Error", "Invalid Access Level")
                numKey.Focus()
                Exit Sub
            End If
        End If

        ' update items
        If (grpSecureCall.Enabled = True) Then
            ' The key is written to every selected item only when the group is enabled; otherwise
            ' OK changes nothing.
            Dim d_key As DAL.DSecureKeyItem
            For Each d_key In m_d_key_list_selected
                d_key.Key = Key
            Next d_key
        End If

        ' ok
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Clicks on a disabled control reach the form instead, so clicking the key group re-enables it
    ''' to overwrite differing keys. ID fields stay disabled.
    ''' </summary>
    Private Sub frmSecureKey_MultiEdit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        Dim p As Point = New Point(e.X, e.Y)
        Dim c As Windows.Forms.Control = MyBase.GetChildAtPoint(p)

        If c Is Nothing Then Exit Sub
        If c Is numStartID Then Exit Sub
        If c Is numEndID Then Exit Sub

        If c.Enabled = False Then c.Enabled = True
    End Sub

    Private Sub frmSecureKey_MultiEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.DesignMode = True Then Exit Sub

        ' configure controls
        numKey.Minimum = DAL.DSecureKeyItem.KEY_MIN
        numKey.Maximum = DAL.DSecureKeyItem.KEY_MAX
        numKey.ValueLength = DAL.DSecureKeyItem.KEY_LENGTH

        ' The start and end ID fields are disabled (cannot be edited);
        ' the key group is disabled when the selected items have different keys.

        ' disable all fields initially
        numStartID.Enabled = False
        numEndID.Enabled = False

        ' default values
        Key = m_d_key_default.Key

        Dim item As DAL.DSecureKeyItem
        ' Stops at the first mismatch; an empty selection leaves the group enabled.
        For Each item In m_d_key_list_selected
            ' compare each item to default values for item
            ' if item has a key != default key, then disable the key group
            If item.Key <> Key Then
                grpSecureCall.Enabled = False
                Exit Sub
            End If
        Next item

    End Sub
#End Region

#Region " Members "

    Private m_d_key_list_selected As DAL.DSecureKeyCollection

#End Region
End Class
