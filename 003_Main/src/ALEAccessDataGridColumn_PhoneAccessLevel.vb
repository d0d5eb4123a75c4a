Imports System.ComponentModel

Public Class ALEAccessDataGridColumn_PhoneAccessLevel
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

    ''' <summary>
    ''' Shows the stored integer level as text through DALEPhoneAccessItem.AccessLevelToString. A
    ''' DBNull cell shows as an empty string.
    ''' </summary>
    Protected Overrides Function GetColumnValueAtRow(ByVal cm As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Object
        Dim sValue As String = ""
        Dim oValue As Object

        oValue = MyBase.GetColumnValueAtRow(cm, RowNum)
        ' The DBNull check must come before the conversion, since a null cell cannot be converted
        ' to Integer.
        If Not oValue.GetType Is GetType(DBNull) Then
            sValue = DAL.DALEPhoneAccessItem.AccessLevelToString(CType(oValue, Integer))
        End If

        Return sValue
    End Function

End Class
