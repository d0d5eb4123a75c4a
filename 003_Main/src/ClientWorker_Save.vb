''' <summary>
''' Saves a client group as a worker task. Start shows a task message, turns off cancelling and
''' calls SaveChanges on the stored client list. An UPDATE_FAILED result or any exception marks the
''' task failed, naming the quoted group path and suggesting a read-only check. Otherwise progress
''' is set to 100.
''' </summary>
Public Class ClientWorker_Save
    Inherits Series_2000_Controls.Worker

    Private m_group_path As String
    Private m_d_client_list As DAL.DClientCollection
    Private m_d_client_list_selected As DAL.DClientCollection
    Public Sub New(ByVal Title As String, ByVal GroupPath As String, ByRef ClientList As DAL.DClientCollection, ByVal SelectedClientList As DAL.DClientCollection)
        MyBase.new(Title)

        m_group_path = GroupPath
        m_d_client_list = ClientList
        m_d_client_list_selected = SelectedClientList

    End Sub
    Public ReadOnly Property SelectedClientList() As DAL.DClientCollection
        Get
            Return m_d_client_list_selected
        End Get
    End Property
    Protected Overrides Sub Start()

        Try
            ' Update the main group file
            CurrentTask = "Updating Group..."
            ' Cancelling is switched off before SaveChanges runs, and this method never switches
            ' it back on.
            AllowCancel = False
            Dim result As DAL.DCollectionBase.UpdateEnum = m_d_client_list.SaveChanges
            ' Only UPDATE_FAILED counts as failure; any other result falls through to 100
            ' percent.
            If (result = DAL.DCollectionBase.UpdateEnum.UPDATE_FAILED) Then
                SetTaskAsFailed(String.Format("Cannot Update Group {0}", Chr(34) & m_group_path & Chr(34)), New String() {"Please make sure that the file is not read-only"})
                Exit Sub
            End If

            PercentComplete = 100

            Exit Sub

        Catch ex As Exception

            ' Exceptions get a different message from the UPDATE_FAILED case but the same
            ' suggested action.
            SetTaskAsFailed(String.Format("Cannot Edit Client in {0}", Chr(34) & m_group_path & Chr(34)), New String() {"Please make sure that the file is not read-only"})

        End Try

    End Sub

End Class
