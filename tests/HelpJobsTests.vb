Imports System.Windows.Forms
Imports Main

' Help Topics and About from the main window.
Public Class HelpJobsTests

    Private ReadOnly Group As New GroupDatabase()

    ' Runs Job with the viewer named by MONO_HELP_VIEWER a script that writes down what it is
    ' given, and returns that once the viewer has run.
    Private Function Viewed(ByVal Job As Action) As String
        ' The script writes its first argument to a ".new" file and then renames it, so Shown
        ' appears only once it is complete and the poll cannot read half a line.
        Dim Shown As String = IO.Path.Combine(Group.Directory, "shown.txt")
        Dim Viewer As String = IO.Path.Combine(Group.Directory, "viewer.sh")
        IO.File.WriteAllText(Viewer, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & Shown & ".new"" && mv """ & Shown & ".new"" """ & Shown & """" & vbLf)
        ' The script needs execute permission before it can be launched as the viewer.
        Diagnostics.Process.Start("chmod", "+x """ & Viewer & """").WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Viewer)
        Job()
        ' Waits up to 50 × 100 ms, that is 5 seconds; if the file never appears, ReadAllText
        ' throws and the test fails.
        For Wait As Integer = 1 To 50
            If IO.File.Exists(Shown) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return IO.File.ReadAllText(Shown).Trim()
    End Function

    <Fact>
    Public Sub HelpTopicsHandsTheHelpPageToTheViewer()
        IO.Directory.CreateDirectory(IO.Path.Combine(Group.AppFolder, "help"))
        ' The help page is copied into the program folder, where the main window looks for it.
        IO.File.Copy(IO.Path.Combine(GroupDatabase.ApplicationPath, "help", "index.html"), IO.Path.Combine(Group.AppFolder, "help", "index.html"))
        Group.StartupIni().Save()
        Dim Window As frmMain = Group.ShowMainWindow()
        Dim Page As String = Viewed(Sub() Choose(Window, "Help", "Help Topics"))
        Window.Close()
        ' The viewer is handed a file path, so the page is read from that path to check it is the
        ' help page.
        Assert.Contains("<title>2060 Remote Supervisory Software - Help</title>", IO.File.ReadAllText(Page))
    End Sub

    ' A click on the About box's link hands its address to the viewer, and the windows stay.
    <Fact>
    Public Sub AboutLinkHandsItsAddressToTheViewer()
        Group.StartupIni().Save()
        Dim Window As frmMain = Group.ShowMainWindow()
        Dim Address As String = Nothing
        Dim Stayed As Boolean
        Dim Shown As String = Viewed(Sub()
                                         ' Registered before the menu click, so its timer is
                                         ' already polling when the About box opens.
                                         WhenShown("frmAbout", Sub(About)
                                                                   Dim Link As LinkLabel = CType(Child(About, "CompanyURL"), LinkLabel)
                                                                   Address = Link.Text
                                                                   ' Raises LinkClicked for the first link through
                                                                   ' reflection, as a mouse click on it would.
                                                                   GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Link, {New LinkLabelLinkClickedEventArgs(Link.Links(0))})
                                                                   ' Read before OK is pressed, while the About box
                                                                   ' should still be open.
                                                                   Stayed = About.Visible AndAlso Window.Visible
                                                                   ' Pressing OK closes the About box, so the menu
                                                                   ' command can finish.
                                                                   Click(About, "btnOK")
                                                               End Sub)
                                         Choose(Window, "Help", "About")
                                     End Sub)
        Window.Close()
        Assert.Equal(Address, Shown)
        Assert.True(Stayed)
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
                                      ' A left-button press at (5, 5) on the title picture.
                                      ' Anything thrown is caught inside the timer callback,
                                      ' wrapped by reflection, and asserted on the test thread.
                                      GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Child(About, "pboTitle"), {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                                  Catch Thrown As Exception
                                      Failure = Thrown
                                  End Try
                                  Click(About, "btnOK")
                              End Sub)
        Choose(Window, "Help", "About")
        Window.Close()
        ' The version label must show this exact text.
        Assert.Equal("Version 2.4", Version)
        Assert.Null(Failure)
    End Sub

End Class
