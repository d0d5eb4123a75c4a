' Dialog for adding one channel, or for editing one or several channels at once: it shows the
' fields of a default channel and writes the accepted values back to every channel in the selected
' collection. On load, each spinner gets its limits and every field is filled from the default
' channel. Any field on which a selected channel differs from the default is then disabled.
' Radio-button groups record the Name of their checked button, and the Power, Antenna and
' SelcallType properties map those names to and from the DAL enums. Clicking a disabled field
' enables it, and btnOK_Click validates and then writes only the fields that are enabled.
Option Explicit On
Option Strict On

Imports DAL.DChannel

''' <summary>
''' Frequencies are held in kHz by the spinners and exchanged in Hz through the properties, so
''' callers and the DAL validators work in Hz.
''' </summary>
Public Class frmChannel

#Region " Constructor "
    '***************************************************************************
    ' frmChannel
    '
    ' Constructor
    '
    ' Parameters
    '   Title               - Form Title
    '   Mode                - Add or Edit Mode
    '   ChannelCollection   - Collection of channels
    '   SelectedChannel     - Collection of channels selected for edit
    '   DefaultChannel      - Default Channel
    '
    '***************************************************************************
    Public Sub New(ByVal Title As String, ByVal Mode As ModeEnum, ByVal ChannelCollection As DAL.DChannelCollection, ByVal SelectedChannelCollection As DAL.DChannelCollection, ByVal DefaultChannel As DAL.DChannel)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.Text = Title
        ' m_mode only changes behaviour in numRxFrequency_TextChanged, where adding makes the Tx
        ' frequency follow the Rx frequency.
        m_mode = Mode
        ' The full list is only read by the duplicate channel-number check in btnOK_Click.
        m_d_channel_list = ChannelCollection
        ' These are the channels that btnOK_Click writes to, and the channels compared against the
        ' default in frmChannel_Load to decide which fields start disabled.
        m_d_channel_list_selected = SelectedChannelCollection
        ' Every field is first filled from this channel, which is only read here and is not itself
        ' written to unless it is also in the selected collection.
        m_d_channel_default = DefaultChannel

    End Sub
#End Region

#Region " Enums "
    '***************************************************************************
    ' ModeEnum
    '
    ' Mode enumeration
    '***************************************************************************
    Public Enum ModeEnum
        ''' <summary>
        ''' Add and edit mode; this differs from the channel's operating mode, which the Mode
        ''' property exchanges as DAL.DChannel.ModeEnum.
        ''' </summary>
        MODE_ADD    ' Add new channel
        MODE_EDIT   ' Edit existing channel
    End Enum
#End Region

