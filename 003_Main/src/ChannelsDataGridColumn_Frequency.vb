Imports System.ComponentModel

Public Class ChannelsDataGridColumn_Frequency
    Inherits Series_2000_Controls.DataGridColumn_TextBox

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
        MyBase.Alignment = System.Windows.Forms.HorizontalAlignment.Center
    End Sub

    Protected Overrides Function GetColumnValueAtRow(ByVal cm As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Object
        Dim oValue As Object = MyBase.GetColumnValueAtRow(cm, RowNum)
        ' Divides the stored value by 1000 and shows three decimals with group separators. For
        ' example 145500 gives "145.500" and 1234567 gives "1,234.567". The separators follow the
        ' current culture.
        Dim sValue As String = String.Format("{0:#,###0.000}", oValue / 1000)

        Return sValue
    End Function

End Class
