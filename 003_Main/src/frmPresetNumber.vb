' Dialog that edits the entry index and the preset number shared by a collection of preset
' numbers. The constructor stores the selection and a default item. Load fills both boxes from the
' default and disables each box whose value differs across the selection, also clearing the entry
' box. OK validates both enabled fields before writing either, then copies each enabled field to
' every selected item, so a disabled field leaves the items' own values alone.
Imports DAL
Public Class frmPresetNumber

    Public Sub New(ByVal Title As String, ByVal SelectedPresetNumberCollection As DPresetNumberCollection, ByVal DefaultPresetNumber As DPresetNumber)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.Text = Title

        m_d_presetnumber_list_selected = SelectedPresetNumberCollection
        m_d_presetnumber_default = DefaultPresetNumber

    End Sub

    Public Property Entry() As String
        Get
            Return Me.txtEntry.Text
        End Get
        Set(ByVal Value As String)
            Me.txtEntry.Text = Value
        End Set
    End Property

    Public Property PresetNumber() As String
        Get
            Return Me.txtPresetNumber.Text
        End Get
        Set(ByVal Value As String)
            Me.txtPresetNumber.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Width of the entry text; EntryAsString pads or cuts every entry to this length.
    ''' </summary>
    Private m_id_length As Integer = 2
    Private m_d_presetnumber_list_selected As DPresetNumberCollection
    Private m_d_presetnumber_default As DPresetNumber

    ''' <summary>
    ''' Formats an entry to exactly m_id_length characters: 7 becomes "07", while 123 is cut to its
    ''' first two characters, "12", rather than reduced in value.
    ''' </summary>
    Private Function EntryAsString(ByVal Value As Integer) As String
        EntryAsString = CType(Value, String)
        If EntryAsString.Length > Me.m_id_length Then
            EntryAsString = EntryAsString.Substring(0, Me.m_id_length)
        End If
        While EntryAsString.Length < Me.m_id_length
            EntryAsString = "0" & EntryAsString
        End While
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim d_presetnumber As DPresetNumber

        ' validate the entry
        If Me.txtEntry.Enabled Then
            Dim selectedpresetnumber As DPresetNumber
            For Each selectedpresetnumber In Me.m_d_presetnumber_list_selected
                If Not DPresetNumber.IsValid_Entry(Me.Entry) Then
                    Me.DisplayError("Configuration Error", "Invalid Entry Index")
                    Me.txtEntry.Focus()
                    Return
                End If
            Next
        End If

        '' validate the preset number
        If Me.txtPresetNumber.Enabled AndAlso Not DPresetNumber.IsValid_PresetNumber(Me.PresetNumber) Then
            ' Both checks come before any write, so a rejected preset number leaves the entries
            ' unchanged even when the entry itself was valid.
            Me.DisplayError("Configuration Error", "Invalid Preset Number", String.Format("Please Select a Preset Number between {0} and {1}", "0", "9999999999999999"))
            Me.txtPresetNumber.Focus()
            Return
        End If

        '' set the values for validated controls

        '' set the entry
        If Me.txtEntry.Enabled Then
            For Each d_presetnumber In Me.m_d_presetnumber_list_selected
                d_presetnumber.Entry = Me.Entry
            Next
        End If

        ' set the preset Number
        If Me.txtPresetNumber.Enabled Then
            For Each d_presetnumber In Me.m_d_presetnumber_list_selected
                d_presetnumber.Value = Me.PresetNumber
            Next
        End If

        ' flag OK for everyone else
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frmPresetNumber_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Dim p As New Point(e.X, e.Y)
        Dim c As Control = Me.GetChildAtPoint(p)
        ' Clicks on a disabled control reach the form, which then re-enables that control;
        ' txtEntry is excluded, so a cleared, mixed entry index cannot be turned back on from
        ' here.
        If Not c Is Nothing AndAlso c IsNot Me.txtEntry AndAlso Not c.Enabled Then
            c.Enabled = True
        End If
    End Sub

    Private Sub frmPresetNumber_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        '' entry
        Me.Entry = EntryAsString(Me.m_d_presetnumber_default.Entry)

        Dim d_presetnumber As DPresetNumber

        For Each d_presetnumber In Me.m_d_presetnumber_list_selected
            If d_presetnumber.Entry <> CType(Me.Entry, Double) Then
                Me.txtEntry.Text = String.Empty
                Me.txtEntry.Enabled = False
                Exit For
            End If
        Next

        ' preset number
        Me.PresetNumber = Me.m_d_presetnumber_default.Value

        ' The box stays enabled only when every selected value equals the default's; an empty
        ' selection leaves it enabled.
        For Each d_presetnumber In Me.m_d_presetnumber_list_selected
            If d_presetnumber.Value <> Me.PresetNumber Then
                Me.txtPresetNumber.Enabled = False
                Exit For
            End If
        Next

    End Sub

End Class
