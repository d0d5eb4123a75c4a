Option Explicit On
Public Class frmAbout
    Inherits Series_2000_Controls.frmDialog


    Protected Const HTCAPTION As Integer = 2
    Protected Const WM_NCLBUTTONDOWN As Integer = &HA1

    Protected Declare Function ReleaseCapture Lib "user32" () As Integer

    Protected Declare Function SendMessage Lib "user32" Alias "SendMessageA" _
    (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, _
    ByVal lParam As Integer) As Long

    Private Shared ReadOnly SYMBOL_COPYWRITE As Char = Chr(169)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub About_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lblVersion.Text = "Version " & ApplicationConstants.SOFTWARE_VERSION
        Me.txtMultiline.Text = SYMBOL_COPYWRITE & " Contoso Radio Systems 2007/2008" & vbCrLf
        Me.txtMultiline.Text &= "info@contoso-radio.example" & vbCrLf
        Return
    End Sub

    Private Sub CompanyURL_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles CompanyURL.LinkClicked
        ' The link target is the label's own text, so editing the label changes where it goes.
        ' ShowHelp opens a web address in the default browser, and under Mono in the viewer named by
        ' MONO_HELP_VIEWER, where Process.Start cannot open one.
        Help.ShowHelp(Me, CompanyURL.Text)
        Return
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub pboTitle_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pboTitle.MouseDown
        'Locks this form to the mouse cursor.
        ReleaseCapture()
        ' The picture box holds mouse capture from the press, so ReleaseCapture must come first.
        ' HTCAPTION then makes Windows treat the press as a title-bar drag.
        SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HTCAPTION, 0)
    End Sub
End Class
