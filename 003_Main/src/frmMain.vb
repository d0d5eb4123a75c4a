Imports System.IO
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Globalization

Imports Series_2000_Controls
Imports DAL
Imports Comms
Imports Tools

''' <summary>
''' Main window. It holds the open group (directory, filename and the client list bound to
''' dgClients), the comms transport and the print settings, and writes its settings to the ini
''' file on close.
''' </summary>
Public Class frmMain

#Region " Constants "

    Const INI__STARTUP_CATEGORY As String = "Startup"
    ''' <summary>
    ''' The .bsg entry comes first, so it is the default filter in every group dialog.
    ''' </summary>
    Const DIALOG__DEFAULT_FILTER As String = "Group Database (*.bsg)|*.bsg|All Files (*.*)|*.*"

#End Region ' Constants

#Region " Startup "

    ''' <summary>
    ''' Windows Forms and its common dialogs need a single-threaded apartment on the UI thread.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New frmMain)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region ' Startup

#Region " Private Members - Interconnect "

    ' ComTransport object
    Private WithEvents m_com_transport As ComTransport

#End Region ' Private Members - Interconnect

#Region " Private Members - Dialog "

    ' configuration dialog
    Private WithEvents m_config_form As frmConfig

#End Region ' Private Members - Dialog

#Region " Private Members "

    ' system information
    Private m_application_path As String

    ' ini files
    Private m_ini_manager As IniManager

    ' main
    Private m_group_directory As String = String.Empty
    ''' <summary>
    ''' An empty filename means no group is open; see ClientGroupOpen.
    ''' </summary>
    Private m_group_filename As String = String.Empty

    ' serial - if more than one com port, we need to specify which port to connect to
    Private m_com_ports() As Integer
    ''' <summary>
    ''' Port number shown as COMn; 0 leaves the port out of the status text.
    ''' </summary>
    Private m_com_port As Integer

    ' modem and serial
    Private m_connection_type As String = ""         ' serial or modem
    ''' <summary>
    ''' CreateComDevice accepts "RS232" and "Modem"; any other value gives no transport.
    ''' </summary>
    Private m_modem_initialisation_string As String = ""

    ' printing
    Private m_page_settings As PageSettings

    ' collections
    Private m_d_client_list As DClientCollection

    ' constants
    Private m_max_clients As Integer = Integer.MaxValue

#End Region ' Private Members

#Region " Form Code - Main - Load - Method "

    Private Sub Main_Load( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles MyBase.Load

        ' initialise variables
        Dim NewDirectory As New DirectoryInfo(Environment.CurrentDirectory)
        ' The application path is the parent of the current directory at startup. The ini
        ' file, help pages and new-group worker all resolve against it. For example, a current
        ' directory of C:\Prog\bin gives C:\Prog.
        m_application_path = NewDirectory.Parent.FullName

        Dim GroupPath, ConnectionString As String
        Dim Worker As frmMainWorker_Open
        Dim Dialog As frmSplashScreen

        Dim COMPortsString As String = ""

        ' open the ini file
        m_ini_manager = New IniManager(m_application_path & "\2060.ini")

        ' read various setup information
        m_ini_manager.GetValue(INI__STARTUP_CATEGORY, "GroupDirectory", m_group_directory)
        m_ini_manager.GetValue(INI__STARTUP_CATEGORY, "GroupFilename", m_group_filename)
        ' COMPorts is optional; when it is absent m_com_ports stays Nothing, which is what
        ' makes Setup Port search for ports.
        If m_ini_manager.GetValue(INI__STARTUP_CATEGORY, "COMPorts", COMPortsString) Then
            m_com_ports = IniManager.DelimitedDataToIntegerArray(COMPortsString)
        End If
        m_ini_manager.GetValue(INI__STARTUP_CATEGORY, "COMPort", m_com_port)
        m_ini_manager.GetValue(INI__STARTUP_CATEGORY, "ConnectionType", m_connection_type)
        m_ini_manager.GetValue(INI__STARTUP_CATEGORY, "ModemInitialisationString", m_modem_initialisation_string)

        ' open up the previous database stored in the INI file
        If Not m_group_directory Is Nothing AndAlso Not m_group_filename Is Nothing Then
            GroupPath = ConstructGroupPath(m_group_directory, m_group_filename)
            ConnectionString = ConstructConnectionString(m_group_directory, m_group_filename)
            Worker = New frmMainWorker_Open("", GroupPath, ConnectionString)
            Dialog = New frmSplashScreen(Worker)
            Dialog.ShowDialog(Me)
            ' Failure is tested here before ProcessWorkerResults_OpenGroup. A stored group
            ' that can no longer be opened is therefore closed silently at startup rather than
            ' through that method's error dialog.
            If Worker.TaskFailed Then
                CloseGroup()
            Else
                Me.ProcessWorkerResults_OpenGroup(Worker, m_group_directory, m_group_filename)
            End If
        End If

        ' set the location of the window
        Dim WindowLocation As New Point
        Dim WindowSize As New Size
        ' Location is applied only when both X and Y were found, and size only when both width
        ' and height were. A partial entry leaves the designer default.
        If m_ini_manager.GetValue(INI__STARTUP_CATEGORY, "WindowLocationX", WindowLocation.X) Then
            If m_ini_manager.GetValue(INI__STARTUP_CATEGORY, "WindowLocationY", WindowLocation.Y) Then
                ' Mono applies the start position after Load, so it is made manual here.
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = WindowLocation
            End If
        End If

        ' set the size of the window
        If m_ini_manager.GetValue(INI__STARTUP_CATEGORY, "WindowSizeWidth", WindowSize.Width) Then
            If m_ini_manager.GetValue(INI__STARTUP_CATEGORY, "WindowSizeHeight", WindowSize.Height) Then
                Me.Size = WindowSize
            End If
        End If

        ' set the state of the window
        Dim WindowType As String = ""
        ' Only "Maximized" is restored. Any other stored state, including a minimized one,
        ' opens the window in the normal state.
        If m_ini_manager.GetValue(INI__STARTUP_CATEGORY, "WindowState", WindowType) Then
            Select Case WindowType
                Case "Maximized"
                    Me.WindowState = FormWindowState.Maximized
                Case Else
                    Me.WindowState = FormWindowState.Normal
            End Select
        End If

        ' create COM device with available COM ports
        CreateComDevice(m_connection_type, m_com_port)

        ' default page settings
        m_page_settings = New PageSettings()
        ' Only orientation and margins persist between runs; paper size and source start from
        ' the default printer each time. Margins are in hundredths of an inch.
        m_ini_manager.GetValue(INI__STARTUP_CATEGORY, "PaperLandscape", m_page_settings.Landscape)
        m_ini_manager.GetValue(INI__STARTUP_CATEGORY, "PaperMarginLeft", m_page_settings.Margins.Left)
        m_ini_manager.GetValue(INI__STARTUP_CATEGORY, "PaperMarginRight", m_page_settings.Margins.Right)
        m_ini_manager.GetValue(INI__STARTUP_CATEGORY, "PaperMarginTop", m_page_settings.Margins.Top)
        m_ini_manager.GetValue(INI__STARTUP_CATEGORY, "PaperMarginBottom", m_page_settings.Margins.Bottom)

    End Sub

#End Region ' Form Code - Main - Load - Method 

#Region " Form Code - Main - Closed - Method "

    Private Sub Main_Closed( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles MyBase.Closed

        ' setup variables
        Dim tStyle As DataGridColumnStyle

        ' save information about datagrid
        For Each tStyle In dgClients.TableStyles(0).GridColumnStyles
            ' Column widths are keyed by the grid name and each column's MappingName, the same
            ' keys PopulateGUI reads back.
            m_ini_manager.SetValue(dgClients.Name, tStyle.MappingName, tStyle.Width)
        Next

        ' save group directory and filename to the ini file
        m_ini_manager.SetValue(INI__STARTUP_CATEGORY, "GroupDirectory", m_group_directory)
        m_ini_manager.SetValue(INI__STARTUP_CATEGORY, "GroupFilename", m_group_filename)

        ' save the COM port information that informed about the available and selected COM ports
        ' the COMPorts parameter is optional
        If Not m_com_ports Is Nothing Then
            ' COMPorts is written only once a list exists. Until a port search has run the key
            ' is not written, and Setup Port will search again next time.
            m_ini_manager.SetValue(INI__STARTUP_CATEGORY, "COMPorts", IniManager.DelimitedDataFromArray(m_com_ports))
        End If
        m_ini_manager.SetValue(INI__STARTUP_CATEGORY, "COMPort", m_com_port)
        m_ini_manager.SetValue(INI__STARTUP_CATEGORY, "ConnectionType", m_connection_type)
        m_ini_manager.SetValue(INI__STARTUP_CATEGORY, "ModemInitialisationString", m_modem_initialisation_string)

        ' save the type of window that is shown
        m_ini_manager.SetValue(INI__STARTUP_CATEGORY, "WindowState", Me.WindowState)

        ' save the location and size of the window
        If Me.WindowState = FormWindowState.Normal Then
            m_ini_manager.SetValue(INI__STARTUP_CATEGORY, "WindowLocationX", Me.Location.X)
            m_ini_manager.SetValue(INI__STARTUP_CATEGORY, "WindowLocationY", Me.Location.Y)
            m_ini_manager.SetValue(INI__STARTUP_CATEGORY, "WindowSizeWidth", Me.Size.Width)
            m_ini_manager.SetValue(INI__STARTUP_CATEGORY, "WindowSizeHeight", Me.Size.Height)
        End If

        ' save the page settings 
        m_ini_manager.SetValue(INI__STARTUP_CATEGORY, "PaperLandscape", m_page_settings.Landscape)
        m_ini_manager.SetValue(INI__STARTUP_CATEGORY, "PaperMarginLeft", m_page_settings.Margins.Left)
        m_ini_manager.SetValue(INI__STARTUP_CATEGORY, "PaperMarginRight", m_page_settings.Margins.Right)
        m_ini_manager.SetValue(INI__STARTUP_CATEGORY, "PaperMarginTop", m_page_settings.Margins.Top)
        m_ini_manager.SetValue(INI__STARTUP_CATEGORY, "PaperMarginBottom", m_page_settings.Margins.Bottom)

        ' save ini file
        m_ini_manager.Save()

        ' close the database in the main form 
        CloseGroup()

    End Sub

#End Region ' Form Code - Main - Closed - Method 

#Region " Methods - Client Database "

    ''' <summary>
    ''' Only the filename decides whether a group is open. CloseGroup clears it but keeps
    ''' m_group_directory, which the ini then records.
    ''' </summary>
    Private Function ClientGroupOpen() As Boolean

        ' see if a group filename has been assigned to make the determination
        If m_group_filename = String.Empty Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Joins with a backslash; for example, "C:\Groups" and "north.bsg" give
    ''' "C:\Groups\north.bsg".
    ''' </summary>
    Private Function ConstructGroupPath(ByVal GroupDirectory As String, ByVal GroupFilename As String) As String
        Return String.Format("{0}\{1}", GroupDirectory, GroupFilename)
    End Function

    ''' <summary>
    ''' The Jet 4.0 OLE DB provider exists only for 32-bit processes, so the program has to run
    ''' as 32-bit to open any group. The same string is built for new, opened and imported
    ''' groups.
    ''' </summary>
    Private Function ConstructConnectionString(ByVal GroupDirectory As String, ByVal GroupFilename As String) As String
        Return String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Jet OLEDB:Database Password={1}", _
            ConstructGroupPath(GroupDirectory, GroupFilename), "<DATABASE_PASSWORD>")
    End Function

    ''' <summary>
    ''' After CloseGroup the filename is empty, so the path is the directory plus "\".
    ''' File.Exists is false for a directory, which gives the plain title.
    ''' </summary>
    Private Sub AssignTitle(ByVal GroupPath As String, ByVal GroupFileName As String)

        If File.Exists(GroupPath) Then
            Me.Text = String.Format("2060 Remote Supervisory Software - {0}", GroupFileName)
        Else
            Me.Text = String.Format("2060 Remote Supervisory Software")
        End If

    End Sub

    ''' <summary>
    ''' Builds the status text and a new transport for "RS232" or "Modem". For example, "RS232"
    ''' with port 3 shows "RS232 (COM3)", and port 0 shows just "RS232". Any other type returns
    ''' False and leaves the existing transport in place. Assigning the WithEvents field moves
    ''' the Disconnected handler to the new object.
    ''' </summary>
    Private Function CreateComDevice(ByVal ConnectionType As String, ByVal ComPort As Integer) As Boolean

        ' set the information in the status bar
        Select Case ConnectionType
            Case "RS232", "Modem"
                panPortInfo.Text = String.Format("{0}", ConnectionType)
                If ComPort > 0 Then
                    panPortInfo.Text &= " "
                End If
            Case Else
                panPortInfo.Text = ""
        End Select
        If ComPort > 0 Then
            panPortInfo.Text &= String.Format("(COM{0})", ComPort)
        End If

        ' Create a new COM Transport Object
        Select Case ConnectionType
            Case "RS232"
                m_com_transport = New SerialTransport(ComPort)
            Case "Modem"
                m_com_transport = New ModemTransport(ComPort)
            Case Else
                DisplayError("Connection Error", "No Connection Type Selected", "Select a Connection Type from the File -> Setup Port menu")
                Return False
        End Select

        Return True

    End Function

    ''' <summary>
    ''' Sets menu and toolbar state from whether a group is open, how many rows are selected
    ''' and, for a modem, whether it is connected. It needs m_d_client_list to be set, since the
    ''' list is read on every path.
    ''' </summary>
    Private Sub UpdateGUI()

        ' setup variables
        Dim ModemIsConnected As Boolean
        Dim SelectedItems As ArrayList   ' used propagating the changes on the menus to the toolbar
        Dim LoopCount As Integer

        ' gray-out part of the screen if we are connected to a modem
        Select Case m_connection_type
            Case "Modem"
                If TypeOf (m_com_transport) Is ModemTransport AndAlso CType(m_com_transport, ModemTransport).Connected Then
                    ModemIsConnected = True
                End If

            Case Else

                ' do nothing - nothing to disable
        End Select

        ' tailor menu options for whether a Client Group is open or closed 
        If ClientGroupOpen() Then

            ' enable buttons
            itmMClient.Enabled = True
            itmMInterconnect.Enabled = True
            itmPrintFile.Enabled = True
            itmPrintPreviewFile.Enabled = True
            itmClose.Enabled = True

            ' setup datagrid depending on selected items
            SelectedItems = New ArrayList()
            For LoopCount = 0 To m_d_client_list.Count - 1
                If dgClients.IsSelected(LoopCount) Then
                    SelectedItems.Add(LoopCount)
                End If
            Next

            ' add if we have not reached the maximum number of transceivers 
            If m_d_client_list.Count < m_max_clients Then
                itmAdd.Enabled = True
                itmImport.Enabled = True
                btnAddClient.Enabled = True
            Else
                itmAdd.Enabled = False
                itmImport.Enabled = False
                btnAddClient.Enabled = False
            End If

            If SelectedItems.Count > 0 Then
                If SelectedItems.Count = 1 Then
                    ' Exactly one row is selected, so the current row is moved onto it. Edit,
                    ' Clone, Pack, Print, Send and Receive all act on CurrentRowIndex rather
                    ' than on the selection, and this line keeps the two in step.
                    dgClients.CurrentRowIndex = CInt(SelectedItems(0))
                    itmEdit.Enabled = True
                    itmClone.Enabled = True
                    itmConfig.Enabled = True
                    itmPrintClient.Enabled = True
                    itmPrintPreviewClient.Enabled = True
                    btnEditClient.Enabled = True
                    btnEditPack.Enabled = True
                Else
                    itmEdit.Enabled = False
                    itmClone.Enabled = False
                    itmConfig.Enabled = False
                    itmPrintClient.Enabled = False
                    itmPrintPreviewClient.Enabled = False
                    btnEditClient.Enabled = False
                    btnEditPack.Enabled = False
                End If
                ' Delete works on any number of selected rows; the single-item actions above
                ' need exactly one.
                itmDelete.Enabled = True
                btnDeleteClient.Enabled = True
            Else
                itmEdit.Enabled = False
                itmDelete.Enabled = False
                itmClone.Enabled = False
                itmConfig.Enabled = False
                itmPrintClient.Enabled = False
                itmPrintPreviewClient.Enabled = False
                btnEditClient.Enabled = False
                btnDeleteClient.Enabled = False
                btnEditPack.Enabled = False
            End If

            ' allow for comms
            If m_connection_type = "Modem" Then
                ' comms function enabled if only 1 row selected
                If ModemIsConnected Then

                    ' modem menu options for connection
                    itmConnect.Enabled = False
                    itmDisconnect.Enabled = True

                    ' propagate onto the interconnect menu options if we are connected
                    ' menu options for Uplink/Downlink should reflect what is currently selected in the list
                    ' if there is no object then it cannot have been initialised
                    ' if there is an object and something is selected it enables the menu option
                    If Not m_com_transport Is Nothing AndAlso SelectedItems.Count = 1 Then
                        itmDownload.Enabled = True
                        itmUpload.Enabled = True
                        itmBillingData.Enabled = True
                        btnReceivePack.Enabled = True
                        btnSendPack.Enabled = True
                    Else
                        itmDownload.Enabled = False
                        itmUpload.Enabled = False
                        itmBillingData.Enabled = False
                        btnReceivePack.Enabled = False
                        btnSendPack.Enabled = False
                    End If

                Else

                    ' modem menu options for connection
                    If SelectedItems.Count = 1 Then
                        itmConnect.Enabled = True
                    Else
                        itmConnect.Enabled = False
                    End If
                    itmDisconnect.Enabled = False

                    ' if not connected, disable all other options
                    itmDownload.Enabled = False
                    itmUpload.Enabled = False
                    itmBillingData.Enabled = False
                    btnReceivePack.Enabled = False
                    btnSendPack.Enabled = False

                End If

            Else

                ' disable all modem menu options
                itmConnect.Enabled = False
                itmDisconnect.Enabled = False

                ' allow access to parameters 
                itmBillingData.Enabled = True

                ' propagate onto the interconnect menu options  
                ' if there is no object then it cannot have been initialised
                ' if there is an object and something is selected it enables the menu option
                If Not m_com_transport Is Nothing AndAlso SelectedItems.Count = 1 Then
                    itmDownload.Enabled = True
                    itmUpload.Enabled = True
                    btnReceivePack.Enabled = True
                    btnSendPack.Enabled = True
                Else
                    itmDownload.Enabled = False
                    itmUpload.Enabled = False
                    btnReceivePack.Enabled = False
                    btnSendPack.Enabled = False
                End If

            End If

        Else

            ' disable menus  
            itmMClient.Enabled = False
            itmMInterconnect.Enabled = False
            itmPrintFile.Enabled = False
            itmPrintPreviewFile.Enabled = False
            itmClose.Enabled = False
            itmConfig.Enabled = False
            itmPrintClient.Enabled = False
            itmPrintPreviewClient.Enabled = False
            itmDownload.Enabled = False
            itmUpload.Enabled = False

            ' propagate to toolbar
            btnAddClient.Enabled = False
            btnEditClient.Enabled = False
            btnDeleteClient.Enabled = False
            btnEditPack.Enabled = False
            btnSendPack.Enabled = False
            btnReceivePack.Enabled = False

        End If

        ' always display this at the end
        lblClientCountInfo.Text = "Clients: " & m_d_client_list.Count()

    End Sub

#End Region ' Methods - Client Database

#Region " Methods "

    ''' <summary>
    ''' Rebuilds the grid's table style and binds it to m_d_client_list. Widths come from the
    ''' ini each time, so a column resized during this session returns to its stored width
    ''' whenever the grid is rebuilt.
    ''' </summary>
    Private Sub PopulateGUI()

        ' setup variables
        Dim dgTableStyle As New Series_2000_Controls.DataGridTableStyle()
        Dim Style As DataGridColumnStyle

        ' setup client datagrid
        Style = New DataGridColumn_TextBox()
        Style.MappingName = "Name"
        Style.HeaderText = "Client Name"
        dgTableStyle.GridColumnStyles.Add(Style)

        Style = New DataGridColumn_TextBox()
        Style.MappingName = "SerialNumber"
        Style.HeaderText = "Serial Number"
        Style.Alignment = HorizontalAlignment.Center
        dgTableStyle.GridColumnStyles.Add(Style)

        Style = New DataGridColumn_TextBox()
        Style.MappingName = "PhoneNumber"
        Style.HeaderText = "Phone Number"
        Style.Alignment = HorizontalAlignment.Center
        dgTableStyle.GridColumnStyles.Add(Style)

        Style = New DataGridColumn_NumberBox(4)
        Style.MappingName = "RemoteAccessPin"
        Style.HeaderText = "Access Pin"
        dgTableStyle.GridColumnStyles.Add(Style)

        Style = New ClientsDataGridColumn_SelcallNumberBox(2)
        Style.MappingName = "SelcallID"
        Style.HeaderText = "Selcall ID"
        dgTableStyle.GridColumnStyles.Add(Style)

        Style = New ClientsDataGridColumn_SelcallNumberBox(4)
        Style.MappingName = "SixDigitID"
        Style.HeaderText = "Six Digit ID"
        dgTableStyle.GridColumnStyles.Add(Style)

        Style = New DataGridColumn_NumberBox(4)
        Style.MappingName = "ScramblerCode"
        Style.HeaderText = "Secure Code"
        dgTableStyle.GridColumnStyles.Add(Style)

        Style = New DataGridColumn_NumberBox(4)
        Style.MappingName = "HoppingPrefix"
        Style.HeaderText = "Hopping Code"
        dgTableStyle.GridColumnStyles.Add(Style)

        Style = New DataGridColumn_TextBox()
        Style.MappingName = "DateModified"
        Style.HeaderText = "Date Modified"
        dgTableStyle.GridColumnStyles.Add(Style)

        Style = New DataGridColumn_TextBox()
        Style.MappingName = "DateCreated"
        Style.HeaderText = "Date Created"
        dgTableStyle.GridColumnStyles.Add(Style)

        ' read the width of the columns
        For Each Style In dgTableStyle.GridColumnStyles
            m_ini_manager.GetValue(dgClients.Name, Style.MappingName, Style.Width)
        Next

        ' A DataGrid bound to a list applies a table style only when its MappingName equals
        ' the list's type name, here the name of DClientCollection. The column MappingNames
        ' must likewise match DClient property names, or those columns are not shown.
        dgTableStyle.MappingName = m_d_client_list.GetType.Name
        ' The old style is cleared first because the styles collection rejects a second style
        ' with the same MappingName. PopulateGUI runs every time a group is opened, added to,
        ' cloned into or closed.
        dgClients.TableStyles.Clear()
        dgClients.TableStyles.Add(dgTableStyle)
        dgClients.DataSource = m_d_client_list

    End Sub

