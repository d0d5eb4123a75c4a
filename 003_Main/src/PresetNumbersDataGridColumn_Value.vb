Imports System.ComponentModel

''' <summary>
''' Display-only column. ReadOnly is set and Edit does nothing, so a preset value cannot be changed
''' from the grid.
''' </summary>
Public Class PresetNumbersDataGridColumn_Value
    Inherits System.Windows.Forms.DataGridTextBoxColumn

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ReadOnly = True
        Me.Width = 100
    End Sub

    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As System.Drawing.Brush, ByVal foreBrush As System.Drawing.Brush, ByVal alignToRight As Boolean)
        Dim sValue As String
        ' In VB, Nothing compares equal to "", so a missing value is also shown as "Empty".
        sValue = CType(Me.GetColumnValueAtRow(source, rowNum), String)
        If sValue = "" Then
            ' The placeholder is drawn right-aligned. Real values below are always drawn
            ' left-aligned, whatever alignToRight the grid passes.
            Me.PaintText(g, bounds, "Empty", backBrush, foreBrush, True)
        Else
            Me.PaintText(g, bounds, sValue, backBrush, foreBrush, False)
        End If
    End Sub

    ''' <summary>
    ''' Left empty so that no text box opens over the cell.
    ''' </summary>
    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
        'Do nothing
    End Sub

End Class
