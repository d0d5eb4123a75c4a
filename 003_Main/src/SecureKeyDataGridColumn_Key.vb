Imports System.ComponentModel

Public Class SecureKeyDataGridColumn_Key
    Inherits Series_2000_Controls.DataGridColumn_TextBox

    ''' <summary>
    ''' Number of digits the key is zero-padded to.
    ''' </summary>
    Private m_data_length As Integer = DAL.DSecureKeyItem.KEY_LENGTH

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
        Dim sValue As String
        Dim oValue As Object

        oValue = MyBase.GetColumnValueAtRow(cm, RowNum)

        ' A stored -1 means no key and is shown as "N/A" instead of a number.
        If oValue = DAL.DSecureKeyItem.KEY_NA Then
            sValue = "N/A"
        Else
            ' Pads with leading zeros to m_data_length digits, for example 42 gives "0042". Longer
            ' values are not cut. The D format needs an integral value.
            sValue = String.Format("{0:D" & m_data_length & "}", oValue)
        End If

        GetColumnValueAtRow = sValue
    End Function

End Class
