Partial Class frmMain
    Inherits Series_2000_Controls.frmDialog

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents menuMain As System.Windows.Forms.MainMenu
    Friend WithEvents itmNewGroup As System.Windows.Forms.MenuItem
    Friend WithEvents itmOpenGroup As System.Windows.Forms.MenuItem
    Friend WithEvents itmSetupPort As System.Windows.Forms.MenuItem
    Friend WithEvents itmExit As System.Windows.Forms.MenuItem
    Friend WithEvents itmDownload As System.Windows.Forms.MenuItem
    Friend WithEvents itmUpload As System.Windows.Forms.MenuItem
    Friend WithEvents itmMFile As System.Windows.Forms.MenuItem
    Friend WithEvents itmClose As System.Windows.Forms.MenuItem
    Friend WithEvents itmMHelp As System.Windows.Forms.MenuItem
    Friend WithEvents itmAbout As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents itmAdd As System.Windows.Forms.MenuItem
    Friend WithEvents itmEdit As System.Windows.Forms.MenuItem
    Friend WithEvents itmDelete As System.Windows.Forms.MenuItem
    Friend WithEvents itmImport As System.Windows.Forms.MenuItem
    Friend WithEvents itmClone As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents itmMInterconnect As System.Windows.Forms.MenuItem
    Friend WithEvents itmConfig As System.Windows.Forms.MenuItem
    Friend WithEvents itmMClient As System.Windows.Forms.MenuItem
    Friend WithEvents dgClients As Series_2000_Controls.DataGrid
    Friend WithEvents tbMain As System.Windows.Forms.ToolBar
    Friend WithEvents btnNewGroup As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnOpenGroup As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnSeparator1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnAddClient As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnEditClient As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnDeleteClient As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnSeparator2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnEditPack As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnSeparator3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnSendPack As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnReceivePack As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents barMain As System.Windows.Forms.StatusBar
    Friend WithEvents itmDownloadBilling As System.Windows.Forms.MenuItem
    Friend WithEvents itmBillingData As System.Windows.Forms.MenuItem
    Friend WithEvents itmResetBilling As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents itmConnect As System.Windows.Forms.MenuItem
    Friend WithEvents itmDisconnect As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents panPortInfo As System.Windows.Forms.StatusBarPanel
    Friend WithEvents lblClientCountInfo As System.Windows.Forms.Label
    Friend WithEvents itmHelpTopics As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents itmPageSetup As System.Windows.Forms.MenuItem
    Friend WithEvents itmPrintFile As System.Windows.Forms.MenuItem
    Friend WithEvents itmPrintPreviewFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents itmPrintClient As System.Windows.Forms.MenuItem
    Friend WithEvents itmPrintPreviewClient As System.Windows.Forms.MenuItem
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.menuMain = New System.Windows.Forms.MainMenu()
        Me.itmMFile = New System.Windows.Forms.MenuItem()
        Me.itmNewGroup = New System.Windows.Forms.MenuItem()
        Me.itmOpenGroup = New System.Windows.Forms.MenuItem()
        Me.itmClose = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.itmSetupPort = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.itmPageSetup = New System.Windows.Forms.MenuItem()
        Me.itmPrintFile = New System.Windows.Forms.MenuItem()
        Me.itmPrintPreviewFile = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.itmExit = New System.Windows.Forms.MenuItem()
        Me.itmMClient = New System.Windows.Forms.MenuItem()
        Me.itmAdd = New System.Windows.Forms.MenuItem()
        Me.itmEdit = New System.Windows.Forms.MenuItem()
        Me.itmDelete = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.itmPrintClient = New System.Windows.Forms.MenuItem()
        Me.itmPrintPreviewClient = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.itmImport = New System.Windows.Forms.MenuItem()
        Me.itmClone = New System.Windows.Forms.MenuItem()
        Me.itmMInterconnect = New System.Windows.Forms.MenuItem()
        Me.itmConfig = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.itmUpload = New System.Windows.Forms.MenuItem()
        Me.itmDownload = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.itmConnect = New System.Windows.Forms.MenuItem()
        Me.itmDisconnect = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.itmBillingData = New System.Windows.Forms.MenuItem()
        Me.itmDownloadBilling = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.itmResetBilling = New System.Windows.Forms.MenuItem()
        Me.itmMHelp = New System.Windows.Forms.MenuItem()
        Me.itmHelpTopics = New System.Windows.Forms.MenuItem()
        Me.itmAbout = New System.Windows.Forms.MenuItem()
        Me.dgClients = New Series_2000_Controls.DataGrid()
        Me.tbMain = New System.Windows.Forms.ToolBar()
        Me.btnNewGroup = New System.Windows.Forms.ToolBarButton()
        Me.btnOpenGroup = New System.Windows.Forms.ToolBarButton()
        Me.btnSeparator1 = New System.Windows.Forms.ToolBarButton()
        Me.btnAddClient = New System.Windows.Forms.ToolBarButton()
        Me.btnEditClient = New System.Windows.Forms.ToolBarButton()
        Me.btnDeleteClient = New System.Windows.Forms.ToolBarButton()
        Me.btnSeparator2 = New System.Windows.Forms.ToolBarButton()
        Me.btnEditPack = New System.Windows.Forms.ToolBarButton()
        Me.btnSeparator3 = New System.Windows.Forms.ToolBarButton()
        Me.btnSendPack = New System.Windows.Forms.ToolBarButton()
        Me.btnReceivePack = New System.Windows.Forms.ToolBarButton()
        Me.panPortInfo = New System.Windows.Forms.StatusBarPanel()
        Me.barMain = New System.Windows.Forms.StatusBar()
        Me.lblClientCountInfo = New System.Windows.Forms.Label()
        CType(Me.dgClients, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panPortInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'menuMain
        '
        Me.menuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmMFile, Me.itmMClient, Me.itmMInterconnect, Me.itmMHelp})
        '
        'itmMFile
        '
        Me.itmMFile.Index = 0
        Me.itmMFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmNewGroup, Me.itmOpenGroup, Me.itmClose, Me.MenuItem4, Me.itmSetupPort, Me.MenuItem5, Me.itmPageSetup, Me.itmPrintFile, Me.itmPrintPreviewFile, Me.MenuItem2, Me.itmExit})
        Me.itmMFile.Text = "&File"
        '
        'itmNewGroup
        '
        Me.itmNewGroup.Index = 0
        Me.itmNewGroup.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.itmNewGroup.Text = "&New Group"
        '
        'itmOpenGroup
        '
        Me.itmOpenGroup.Index = 1
        Me.itmOpenGroup.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.itmOpenGroup.Text = "&Open Group..."
        '
        'itmClose
        '
        Me.itmClose.Index = 2
        Me.itmClose.Text = "&Close"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 3
        Me.MenuItem4.Text = "-"
        '
        'itmSetupPort
        '
        Me.itmSetupPort.Index = 4
        Me.itmSetupPort.Text = "&Setup Port"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 5
        Me.MenuItem5.Text = "-"
        '
        'itmPageSetup
        '
        Me.itmPageSetup.Index = 6
        Me.itmPageSetup.Text = "Pa&ge Setup..."
        '
        'itmPrintFile
        '
        Me.itmPrintFile.Index = 7
        Me.itmPrintFile.Text = "&Print..."
        '
        'itmPrintPreviewFile
        '
        Me.itmPrintPreviewFile.Index = 8
        Me.itmPrintPreviewFile.Text = "Print Pre&view..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 9
        Me.MenuItem2.Text = "-"
        '
        'itmExit
        '
        Me.itmExit.Index = 10
        Me.itmExit.Text = "E&xit"
        '
        'itmMClient
        '
        Me.itmMClient.Index = 1
        Me.itmMClient.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmAdd, Me.itmEdit, Me.itmDelete, Me.MenuItem7, Me.itmPrintClient, Me.itmPrintPreviewClient, Me.MenuItem9, Me.itmImport, Me.itmClone})
        Me.itmMClient.Text = "&Client"
        '
        'itmAdd
        '
        Me.itmAdd.Index = 0
        Me.itmAdd.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.itmAdd.Text = "&Add..."
        '
        'itmEdit
        '
        Me.itmEdit.Index = 1
        Me.itmEdit.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Me.itmEdit.Text = "&Edit..."
        '
        'itmDelete
        '
        Me.itmDelete.Index = 2
        Me.itmDelete.Shortcut = System.Windows.Forms.Shortcut.Del
        Me.itmDelete.Text = "&Delete"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 3
        Me.MenuItem7.Text = "-"
        '
        'itmPrintClient
        '
        Me.itmPrintClient.Index = 4
        Me.itmPrintClient.Text = "&Print..."
        '
        'itmPrintPreviewClient
        '
        Me.itmPrintPreviewClient.Index = 5
        Me.itmPrintPreviewClient.Text = "Print Pre&view..."
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 6
        Me.MenuItem9.Text = "-"
        '
        'itmImport
        '
        Me.itmImport.Index = 7
        Me.itmImport.Text = "&Import..."
        '
        'itmClone
        '
        Me.itmClone.Index = 8
        Me.itmClone.Text = "&Clone"
        '
        'itmMInterconnect
        '
        Me.itmMInterconnect.Index = 2
        Me.itmMInterconnect.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmConfig, Me.MenuItem1, Me.itmUpload, Me.itmDownload, Me.MenuItem8, Me.itmConnect, Me.itmDisconnect, Me.MenuItem3, Me.itmBillingData})
        Me.itmMInterconnect.Text = "&Interconnect"
        '
        'itmConfig
        '
        Me.itmConfig.Index = 0
        Me.itmConfig.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftE
        Me.itmConfig.Text = "&Edit..."
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.Text = "-"
        '
        'itmUpload
        '
        Me.itmUpload.Index = 2
        Me.itmUpload.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftS
        Me.itmUpload.Text = "&Send"
        '
        'itmDownload
        '
        Me.itmDownload.Index = 3
        Me.itmDownload.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftR
        Me.itmDownload.Text = "&Receive"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 4
        Me.MenuItem8.Text = "-"
        '
        'itmConnect
        '
        Me.itmConnect.Index = 5
        Me.itmConnect.Text = "&Connect"
        '
        'itmDisconnect
        '
        Me.itmDisconnect.Index = 6
        Me.itmDisconnect.Text = "&Disconnect"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 7
        Me.MenuItem3.Text = "-"
        '
        'itmBillingData
        '
        Me.itmBillingData.Index = 8
        Me.itmBillingData.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmDownloadBilling, Me.MenuItem6, Me.itmResetBilling})
        Me.itmBillingData.Text = "&Billing Data"
        '
        'itmDownloadBilling
        '
        Me.itmDownloadBilling.Index = 0
        Me.itmDownloadBilling.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftD
        Me.itmDownloadBilling.Text = "&Download..."
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 1
        Me.MenuItem6.Text = "-"
        '
        'itmResetBilling
        '
        Me.itmResetBilling.Index = 2
        Me.itmResetBilling.Text = "&Reset"
        '
        'itmMHelp
        '
        Me.itmMHelp.Index = 3
        Me.itmMHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmHelpTopics, Me.itmAbout})
        Me.itmMHelp.Text = "&Help"
        '
        'itmHelpTopics
        '
        Me.itmHelpTopics.Index = 0
        Me.itmHelpTopics.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.itmHelpTopics.Text = "&Help Topics"
        '
        'itmAbout
        '
        Me.itmAbout.Index = 1
        Me.itmAbout.Text = "&About"
        '
        'dgClients
        '
        Me.dgClients.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgClients.CaptionVisible = False
        Me.dgClients.DataMember = ""
        Me.dgClients.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgClients.Location = New System.Drawing.Point(0, 48)
        Me.dgClients.Name = "dgClients"
        Me.dgClients.RowHeadersVisible = False
        Me.dgClients.Size = New System.Drawing.Size(632, 360)
        Me.dgClients.TabIndex = 1
        '
        'tbMain
        '
        Me.tbMain.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.btnNewGroup, Me.btnOpenGroup, Me.btnSeparator1, Me.btnAddClient, Me.btnEditClient, Me.btnDeleteClient, Me.btnSeparator2, Me.btnEditPack, Me.btnSeparator3, Me.btnSendPack, Me.btnReceivePack})
        Me.tbMain.Divider = False
        Me.tbMain.DropDownArrows = True
        Me.tbMain.Location = New System.Drawing.Point(0, 0)
        Me.tbMain.Name = "tbMain"
        Me.tbMain.ShowToolTips = True
        Me.tbMain.Size = New System.Drawing.Size(634, 40)
        Me.tbMain.TabIndex = 0
        Me.tbMain.Wrappable = False
        '
        'btnNewGroup
        '
        Me.btnNewGroup.Text = "New Group"
        Me.btnNewGroup.ToolTipText = "Create a new Group"
        '
        'btnOpenGroup
        '
        Me.btnOpenGroup.Text = "Open Group"
        Me.btnOpenGroup.ToolTipText = "Open an existing Group"
        '
        'btnSeparator1
        '
        Me.btnSeparator1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'btnAddClient
        '
        Me.btnAddClient.Text = "Add Client"
        Me.btnAddClient.ToolTipText = "Add new Client entry"
        '
        'btnEditClient
        '
        Me.btnEditClient.Text = "Edit Client"
        Me.btnEditClient.ToolTipText = "Edit selected Client entries"
        '
        'btnDeleteClient
        '
        Me.btnDeleteClient.Text = "Delete Client"
        Me.btnDeleteClient.ToolTipText = "Delete selected Clients"
        '
        'btnSeparator2
        '
        Me.btnSeparator2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'btnEditPack
        '
        Me.btnEditPack.Text = "Edit Pack"
        Me.btnEditPack.ToolTipText = "Edit selected client transceiver pack"
        '
        'btnSeparator3
        '
        Me.btnSeparator3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'btnSendPack
        '
        Me.btnSendPack.Text = "Send Pack"
        Me.btnSendPack.ToolTipText = "Send selected pack to Interconnect"
        '
        'btnReceivePack
        '
        Me.btnReceivePack.Text = "Receive Pack"
        Me.btnReceivePack.ToolTipText = "Receive pack from Interconnect"
        '
        'barMain
        '
        Me.barMain.Location = New System.Drawing.Point(0, 411)
        Me.barMain.Name = "barMain"
        Me.barMain.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.panPortInfo})
        Me.barMain.ShowPanels = True
        Me.barMain.Size = New System.Drawing.Size(634, 22)
        Me.barMain.SizingGrip = False
        Me.barMain.TabIndex = 2
        '
        'lblClientCountInfo
        '
        Me.lblClientCountInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblClientCountInfo.Location = New System.Drawing.Point(416, 416)
        Me.lblClientCountInfo.Name = "lblClientCountInfo"
        Me.lblClientCountInfo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblClientCountInfo.Size = New System.Drawing.Size(208, 23)
        Me.lblClientCountInfo.TabIndex = 5
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(634, 433)
        Me.Controls.Add(Me.lblClientCountInfo)
        Me.Controls.Add(Me.barMain)
        Me.Controls.Add(Me.tbMain)
        Me.Controls.Add(Me.dgClients)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = True
        Me.Menu = Me.menuMain
        Me.MinimizeBox = True
        Me.Name = "frmMain"
        Me.ShowInTaskbar = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "2060 Remote Supervisory Software"
        CType(Me.dgClients, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panPortInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
