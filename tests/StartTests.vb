''' <summary>
''' Starts the main form from a conf.xml written by the test and checks what startup does with it.
''' With FirstRunState 0 the configuration form opens, and its save button checks the host, the
''' local path and the remote path in that order, showing one box for the first bad field. With
''' FirstRunState 1, a host that answers leaves the state idle with both folders watched, and a
''' blank host leaves it offline. The environment and path checks are also called directly, without
''' the form.
''' </summary>
Public Class StartTests
    Inherits FormTest

    <Fact>
    Public Sub FirstStartOpensTheConfigurationAndTriesNoSync()
        Dim form As CyriVio.main = Start("0", "")

        ' The timer runs even before configuration, yet a blank host settles the state on offline,
        ' so no sync is logged and Sync Now stays disabled.
        Assert.True(CyriVio.My.Forms.MainConfig.Visible)
        Assert.True(form.Timer1.Enabled)
        Assert.True(WaitFor(Function() form.lblStateValue.Text = "offline"))
        Assert.False(form.SyncNowToolStripMenuItem.Enabled)
        Assert.DoesNotContain("Synconization started", LogText())
        Assert.Empty(Boxes)
    End Sub

    <Fact>
    Public Sub ConfigurationShowsAndSavesTheSettings()
        Start("0", "localhost")
        Dim config As CyriVio.MainConfig = CyriVio.My.Forms.MainConfig
        ' The configuration form is filled from conf.xml exactly as Configure wrote it.
        Assert.Equal("localhost", config.txt_IP_FQDN.Text)
        Assert.Equal(LocalDir, config.txt_localPath.Text)
        Assert.Equal(RemoteDir, config.txt_remotePath.Text)

        ' A subfolder of RemoteDir is used because saving refuses a remote path that does not
        ' exist.
        Dim otherRemote As String = Directory.CreateDirectory(Path.Combine(RemoteDir, "other")).FullName
        config.txt_remotePath.Text = otherRemote
        config.btn_save.PerformClick()

        ' A good save shows exactly one box, closes the form and writes FirstRunState 1 together
        ' with the edited remote path.
        Assert.Equal({"Settings successfully saved!"}, Boxes)
        Assert.True(config.IsDisposed)
        Dim conf As XElement = XDocument.Load(ConfFile).Root
        Assert.Equal("1", conf.Element("FirstRunState").Value)
        Assert.Equal("localhost", conf.Element("CheckIsOnlineIP").Value)
        Assert.Equal(LocalDir, conf.Element("LocalPath").Value)
        Assert.Equal(otherRemote, conf.Element("RemotePath").Value)
    End Sub

    <Fact>
    Public Sub CancelledFolderBrowserKeepsThePath()
        Start("0", "localhost")
        Dim config As CyriVio.MainConfig = CyriVio.My.Forms.MainConfig
        ' The folder browser is modal, so PerformClick returns only after it closes; this timer
        ' ticks inside the dialog's message loop and presses any Cancel button it finds.
        Using canceller As New Timer With {.Interval = 200, .Enabled = True}
            AddHandler canceller.Tick,
                Sub()
                    For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToArray()
                        Dim cancel As Button = dialog.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = "Cancel")
                        If cancel IsNot Nothing Then cancel.PerformClick()
                    Next
                End Sub
            config.btn_localPath.PerformClick()
            config.btn_remotePath.PerformClick()
        End Using

        ' A cancelled browse leaves both path boxes unchanged.
        Assert.Equal(LocalDir, config.txt_localPath.Text)
        Assert.Equal(RemoteDir, config.txt_remotePath.Text)
    End Sub

    <Fact>
    Public Sub ConfigurationRefusesTheFirstBadFieldAndSavesNothing()
        Start("0", "localhost")
        Dim config As CyriVio.MainConfig = CyriVio.My.Forms.MainConfig
        Dim missing As String = Path.Combine(LocalDir, "missing")

        ' Each save repairs the previous field and breaks the next, so every box names only the
        ' first bad field: blank host, then blank, missing local, then blank, missing remote path.
        config.txt_IP_FQDN.Text = ""
        config.txt_localPath.Text = ""
        config.btn_save.PerformClick()
        config.txt_IP_FQDN.Text = "localhost"
        config.btn_save.PerformClick()
        config.txt_localPath.Text = missing
        config.btn_save.PerformClick()
        config.txt_localPath.Text = LocalDir
        config.txt_remotePath.Text = ""
        config.btn_save.PerformClick()
        config.txt_remotePath.Text = missing
        config.btn_save.PerformClick()

        Assert.Equal({"Enter a IP or FQDN!" & vbNewLine & "If the RemotePath is local then enter 127.0.0.1",
                      "Enter a Local Path!",
                      "Local Path does not exists" & vbNewLine & "Please check it!",
                      "Enter a Remote Path!",
                      "Remote Path does not exists" & vbNewLine & "Please check it!"}, Boxes)
        ' After refusals the form stays open and conf.xml keeps FirstRunState 0.
        Assert.False(config.IsDisposed)
        Assert.Equal("0", XDocument.Load(ConfFile).Root.Element("FirstRunState").Value)
    End Sub

    <Fact>
    Public Sub ConfiguredStartWatchesBothFoldersAndIsIdle()
        Dim form As CyriVio.main = Start("1", "localhost")

        ' With a host that answers, the state is already idle when Show returns and the watchers
        ' point at the configured folders.
        Assert.Equal("idle", form.lblStateValue.Text)
        Assert.Equal(LocalDir, form.FSW_local.Path)
        Assert.Equal(RemoteDir, form.FSW_remote.Path)
        Assert.True(form.SyncNowToolStripMenuItem.Enabled)
        Dim log As String = LogText()
        Assert.Contains("Check Application-Environment if exists folders and configuration files STATUS=OK", log)
        Assert.Contains("Check if Path from config xml if exists local and remote path STATUS=OK", log)
        Assert.Contains("Application start", log)
        Assert.Empty(Boxes)
    End Sub

    <Fact>
    Public Sub ConfiguredStartWithoutAnswerIsOffline()
        Dim form As CyriVio.main = Start("1", "")

        ' A configured start with a blank host is offline and never logs Application start.
        Assert.Equal("offline", form.lblStateValue.Text)
        Assert.False(form.SyncNowToolStripMenuItem.Enabled)
        Assert.DoesNotContain("Application start", LogText())
    End Sub

    <Fact>
    Public Sub ChecksReportTheFirstMissingPart()
        ' Configure writes conf.xml, so with the log folder deleted it is the only missing part
        ' CheckEnv can find.
        Configure("1", "localhost")
        Directory.Delete(Path.Combine(ProgramFolder, "log"), True)
        Assert.Equal("Error", CyriVio.Check.CheckEnv())
        Directory.CreateDirectory(Path.Combine(ProgramFolder, "log"))
        Assert.Equal("Ok", CyriVio.Check.CheckEnv())

        ' Deleting LocalDir makes CheckPath fail on the local path; each failing check shows one
        ' box, the log folder first, then LocalPath.
        Directory.Delete(LocalDir)
        Assert.Equal("Error", CyriVio.Check.CheckPath())

        Assert.Equal(2, Boxes.Count)
        Assert.StartsWith("Path to log Directory not found", Boxes(0))
        Assert.StartsWith("Check LocalPath settings in conf.xml", Boxes(1))
    End Sub
End Class
