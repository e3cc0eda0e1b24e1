Imports System.Text.RegularExpressions

Public Class SyncTests
    Inherits FormTest

    ''' <summary>
    ''' The count matters because the state is idle before any sync too; only idle plus exactly
    ''' count finish lines means the sync has ended.
    ''' </summary>
    Private Function Finished(form As CyriVio.main, count As Integer) As Boolean
        Return form.lblStateValue.Text = "idle" AndAlso
            Regex.Matches(form.txtStatus.Text, "Synconization finished").Count = count
    End Function

    <Fact>
    Public Sub TimerSyncsBothFoldersEveryTenSeconds()
        ' Each side starts with a file the other lacks, the remote one inside a subfolder that the
        ' copy must create; without earlier sync.metadata both count as changes to pass on.
        Directory.CreateDirectory(Path.Combine(RemoteDir, "sub"))
        File.WriteAllText(Path.Combine(LocalDir, "local.txt"), "from local")
        File.WriteAllText(Path.Combine(RemoteDir, "sub", "remote.txt"), "from remote")
        Dim form As CyriVio.main = Start("1", "localhost")
        Dim writers As New HashSet(Of Integer)
        ' Both handlers record the thread of every write to the state label and the status box.
        AddHandler form.lblStateValue.TextChanged, Sub() writers.Add(Threading.Thread.CurrentThread.ManagedThreadId)
        AddHandler form.txtStatus.TextChanged, Sub() writers.Add(Threading.Thread.CurrentThread.ManagedThreadId)

        ' Nothing is synced at start; the first sync comes from the timer within 15 seconds.
        Assert.False(Finished(form, 1))
        Assert.True(WaitFor(Function() Finished(form, 1), 15))
        ' The worker thread hands every control write to the form's thread.
        Assert.Equal({Threading.Thread.CurrentThread.ManagedThreadId}, writers)
        Assert.Equal("from local", File.ReadAllText(Path.Combine(RemoteDir, "local.txt")))
        Assert.Equal("from remote", File.ReadAllText(Path.Combine(LocalDir, "sub", "remote.txt")))
        Assert.Contains("Synconization started", form.txtStatus.Text)
        Dim log As String = LogText()
        Assert.Contains(">Synconization started<", log)
        Assert.Matches("Download Changes\t=\t1", log)
        Assert.Matches("Upload Changes\t\t=\t1", log)
        Assert.Contains(">Synconization finished<", log)
    End Sub

    <Fact>
    Public Sub SyncNowPassesOnDeletesAndKeepsTheNewerChange()
        Dim kept As String = Path.Combine(LocalDir, "kept.txt"), gone As String = Path.Combine(LocalDir, "gone.txt")
        File.WriteAllText(kept, "old")
        File.WriteAllText(gone, "x")
        Dim form As CyriVio.main = Start("1", "localhost")
        form.SyncNowToolStripMenuItem.PerformClick()
        Assert.True(WaitFor(Function() Finished(form, 1)))

        ' After the first sync both sides hold both files. Now gone.txt is deleted remotely and
        ' kept.txt is changed on both sides, the local copy dated a minute back so the remote one
        ' is newer.
        File.Delete(Path.Combine(RemoteDir, "gone.txt"))
        File.WriteAllText(kept, "older local change")
        File.SetLastWriteTime(kept, Date.Now.AddMinutes(-1))
        File.WriteAllText(Path.Combine(RemoteDir, "kept.txt"), "newer remote change")
        form.SyncNowToolStripMenuItem.PerformClick()
        Assert.True(WaitFor(Function() Finished(form, 2)))

        Assert.False(File.Exists(gone))
        Assert.Equal("newer remote change", File.ReadAllText(kept))
        Assert.Equal("newer remote change", File.ReadAllText(Path.Combine(RemoteDir, "kept.txt")))
        ' Both changes go remote to local: the delete of gone.txt and the copy of kept.txt, so
        ' Download Changes is 2.
        Assert.Matches("Download Changes\t=\t2", LogText())
    End Sub

    <Fact>
    Public Sub FailedSyncIsReportedAndTheNextOneRuns()
        File.WriteAllText(Path.Combine(LocalDir, "local.txt"), "from local")
        Dim form As CyriVio.main = Start("1", "localhost")
        ' A missing remote folder makes the sync throw while reading it; the program shows one
        ' error box naming MySyncTreadTask and returns to idle.
        Directory.Delete(RemoteDir)
        form.SyncNowToolStripMenuItem.PerformClick()
        Assert.True(WaitFor(Function() Boxes.Count = 1 AndAlso form.lblStateValue.Text = "idle"))
        Assert.EndsWith("Function=MySyncTreadTask()", Boxes(0))

        ' Once the folder exists again the next Sync Now runs; its finish line is the first, since
        ' the failed run wrote none.
        Directory.CreateDirectory(RemoteDir)
        form.SyncNowToolStripMenuItem.PerformClick()
        Assert.True(WaitFor(Function() Finished(form, 1)))
        Assert.Equal("from local", File.ReadAllText(Path.Combine(RemoteDir, "local.txt")))
    End Sub
End Class