#Region " Properties "
    '***************************************************************************
    ' ChannelNumber
    '
    ' Channel Number
    '***************************************************************************
    Public Property ChannelNumber() As Integer
        Get
            ' CInt rounds the Decimal to the nearest integer, with halves going to the even
            ' neighbour.
            Return CInt(numChannelNumber.Value)
        End Get
        Set(ByVal Value As Integer)
            numChannelNumber.Value = CDec(Value)
        End Set
    End Property

    '***************************************************************************
    ' RxFrequency
    '
    ' Rx Frequency in Hz
    '***************************************************************************
    Public Property RxFrequency() As Integer
        Get
            ' Converts the kHz shown to Hz; for example, a spinner value of 2182.5 gives 2182.5 *
            ' 1000 = 2182500.
            Return CInt(numRxFrequency.Value * CDec(1000))
        End Get
        Set(ByVal Value As Integer)
            ' The division is floating point, so 2182500 / 1000 gives 2182.5 kHz rather than a
            ' truncated 2182.
            numRxFrequency.Value = CDec(Value / 1000)
        End Set
    End Property

    '***************************************************************************
    ' TxFrequency
    '
    ' Tx Frequency in Hz
    '***************************************************************************
    Public Property TxFrequency() As Integer
        Get
            Return CInt(numTxFrequency.Value * CDec(1000))
        End Get
        Set(ByVal Value As Integer)
            numTxFrequency.Value = CDec(Value / 1000)
        End Set
    End Property

    '***************************************************************************
    ' Mode
    '
    ' Operating Mode
    '***************************************************************************
    Public Property Mode() As Integer
        Get
            ' This is a list index, not an enum, and it is -1 when nothing is selected.
            ' frmChannel_Load stores CInt of the DAL mode here and btnOK_Click casts it back, so
            ' the combo's item order must match the DAL.DChannel.ModeEnum values.
            Return cboMode.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            cboMode.SelectedIndex = Value
        End Set
    End Property

    '***************************************************************************
    ' Power
    '
    ' Power Setting
    '***************************************************************************
    Public Property Power() As PowerEnum
        Get
            ' Matches on the Name of the last checked button, so renaming a radio button makes
            ' this return POWER_UNDEFINED.
            Select Case m_power_selected
                Case "radLow"
                    Return PowerEnum.POWER_LOW
                Case "radMedium"
                    Return PowerEnum.POWER_MEDIUM
                Case "radHigh"
                    Return PowerEnum.POWER_HIGH
                Case Else
                    Return PowerEnum.POWER_UNDEFINED
            End Select
        End Get
        Set(ByVal Value As PowerEnum)
            ' PerformClick sends the selection through the same CheckedChanged handler as a user
            ' click. A value with no case, such as POWER_UNDEFINED, leaves the current selection unchanged.
            Select Case Value
                Case PowerEnum.POWER_LOW
                    radLow.PerformClick()
                Case PowerEnum.POWER_MEDIUM
                    radMedium.PerformClick()
                Case PowerEnum.POWER_HIGH
                    radHigh.PerformClick()
            End Select
        End Set
    End Property

    '***************************************************************************
    ' Antenna
    '
    ' Antenna Setting
    '***************************************************************************
    Public Property Antenna() As AntennaEnum
        Get
            ' This matches the stored button Name in the same way as Power, with ANT_UNDEFINED
            ' when no antenna button has been checked.
            Select Case m_antenna_selected
                Case "radAnt1"
                    Return AntennaEnum.ANT_1
                Case "radAnt2"
                    Return AntennaEnum.ANT_2
                Case Else
                    Return AntennaEnum.ANT_UNDEFINED
            End Select
        End Get
        Set(ByVal Value As AntennaEnum)
            ' ANT_UNDEFINED has no case here, so assigning it clicks nothing and keeps any earlier
            ' selection.
            Select Case Value
                Case AntennaEnum.ANT_1
                    radAnt1.PerformClick()
                Case AntennaEnum.ANT_2
                    radAnt2.PerformClick()
            End Select
        End Set
    End Property

    '***************************************************************************
    ' SelcallType
    '
    ' Selcall Format Type
    '***************************************************************************
    Public Property SelcallType() As SelcallTypeEnum
        Get
            ' SELCALLTYPE_UNDEFINED is returned until one of the three format buttons has been
            ' checked.
            Select Case m_selcallformat_selected
                Case "radInternational"
                    Return SelcallTypeEnum.SELCALLTYPE_INTERNATIONAL
                Case "radCCIR"
                    Return SelcallTypeEnum.SELCALLTYPE_CCIR
                Case "radOEM"
                    Return SelcallTypeEnum.SELCALLTYPE_OEM
                Case Else
                    Return SelcallTypeEnum.SELCALLTYPE_UNDEFINED
            End Select
        End Get
        Set(ByVal Value As SelcallTypeEnum)
            Select Case Value
                Case SelcallTypeEnum.SELCALLTYPE_INTERNATIONAL
                    radInternational.PerformClick()
                Case SelcallTypeEnum.SELCALLTYPE_CCIR
                    radCCIR.PerformClick()
                Case SelcallTypeEnum.SELCALLTYPE_OEM
                    radOEM.PerformClick()
            End Select
        End Set
    End Property
#End Region

