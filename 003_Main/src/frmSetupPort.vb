' Lets the user pick a COM port, a connection type (RS232 or Modem) and a modem initialisation
' string, and returns the choices through read-only properties. The constructor stores the port
' list and current port, then fills and preselects the connection type. On Load, PopulateGUI
' builds the port combobox and a port-to-index map, which it uses to reselect the current port.
' Search runs a worker behind a modal progress form and, on success, replaces the port list and
' rebuilds the combobox. OK closes the dialog only when both comboboxes have a selection.
Imports Series_2000_Controls

Public Class frmSetupPort

#Region "Generated Code"

    Public Sub New(ByVal COMPorts As Integer(), ByVal COMPort As Integer, ByVal ConnectionType As String, ByVal ModemInitialisationString As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_com_ports = COMPorts
        m_com_port = COMPort

        cboConnectionType.Items.AddRange(ConnectionTypes)
        ' If the passed string matches neither entry, SelectedIndex stays -1, so ConnectionType
        ' returns Nothing and OK reports an error until the user picks one.
        Select Case ConnectionType
            ' The enum values 0 and 1 serve as indexes into ConnectionTypes and as combobox
            ' positions, so the enum, the array and the AddRange order must stay aligned.
            Case ConnectionTypes(eConnectionType.RS232)
                cboConnectionType.SelectedIndex = eConnectionType.RS232
            Case ConnectionTypes(eConnectionType.Modem)
                cboConnectionType.SelectedIndex = eConnectionType.Modem
        End Select

        txtModemInitialisationString.Text = ModemInitialisationString
    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property COMPortsAvailable() As Integer()
        Get
            Return m_com_ports
        End Get
    End Property

    Public ReadOnly Property COMPort() As Integer
        Get
            Return m_com_port
        End Get
    End Property

    Public ReadOnly Property ConnectionType() As String
        Get
            If cboConnectionType.SelectedIndex = -1 Then Return Nothing
            Return ConnectionTypes(cboConnectionType.SelectedIndex)
        End Get
    End Property

    Public ReadOnly Property ModemInitialisationString() As String
        Get
            Return txtModemInitialisationString.Text
        End Get
    End Property

#End Region

#Region " Members "

    Private Sub PopulateGUI()

        ' re-initialise hash tables
        m_comport_to_cboindex_hash = New Hashtable()

        ' clear all existing items from combobox
        cboCOMPort.Items.Clear()

        ' repopulate the combobox with the current comports
        If m_com_ports IsNot Nothing Then
            Dim i As Integer
            ' The port number is the Hashtable key, so a duplicate number in m_com_ports would
            ' make Hashtable.Add throw.
            For i = 0 To m_com_ports.Length - 1

                ' calc text for combobox item
                Dim text As String = String.Format("{0} {1}", PREFIX_COMM_STRING, m_com_ports(i))

                ' add one item
                cboCOMPort.Items.Add(text)

                ' add combobox index to cache
                m_comport_to_cboindex_hash.Add(m_com_ports(i), i)
            Next i

            ' set dropdown message to cached index
            ' this does a reverse-lookup of comport to cbo index
            If m_comport_to_cboindex_hash(m_com_port) Is Nothing Then
                ' The Hashtable indexer returns Nothing for a missing key. For example, ports {1,
                ' 3, 4} with current port 3 select index 1, while current port 2 leaves the
                ' combobox with no selection.
                cboCOMPort.SelectedIndex = -1
            Else
                cboCOMPort.SelectedIndex = CInt(m_comport_to_cboindex_hash(m_com_port))
            End If
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' validate data
        Dim errors As ConfigErrorCollection = New ConfigErrorCollection()

        ' check com port settings
        If cboCOMPort.SelectedIndex = -1 Then
            errors.Add(New ConfigError(Nothing, "Invalid " + lblCOMPort.Text, Nothing))
        End If

        ' check connection type
        Select Case cboConnectionType.SelectedIndex
            Case eConnectionType.RS232, eConnectionType.Modem
                ' no fields required to be set

            Case -1
                errors.Add(New ConfigError(Nothing, "Invalid " + lblConnectionType.Text, Nothing))
        End Select

        ' collate errors, or close
        If errors.Count > 0 Then
            ' msg starts as Nothing, and VB string concatenation treats it as empty, so the result
            ' is each error message on its own line.
            Dim msg As String
            Dim i As Integer
            For i = 0 To (errors.Count - 1)
                msg += String.Format("{0}", errors(i).ErrorMessage)
                msg += vbNewLine
            Next i

            DisplayError("Configuration Error", msg, Nothing)

        Else
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub cboCOMPort_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCOMPort.SelectedIndexChanged
        ' This keeps m_com_port in step with the selection so COMPort returns the latest choice.
        ' It relies on the combobox items being in the same order as m_com_ports.
        m_com_port = m_com_ports(cboCOMPort.SelectedIndex)
    End Sub

    Private Sub frmSetupPort_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateGUI()
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        ' create searchPorts worker
        Dim w_comports As frmSetupPortWorker_Search = New frmSetupPortWorker_Search(Me.Text)

        ' launch worker and display modal progress form
        Dim f As frmProgress = New frmProgress(w_comports)
        ' ShowDialog blocks until the progress form closes, and the worker's flags and results are
        ' read only after that.
        f.ShowDialog(Me)

        ' if task was not cancelled
        If w_comports.TaskCancelled = False Then

            ' if task failed
            If w_comports.TaskFailed Then
                DisplayError(Me.Text & " Error", w_comports.ErrorMessage, w_comports.ErrorSuggestedAction)
            Else
                ' else task success

                ' get comports
                m_com_ports = w_comports.COMPorts

                ' repopulate form
                PopulateGUI()

                ' auto set first comport (if exists)
                If cboCOMPort.SelectedIndex = -1 AndAlso m_com_ports.Length > 0 Then
                    cboCOMPort.SelectedIndex = 0
                End If
            End If
        End If
    End Sub

    ' when combobox selected index changes
    Private Sub cboConnectionType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboConnectionType.SelectedIndexChanged
        ' update form appropriately
        Select Case cboConnectionType.SelectedIndex
            Case eConnectionType.RS232
                ' For RS232 the initialisation string fields are only disabled, so the text is
                ' kept and ModemInitialisationString still returns it.
                lblModemInitialisationString.Enabled = False
                txtModemInitialisationString.Enabled = False
            Case eConnectionType.Modem
                lblModemInitialisationString.Enabled = True
                txtModemInitialisationString.Enabled = True
        End Select
    End Sub

#End Region

    Private m_com_port As Integer
    ''' <summary>
    ''' The entry order matches eConnectionType, and ConnectionType returns these strings by
    ''' combobox index.
    ''' </summary>
    Private ConnectionTypes() As String = New String() {"RS232", "Modem"}
    Private Enum eConnectionType
        RS232
        Modem
    End Enum
    Private Const PREFIX_COMM_STRING As String = "COM"

    ' com port search
    Private m_com_ports() As Integer

    ''' <summary>
    ''' PopulateGUI rebuilds this map on each call, mapping each port number to its combobox index
    ''' for the reverse lookup.
    ''' </summary>
    Private m_comport_to_cboindex_hash As Hashtable
End Class
