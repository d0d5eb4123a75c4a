Imports System.Windows.Forms

' Answers the dialogs a job opens, as a user would, from a timer on the test's own thread.
Public Module Dialogs

    ' Runs Answer on the form named, titled or typed FormName once it is open, on the form's own thread
    ' (a worker's thread shows its message boxes).
    Public Sub WhenShown(ByVal FormName As String, ByVal Answer As Action(Of Form))
        Dim Poll As New Timer() With {.Interval = 100}
        AddHandler Poll.Tick, Sub()
                                  For Each Open As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                      If (Open.Name = FormName OrElse Open.Text = FormName OrElse Open.GetType().Name = FormName) AndAlso Open.Visible Then
                                          Poll.Stop()
                                          If Open.InvokeRequired Then Open.BeginInvoke(Answer, Open) Else Answer(Open)
                                          Return
                                      End If
                                  Next
                              End Sub
        Poll.Start()
    End Sub

    Public Function Child(ByVal Dialog As Form, ByVal Name As String) As Control
        Return Dialog.Controls.Find(Name, True)(0)
    End Function

    Public Sub Click(ByVal Dialog As Form, ByVal ButtonName As String)
        CType(Child(Dialog, ButtonName), Button).PerformClick()
    End Sub

    Public Function Descendants(ByVal Parent As Control) As IEnumerable(Of Control)
        Return Parent.Controls.Cast(Of Control)().SelectMany(Function(C) {C}.Concat(Descendants(C)))
    End Function

    ' Raises a double-click on the control, as the second press of a double-click does.
    Public Sub DoubleClick(ByVal Target As Control)
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Target, {EventArgs.Empty})
    End Sub

    ' Clicks the button labelled Text, as on a message box.
    Public Sub Press(ByVal Dialog As Form, ByVal Text As String)
        Descendants(Dialog).OfType(Of Button)().First(Function(B) B.Text.Replace("&", "") = Text).PerformClick()
    End Sub

    ' Clicks a menu item of the main window, by the words on it.
    Public Sub Choose(ByVal Window As Form, ByVal ParamArray Path() As String)
        Dim Items As Menu = Window.Menu
        For Each Words As String In Path
            Items = Items.MenuItems.Cast(Of MenuItem)().First(Function(Item) Item.Text.Replace("&", "") = Words)
        Next
        CType(Items, MenuItem).PerformClick()
    End Sub

End Module