#Region " Private Members "
    ''' <summary>
    ''' Set only by the constructor.
    ''' </summary>
    Private m_mode As ModeEnum                          ' Mode (Add/Edit)
    Private m_d_channel_list As DAL.DChannelCollection  ' Collection of channels
    Private m_d_channel_list_selected As DAL.DChannelCollection ' Collection of channels selected for edit
    Private m_d_channel_default As DAL.DChannel         ' Default channel
    ''' <summary>
    ''' These hold the Name of the checked radio button in each group. They stay Nothing until a
    ''' button is checked, and the getters then return the UNDEFINED values.
    ''' </summary>
    Private m_power_selected As String                  ' Power Radio Button Selected
    ''' <summary>
    ''' Read only by the Antenna getter.
    ''' </summary>
    Private m_antenna_selected As String                ' Antenna Radio Button Selected
    ''' <summary>
    ''' Read only by the SelcallType getter.
    ''' </summary>
    Private m_selcallformat_selected As String          ' Selcall Format Radio Button Selected
#End Region

#Region " Event - Rx Frequency Text Changed "
    '***************************************************************************
    ' numRxFrequency_TextChanged
    '
    ' If adding a new channel set the Tx Frequency to the same as the Rx
    ' Frequency.
    '***************************************************************************
    Private Sub numRxFrequency_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numRxFrequency.TextChanged

        ' Val parses the leading number of the spinner text, so a partly typed value is copied as
        ' typed. In frmChannel_Load this fires when RxFrequency is set, but the TxFrequency
        ' assignment that follows overwrites it with the default channel's value.
        If m_mode = ModeEnum.MODE_ADD Then
            numTxFrequency.Value = CDec(Val(numRxFrequency.Text))
        End If

    End Sub
#End Region

#Region " Event - Power Checked Changed "
    '***************************************************************************
    ' grpPower_CheckedChanged
    '
    ' Store which power radio button has been selected
    '***************************************************************************
    Private Sub grpPower_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radHigh.CheckedChanged, radLow.CheckedChanged, radMedium.CheckedChanged

        ' The test on Checked skips the CheckedChanged raised for the button losing its check, so
        ' only the newly checked button's Name is stored.
        With CType(sender, Series_2000_Controls.RadioButton)

            If .Checked = True Then
                m_power_selected = .Name
            End If

        End With

    End Sub
#End Region

#Region " Event - Antenna Checked Changed "
    '***************************************************************************
    ' grpAntenna_CheckedChanged
    '
    ' Store which antenna radio button has been selected
    '***************************************************************************
    Private Sub grpAntenna_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radAnt1.CheckedChanged, radAnt2.CheckedChanged

        ' The same pattern as grpPower_CheckedChanged, storing the checked antenna button's Name
        ' for the Antenna getter.
        With CType(sender, Series_2000_Controls.RadioButton)

            If .Checked = True Then
                m_antenna_selected = .Name
            End If

        End With

    End Sub
#End Region

#Region " Event - Selcall Format Checked Changed "
    '***************************************************************************
    ' grpSelcallFormat_CheckedChanged
    '
    ' Store which Selcall Format radio button has been selected
    '***************************************************************************
    Private Sub grpSelcallFormat_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radInternational.CheckedChanged, radCCIR.CheckedChanged, radOEM.CheckedChanged

        ' The same pattern as grpPower_CheckedChanged, storing the checked format button's Name
        ' for the SelcallType getter.
        With CType(sender, Series_2000_Controls.RadioButton)

            If .Checked = True Then
                m_selcallformat_selected = .Name
            End If

        End With

    End Sub
#End Region

#Region " Event - OK Click "
    '***************************************************************************
    ' OK Click
    '***************************************************************************
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Validate Changes
        If numChannelNumber.Enabled = True Then

            ' IsValid_ChannelNumber and the CHANNELNUMBER limits come from DAL.DChannel through
            ' the Imports at the top.
            If IsValid_ChannelNumber(Me.ChannelNumber) = False Then
                DisplayError("Configuration Error", "Invalid Channel Number", String.Format("Please Select a Channel Number between {0} and {1}", CHANNELNUMBER_MIN, CHANNELNUMBER_MAX))
                numChannelNumber.Focus()
                Return
            Else
                ' Ensure Channel Number can only occur once in Collection
                If m_d_channel_list_selected.Count = 1 Then
                    ' Compares every channel in the full list with the typed number, using Is so
                    ' that the channel being edited does not count against itself. For example,
                    ' with channels numbered 1, 2 and 3 and the channel numbered 2 selected,
                    ' typing 3 fails, while keeping 2 passes.
                    Dim d_channel As DAL.DChannel
                    For Each d_channel In m_d_channel_list
                        If d_channel.ChannelNumber = Me.ChannelNumber Then
                            If (d_channel Is m_d_channel_list_selected(0)) = False Then
                                DisplayError("Configuration Error", "Invalid Channel Number", String.Format("Channel Number already exists"))
                                numChannelNumber.Focus()
                                Return
                            End If
                        End If
                    Next
                Else
                    ' Reached when the number field is enabled and the selected collection holds
                    ' none or several channels, because giving several channels one number would
                    ' duplicate it.
                    DisplayError("Configuration Error", "Invalid Channel Number", String.Format("Applying changes will result in Channel Number occurring more than once"))
                    numChannelNumber.Focus()
                    Return
                End If
            End If
        End If

        If numRxFrequency.Enabled = True Then
            ' The validator receives Hz, while the message below shows the spinner limits in kHz.
            If IsValid_RxFrequency(Me.RxFrequency) = False Then
                DisplayError("Configuration Error", "Invalid Rx Frequency", String.Format("Please Select a Frequency between {0} and {1}", 500.0, 30000.0))
                numRxFrequency.Focus()
                Return
            End If
        End If

        If numTxFrequency.Enabled = True Then
            If IsValid_TxFrequency(Me.TxFrequency) = False Then
                DisplayError("Configuration Error", "Invalid Tx Frequency", String.Format("Please Select a Frequency between {0} and {1}", 1600.0, 30000.0))
                numTxFrequency.Focus()
                Return
            End If
        End If

        If cboMode.Enabled = True Then
            ' The combo index is cast to the DAL mode enum, so an index of -1 from an empty
            ' selection is passed on as that value.
            If IsValid_Mode(CType(Me.Mode, DAL.DChannel.ModeEnum)) = False Then
                DisplayError("Configuration Error", "Invalid Mode", String.Format("Please Select a Mode"))
                cboMode.Focus()
                Return
            End If
        End If

        ' The whole group's Enabled flag decides whether power is checked; frmChannel_Load
        ' disables it when the selected channels disagree.
        If grpPower.Enabled = True Then
            ' Power returns POWER_UNDEFINED when no button has been checked, and that value is
            ' what this validator sees.
            If DAL.DChannel.IsValid_PowerSelect(Me.Power) = False Then
                DisplayError("Configuration Error", "Invalid Power Setting", "Please Select a Power Setting")
                grpPower.Focus()
                Return
            End If
        End If

        If grpAntenna.Enabled = True Then
            If DAL.DChannel.IsValid_Antenna(Me.Antenna) = False Then
                DisplayError("Configuration Error", "Invalid Antenna Setting", "Please Select an Antenna Setting")
                grpAntenna.Focus()
                Return
            End If
        End If

        If grpSelcallFormat.Enabled = True Then
            If DAL.DChannel.IsValid_SelcallType(Me.SelcallType) = False Then
                DisplayError("Configuration Error", "Invalid Selcall Format", "Please Select a Selcall Type")
                grpSelcallFormat.Focus()
                Return
            End If
        End If

        ' Apply Changes
        If numChannelNumber.Enabled = True Then
            ' Writing starts only after every enabled field has passed, so a failed check returns
            ' without changing any channel. Each enabled field is written to every selected
            ' channel, and disabled fields keep each channel's own value.
            Dim d_channel As DAL.DChannel
            For Each d_channel In m_d_channel_list_selected
                d_channel.ChannelNumber = Me.ChannelNumber
            Next
        End If

        If numRxFrequency.Enabled = True Then
            Dim d_channel As DAL.DChannel
            For Each d_channel In m_d_channel_list_selected
                d_channel.RXFrequency = Me.RxFrequency
            Next
        End If

        If numTxFrequency.Enabled = True Then
            Dim d_channel As DAL.DChannel
            For Each d_channel In m_d_channel_list_selected
                d_channel.TXFrequency = Me.TxFrequency
            Next
        End If

        If cboMode.Enabled = True Then
            Dim d_channel As DAL.DChannel
            For Each d_channel In m_d_channel_list_selected
                d_channel.Mode = CType(Me.Mode, DAL.DChannel.ModeEnum)
            Next
        End If

        If grpPower.Enabled = True Then
            Dim d_channel As DAL.DChannel
            For Each d_channel In m_d_channel_list_selected
                d_channel.PowerSelect = Me.Power
            Next
        End If

        If grpAntenna.Enabled = True Then
            Dim d_channel As DAL.DChannel
            For Each d_channel In m_d_channel_list_selected
                d_channel.Antenna = Me.Antenna
            Next
        End If

        If grpSelcallFormat.Enabled = True Then
            Dim d_channel As DAL.DChannel
            For Each d_channel In m_d_channel_list_selected
                d_channel.SelcallType = Me.SelcallType
            Next
        End If

        ' Setting DialogResult reports acceptance to the caller; every early Return above leaves
        ' it unset.
        Me.DialogResult = DialogResult.OK

    End Sub
#End Region

#Region " Event - Mouse Down over form "
    '***************************************************************************
    ' frmChannel_MouseDown
    '
    ' Allow Editing a textbox inactive due to multiple channel editing
    '***************************************************************************
    Private Sub frmChannel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        ' e.X and e.Y are in the form's client coordinates, which is what GetChildAtPoint expects.
        ' Only direct children of the form are found, so a click inside a group box returns the
        ' group itself.
        Dim pt As New System.Drawing.Point(e.X, e.Y)
        Dim child_control As Control
        child_control = Me.GetChildAtPoint(pt)

        If child_control Is Nothing = False Then
            ' A disabled control does not raise its own mouse events, so the click reaches the
            ' form instead. Any disabled child other than numChannelNumber is enabled here, after
            ' which btnOK_Click writes its shown value to every selected channel.
            If child_control Is numChannelNumber = False AndAlso child_control.Enabled = False Then
                If child_control Is numChannelNumber = True AndAlso m_d_channel_list_selected.Count > 1 Then
                    Return
                Else
                    child_control.Enabled = True
                End If
            End If
        End If

    End Sub
#End Region

#Region " Event - Form Load "
    '***************************************************************************
    ' frmChannel_Load
    '
    ' (Dis|En)able fields based on within a channel
    '***************************************************************************
    Private Sub frmChannel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Set Limits
        numChannelNumber.Minimum = CHANNELNUMBER_MIN
        ' The limits are set before any value is assigned below; the frequency limits are in kHz.
        numChannelNumber.Maximum = CHANNELNUMBER_MAX
        numRxFrequency.Minimum = 500
        numRxFrequency.Maximum = 30000
        numTxFrequency.Minimum = 1600
        numTxFrequency.Maximum = 30000

        ' Channel Number
        ChannelNumber = m_d_channel_default.ChannelNumber

        ' A single selected channel whose number differs from the default disables the field, and
        ' the loop stops at the first mismatch. The comparison uses the value read back from the
        ' spinner, not the raw default value.
        Dim d_channel As DAL.DChannel
        For Each d_channel In m_d_channel_list_selected
            If d_channel.ChannelNumber <> ChannelNumber Then
                numChannelNumber.Enabled = False
                Exit For
            End If
        Next

        ' Rx Frequency
        RxFrequency = m_d_channel_default.RXFrequency

        ' The same test for the Rx frequency, comparing Hz values through the RxFrequency
        ' property.
        For Each d_channel In m_d_channel_list_selected
            If d_channel.RXFrequency <> RxFrequency Then
                numRxFrequency.Enabled = False
                Exit For
            End If
        Next

        ' Tx Frequency
        TxFrequency = m_d_channel_default.TXFrequency

        ' The same test for the Tx frequency, comparing Hz values through the TxFrequency
        ' property.
        For Each d_channel In m_d_channel_list_selected
            If d_channel.TXFrequency <> TxFrequency Then
                numTxFrequency.Enabled = False
                Exit For
            End If
        Next

        ' Mode
        Mode = CInt(m_d_channel_default.Mode)

        ' Both sides are compared as integers because the Mode property is the combo index.
        For Each d_channel In m_d_channel_list_selected
            If CInt(d_channel.Mode) <> Mode Then
                cboMode.Enabled = False
                Exit For
            End If
        Next

        ' Power
        Power = m_d_channel_default.PowerSelect

        For Each d_channel In m_d_channel_list_selected
            ' If the default channel's power is undefined, nothing is clicked and Power stays POWER_UNDEFINED,
            ' so any channel with a set power disables the group.
            If d_channel.PowerSelect <> Power Then
                grpPower.Enabled = False
                Exit For
            End If
        Next

        ' Antenna
        Antenna = m_d_channel_default.Antenna

        ' If the default antenna is ANT_UNDEFINED, no button is clicked and Antenna reads
        ' ANT_UNDEFINED, so any selected channel with a set antenna disables the group.
        For Each d_channel In m_d_channel_list_selected
            If d_channel.Antenna <> Antenna Then
                grpAntenna.Enabled = False
                Exit For
            End If
        Next

        ' Selcall Type
        SelcallType = m_d_channel_default.SelcallType

        ' A mismatch disables the whole format group. btnOK_Click then neither validates nor
        ' writes it until a click on the form enables it again.
        For Each d_channel In m_d_channel_list_selected
            If d_channel.SelcallType <> SelcallType Then
                grpSelcallFormat.Enabled = False
                Exit For
            End If
        Next

    End Sub
#End Region
End Class
