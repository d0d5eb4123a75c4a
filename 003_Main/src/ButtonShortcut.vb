' Records which button a keyboard shortcut fires, the key it uses and whether CTRL or SHIFT must
' be held. It also attaches a tooltip that shows the shortcut. The tooltip text is built once in
' the constructor, so later changes to KeyCode or the modifier flags are not reflected in it.
Imports System.Windows.Forms

Public Class ButtonShortcut
    Public ButtonObject As Button
    Public ButtonOwner As Object 'The form containing the button
    Public KeyCode As Keys
    Public ControlKeyModifierRequired As Boolean
    Public ShiftKeyModifierRequired As Boolean
    Private Tip As New ToolTip
    Public Sub New(ByVal ButtonObject As Button, _
    ByRef ButtonOwner As Object, ByVal KeyCode As Keys, _
    ByVal ControlKeyModifierRequired As Boolean, ByVal ShiftKeyModifierRequired As Boolean, ByVal Tip As String)
        Dim TipText As String = ""

        Me.ButtonObject = ButtonObject
        Me.ButtonOwner = ButtonOwner
        Me.KeyCode = KeyCode
        Me.ControlKeyModifierRequired = ControlKeyModifierRequired
        Me.ShiftKeyModifierRequired = ShiftKeyModifierRequired

        If Me.ControlKeyModifierRequired Then TipText &= "CTRL + "
        If Me.ShiftKeyModifierRequired Then TipText &= "SHIFT + "
        ' With no key, only the plain tip is shown. Otherwise the modifiers come first: CTRL set,
        ' Keys.S and tip "Save" give "Save (CTRL + S)".
        If Me.KeyCode = System.Windows.Forms.Keys.None Then
            Me.Tip.SetToolTip(Me.ButtonObject, String.Format("{0}", Tip))
        Else
            Me.Tip.SetToolTip(Me.ButtonObject, String.Format("{0} ({1})", Tip, TipText & Me.KeyCode.ToString))
        End If
    End Sub
End Class
