''' <summary>
''' Dialogs that edit access settings for one or several items, seeding their controls from a
''' default item and comparing every selected item against it. When the selected items disagree on a
''' value, Load blanks that control (slot box disabled, combo index -1), and OK then leaves that
''' value untouched on every item. frmALEAccess applies slot and access level to a collection of ALE
''' items. frmAccess_MultiEdit reuses the frmAccess layout but disables the ID spinners, so only the
''' access level is applied across a collection. frmAccess_Edit loads one item's ID range and level
''' and only validates them.
''' </summary>
Public Class frmALEAccess
    Inherits Series_2000_Controls.frmDialog

#Region " Windows Form Designer generated code "

	''' <summary>
	''' Leaves the default item and selected list unset; only the three-argument constructor
	''' prepares the form for Load.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	''' <summary>
	''' The default item seeds the controls and supplies the access level names; the list is what OK
	''' writes to.
	''' </summary>
	Public Sub New(ByVal Title As String, _
    ByVal SelectedAccessList As DAL.DALEAccessCollectionBase, _
    ByVal DefaultALEAccessItem As DAL.DALEAccessItemBase)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.Text = Title
        m_d_access_list_selected = SelectedAccessList
        m_d_access_default = DefaultALEAccessItem
        ' Combo entries come from the default item in order, so a combo index is used directly as
        ' the access level value.
        Me.cboAccessLevel.Items.AddRange(m_d_access_default.AccessLevelString)
    End Sub

#End Region

	''' <summary>
	''' Raw text of the slot box; empty when the selected items' slots differ.
	''' </summary>
	Public Property Slot() As String
		Get
			Return txtSlot.Text
		End Get
		Set(ByVal Value As String)
			txtSlot.Text = Value
		End Set
	End Property

	''' <summary>
	''' The combo index; -1 means nothing chosen, which OK treats as leave the level unchanged.
	''' </summary>
	Public Property AccessLevel() As Integer
		Get
			Return cboAccessLevel.SelectedIndex
		End Get
		Set(ByVal Value As Integer)
			cboAccessLevel.SelectedIndex = Value
		End Set
	End Property

	''' <summary>
	''' Formats a number as exactly m_id_length characters: longer strings keep their leading
	''' characters and shorter ones are left-padded with zeros, so with length 2, 7 gives "07" and
	''' 123 gives "12".
	''' </summary>
	Private Function IDAsString(ByVal Value As Integer) As String
		Dim ReturnString As String

		' Implicit Integer-to-String conversion.
		ReturnString = Value
		'Trim to length
		If ReturnString.Length > m_id_length Then
			ReturnString = ReturnString.Substring(0, m_id_length)
		End If

		'Pad with zeroes
		While ReturnString.Length < m_id_length
			ReturnString = "0" & ReturnString
		End While

		Return ReturnString
	End Function

	''' <summary>
	''' Every check runs before any item is changed, so a failed check returns with the whole list
	''' untouched and the dialog still open.
	''' </summary>
	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		'Validate
		If txtSlot.Enabled Then
			For Each d_access As DAL.DALEAccessItemBase In m_d_access_list_selected
				If Not DAL.DALEAccessItemBase.IsValid_Slot(Slot()) Then
					DisplayError("Configuration Error", "Invalid Slot")
					txtSlot.Focus()
					Exit Sub
				End If
			Next
		End If

		' Level validity is asked of each item, so one item rejecting the level blocks the whole
		' edit.
		If cboAccessLevel.SelectedIndex <> -1 Then
			For Each d_access As DAL.DALEAccessItemBase In m_d_access_list_selected
                If Not d_access.IsValid_AccessLevel(AccessLevel) Then
					DisplayError("Configuration Error", "Invalid Access Level")
					cboAccessLevel.Focus()
					Exit Sub
				End If
			Next
		End If

		'Update values
		If txtSlot.Enabled Then
			For Each d_access As DAL.DALEAccessItemBase In m_d_access_list_selected
				d_access.Slot() = Slot()
			Next
		End If
        If cboAccessLevel.SelectedIndex <> -1 Then
            For Each d_access As DAL.DALEAccessItemBase In m_d_access_list_selected
                d_access.AccessLevel() = AccessLevel()
            Next
        End If

		' Setting DialogResult closes the modal dialog and reports OK to the caller.
		Me.DialogResult = DialogResult.OK
	End Sub

    Private Sub frmALEAccess_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With m_id_length 2, a default slot of 5 shows as "05", and each item's Slot is compared
        ' with that padded text.
        Slot() = IDAsString(m_d_access_default.Slot)
        For Each d_access As DAL.DALEAccessItemBase In m_d_access_list_selected
            If d_access.Slot <> Slot() Then
                txtSlot.Text = String.Empty
                ' Disabling the box is what tells the OK handler to leave slots alone.
                txtSlot.Enabled = False
                Exit For
            End If
        Next

        AccessLevel() = m_d_access_default.AccessLevel
		For Each d_access As DAL.DALEAccessItemBase In m_d_access_list_selected
            If d_access.AccessLevel <> AccessLevel() Then
				' Clearing the combo tells the OK handler to leave levels alone.
				cboAccessLevel.SelectedIndex = -1
				Exit For
			End If
		Next
	End Sub

	''' <summary>
	''' Number of characters IDAsString produces for a slot.
	''' </summary>
	Private m_id_length As Integer = 2
    Private m_d_access_list_selected As DAL.DALEAccessCollectionBase
    Private m_d_access_default As DAL.DALEAccessItemBase
