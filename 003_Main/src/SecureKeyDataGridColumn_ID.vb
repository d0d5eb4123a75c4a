Imports System.ComponentModel

Public Class SecureKeyDataGridColumn_ID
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

    End Sub

    ''' <summary>
    ''' Shows the ID cut or zero-padded to the IDLength of its own row. A DBNull cell shows as an
    ''' empty string.
    ''' </summary>
    Protected Overrides Function GetColumnValueAtRow(ByVal cm As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Object
        Dim oTemp As Object
        Dim sTemp As String = ""

        oTemp = MyBase.GetColumnValueAtRow(cm, RowNum)
        If Not oTemp.GetType Is GetType(DBNull) Then
            sTemp = CType(oTemp, String)

            Dim nIDLength As Integer
            Dim sID As String

            ' The grid must be bound to a DAL.DSecureKeyCollection, because each row's length is
            ' read from it by row number.
            nIDLength = CType(cm.List, DAL.DSecureKeyCollection).Item(RowNum).IDLength

            sID = CType(oTemp, String)

            ' Keeps the leading characters, for example "123456" with length 4 gives "1234".
            If sID.Length > nIDLength Then
                sID = sID.Substring(0, nIDLength)
            End If

            ' Pads on the left, for example "42" with length 4 gives "0042".
            Do While sID.Length < nIDLength
                sID = "0" & sID
            Loop

            Return sID
        End If

        Return sTemp
    End Function

End Class