#End Region ' Methods 

#Region " Methods - Worker Results "

    ''' <summary>
    ''' Directory and filename are committed only on success. A cancelled open keeps the current
    ''' group; a failed one also closes it.
    ''' </summary>
    Private Sub ProcessWorkerResults_OpenGroup( _
        ByRef Worker As frmMainWorker_Open, _
        ByVal GroupDirectory As String, _
        ByVal GroupFilename As String)

        ' do not process worker results if cancelled
        If Worker.TaskCancelled Then
            Exit Sub
        End If

        ' process tasks results - open failed
        If Worker.TaskFailed Then
            DisplayError("Open Group Error", Worker.ErrorMessage, Worker.ErrorSuggestedAction)
            CloseGroup()
            Exit Sub
        End If

        ' assign variables
        m_d_client_list = Worker.ClientList
        m_group_directory = GroupDirectory
        m_group_filename = GroupFilename

        ' do client part of GUI
        AssignTitle(ConstructGroupPath(m_group_directory, m_group_filename), m_group_filename)
        PopulateGUI()

    End Sub

#End Region ' Methods - Worker Results 

#Region " Methods - File "

    ''' <summary>
    ''' Creates a group through MainWorker_New and makes it current; cancel or failure leaves
    ''' the open group as it was. SaveFileDialog asks before an existing file is chosen, as
    ''' OverwritePrompt defaults to True.
    ''' </summary>
    Private Sub NewGroup()

        ' setup variables
        Dim GroupPath, tDirectoryName, tFilename, ConnectionString As String
        Dim Worker As MainWorker_New
        Dim Dialog As frmProgress
        Dim SelectView As SaveFileDialog = New SaveFileDialog()

        ' set up the dialog
        SelectView.Title = "New Group Database"
        SelectView.Filter = DIALOG__DEFAULT_FILTER
        ' With RestoreDirectory False the process current directory follows the chosen folder.
        ' m_application_path was fixed at load time, so this does not move the ini or help
        ' files.
        SelectView.RestoreDirectory = False

        ' see if a Group can be opened
        Select Case SelectView.ShowDialog
            Case DialogResult.OK

                ' setup path information
                tDirectoryName = Path.GetDirectoryName(SelectView.FileName)
                tFilename = Path.GetFileName(SelectView.FileName)
                GroupPath = ConstructGroupPath(tDirectoryName, tFilename)
                ConnectionString = ConstructConnectionString(tDirectoryName, tFilename)

                ' open group
                Worker = New MainWorker_New("New Group", m_application_path, GroupPath, ConnectionString)
                Dialog = New Series_2000_Controls.frmProgress(Worker)
                Dialog.ShowDialog(Me)

                ' do not process worker results if cancelled
                If Worker.TaskCancelled Then
                    Exit Sub
                End If

                ' process tasks results - open failed
                If Worker.TaskFailed Then
                    DisplayError("New Group Error", Worker.ErrorMessage, Worker.ErrorSuggestedAction)
                    Exit Sub
                End If

                ' assign variables
                m_d_client_list = Worker.OpenGroupWorker.ClientList
                m_group_directory = tDirectoryName
                m_group_filename = tFilename

                ' do client part of GUI
                AssignTitle(ConstructGroupPath(m_group_directory, m_group_filename), m_group_filename)
                PopulateGUI()

            Case DialogResult.Cancel

                ' do nothing

        End Select

    End Sub

    Private Sub OpenGroup()

        ' setup variables
        Dim ConnectionString, GroupPath, tFilename, tDirectoryName As String
        Dim Worker As frmMainWorker_Open
        Dim Dialog As frmProgress
        Dim SelectView As OpenFileDialog = New OpenFileDialog()

        ' setup select view information
        SelectView.Title = "Open Group Database"
        SelectView.Filter = DIALOG__DEFAULT_FILTER
        SelectView.RestoreDirectory = False

        ' see if a Group can be opened
        Select Case SelectView.ShowDialog
            Case DialogResult.OK

                ' setup path information
                tDirectoryName = Path.GetDirectoryName(SelectView.FileName)
                tFilename = Path.GetFileName(SelectView.FileName)
                GroupPath = ConstructGroupPath(tDirectoryName, tFilename)
                ConnectionString = ConstructConnectionString(tDirectoryName, tFilename)

                ' open group
                Worker = New frmMainWorker_Open("Open Group", GroupPath, ConnectionString)
                Dialog = New frmProgress(Worker)
                Dialog.ShowDialog(Me)

                ' update GUI
                Me.ProcessWorkerResults_OpenGroup(Worker, tDirectoryName, tFilename)

            Case DialogResult.Cancel

                ' do nothing

        End Select

    End Sub

    ''' <summary>
    ''' Reuses the existing collection object and clears it in place, creating one only when
    ''' none exists. Only the filename is reset. PopulateGUI then rebinds the empty list.
    ''' </summary>
    Private Sub CloseGroup()

        ' assign variables
        m_group_filename = String.Empty

        ' assign variables
        If m_d_client_list Is Nothing Then
            m_d_client_list = New DClientCollection(String.Empty)
        Else
            m_d_client_list.Clear()
        End If

        ' update GUI
        AssignTitle(ConstructGroupPath(m_group_directory, m_group_filename), m_group_filename)
        PopulateGUI()
        ' The list was cleared in place, so the grid is told that its rows went.
        Me.dgClients.CurrencyManager.Refresh()

    End Sub

#End Region ' Methods - File 

#Region " Form Code - Menu - File - New Group"

    Private Sub itmNewGroup_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmNewGroup.Click

        Me.NewGroup()
    End Sub

#End Region ' Form Code - Menu - File - New Group

#Region " Form Code - Menu - File - Open Group "

    Private Sub itmOpenGroup_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmOpenGroup.Click

        Me.OpenGroup()
    End Sub

#End Region ' Form Code - Menu - File - Open Group 

#Region " Form Code - Menu - File - Close Group "

    Private Sub itmClose_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmClose.Click

        CloseGroup()
    End Sub

#End Region ' Form Code - Menu - File - Close Group 

#Region " Form Code - Menu - File - Setup Port - Event Handler "

    Private Sub itmSetupPort_Click _
        (ByVal sender As System.Object _
        , ByVal e As System.EventArgs) _
        Handles itmSetupPort.Click

        ' setup variables
        Dim SetupWorker As frmSetupPortWorker_Search
        Dim SetupDialog As frmProgress
        Dim SetupPort As frmSetupPort

        ' if com ports array does not exist - search for available COM ports
        If m_com_ports Is Nothing Then
            SetupWorker = New frmSetupPortWorker_Search("Setup Port")
            SetupDialog = New frmProgress(SetupWorker)
            SetupDialog.ShowDialog(Me)

            ' do not process worker results if cancelled
            If Not SetupWorker.TaskCancelled Then

                ' process task results
                If SetupWorker.TaskFailed Then
                    DisplayError("Setup Port Error", SetupWorker.ErrorMessage, SetupWorker.ErrorSuggestedAction)
                    Exit Sub
                End If
                ' Kept for the rest of the run and written to the ini on close, so later Setup
                ' Port calls skip the search.
                m_com_ports = SetupWorker.COMPorts

            End If
        End If

        ' setup port 
        SetupPort = New frmSetupPort(m_com_ports, m_com_port, m_connection_type, m_modem_initialisation_string)
        If SetupPort.ShowDialog(Me) = DialogResult.OK Then
            m_com_ports = SetupPort.COMPortsAvailable
            m_modem_initialisation_string = SetupPort.ModemInitialisationString
            ' The new device is created from the dialog's values before they are kept, so a
            ' type that CreateComDevice rejects keeps the previous connection type and port.
            ' The port list and modem string above are kept either way.
            If CreateComDevice(SetupPort.ConnectionType, SetupPort.COMPort) Then
                m_connection_type = SetupPort.ConnectionType
                m_com_port = SetupPort.COMPort
                UpdateGUI()
            End If
        End If

    End Sub

#End Region ' Form Code - Menu - File - Setup Port - Event Handler 

#Region " Methods - Print"

    Private Sub itmPageSetup_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmPageSetup.Click

        ' create and save the page settings
        Dim PageSetupDialog As New PageSetupDialog()

        ' print properties
        PageSetupDialog.PageSettings = New System.Drawing.Printing.PageSettings()
        PageSetupDialog.PageSettings.PaperSize = m_page_settings.PaperSize
        PageSetupDialog.PageSettings.PaperSource = m_page_settings.PaperSource
        PageSetupDialog.PageSettings.Landscape = m_page_settings.Landscape
        PageSetupDialog.PageSettings.Margins.Left = m_page_settings.Margins.Left
        PageSetupDialog.PageSettings.Margins.Right = m_page_settings.Margins.Right
        PageSetupDialog.PageSettings.Margins.Top = m_page_settings.Margins.Top
        PageSetupDialog.PageSettings.Margins.Bottom = m_page_settings.Margins.Bottom

        ' setup the metric information
        If RegionInfo.CurrentRegion.IsMetric Then
            ' In metric regions the margins are converted from hundredths of an inch to tenths
            ' of a millimetre before the dialog opens; for example, 100 becomes 254. The
            ' values returned on OK are stored without converting back.
            PageSetupDialog.PageSettings.Margins = PrinterUnitConvert.Convert(PageSetupDialog.PageSettings.Margins, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter)
        End If

        ' print the page settings dialog
        If PageSetupDialog.ShowDialog() = DialogResult.OK Then
            m_page_settings = PageSetupDialog.PageSettings
        End If

    End Sub

    Private Sub itmPrintFile_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmPrintFile.Click

        ' print out the file information
        Dim PrintDialog As New PrintDialog

        PrintDialog.Document = New docClientList( _
            m_group_filename, _
            ConstructGroupPath(m_group_directory, m_group_filename), _
            m_d_client_list, _
            m_page_settings)

        ' do printing operation
        If PrintDialog.ShowDialog() = DialogResult.OK Then
            PrintDialog.Document.Print()
        End If

    End Sub

    Private Sub itmPrintPreviewFile_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmPrintPreviewFile.Click

        ' show a print preview of the file information
        Dim PrintPreviewDialog As New PrintPreviewDialog()

        PrintPreviewDialog.Document = New docClientList( _
            m_group_filename, _
            ConstructGroupPath(m_group_directory, m_group_filename), _
            m_d_client_list, _
            m_page_settings)

        PrintPreviewDialog.WindowState = FormWindowState.Maximized
        PrintPreviewDialog.ShowDialog()

    End Sub

#End Region ' Methods - Print

#Region " Form Code - Menu - Exit "

    Private Sub itmExit_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmExit.Click

        ' close the form
        Me.Close()

    End Sub

#End Region ' Form Code - Menu - File - Exit 

#Region " Datagrid Processing "

    ''' <summary>
    ''' Grid row i is taken to be list item i. The result carries the source's connection
    ''' string.
    ''' </summary>
    Private Function dgClients_GetSelectedItems( _
        ByRef Source As DClientCollection) _
        As DClientCollection

        ' declare variables
        Dim Target As New DClientCollection(Source.ConnectionString)
        Dim SourceCounter As Integer

        ' select the items from the client source collection
        For SourceCounter = 0 To Source.Count - 1
            If dgClients.IsSelected(SourceCounter) Then
                Target.AddDItem(Source(SourceCounter))
            End If
        Next

        ' return the target collection
        Return Target

    End Function

    ''' <summary>
    ''' The worker gets a copy, so a cancelled or failed add leaves m_d_client_list as it was.
    ''' On success the worker's reloaded list replaces it and the new client's row is selected
    ''' by ID.
    ''' </summary>
    Private Sub dgClients_AddItem()

        ' declare variables
        Dim Worker As ClientWorker_Add
        Dim Dialog As frmProgress
        Dim NewClientCollection As New DClientCollection(m_d_client_list.ConnectionString)
        Dim ClientIndex As Integer

        ' assign new client collection from existing client collection as values
        ' have not been validated yet
        m_d_client_list.Copy(NewClientCollection)

        ' add an item
        Worker = New ClientWorker_Add("Add Client", ConstructGroupPath(m_group_directory, m_group_filename), NewClientCollection, String.Empty, True)
        Dialog = New Series_2000_Controls.frmProgress(Worker)
        Dialog.ShowDialog(Me)

        ' do not process worker results if cancelled
        If Worker.TaskCancelled Then
            Exit Sub
        Else
            If Worker.TaskFailed Then
                DisplayError("Add Client Error", Worker.ErrorMessage, Worker.ErrorSuggestedAction)
            Else

                ' redraw the datagrid
                m_d_client_list = Worker.OpenGroupWorker.ClientList
                PopulateGUI()

                ' look-up newly created client by iterating through the items looking for its ID
                ' then highlight in datagrid
                For ClientIndex = 0 To m_d_client_list.Count - 1
                    If m_d_client_list.Item(ClientIndex).ID = Worker.CreatedDClient.ID Then
                        dgClients.Select(ClientIndex)
                    End If
                Next

            End If
        End If

    End Sub

    ''' <summary>
    ''' Stamps DateModified only on rows the dialog changed, then saves them. On failure the
    ''' list is rolled back with RejectChanges and rebuilt with PopulateDList. The selected rows
    ''' are then reselected by ID and the grid repainted, which also reruns UpdateGUI.
    ''' </summary>
    Private Sub dgClients_EditSelectedItems()

        ' declare variables
        Dim SelectedItems As DClientCollection = dgClients_GetSelectedItems(m_d_client_list)
        Dim Dialog As frmClient
        Dim Worker As ClientWorker_Save
        Dim Item As DClient
        Dim ProgressDialog As frmProgress
        Dim ClientFinish, Client2Finish As Integer

        ' create the dialog
        If SelectedItems.Count = 1 Then
            Dialog = New frmClient("Edit Client", SelectedItems, m_d_client_list(dgClients.CurrentRowIndex))
        Else
            Dialog = New frmClient("Edit Clients", SelectedItems, m_d_client_list(dgClients.CurrentRowIndex))
        End If

        ' show the dialog - if ok result check if changes have been made, if yes, copy them to the administrator object
        If Dialog.ShowDialog() = DialogResult.OK Then

            ' update the time
            For Each Item In SelectedItems
                If Item.RowState = DataRowState.Modified Then
                    Item.DateModified = DateTime.Now
                End If
            Next

            ' save the changes
            Worker = New ClientWorker_Save("Save Group", ConstructGroupPath(m_group_directory, m_group_filename), m_d_client_list, SelectedItems)
            ProgressDialog = New Series_2000_Controls.frmProgress(Worker)
            ProgressDialog.ShowDialog(Me)
            If Worker.TaskFailed Then
                m_d_client_list.RejectChanges()
                m_d_client_list.PopulateDList()
                DisplayError("Edit Clients Error", Worker.ErrorMessage, Worker.ErrorSuggestedAction)
            End If

        End If

        ' update GUI
        For ClientFinish = 0 To m_d_client_list.Count - 1
            ' Every list row is compared with every selected item, so the cost is rows times
            ' selected items.
            For Client2Finish = 0 To SelectedItems.Count - 1
                If m_d_client_list(ClientFinish).ID = SelectedItems(Client2Finish).ID Then
                    dgClients.Select(ClientFinish)
                End If
            Next
        Next
        dgClients.Invalidate()

    End Sub

    Private Sub dgClients_DeleteSelectedItems()

        ' declare variables
        Dim NewClientCollection As New DClientCollection(m_d_client_list.ConnectionString)
        m_d_client_list.Copy(NewClientCollection)
        Dim ConfirmMessage As String
        ' Selection is read by row index against the copy, so it relies on Copy keeping the
        ' grid's order. SelectedItems then hold the copy's items, which are what the delete
        ' worker removes from NewClientCollection.
        Dim SelectedItems As DClientCollection = dgClients_GetSelectedItems(NewClientCollection)
        Dim Worker As ClientWorker_Delete
        Dim Dialog As frmProgress
        Dim TaskDescription As String

        ' prepare confirmation message
        If SelectedItems.Count = 1 Then
            ConfirmMessage = String.Format("Are you sure you want to delete the selected Client?")
        Else
            ConfirmMessage = String.Format("Are you sure you want to delete the {0} selected Clients?", SelectedItems.Count)
        End If

        ' confirm and delete selected Clients
        If frmDialog.Msgbox(ConfirmMessage, MsgBoxStyle.OkCancel, "Confirm Client Delete") = MsgBoxResult.Ok Then

            ' setup variables
            If SelectedItems.Count = 1 Then
                TaskDescription = "Delete Client"
            Else
                TaskDescription = "Delete Clients"
            End If

            ' setup worker
            Worker = New ClientWorker_Delete(TaskDescription, ConstructGroupPath(m_group_directory, m_group_filename), SelectedItems, NewClientCollection)
            Dialog = New Series_2000_Controls.frmProgress(Worker)
            Dialog.ShowDialog(Me)

            ' do not process worker results if cancelled
            If Not Worker.TaskCancelled Then

                ' update dialog
                m_d_client_list = NewClientCollection
                m_d_client_list.PopulateDList()
                ' Rebinding without PopulateGUI works because the new list has the same type,
                ' so the existing table style still matches. CurrencyManager.Refresh makes the
                ' grid pick up the changed row count.
                dgClients.DataSource = m_d_client_list
                Me.dgClients.CurrencyManager.Refresh()

            End If

            If Worker.TaskFailed Then
                DisplayError("Delete Clients Error", Worker.ErrorMessage, Worker.ErrorSuggestedAction)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens a second group file with the same connection settings and lets the user pick
    ''' clients from it. Those clients are cloned into the current group with a count of 1, the
    ''' argument CloneClient fills from ItemsToCreate. The current group changes only when the
    ''' clone task succeeds.
    ''' </summary>
    Private Sub ImportClients()

        ' declare variables
        Dim GroupPath, ConnectionString, tDirectoryName, tFilename As String
        Dim Worker As frmMainWorker_Open
        Dim Dialog As frmProgress
        Dim SelectView As OpenFileDialog = New OpenFileDialog()
        Dim ImportDialog As frmImport
        Dim CloneWorker As ClientWorker_Clone
        Dim SelectedItemsList As ArrayList
        Dim TaskDescription As String
        Dim Client As DClient
        Dim ClientsCreatedHashTable As Hashtable
        Dim ClientsWasCreated As DClient
        Dim ClientFinish As Integer

        ' setup select view information
        SelectView.Title = "Select Group to Import From"
        SelectView.Filter = DIALOG__DEFAULT_FILTER
        SelectView.RestoreDirectory = False

        ' see if a Group can be opened
        Select Case SelectView.ShowDialog

            Case DialogResult.OK

                ' setup path information
                tDirectoryName = Path.GetDirectoryName(SelectView.FileName)
                tFilename = Path.GetFileName(SelectView.FileName)
                GroupPath = ConstructGroupPath(tDirectoryName, tFilename)
                ConnectionString = ConstructConnectionString(tDirectoryName, tFilename)

                ' open the group 
                Worker = New frmMainWorker_Open("Open Group", GroupPath, ConnectionString)
                Dialog = New Series_2000_Controls.frmProgress(Worker)
                Dialog.ShowDialog(Me)

                ' do not process worker results if cancelled
                If Worker.TaskCancelled Then
                    Exit Sub
                End If
                If Worker.TaskFailed Then
                    DisplayError("Open Group Error", Worker.ErrorMessage, Worker.ErrorSuggestedAction)
                    Exit Sub
                End If

                ' select the client to clone
                ImportDialog = New frmImport("Select the Clients to Import", Worker.ClientList)
                If ImportDialog.ShowDialog(Me) = DialogResult.OK Then

                    ' convert to ArrayList for the database cloning rotuine 
                    SelectedItemsList = New ArrayList()
                    For Each Client In ImportDialog.SelectedClientList
                        SelectedItemsList.Add(Client)
                    Next

                    ' assign names
                    If ImportDialog.SelectedClientList.Count = 1 Then
                        TaskDescription = "Import Client"
                    Else
                        TaskDescription = "Import Clients"
                    End If

                    ' clone the client
                    CloneWorker = New ClientWorker_Clone(TaskDescription, ConstructGroupPath(m_group_directory, m_group_filename), _
                        SelectedItemsList, ImportDialog.ClientList, m_d_client_list, 1)
                    Dialog = New Series_2000_Controls.frmProgress(CloneWorker)
                    Dialog.ShowDialog(Me)

                    If CloneWorker.TaskCancelled Then

                        ' a cancel keeps what was saved
                        ShowSavedClients()

                    ElseIf CloneWorker.TaskFailed Then

                        ' display the error message
                        DisplayError("Import Client Error", CloneWorker.ErrorMessage, CloneWorker.ErrorSuggestedAction)

                    Else

                        ' save variables
                        m_d_client_list = CloneWorker.OpenGroupWorker.ClientList

                        ' lookup the client just created
                        ClientsCreatedHashTable = New Hashtable
                        For Each ClientsWasCreated In CloneWorker.ClientsCreated
                            ' Hashtable.Add throws on a repeated key, so ClientsCreated must
                            ' hold each ID once. Keys that are missing read back as Nothing in
                            ' the loop below.
                            ClientsCreatedHashTable.Add(ClientsWasCreated.ID, True)
                        Next

                        ' populate dlist
                        PopulateGUI()

                        ' look-up newly created client by iterating through the items looking for its ID
                        ' then highlight in datagrid
                        For ClientFinish = 0 To m_d_client_list.Count - 1
                            If ClientsCreatedHashTable.Item(m_d_client_list.Item(ClientFinish).ID) Is Nothing Then
                                ' don't do anything
                            Else
                                dgClients.Select(ClientFinish)
                            End If
                        Next

                    End If
                End If

            Case DialogResult.Cancel

                ' do nothing

        End Select

    End Sub

    ''' <summary>
    ''' After a cancelled clone or import: copies not yet saved are dropped from the list, and
    ''' the grid is told how many rows the list now holds.
    ''' </summary>
    Private Sub ShowSavedClients()

        m_d_client_list.RejectChanges()
        m_d_client_list.PopulateDList()
        PopulateGUI()
        dgClients.CurrencyManager.Refresh()

    End Sub

    ''' <summary>
    ''' Clones the current row ItemsToCreate times within the same group. m_d_client_list is
    ''' both source and target and is replaced by the worker's reloaded list on success. After a
    ''' cancel it keeps the copies that were saved.
    ''' </summary>
    Private Sub CloneClient()

        ' declare variables
        Dim Dialog As New frmClone("Clone Client")
        Dim Worker As ClientWorker_Clone
        Dim ProgressDialog As frmProgress
        Dim ClientCollection As ArrayList
        Dim ClientsCreated As Hashtable
        Dim ClientWasCreated As DClient
        Dim LoopIndex As Integer

        ' setup dialog
        If Dialog.ShowDialog(Me) = DialogResult.OK Then

            ' create Array for the database cloning rotuine
            ClientCollection = New ArrayList
            ' CurrentRowIndex is the single selected row, as UpdateGUI enables Clone only
            ' then.
            ClientCollection.Add(m_d_client_list(dgClients.CurrentRowIndex))

            ' clone the client
            Worker = New ClientWorker_Clone("Clone Client", ConstructGroupPath(m_group_directory, m_group_filename), _
                ClientCollection, m_d_client_list, m_d_client_list, Dialog.ItemsToCreate)
            ProgressDialog = New Series_2000_Controls.frmProgress(Worker)
            ProgressDialog.ShowDialog(Me)

            If Worker.TaskCancelled Then

                ' a cancel keeps what was saved
                ShowSavedClients()

            ElseIf Worker.TaskFailed Then

                ' display the error message
                DisplayError("Clone Client Error", Worker.ErrorMessage, Worker.ErrorSuggestedAction)

            Else

                ' save variables
                m_d_client_list = Worker.OpenGroupWorker.ClientList

                ' lookup the client just created
                ClientsCreated = New Hashtable
                For Each ClientWasCreated In Worker.ClientsCreated
                    ClientsCreated.Add(ClientWasCreated.ID, True)
                Next

                ' populate dlist
                PopulateGUI()

                ' look-up newly created client by iterating through the items looking for its ID
                ' then highlight in datagrid
                For LoopIndex = 0 To m_d_client_list.Count - 1
                    If ClientsCreated.Item(m_d_client_list.Item(LoopIndex).ID) Is Nothing Then
                        ' don't do anything
                    Else
                        dgClients.Select(LoopIndex)
                    End If
                Next

            End If

        End If

    End Sub