End Class

''' <summary>
''' Applies one access level to a whole collection of access items; the ID range is not edited here.
''' </summary>
Public Class frmAccess_MultiEdit
	Inherits frmAccess

    Public Sub New(ByVal Title As String, _
    ByVal SelectedAccessList As DAL.DAccessCollectionBase, _
    ByVal DefaultAccessItem As DAL.DAccessItemBase)

        ' The base constructor stores the default item and fills the combo before this class keeps
        ' the list.
        MyBase.New(Title, DefaultAccessItem)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        m_d_access_list_selected = SelectedAccessList
    End Sub

	''' <summary>
	''' While a spinner is disabled its text is replaced with an empty string, so it shows blank
	''' rather than a value OK never applies.
	''' </summary>
	Private Sub frmAccess_MultiEdit_UpdatingText_numStartID(ByRef Text As String) Handles MyBase.UpdatingText_numStartID
		If Not Me.numStartID.Enabled Then
			Text = String.Empty
		End If
	End Sub

	Private Sub frmAccess_MultiEdit_UpdatingText_numEndID(ByRef Text As String) Handles MyBase.UpdatingText_numEndID
		If Not Me.numEndID.Enabled Then
			Text = String.Empty
		End If
	End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'Validate
        If cboAccessLevel.SelectedIndex <> -1 Then
            ' Valid levels run from 0 to the number of level names minus one; with four names, 0
            ' to 3 pass.
            If AccessLevel() < 0 _
            Or AccessLevel() > m_d_access_default.AccessLevelString.Length - 1 Then
                DisplayError("Configuration Error", "Invalid Access Level")
                cboAccessLevel.Focus()
                Exit Sub
            End If
        End If

        'Update values
        If cboAccessLevel.SelectedIndex <> -1 Then
            ' Only the level is written; the items' IDs are left as they are.
            For Each d_access As DAL.DAccessItemBase In m_d_access_list_selected
                d_access.AccessLevel() = AccessLevel()
            Next
        End If

        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub frmAccess_MultiEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stops the designer from reading the default item and list.
        If Me.DesignMode() Then
            Exit Sub
        End If

        ' Disabled spinners make the two text handlers above blank their display.
        Me.numStartID.Enabled = False
        Me.numEndID.Enabled = False

        AccessLevel() = m_d_access_default.AccessLevel
        For Each d_access As DAL.DAccessItemBase In m_d_access_list_selected
            If d_access.AccessLevel <> AccessLevel() Then
                cboAccessLevel.SelectedIndex = -1
                Exit For
            End If
        Next
    End Sub
    Private m_d_access_list_selected As DAL.DAccessCollectionBase
End Class

''' <summary>
''' Edits one item's ID range and access level but writes nothing back; the results are read through
''' StartID, EndID and AccessLevel after OK.
''' </summary>
Public Class frmAccess_Edit
	Inherits frmAccess

    Public Sub New(ByVal Title As String, _
    ByVal DefaultAccessItem As DAL.DAccessItemBase)

        MyBase.New(Title, DefaultAccessItem)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Start ID, end ID and level are checked in that order; the first failure focuses its
        ' control and keeps the dialog open.
        If Not DAL.DAccessItemBase.IsValid_StartID(Me.IDLength, Me.StartID, Me.EndID) Then
            DisplayError("Configuration Error", "Invalid Start ID", _
            "Please Select a Start ID that is lower than the End ID", _
            "Please make sure that the Start ID and the End ID are either both 4-Digits or both 6-Digits")
            numStartID.Focus()
            Exit Sub
        End If

        If Not DAL.DAccessItemBase.IsValid_EndID(Me.IDLength, Me.StartID, Me.EndID) Then
            DisplayError("Configuration Error", "Invalid End ID", _
            "Please Select an End ID that is higher than the Start ID", _
            "Please make sure that the Start ID and the End ID are either both 4-Digits or both 6-Digits")
            numEndID.Focus()
            Exit Sub
        End If

        If Not m_d_access_default.IsValid_AccessLevel(Me.AccessLevel) Then
            DisplayError("Configuration Error", "Invalid Access Level")
            cboAccessLevel.Focus()
            Exit Sub
        End If

        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub frmAccess_Edit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.DesignMode Then
            Exit Sub
        End If

        Me.numStartID.Minimum = 0
        ' Largest ID with IDLength digits: for length 4 this is 10^4 - 1 = 9999.
        Me.numStartID.Maximum = CDec(Math.Pow(10, m_d_access_default.IDLength) - 1)
        Me.numStartID.ValueLength = m_d_access_default.IDLength
        Me.numEndID.Minimum = 0
        Me.numEndID.Maximum = CDec(Math.Pow(10, m_d_access_default.IDLength) - 1)
        Me.numEndID.ValueLength = m_d_access_default.IDLength

        ' The range is set first, so the IDs are assigned to spinners already sized for the item's
        ' ID length.
        Me.StartID = m_d_access_default.StartID
        Me.EndID = m_d_access_default.EndID
        Me.AccessLevel = m_d_access_default.AccessLevel
    End Sub
End Class
