' Translates Enter, Delete, Ctrl+A and double-click into edit, delete and add events that the
' owning form handles. It also caches the CurrencyManager of the bound data source whenever that
' source changes.
Option Strict On
Option Explicit On

Public Enum FailureEnum_AddClientWorker
	FAILURE_TYPE_LOCAL
	FAILURE_TYPE_OPEN_GROUP_WORKER
End Enum

Partial Public Class ListBox

	Public Event DeleteSelectedItems()
	Public Event EditSelectedItems()
       Public Event AddItem()

	''' <summary>
	''' Stays Nothing until a non-null DataSource is assigned.
	''' </summary>
	Protected m_currency_manager As CurrencyManager

	Public Sub New()
		InitializeComponent()
	End Sub

	Public ReadOnly Property CurrencyManager() As CurrencyManager
		Get
			Return m_currency_manager
		End Get
	End Property

	Protected Overrides Sub OnKeyDown(ByVal ke As System.Windows.Forms.KeyEventArgs)
		Select Case ke.KeyCode
			Case Keys.Enter, Keys.Return
                   ' SelectedIndex is -1 with no selection, so this check fails.
                   If SelectedIndex() >= 0 AndAlso SelectedIndex() < Items.Count() Then
                       RaiseEvent EditSelectedItems()
                   End If
			Case Keys.Delete
                   If SelectedIndex() >= 0 AndAlso SelectedIndex() < Items.Count() Then
                       RaiseEvent DeleteSelectedItems()
                   End If
			Case Keys.A
				' Requires exactly Ctrl, so Ctrl+Shift+A goes to base handling.
				If ModifierKeys = Keys.Control Then
                       RaiseEvent AddItem()
				Else
                       MyBase.OnKeyDown(ke)
				End If
			Case Else
                   MyBase.OnKeyDown(ke)
		End Select

	End Sub

	Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
		' A Ctrl+double-click raises nothing.
		If Not [Enum].Equals(ModifierKeys, Keys.Control) Then
			RaiseEvent EditSelectedItems()
		End If
	End Sub

	Private Sub ListBox_DataSourceChanged(ByVal sender As Object, _
	  ByVal e As System.EventArgs) Handles MyBase.DataSourceChanged

		' Clearing the source keeps the previous manager cached.
		If DataSource Is Nothing Then Return

		' try to get the currency manager based
		' on the data source and member name
		m_currency_manager = DirectCast(BindingContext(DataSource), CurrencyManager)
	End Sub

End Class