#End Region ' Datagrid Processing

#Region " Form Code - Menu - Client "

    Private Sub itmAdd_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmAdd.Click

        dgClients_AddItem()

    End Sub

    Private Sub itmEdit_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmEdit.Click

        dgClients_EditSelectedItems()

    End Sub

    Private Sub itmDelete_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmDelete.Click

        dgClients_DeleteSelectedItems()

    End Sub

    Private Sub itmPrintClient_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmPrintClient.Click

        ' setup variables
        Dim Worker As frmConfigWorker_Open
        Dim Dialog As frmProgress
        Dim PrintDialog As PrintDialog

        ' get the parameters
        Worker = New frmConfigWorker_Open("Print...", m_d_client_list.ConnectionString, m_d_client_list(dgClients.CurrentRowIndex))
        Dialog = New Series_2000_Controls.frmProgress(Worker)
        Dialog.ShowDialog(Me)

        ' do not process worker results if cancelled
        If Worker.TaskCancelled Then
            Exit Sub
        Else
            If Worker.TaskFailed Then
                DisplayError("Populate Configuration Parameters", Worker.ErrorMessage, Worker.ErrorSuggestedAction)
            Else
                PrintDialog = New PrintDialog
                PrintDialog.Document = New docClient(m_group_filename, ConstructGroupPath(m_group_directory, m_group_filename), Worker, m_page_settings)

                ' print the client
                If PrintDialog.ShowDialog() = DialogResult.OK Then
                    PrintDialog.Document.Print()
                End If
            End If
        End If

    End Sub

    Private Sub itmPrintPreviewClient_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmPrintPreviewClient.Click

        ' setup variables
        Dim Worker As frmConfigWorker_Open
        Dim Dialog As frmProgress
        Dim PrintPreviewDialog As PrintPreviewDialog

        ' get the parameters
        Worker = New frmConfigWorker_Open("Print Preview...", m_d_client_list.ConnectionString, m_d_client_list(dgClients.CurrentRowIndex))
        Dialog = New Series_2000_Controls.frmProgress(Worker)
        Dialog.ShowDialog(Me)

        ' do not process worker results if cancelled
        If Worker.TaskCancelled Then
            Exit Sub
        Else
            If Worker.TaskFailed Then
                DisplayError("Populate Configuration Parameters", Worker.ErrorMessage, Worker.ErrorSuggestedAction)
            Else
                PrintPreviewDialog = New PrintPreviewDialog()
                PrintPreviewDialog.Document = New docClient(m_group_filename, ConstructGroupPath(m_group_directory, m_group_filename), Worker, m_page_settings)
                PrintPreviewDialog.WindowState = FormWindowState.Maximized
                PrintPreviewDialog.ShowDialog()
            End If
        End If
    End Sub

    Private Sub itmImport_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmImport.Click

        ImportClients()

    End Sub

    Private Sub itmClone_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmClone.Click

        CloneClient()

    End Sub

