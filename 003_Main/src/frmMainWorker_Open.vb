Public Class frmMainWorker_Open
  Inherits Series_2000_Controls.Worker

#Region "declarations"

  ' Fields
  Private m_group_path As String
  Private m_connection_string As String
  Private m_client_list As DAL.DClientCollection

#End Region

  ' Initializes a new instance of the frmMainWorker_Open class.
  Public Sub New(ByVal Title As String, ByVal GroupPath As String, ByVal ConnectionString As String)
    MyBase.New(Title)
    ' Set the file path properties
    m_group_path = GroupPath
    m_connection_string = ConnectionString
  End Sub

  ' Gets the client list associated with this group.
  Public ReadOnly Property ClientList() As DAL.DClientCollection
    Get
      Return m_client_list
    End Get
  End Property

  ' Loads all the data from the database
  Protected Overrides Sub Start()
    Try
      ' Set the current task
      MyBase.CurrentTask = "Loading Client List..."
      ' Set the group to non-readonly
      System.IO.File.SetAttributes(m_group_path, IO.FileAttributes.Normal)
      ' Create a new client list and load it
      m_client_list = New DAL.DClientCollection(m_connection_string)
      ' A file that does not load as a group fails as one that cannot be opened.
      If Not m_client_list.Load() Then Throw New IO.InvalidDataException(m_group_path)
      ' Set the progress bar and current task
      MyBase.PercentComplete = 100
      If TaskCancelled Then Exit Sub
    Catch Ex As Exception
      ' Every exception, including a missing file, is reported as an open failure with the same
      ' suggestion.
      MyBase.SetTaskAsFailed(String.Format("Cannot Open Group {0}", Chr(34) & m_group_path & Chr(34)), New String() {"Please try another file"})
    End Try
  End Sub

End Class
