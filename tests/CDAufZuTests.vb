' The jobs of CDAufZu, run against the stand-in of stubs/ (preloaded by tests/run).
Public Class CDAufZuTests
    Implements IDisposable
    Private ReadOnly logFile As String = Path.GetFullPath("cdrom.log")

    Public Sub New()
        ' Two drives; the folder "E:\" is the disc in E, F is empty.
        Environment.SetEnvironmentVariable("CDROM_DRIVES", "E:\ F:\")
        Environment.SetEnvironmentVariable("CDROM_LOG", logFile)
        Directory.CreateDirectory("E:\")
        ' File.Delete does not throw when the file is missing, so a first run starts cleanly too.
        File.Delete(logFile)
        ' Clears both setting keys before every test, so a position or drive saved by one test
        ' cannot leak into the next.
        For Each appName In {"CDAufZu", "frmCDAufZu"}
            Try
                ' DeleteSetting raises ArgumentException when nothing is saved under the name,
                ' which is the normal state here, so it is swallowed.
                DeleteSetting(appName)
            Catch ex As ArgumentException
            End Try
        Next
    End Sub

    ' Lets the closed forms' windows go, so that only the program's own window is found by its title.
    Public Sub Dispose() Implements IDisposable.Dispose
        Application.DoEvents()
    End Sub

    Private Function TrayLog() As String
        ' A missing log means no tray was moved, and the tests compare that case against the empty
        ' string.
        Return If(File.Exists(logFile), File.ReadAllText(logFile), "")
    End Function

    Private Function StartForm() As frmCDAufZu
        Dim form As New frmCDAufZu
        form.Show()
        Return form
    End Function

    ' Runs the program itself, presses keys in its window and waits for it to end.
    Private Function RunProgram(drives As String, keys As String) As Integer
        ' The assembly path is quoted so that a path with spaces reaches mono as one argument.
        Dim info As New ProcessStartInfo("mono", """" & GetType(frmCDAufZu).Assembly.Location & """")
        info.UseShellExecute = False
        ' EnvironmentVariables starts from this process's environment, so the CDROM_LOG set in New
        ' reaches the child too. Only the drive list is replaced.
        info.EnvironmentVariables("CDROM_DRIVES") = drives
        Using program = Process.Start(info)
            ' --sync makes xdotool wait until a visible window titled "CD Auf" exists before
            ' sending keys. Waiting for xdotool ensures the keys are sent before the program's
            ' exit is awaited.
            Process.Start("xdotool", "search --sync --onlyvisible --name ""CD Auf"" key --window %1 " & keys).WaitForExit()
            ' The 30 second limit turns a program that never ends into a failed test instead of a
            ' hang.
            Assert.True(program.WaitForExit(30000))
            Return program.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub StartListsTheCDDrivesAndRestoresChoiceAndPosition()
        SaveSetting("CDAufZu", "Options", "CD-Nr", "1")
        SaveSetting("frmCDAufZu", "Options", "FormTop", "120")
        SaveSetting("frmCDAufZu", "Options", "FormLeft", "130")
        Using form = StartForm()
            Dim list As ListBox = form.Controls("lstCD")
            ' E:\ exists as a folder and F:\ does not, so only F is listed as [frei].
            Assert.Equal({"E:\  [E:\]", "F:\  [frei]"}, list.Items.Cast(Of String)())
            Assert.Equal(1, list.SelectedIndex)
            Assert.Equal(120, form.Top)
            Assert.Equal(130, form.Left)
        End Using
        Assert.Equal("", TrayLog())
    End Sub

    <Fact>
    Public Sub StartIgnoresASavedIndexPastTheListAndStandsAt100()
        ' Index 2 lies past the two items (0 and 1), so nothing is selected. With no saved
        ' position, the form stands at 100, 100.
        SaveSetting("CDAufZu", "Options", "CD-Nr", "2")
        Using form = StartForm()
            Assert.Equal(-1, CType(form.Controls("lstCD"), ListBox).SelectedIndex)
            Assert.Equal(100, form.Top)
            Assert.Equal(100, form.Left)
        End Using
    End Sub

    <Fact>
    Public Sub AufOpensTheSelectedTrayAndSavesTheDrive()
        Using form = StartForm()
            ' Index 1 is F:\, the drive the log and the saved CD-Nr are expected to name.
            CType(form.Controls("lstCD"), ListBox).SelectedIndex = 1
            CType(form.Controls("cmdAuf"), Button).PerformClick()
        End Using
        Assert.Equal("F:\ door open" & vbLf, TrayLog())
        Assert.Equal("1", GetSetting("CDAufZu", "Options", "CD-Nr"))
    End Sub

    <Fact>
    Public Sub ZuWithTwoDrivesClosesTheSelectedTrayAndGoesOn()
        Using form = StartForm()
            CType(form.Controls("lstCD"), ListBox).SelectedIndex = 1
            CType(form.Controls("cmdZu"), Button).PerformClick()
            Assert.True(form.Visible)
        End Using
        Assert.Equal("F:\ door closed" & vbLf, TrayLog())
    End Sub

    <Fact>
    Public Sub OneDriveOpensAtStartAndZuClosesItAndEnds()
        ' With a single drive the tray opens at start with no key pressed. Space then presses the
        ' focused button, which closes the tray and ends the program with code 0.
        Assert.Equal(0, RunProgram("E:\", "space"))
        Assert.Equal("E:\ door open" & vbLf & "E:\ door closed" & vbLf, TrayLog())
        Assert.Equal("100", GetSetting("frmCDAufZu", "Options", "FormTop"))
        Assert.Equal("100", GetSetting("frmCDAufZu", "Options", "FormLeft"))
    End Sub

    <Fact>
    Public Sub EndSavesThePositionAndEnds()
        ' Two Tabs move the focus on to the end button, so the program ends without moving any
        ' tray.
        Assert.Equal(0, RunProgram("E:\ F:\", "Tab Tab space"))
        Assert.Equal("", TrayLog())
        Assert.Equal("100", GetSetting("frmCDAufZu", "Options", "FormTop"))
        Assert.Equal("100", GetSetting("frmCDAufZu", "Options", "FormLeft"))
    End Sub

    <Fact>
    Public Sub Module1MovesTheNamedOrTheDefaultDrive()
        ' "F" reaches F:\ and a call with no argument uses E:\. "X:" is not among the drives, so
        ' it adds no log line.
        DriveOpen("F")
        DriveOpen()
        DriveClose()
        DriveOpen("X:")
        Assert.Equal("F:\ door open" & vbLf & "E:\ door open" & vbLf & "E:\ door closed" & vbLf, TrayLog())
    End Sub
End Class
