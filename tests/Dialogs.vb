Imports System.Windows.Forms

' Answers the dialogs a job opens, as a user would, from a timer on the test's own thread.
Public Module Dialogs

    ' Runs Answer on the form named FormName once it is open.
    Public Sub WhenShown(ByVal FormName As String, ByVal Answer As Action(Of Form))
        Dim Poll As New Timer() With {.Interval = 100}
        AddHandler Poll.Tick, Sub()
                                  For Each Open As Form In Application.OpenForms
                                      If Open.Name = FormName AndAlso Open.Visible Then
                                          Poll.Stop()
                                          Answer(Open)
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

End Module
