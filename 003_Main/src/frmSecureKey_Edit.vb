''' <summary>
''' Dialog for editing a secure key item: the constructor hands a title and default key item to the
''' base form, and on load the numeric controls get their ranges and lengths from the default item's
''' ID length and the key constants, then show its start ID, end ID and key. Pressing OK checks
''' start ID, end ID and key in that order and only sets DialogResult to OK when all three pass.
''' </summary>
Public Class frmSecureKey_Edit

#Region "Generated Code"
    ''' <summary>
    ''' The title and default item go to the base constructor before InitializeComponent builds the
    ''' controls.
    ''' </summary>
    Public Sub New(ByVal Title As String, ByVal DefaultKeyItem As DAL.DSecureKeyItem)
        MyBase.New(Title, DefaultKeyItem)

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region

#Region " Default Key Item "
    ''' <summary>
    ''' The first failing check shows an error, focuses its control and returns without setting
    ''' DialogResult.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' validate input
        If DAL.DSecureKeyItem.IsValid_StartID(IDLength, CInt(StartID), CInt(EndID)) = False Then
            DisplayError("Configuration Error", "Invalid Start ID", "Please Select a Start ID that is lower than the End ID", _
                         "Please make sure that the Start ID and the End ID are either both 4-Digits or both 6-Digits")
            numStartID.Focus()
            Exit Sub
        End If
        ' Uses the same ID length and both bounds as the start ID check above.
        If DAL.DAccessItemBase.IsValid_EndID(IDLength, CInt(StartID), CInt(EndID)) = False Then
            DisplayError("Configuration Error", "Invalid End ID", "Please Select an End ID that is higher than the Start ID", _
                         "Please make sure that the Start ID and the End ID are either both 4-Digits or both 6-Digits")
            numEndID.Focus()
            Exit Sub
        End If

        If DAL.DSecureKeyItem.IsValid_Key(Key) = False Then
            DisplayError("Configuration Error", "Invalid Access Level")
            numKey.Focus()
            Exit Sub
        End If

        ' all ok
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub frmSecureKey_Edit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Skipped in the designer, which has no default key item to read.
        If Me.DesignMode Then Exit Sub

        ' config controls
        numStartID.Minimum = 0
        ' Range covers every value of IDLength digits, e.g. 4 gives 0 to 9999.
        numStartID.Maximum = 10 ^ m_d_key_default.IDLength - 1
        numStartID.ValueLength = m_d_key_default.IDLength
        ' The end ID control gets the same range and length as the start ID control.
        numEndID.Minimum = 0
        numEndID.Maximum = 10 ^ m_d_key_default.IDLength - 1
        numEndID.ValueLength = m_d_key_default.IDLength
        ' The key range and length come from DSecureKeyItem constants, not from the default item.
        numKey.Minimum = DAL.DSecureKeyItem.KEY_MIN
        numKey.Maximum = DAL.DSecureKeyItem.KEY_MAX
        numKey.ValueLength = DAL.DSecureKeyItem.KEY_LENGTH

        ' set default values
        Me.StartID = m_d_key_default.StartID
        Me.EndID = m_d_key_default.EndID

        Me.Key = m_d_key_default.Key
    End Sub

#End Region
End Class
