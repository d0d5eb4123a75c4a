' Dialog that edits one shared prefix for a collection of prefix items. The constructor stores the
' selected collection and a default item. Load shows the default's prefix and disables the box
' when the selected items disagree. OK validates the text and writes it to every selected item,
' but only while the box is enabled, so mixed prefixes are kept unless the user re-enables the box
' by clicking it.
Imports System.ComponentModel
Imports DAL
Public Class frmPrefix

    Public Sub New(ByVal Title As String, ByVal SelectedPrefixCollection As DPrefixCollectionBase, ByVal DefaultPrefix As DPrefixItemBase)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.Text = Title

        m_d_prefix_list_selected = SelectedPrefixCollection
        m_d_prefix_default = DefaultPrefix

    End Sub

    Public Property Prefix() As String
        Get
            Return Me.txtPrefix.Text
        End Get
        Set(ByVal Value As String)
            Me.txtPrefix.Text = Value
        End Set
    End Property

    Private m_d_prefix_list_selected As DPrefixCollectionBase
    Private m_d_prefix_default As DPrefixItemBase

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim d_prefix_item As DPrefixItemBase

        '' validate the prefix
        If Me.txtPrefix.Enabled AndAlso Not DPrefixItemBase.IsValid_Prefix(Me.Prefix) Then
            ' Validation happens before any item is changed, so a rejected prefix leaves the whole
            ' collection untouched.
            Me.DisplayError("Configuration Error", "Invalid Prefix", String.Format("Please Select a Prefix between {0} and {1}", "0", "99999999"))
            Me.txtPrefix.Focus()
            Return
        End If

        '' set the values for validated controls

        ' prefix
        If Me.txtPrefix.Enabled Then
            For Each d_prefix_item In Me.m_d_prefix_list_selected
                d_prefix_item.Prefix = Me.Prefix
            Next
        End If
        ' flag OK for everyone else
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frmPrefix_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Dim p As New Point(e.X, e.Y)
        ' A disabled control does not take the click, so the form receives it instead; enabling
        ' that control lets the user choose to overwrite mixed values.
        Dim c As Control = Me.GetChildAtPoint(p)
        If Not c Is Nothing AndAlso Not c.Enabled Then
            c.Enabled = True
        End If
    End Sub

    Private Sub frmPrefix_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' prefix
        Me.Prefix = Me.m_d_prefix_default.Prefix

        ' validate prefix
        Dim prefixitem As DPrefixItemBase
        ' One differing item is enough to lock the box, and the loop stops there; an empty
        ' selection leaves the box enabled.
        For Each prefixitem In Me.m_d_prefix_list_selected
            If prefixitem.Prefix <> Me.Prefix Then
                Me.txtPrefix.Enabled = False
                Exit For
            End If
        Next


    End Sub

End Class
