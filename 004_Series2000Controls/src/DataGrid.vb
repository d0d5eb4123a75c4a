''' <summary>
''' A grid of whole rows: a click on a cell selects its row (Ctrl adds or removes it, Shift takes
''' the range from the current row), cells are not edited in place, Enter reaches KeyDown and
''' Paint is raised.
''' </summary>
Public Class DataGrid
    Inherits System.Windows.Forms.DataGrid

    ''' <summary>
    ''' The manager of the bound list; Refresh it after DataSource is reassigned.
    ''' </summary>
    Public ReadOnly Property CurrencyManager() As CurrencyManager
        Get
            Return CType(Me.BindingContext(Me.DataSource, Me.DataMember), CurrencyManager)
        End Get
    End Property

    ''' <summary>
    ''' Raised after every paint of the grid (Mono's grid does not raise Control.Paint).
    ''' </summary>
    Public Shadows Event Paint As PaintEventHandler

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        RaiseEvent Paint(Me, e)
    End Sub

    ''' <summary>
    ''' A new list starts with no row selected (Mono's grid keeps the old list's row numbers).
    ''' </summary>
    Public Shadows Property DataSource() As Object
        Get
            Return MyBase.DataSource
        End Get
        Set(ByVal Value As Object)
            Me.ResetSelection()
            MyBase.DataSource = Value
        End Set
    End Property

    ''' <summary>
    ''' False for a row the grid does not show yet, such as one a worker has just added to the
    ''' bound list.
    ''' </summary>
    Public Shadows Function IsSelected(ByVal row As Integer) As Boolean
        Try
            Return MyBase.IsSelected(row)
        Catch ex As IndexOutOfRangeException
            Return False
        End Try
    End Function

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        Dim Hit As HitTestInfo = Me.HitTest(e.X, e.Y)
        If Hit.Type <> HitTestType.Cell Then
            MyBase.OnMouseDown(e)
            Return
        End If
        Me.Focus()
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            For RowIndex As Integer = Math.Min(Me.CurrentRowIndex, Hit.Row) To Math.Max(Me.CurrentRowIndex, Hit.Row)
                Me.Select(RowIndex)
            Next
        ElseIf (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            If Me.IsSelected(Hit.Row) Then Me.UnSelect(Hit.Row) Else Me.Select(Hit.Row)
        Else
            Me.ResetSelection()
            Me.Select(Hit.Row)
        End If
        Me.CurrentRowIndex = Hit.Row
        Me.Invalidate()
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        If keyData = Keys.Enter Then
            Me.OnKeyDown(New KeyEventArgs(keyData))
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

End Class

Public Class DataGridTableStyle
    Inherits System.Windows.Forms.DataGridTableStyle
End Class

''' <summary>
''' A display-only text column: the cell is never opened for editing.
''' </summary>
Public Class DataGridColumn_TextBox
    Inherits System.Windows.Forms.DataGridTextBoxColumn

    Public Sub New()
        MyBase.New()
        Me.ReadOnly = True
    End Sub

    Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
    End Sub

    ''' <summary>
    ''' Draws the text of GetColumnValueAtRow as it is, so a subclass can show a value in its own
    ''' words.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        Me.PaintText(g, bounds, Convert.ToString(Me.GetColumnValueAtRow(source, rowNum)), backBrush, foreBrush, alignToRight)
    End Sub

End Class

''' <summary>
''' Shows an integer zero-padded to DataLength digits, for example 42 with 4 as "0042".
''' </summary>
Public Class DataGridColumn_NumberBox
    Inherits DataGridColumn_TextBox

    Private m_data_length As Integer

    Public Sub New(ByVal DataLength As Integer)
        MyBase.New()
        m_data_length = DataLength
        Me.Alignment = HorizontalAlignment.Center
    End Sub

    Protected Overrides Function GetColumnValueAtRow(ByVal cm As CurrencyManager, ByVal RowNum As Integer) As Object
        Return String.Format("{0:D" & m_data_length & "}", MyBase.GetColumnValueAtRow(cm, RowNum))
    End Function

End Class
