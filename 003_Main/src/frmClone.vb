''' <summary>
''' A modal dialog that asks how many items to create. The constructor sets the caption from the
''' caller's title. Load focuses the number field and selects its whole text, so typing replaces the
''' old value. OK sets DialogResult.OK and then closes, so the caller can check the result and read
''' ItemsToCreate.
''' </summary>
Public Class frmClone

    Public Sub New(ByVal Title As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Text = Title
    End Sub

    Private Sub frmClone_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.numItemsToCreate.Focus()
        Me.numItemsToCreate.Select(0, Me.numItemsToCreate.Text.Length)
    End Sub

#Region " Sibling Accessors "

    Public ReadOnly Property ItemsToCreate() As Integer
        Get
            Return Me.numItemsToCreate.Value
        End Get
    End Property

#End Region

#Region " Sibling Event Handlers "

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

#End Region

End Class
