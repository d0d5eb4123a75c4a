''' <summary>
''' Lets the user pick clients from a DClientCollection supplied by the caller. Only clients whose
''' DataRowState is Unchanged are listed, and each is shown by its Name. OK stays disabled while
''' nothing is selected. After the dialog closes with OK, the caller reads SelectedClientList.
''' </summary>
Public Class frmImport
    Private m_client_list As DAL.DClientCollection

    Public Sub New(ByVal Title As String, ByRef ClientList As DAL.DClientCollection)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Text = Title
        m_client_list = ClientList
    End Sub

    ' Data to be returned
    Public ReadOnly Property ClientList() As DAL.DClientCollection
        Get
            Return m_client_list
        End Get
    End Property
    Public ReadOnly Property SelectedClientList() As ListBox.SelectedObjectCollection
        Get
            Return lstClient.SelectedItems
        End Get
    End Property
    '

    Private Sub UpdateGUIState()
        If (lstClient.SelectedItems.Count = 0) Then
            btnOK.Enabled = False
        Else
            btnOK.Enabled = True
        End If
    End Sub
    Private Sub frmImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Items stay DClient objects and only their Name is displayed, so SelectedClientList hands
        ' back the client objects themselves.
        lstClient.DisplayMember = "Name"

        Dim cli As DAL.DClient
        For Each cli In m_client_list
            ' Clients that are added, modified or deleted in the collection are left out of the
            ' list.
            If cli.DataRowState = DataRowState.Unchanged Then
                lstClient.Items.Add(cli)
            End If
        Next

        UpdateGUIState()
    End Sub
    Private Sub lstClient_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstClient.SelectedIndexChanged
        UpdateGUIState()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub
    Private Sub lstClient_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstClient.DoubleClick
        ' A double-click goes through the OK button, so DialogResult is set before the form
        ' closes.
        btnOK.PerformClick()
    End Sub
End Class
