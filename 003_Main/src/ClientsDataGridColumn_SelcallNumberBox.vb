Public Class ClientsDataGridColumn_SelcallNumberBox
    Inherits Series_2000_Controls.DataGridColumn_TextBox

    ''' <summary>
    ''' The default of 8 is always replaced by the constructor argument.
    ''' </summary>
    Private m_data_length As Integer = 8

    Public Sub New(ByVal DataLength As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_data_length = DataLength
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
        ' Pads with leading zeros to DataLength digits, for example 123 with length 6 gives
        ' "000123". The cell must hold an integral value, since there is no DBNull check.
        Dim sValue As String = String.Format("{0:D" & m_data_length & "}", oValue)

        Return sValue
    End Function

End Class
