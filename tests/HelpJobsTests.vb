Imports System.Windows.Forms
Imports Main

' Help Topics and About from the main window.
Public Class HelpJobsTests

    Private ReadOnly Group As New GroupDatabase()

    ' The viewer named by MONO_HELP_VIEWER is a script that copies the page it is given.
    <Fact>
    Public Sub HelpTopicsHandsTheHelpPageToTheViewer()
        IO.Directory.CreateDirectory(IO.Path.Combine(Group.AppFolder, "help"))
        IO.File.Copy(IO.Path.Combine(GroupDatabase.ApplicationPath, "help", "index.html"), IO.Path.Combine(Group.AppFolder, "help", "index.html"))
        Dim Shown As String = IO.Path.Combine(Group.Directory, "shown.html")
        Dim Viewer As String = IO.Path.Combine(Group.Directory, "viewer.sh")
        IO.File.WriteAllText(Viewer, "#!/bin/sh" & vbLf & "cp ""$1"" """ & Shown & """" & vbLf)
        Diagnostics.Process.Start("chmod", "+x """ & Viewer & """").WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Viewer)
        Group.StartupIni().Save()
        Dim Window As frmMain = Group.ShowMainWindow()
        Choose(Window, "Help", "Help Topics")
        Window.Close()
        For Wait As Integer = 1 To 50
            If IO.File.Exists(Shown) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Contains("<title>2060 Remote Supervisory Software - Help</title>", IO.File.ReadAllText(Shown))
    End Sub

    ' A press on the title picture calls user32's ReleaseCapture and SendMessageA.
    <Fact>
    Public Sub AboutShowsTheVersionAndItsPictureTakesAPress()
        Group.StartupIni().Save()
        Dim Window As frmMain = Group.ShowMainWindow()
        Dim Version As String = Nothing
        Dim Failure As Exception = Nothing
        WhenShown("frmAbout", Sub(About)
                                  Version = Child(About, "lblVersion").Text
                                  Try
                                      GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Child(About, "pboTitle"), {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                                  Catch Thrown As Exception
                                      Failure = Thrown
                                  End Try
                                  Click(About, "btnOK")
                              End Sub)
        Choose(Window, "Help", "About")
        Window.Close()
        Assert.Equal("Version 2.4", Version)
        Assert.Null(Failure)
    End Sub

End Class
