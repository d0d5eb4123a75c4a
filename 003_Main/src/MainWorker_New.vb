Imports Series_2000_Controls

Public Class MainWorker_New
  Inherits Worker

#Region "Declarations"

  ' Fields
  Private WithEvents m_main_worker As frmMainWorker_Open
  Private m_application_path As String
  Private m_group_path As String
  Private m_connection_string As String

#End Region

  ' Constructor
  Public Sub New(ByVal Title As String, ByVal ApplicationPath As String, ByVal GroupPath As String, ByVal ConnectionString As String)
    MyBase.New(Title)
    ' Set the properties
    m_application_path = ApplicationPath
    m_group_path = GroupPath
    m_connection_string = ConnectionString
  End Sub

  ' Properties
  Public ReadOnly Property OpenGroupWorker() As frmMainWorker_Open
    Get
      Return m_main_worker
    End Get
  End Property

  ''' <summary>
  ''' The nested open worker's progress, task text and cancel permission are forwarded so one dialog
  ''' shows both stages.
  ''' </summary>
  Private Sub m_main_worker_AllowCancelChanged(ByVal Value As Boolean) Handles m_main_worker.AllowCancelChanged
    MyBase.AllowCancel = Value
  End Sub

  Private Sub m_main_worker_PercentChanged(ByVal Value As Integer) Handles m_main_worker.PercentChanged
    MyBase.PercentComplete = Value
  End Sub

  Private Sub m_main_worker_TaskChanged(ByVal Task As String) Handles m_main_worker.TaskChanged
    MyBase.CurrentTask = Task
  End Sub

  ' Methods
  Protected Overrides Sub Start()
    ' The new group is a copy of this template database; without it nothing is created and the
    ' task fails.
    Dim Source As String = String.Format("{0}\resource\db\GroupTemplate.mdb", m_application_path)
    ' File.Copy below does not overwrite and File.Delete fails on read-only files. That is why an
    ' existing group is first set to Normal and then deleted.
    If System.IO.File.Exists(Source) = True Then
      Try
        MyBase.CurrentTask = "Creating File..."
        ' Check to see if the target group has already been created
        If System.IO.File.Exists(m_group_path) Then
          ' Remove the read only attributes
          System.IO.File.SetAttributes(m_group_path, IO.FileAttributes.Normal)
          ' Delete the file
          System.IO.File.Delete(m_group_path)
        End If
        ' Create the group
        System.IO.File.Copy(Source, m_group_path)
        ' Update the percentage
        MyBase.PercentComplete = 50
        ' Check if the task has been cancelled
        If MyBase.TaskCancelled = True Then GoTo CheckPendingCancellation
        ' Create the main worker
        m_main_worker = New frmMainWorker_Open("", m_group_path, m_connection_string)
        ' Perform the main worker's task
        m_main_worker.DoWork()
        ' Check if the task has failed
        If m_main_worker.TaskFailed = True Then MyBase.SetTaskAsFailed(m_main_worker.ErrorMessage, m_main_worker.ErrorSuggestedAction)
        ' Update the percentage
        MyBase.PercentComplete = 100
      Catch Ex As Exception
        ' Assume that the file cannot be created
        MyBase.SetTaskAsFailed( _
             String.Format("Cannot Create Group {0}", Chr(34) & m_group_path & Chr(34)), _
             New String() {"Please try another file"})
      End Try
    Else
      MyBase.SetTaskAsFailed(String.Format("Cannot Find {0}", Chr(34) & Source & Chr(34)), Nothing)
    End If
' This also runs after failures, so a cancelled task never leaves the copied file behind.
CheckPendingCancellation:
    ' Check if the task has been cancelled
    If MyBase.TaskCancelled = True Then
      ' Delete the group if it already exists
      MyBase.CurrentTask = "Cancelling Changes..."
      ' Check to see if the required group already exists in the required location
      If System.IO.File.Exists(m_group_path) Then
        ' Remove the read only attributes
        System.IO.File.SetAttributes(m_group_path, IO.FileAttributes.Normal)
        ' Delete the group
        System.IO.File.Delete(m_group_path)
      End If
    End If
  End Sub

End Class
