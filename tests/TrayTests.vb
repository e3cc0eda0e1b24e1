''' <summary>
''' Drives the tray menu of a configured main form, which starts minimized. Open restores the
''' window; Properties opens the configuration form and stops the timer until that form closes; Log
''' runs explorer with a /select argument for the log file; closing the window only minimizes it and
''' makes it transparent, leaving the form and its timer alive.
''' </summary>
Public Class TrayTests
    Inherits FormTest

    <Fact>
    Public Sub OpenShowsTheWindow()
        Dim form As CyriVio.main = Start("1", "localhost")
        Assert.Equal(FormWindowState.Minimized, form.WindowState)

        form.OpenToolStripMenuItem.PerformClick()

        Assert.Equal(FormWindowState.Normal, form.WindowState)
        Assert.Equal(1.0, form.Opacity)
        Assert.Equal("idle", form.lblStateValue.Text)
    End Sub

    <Fact>
    Public Sub PropertiesStopsTheTimerUntilTheConfigurationCloses()
        Dim form As CyriVio.main = Start("1", "localhost")

        form.PropertiesToolStripMenuItem.PerformClick()
        Dim config As CyriVio.MainConfig = CyriVio.My.Forms.MainConfig
        Assert.True(config.Visible)
        Assert.Equal(LocalDir, config.txt_localPath.Text)
        Assert.False(form.Timer1.Enabled)

        config.Close()
        Assert.True(form.Timer1.Enabled)
    End Sub

    <Fact>
    Public Sub LogHandsTheLogFileToExplorer()
        ' A shell script named explorer.exe, placed first on PATH, writes its arguments to
        ' explorer.args, so the call can be checked without a file browser.
        Dim bin As String = Directory.CreateDirectory(Path.Combine(LocalDir, "bin")).FullName
        Dim record As String = Path.Combine(LocalDir, "explorer.args")
        File.WriteAllText(Path.Combine(bin, "explorer.exe"), "#!/bin/sh" & vbLf & "echo ""$@"" > '" & record & "'" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(bin, "explorer.exe")).WaitForExit()
        Dim oldPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", bin & ":" & oldPath)
        Try
            Dim form As CyriVio.main = Start("1", "localhost")
            form.LogToolStripMenuItem.PerformClick()
            Assert.True(WaitFor(Function() File.Exists(record) AndAlso File.ReadAllText(record) <> ""))
        Finally
            ' PATH is restored in Finally so that a failed wait does not leave the script in front
            ' for later tests.
            Environment.SetEnvironmentVariable("PATH", oldPath)
        End Try

        ' Mono drops the backslashes of the argument.
        Assert.Equal("/select," & ProgramFolder & "loglogfile.txt", File.ReadAllText(record).Trim())
        Assert.Empty(Boxes)
    End Sub

    <Fact>
    Public Sub CloseBoxHidesTheWindowToTheTray()
        Dim form As CyriVio.main = Start("1", "localhost")
        form.OpenToolStripMenuItem.PerformClick()

        form.Close()

        ' Close leaves the form undisposed, minimized and at opacity 0, and the timer keeps
        ' syncing.
        Assert.False(form.IsDisposed)
        Assert.Equal(FormWindowState.Minimized, form.WindowState)
        Assert.Equal(0.0, form.Opacity)
        Assert.True(form.Timer1.Enabled)
    End Sub
End Class
