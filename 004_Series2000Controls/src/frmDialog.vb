Partial Public Class frmDialog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Mono hands a press on a disabled control to the form in the control's own coordinates, so
    ''' the form's MouseDown handlers are given the pointer's place on the form.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        Dim Place As Point = Me.PointToClient(Control.MousePosition)
        MyBase.OnMouseDown(New MouseEventArgs(e.Button, e.Clicks, Place.X, Place.Y, e.Delta))
    End Sub

    '****************************************************************************************
    '*** WARNING
    '*** The following procedures are just facades for standard methods and may be replaced
    '*** in future versions.
    '****************************************************************************************
    Protected Shared Function Msgbox(ByRef Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OKOnly, Optional ByVal Title As Object = Nothing) As MsgBoxResult
        ' Qualified with Interaction so the call does not bind to this Msgbox and recurse.
        Return Interaction.MsgBox(Prompt, Buttons, Title)
    End Function

    Protected Sub DisplayError( _
        ByVal Title As String, _
        ByVal Message As String, _
        ByVal ParamArray SpecificErrors() As String)
        Dim intIndex As Integer
        If SpecificErrors IsNot Nothing Then
            ' An empty array adds only this line break.
            Message &= vbCrLf
            For intIndex = 0 To SpecificErrors.Length - 1
                Message &= vbCrLf
                ' Caps the list at 19 entries. With 25 errors, entries 0 to 18 are shown and then
                ' this note stands for the rest.
                If intIndex = 19 Then
                    Message &= "(more errors than can be displayed)"
                    Exit For
                End If
                Message &= "- " & SpecificErrors(intIndex)
            Next
        End If
        Msgbox(Message, MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation, Title)
    End Sub

    Protected Function DisplayWarning( _
        ByVal Warning As String, _
        ByVal Message As String, _
        Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.Exclamation) As MsgBoxResult
        ' Exclamation is always added, so the default Buttons gives a single OK button.
        Return Msgbox(Message, Buttons Or MsgBoxStyle.Exclamation, "WARNING - " & Warning)
    End Function

End Class