#End Region ' Form Code - Menu - Client

#Region " Methods - Interconnect "

    ''' <summary>
    ''' Raised by m_config_form with a client ID and time. The form sits in a WithEvents field,
    ''' so this handler attaches when the form is assigned. Only the first client with a
    ''' matching ID is updated, and an UPDATE_FAILED result is reported as a failed update of the
    ''' group file.
    ''' </summary>
    Private Sub m_config_form_ConfigModified(ByVal ClientID As Integer, ByVal DateModified As DateTime) _
        Handles m_config_form.ConfigModified

        ' setup variables
        Dim FoundClient As DClient
        Dim UpdateStatus As DCollectionBase.UpdateEnum

        ' find the object and update the date modified
        For Each FoundClient In m_d_client_list
            If FoundClient.ID = ClientID Then
                FoundClient.DateModified = DateModified

                ' save the changes
                UpdateStatus = m_d_client_list.SaveChanges()
                If UpdateStatus = DCollectionBase.UpdateEnum.UPDATE_FAILED Then
                    DisplayError("Update Group", String.Format("Cannot Update Group {0}", """" & m_group_filename & """"), "Please make sure that the file is not read-only")
                End If
                Exit For

            End If
        Next

    End Sub

    ''' <summary>
    ''' Loads all pack parameters for the current row before the config form opens. The
    ''' selection is recorded first and restored by ID afterwards.
    ''' </summary>
    Private Sub ConfigureInterconnect()

        ' setup variables
        Dim SelectedClientList As DClientCollection = dgClients_GetSelectedItems(m_d_client_list)
        Dim Worker As frmConfigWorker_Open
        Dim Dialog As frmProgress
        Dim ClientFinish, Client2Finish As Integer

        ' get the global parameters
        Worker = New frmConfigWorker_Open("Interconnect Configuration", m_d_client_list.ConnectionString, m_d_client_list(dgClients.CurrentRowIndex))
        Dialog = New Series_2000_Controls.frmProgress(Worker)
        Dialog.ShowDialog(Me)

        ' do not process worker results if cancelled
        If Not Worker.TaskCancelled Then
            If Worker.TaskFailed Then
                DisplayError("Populate Configuration Parameters", Worker.ErrorMessage, Worker.ErrorSuggestedAction)
            Else

                ' create the config form with current data
                m_config_form = New frmConfig("Interconnect Configuration", m_ini_manager, m_d_client_list.ConnectionString, m_d_client_list(dgClients.CurrentRowIndex), Worker.SystemSettingsList, Worker.BarredPrefixList, Worker.TollFreePrefixList, Worker.STDPrefixList, Worker.ALEPhoneAccessList, Worker.ALETxcvrAccessList, Worker.ChannelList, Worker.ScanTableElementList, Worker.PresetNumberList, Worker.PhoneAccessList, Worker.TxcvrAccessList, Worker.SecureKeyList)
                m_config_form.ShowDialog(Me)
            End If
        End If

        ' update GUI
        For ClientFinish = 0 To m_d_client_list.Count - 1
            For Client2Finish = 0 To SelectedClientList.Count - 1
                If m_d_client_list(ClientFinish).ID = SelectedClientList(Client2Finish).ID Then
                    dgClients.Select(ClientFinish)
                End If
            Next
        Next
        dgClients.Invalidate()

    End Sub

    Private Sub ResetBilling()

        ' setup variables
        Dim ConfirmationMessage As String
        Dim Worker As ClientWorker_Reset
        Dim Dialog As frmProgress
        Dim ErrorMessage As String = Nothing
        Dim ErrorDetails() As String = Nothing

        ' ensure we have a com transport selected
        If m_com_transport Is Nothing Then
            DisplayError("Reset Billing Error", "No Connection Type Selected", "Select a Connection Type from the File -> Setup Port menu")
            Exit Sub
        ElseIf Not m_com_transport.ValidateTransport(ErrorMessage, ErrorDetails) Then
            DisplayError("Reset Billing Error", ErrorMessage, ErrorDetails)
            Exit Sub
        End If

        ' confirm the log has to be removed
        ConfirmationMessage = "Are you sure you want to Remove all Billing Data from the Interconnect's memory?" & vbCrLf
        ConfirmationMessage += vbCrLf
        ConfirmationMessage += "WARNING - ALL THE DATA USED FOR BILLING WILL BE LOST"
        ' DefaultButton2 makes Cancel the default button, so pressing Enter on this prompt
        ' does not erase the billing data.
        If frmDialog.Msgbox(ConfirmationMessage, MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton2, "Confirm Reset Billing") = MsgBoxResult.Ok Then

            ' issue command to Interconnect
            Worker = New ClientWorker_Reset("Reset Billing", m_com_transport)
            ' The transport polls this delegate to learn of cancellation. It is pointed at the
            ' new worker before the progress dialog starts, because one transport is shared by
            ' every comms task.
            m_com_transport.SetTaskCancelledDelegate(New ComTransport.TaskCancelledDelegate(AddressOf Worker.IsTaskCancelled))
            Dialog = New Series_2000_Controls.frmProgress(Worker)
            Dialog.ShowDialog(Me)

            ' inform user that an error has occurred
            If Not Worker.TaskCancelled Then
                If Worker.TaskFailed Then
                    DisplayError("Reset Billing Error", Worker.ErrorMessage, Worker.ErrorSuggestedAction)
                End If
            End If

        End If

    End Sub

    Private Sub DownloadBilling()

        ' setup variables
        Dim Worker As ClientWorker_Billing
        Dim Dialog As frmProgress
        Dim ErrorMessage As String = Nothing
        Dim ErrorDetails() As String = Nothing

        ' check to see if we have a com transport selected 
        If m_com_transport Is Nothing Then
            DisplayError("Download Billing Error", "No Connection Type Selected", "Select a Connection Type from the File -> Setup Port menu")
            Exit Sub
        ElseIf Not m_com_transport.ValidateTransport(ErrorMessage, ErrorDetails) Then
            DisplayError("Download Billing Error", ErrorMessage, ErrorDetails)
            Exit Sub
        End If

        ' try to get the billing data
        Worker = New ClientWorker_Billing("Download Billing", ConstructGroupPath(m_group_directory, m_group_filename), m_com_transport)
        m_com_transport.SetTaskCancelledDelegate(New ComTransport.TaskCancelledDelegate(AddressOf Worker.IsTaskCancelled))
        Dialog = New Series_2000_Controls.frmProgress(Worker)
        Dialog.ShowDialog(Me)

        ' do not process worker results if cancelled
        If Worker.TaskCancelled Then
            Exit Sub
        End If

        ' process critical results
        If Worker.TaskFailed Then
            DisplayError("Download Billing Error", Worker.ErrorMessage, Worker.ErrorSuggestedAction)
        ElseIf Worker.WarningList.Count > 0 Then
            DisplayError("Download Billing Warning", Worker.ConstructWarningMessage(), Nothing)
        End If

    End Sub

    ''' <summary>
    ''' The download works on a copy of the list and receives into the client at
    ''' CurrentRowIndex. Only on success does the worker's list replace m_d_client_list, and
    ''' only that client is then selected.
    ''' </summary>
    Private Sub DownloadClient()

        ' setup variables
        Dim ErrorMessage As String = Nothing
        Dim ErrorDetails() As String = Nothing
        Dim ClientFinish As Integer

        ' ensure we have a com transport selected
        If Not m_com_transport.ValidateTransport(ErrorMessage, ErrorDetails) Then
            DisplayError("Download Client Error", ErrorMessage, ErrorDetails)
            Exit Sub

        Else

            ' assign variables
            Dim Worker As ClientWorker_Download
            Dim Dialog As frmProgress
            Dim TempDLists As New DClientCollection(m_d_client_list.ConnectionString)
            Dim ClientsUploaded As Hashtable

            ' create and copy into a new dlist as a client should not fail when 
            ' it is sent to the Interconnect, yet may fail when downloaded (as not
            ' all parameters may be set) which will cause the other records to be rolled back
            m_d_client_list.Copy(TempDLists)

            ' download the client 
            Worker = New ClientWorker_Download( _
                "Download Client", _
                ConstructGroupPath(m_group_directory, m_group_filename), _
                TempDLists, _
                dgClients.CurrentRowIndex, _
                m_com_transport)
            m_com_transport.SetTaskCancelledDelegate(New ComTransport.TaskCancelledDelegate(AddressOf Worker.IsTaskCancelled))
            Dialog = New Series_2000_Controls.frmProgress(Worker)
            Dialog.ShowDialog(Me)

            ' do not process worker results if cancelled
            If Worker.TaskCancelled Then
                Exit Sub
            End If

            ' process worker results
            If Worker.TaskFailed Then

                ' end user that an error has occurred
                ' as the worker raises an exception if it fails, the database will have been rolled back
                DisplayError("Download Client Error", Worker.ErrorMessage, Worker.ErrorSuggestedAction)

            Else

                ' update variables
                m_d_client_list = Worker.ClientList

                ' lookup the ClientId(s) that was created
                ClientsUploaded = New Hashtable
                ClientsUploaded.Add(Worker.Client.ID, True)

                ' update the GUI
                PopulateGUI()

                ' iterate though datgrid and compare the values with the ClientId(s)
                ' then highlight in datagrid
                For ClientFinish = 0 To m_d_client_list.Count - 1
                    If ClientsUploaded.Item(m_d_client_list(ClientFinish).ID) Is Nothing Then
                        ' don't highlight
                    Else
                        dgClients.Select(ClientFinish)
                    End If
                Next

                ' display any warnings
                If Worker.WarningList.Count > 0 Then
                    DisplayError("Download Client Warning", Worker.ConstructWarningMessage(), Nothing)
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Dials the current row's client through the modem and sends its remote access PIN. On
    ''' success the grid stays disabled until DisconnectClient or a lost carrier enables it.
    ''' </summary>
    Private Sub ConnectClient()

        ' only a modem can connect
        If Not TypeOf m_com_transport Is ModemTransport Then
            Exit Sub
        End If

        ' setup variables
        Dim ErrorMessage As String = Nothing
        Dim ErrorDetails() As String = Nothing

        ' exit if we are not ready to connect
        If Not m_com_transport.ValidateTransport(ErrorMessage, ErrorDetails) Then
            DisplayError("Client Connect Error", ErrorMessage, ErrorDetails)
            Exit Sub

        Else

            ' assign variables
            Dim Client As DClient = m_d_client_list(dgClients.CurrentRowIndex)
            Dim Worker As ClientWorker_Connect
            Dim Dialog As frmConnect

            ' connect client
            Worker = New ClientWorker_Connect("Client Connect", m_com_port, m_com_transport, m_modem_initialisation_string, Client.PhoneNumber, String.Format("{0:D4}", Client.RemoteAccessPin))
            m_com_transport.SetTaskCancelledDelegate(New ComTransport.TaskCancelledDelegate(AddressOf Worker.IsTaskCancelled))
            Dialog = New frmConnect(Worker)
            Dialog.ShowDialog(Me)

            ' do not process worker results if cancelled
            If Not Worker.TaskCancelled Then
                If Worker.TaskFailed Then
                    DisplayError("Client Connect Error", Worker.ErrorMessage, Worker.ErrorSuggestedAction)
                Else

                    ' update the GUI
                    Me.Text &= String.Format(" - Connected to {0}", Client.Name)
                    dgClients.Enabled = False

                End If
            End If

        End If

        ' update GUI
        UpdateGUI()

    End Sub

    ''' <summary>
    ''' Only a modem transport can be disconnected; any other transport returns without touching
    ''' the GUI. frmMain_Closing also calls this.
    ''' </summary>
    Private Sub DisconnectClient()

        ' check if modem is connected - if not, we cannot disconnect
        If Not TypeOf m_com_transport Is ModemTransport Then
            Exit Sub
        End If


        ' setup variables
        Dim ErrorMessage As String = Nothing
        Dim ErrorDetails() As String = Nothing

        ' exit if we are not ready to disconnect
        If Not m_com_transport.ValidateTransport(ErrorMessage, ErrorDetails) Then
            DisplayError("Client Disconnect Error", ErrorMessage, ErrorDetails)
            Exit Sub

        Else

            ' assign variables
            Dim Worker As ClientWorker_Disconnect
            Dim Dialog As frmProgress

            ' disconnect client
            Worker = New ClientWorker_Disconnect("Client Disconnect", m_com_transport)
            m_com_transport.SetTaskCancelledDelegate(New ComTransport.TaskCancelledDelegate(AddressOf Worker.IsTaskCancelled))
            Dialog = New Series_2000_Controls.frmProgress(Worker)
            Dialog.ShowDialog(Me)

            ' do not process worker results if cancelled
            If Not Worker.TaskCancelled Then

                ' end user that an error has occurred
                ' the down does not need to be rolled back as all the data was just uploaded and a failure at this point
                ' relates to airtime and not the validity of the data
                If Worker.TaskFailed Then
                    DisplayError("Client Disconnect Error", Worker.ErrorMessage, Worker.ErrorSuggestedAction)
                Else

                    ' update the GUI
                    AssignTitle(ConstructGroupPath(m_group_directory, m_group_filename), m_group_filename)
                    ' The grid is re-enabled once the modem is hung up.
                    dgClients.Enabled = True

                End If

            End If

        End If

        ' update GUI
        UpdateGUI()

    End Sub

    ''' <summary>
    ''' The date and time chosen here are sent with the pack.
    ''' </summary>
    Private Sub UploadClient()

        ' setup variables
        Dim ErrorMessage As String = Nothing
        Dim ErrorDetails() As String = Nothing

        ' check to see if a com device exists
        If Not m_com_transport.ValidateTransport(ErrorMessage, ErrorDetails) Then

            ' check if there is a com object selected
            DisplayError("Upload Client Error", ErrorMessage, ErrorDetails)
            Exit Sub

        Else

            ' assign variables 
            Dim DateTimeDialog As frmDateTime = New frmDateTime("Select a Time/Date to Send")

            If DateTimeDialog.ShowDialog(Me) = DialogResult.OK Then

                ' assign variables 
                Dim Worker As ClientWorker_Upload
                Dim Dialog As frmProgress

                ' upload client
                Worker = New ClientWorker_Upload( _
                    "Upload Client", _
                    m_d_client_list.Item(dgClients.CurrentRowIndex), _
                    m_d_client_list.ConnectionString, _
                    m_com_transport, _
                    DateTimeDialog.DateTime)
                m_com_transport.SetTaskCancelledDelegate(New ComTransport.TaskCancelledDelegate(AddressOf Worker.IsTaskCancelled))
                Dialog = New Series_2000_Controls.frmProgress(Worker)
                Dialog.ShowDialog(Me)

                ' do not process worker results if cancelled
                If Worker.TaskCancelled Then
                    Exit Sub
                Else

                    ' end user that an error has occurred
                    ' do not need to rollback as process did not change the database
                    If Worker.TaskFailed Then
                        DisplayError("Upload Client Error", Worker.ErrorMessage, Worker.ErrorSuggestedAction)
                    End If

                    ' display any warnings
                    If Worker.WarningList.Count > 0 Then
                        DisplayError("Upload Client Warning", Worker.ConstructWarningMessage(), Nothing)
                    End If

                End If

            End If

        End If

    End Sub

#End Region ' Methods - Interconnect

#Region " Form Code - Menu - Interconnect - Configure"

    Private Sub itmConfig_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmConfig.Click

        ConfigureInterconnect()

    End Sub

#End Region ' Form Code - Menu - Interconnect - Configure

#Region " Form Code - Menu - Interconnect - Upload "

    Private Sub itmUpload_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmUpload.Click

        UploadClient()

    End Sub

#End Region ' Form Code - Menu - Interconnect - Upload 

#Region " Form Code - Menu - Interconnect - Download "

    Private Sub itmDownload_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmDownload.Click

        ' download the Client parameters
        DownloadClient()

    End Sub

#End Region ' Form Code - Menu - Interconnect - Download

#Region " Form Code - Menu - Interconnect - Comms - Connect "

    Private Sub itmConnect_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmConnect.Click

        ' connect a Client to the connect function
        ConnectClient()
    End Sub

#End Region ' Form Code - Menu - Interconnect - Comms - Connect 

#Region " Form Code - Menu - Interconnect - Comms - Disconnect "

    Private Sub itmDisconnect_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmDisconnect.Click

        ' disconnect the Client from the disconnect function
        DisconnectClient()

    End Sub

#End Region ' Form Code - Menu - Interconnect - Comms - Disconnect 

#Region " Form Code - Menu - Interconnect - Billing Data - Download Billing"

    Private Sub itmDownloadBilling_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmDownloadBilling.Click

        ' download the billing parameters
        DownloadBilling()

    End Sub

#End Region ' Form Code - Menu - Interconnect - Billing Data - Download Billing

#Region " Form Code - Menu - Interconnect - Billing Data - Reset Billing"

    Private Sub itmResetBilling_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmResetBilling.Click

        ' reset the billing data
        ResetBilling()

    End Sub

#End Region ' Form Code - Menu - Interconnect - Billing Data - Reset Billing

#Region " Form Code - Menu - Help - Help Topics "

    Private Sub itmHelpTopics_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles itmHelpTopics.Click

        ' ShowHelp cannot show .chm files directly due to security risks with Windows XP
        ' therefore as a work-around the help files are stored outside the .chm file

        ' setup variables
        Dim HelpFilename As String

        ' assign help file
        HelpFilename = String.Format("{0}\help\index.html", m_application_path)

        ' exit gracefully if the help file cannot be loaded
        Try
            ' Help.ShowHelp opens the HTML page; any exception is turned into an error dialog
            ' naming the file.
            Help.ShowHelp(Me, HelpFilename)
        Catch ex As Exception
            DisplayError("Help Topics", "Unable to Show Help", String.Format("Unable to open {0}", HelpFilename))
        End Try

    End Sub

#End Region ' Form Code - Menu - Help - Help Topics

#Region " Form Code - Menu - Help - About "

    Private Sub itmAbout_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles itmAbout.Click

        ' show the about box
        Dim Dialog As New frmAbout()
        Dialog.ShowDialog()

    End Sub

#End Region ' Form Code - Menu - Help - About

#Region " Form Code - Toolbar - Click "

    Private Sub tbMain_ButtonClick( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) _
        Handles tbMain.ButtonClick

        If e.Button Is btnNewGroup Then
            NewGroup()
        ElseIf e.Button Is btnOpenGroup Then
            OpenGroup()
        ElseIf e.Button Is btnAddClient Then
            dgClients_AddItem()
        ElseIf e.Button Is btnEditClient Then
            dgClients_EditSelectedItems()
        ElseIf e.Button Is btnDeleteClient Then
            dgClients_DeleteSelectedItems()
        ElseIf e.Button Is btnEditPack Then
            ConfigureInterconnect()
        ElseIf e.Button Is btnSendPack Then
            UploadClient()
        ElseIf e.Button Is btnReceivePack Then
            DownloadClient()
        End If

    End Sub

#End Region ' Form Code - Toolbar - Click

#Region " Form Code - Datagrid Handlers "

    Private Sub dgClients_DoubleClick( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles dgClients.DoubleClick

        ' Double-click opens the pack of the selected row, as Enter does, while Edit Pack is enabled.
        If itmConfig.Enabled Then
            ConfigureInterconnect()
        End If

    End Sub

    Private Sub dgClients_KeyDown( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles dgClients.KeyDown

        ' if we hit enter, then edit the highlighted field
        If e.KeyCode = Keys.Enter AndAlso itmConfig.Enabled Then
            ConfigureInterconnect()
        End If

    End Sub

    Private Sub dgClients_Paint( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.PaintEventArgs) _
        Handles dgClients.Paint

        ' update form code
        UpdateGUI()

    End Sub

#End Region ' Form Code - Datagrid Handlers

#Region " Methods - Com Port Handler "

    ''' <summary>
    ''' Closing is never cancelled here, so the form goes on to close and save settings even if
    ''' the disconnect fails or is cancelled.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles MyBase.Closing

        If TypeOf m_com_transport Is ModemTransport AndAlso CType(m_com_transport, ModemTransport).Connected Then
            DisconnectClient()
        End If

    End Sub

    ''' <summary>
    ''' Raised when the transport reports a lost connection. It restores the title and grid and
    ''' recomputes menu state, as DisconnectClient does after a normal hang-up.
    ''' </summary>
    Private Sub m_com_transport_Disconnected() _
        Handles m_com_transport.Disconnected

        frmDialog.Msgbox("Modem Connection has been lost", MsgBoxStyle.OkOnly, "Unexpected Comms")

        AssignTitle(ConstructGroupPath(m_group_directory, m_group_filename), m_group_filename)
        dgClients.Enabled = True
        UpdateGUI()

    End Sub

#End Region ' Methods - Com Port Handler

End Class
