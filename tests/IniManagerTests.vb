Imports Tools

Public Class IniManagerTests

    Private Function NewIniPath() As String
        ' A random name in the temporary folder; nothing is created until Save.
        Return IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".ini")
    End Function

    <Fact>
    Public Sub MissingKeyLeavesValueAndReturnsFalse()
        Dim Ini As New IniManager(NewIniPath())
        Dim Port As Integer = 7
        ' When the key is missing, GetValue returns False and leaves the ByRef argument as it was,
        ' here 7.
        Assert.False(Ini.GetValue("Startup", "COMPort", Port))
        Assert.Equal(7, Port)
    End Sub

    <Fact>
    Public Sub ValuesRoundTripThroughSaveAsCrLfFile()
        Dim IniPath As String = NewIniPath()
        Dim Ini As New IniManager(IniPath)
        Ini.SetValue("Startup", "GroupFilename", "north.bsg")
        Ini.SetValue("Startup", "COMPort", 3)
        Ini.SetValue("Startup", "PaperLandscape", True)
        Ini.SetValue("dgClients", "Name", 120)
        ' Setting COMPort again replaces its value in place, after GroupFilename, instead of
        ' adding a second line.
        Ini.SetValue("Startup", "COMPort", 4)
        Ini.Save()

        ' The file holds "key = value" lines with CRLF line ends, a blank line between sections,
        ' and True written as text. TrimStart lets the file begin with blank space.
        Assert.Equal("[Startup]" & vbCrLf & "GroupFilename = north.bsg" & vbCrLf & "COMPort = 4" & vbCrLf &
                     "PaperLandscape = True" & vbCrLf & vbCrLf & "[dgClients]" & vbCrLf & "Name = 120" & vbCrLf,
                     IO.File.ReadAllText(IniPath).TrimStart())

        ' A new manager reads the saved file and parses each value back to the type of the ByRef
        ' variable passed in.
        Dim Reread As New IniManager(IniPath)
        Dim Filename As String = ""
        Dim Port As Integer
        Dim Landscape As Boolean
        Dim Width As Integer
        Assert.True(Reread.GetValue("Startup", "GroupFilename", Filename))
        Assert.True(Reread.GetValue("Startup", "COMPort", Port))
        Assert.True(Reread.GetValue("Startup", "PaperLandscape", Landscape))
        Assert.True(Reread.GetValue("dgClients", "Name", Width))
        Assert.Equal("north.bsg", Filename)
        Assert.Equal(4, Port)
        Assert.True(Landscape)
        Assert.Equal(120, Width)
    End Sub

    ' A hand-edited file whose last line has no line break keeps that line, and a key set in
    ' its last section goes on a line of its own.
    <Fact>
    Public Sub LastLineWithoutALineBreakIsKept()
        Dim IniPath As String = NewIniPath()
        IO.File.WriteAllText(IniPath, "[Startup]" & vbCrLf & "COMPort = 3")
        Dim Ini As New IniManager(IniPath)
        Ini.SetValue("Startup", "ConnectionType", "Modem")
        Ini.Save()
        ' The new key goes on its own line after the last line, which now gets the line break it
        ' lacked.
        Assert.Equal("[Startup]" & vbCrLf & "COMPort = 3" & vbCrLf & "ConnectionType = Modem" & vbCrLf, IO.File.ReadAllText(IniPath).TrimStart())
        IO.File.WriteAllText(IniPath, "[Startup]" & vbCrLf & "COMPort = 3")
        Dim Unchanged As New IniManager(IniPath)
        Unchanged.Save()
        ' Saving with no changes still ends the last line with CRLF.
        Assert.Equal("[Startup]" & vbCrLf & "COMPort = 3" & vbCrLf, IO.File.ReadAllText(IniPath).TrimStart())
    End Sub

    <Fact>
    Public Sub DelimitedPortListsRoundTrip()
        ' Every value is followed by a comma, the last one too; parsing accepts that trailing
        ' comma, and an empty string gives an empty array.
        Assert.Equal("1,3,12,", IniManager.DelimitedDataFromArray(New Integer() {1, 3, 12}))
        Assert.Equal(New Integer() {1, 3, 12}, IniManager.DelimitedDataToIntegerArray("1,3,12,"))
        Assert.Empty(IniManager.DelimitedDataToIntegerArray(""))
    End Sub

End Class
