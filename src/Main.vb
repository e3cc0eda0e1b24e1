' Runs as a hidden tray program that keeps a local folder and a remote folder in step, using the
' Microsoft Sync Framework file providers, with both paths read from config\conf.xml under the
' application directory. On load it either opens MainConfig for a first run or checks the network,
' the environment and the paths, points the two FileSystemWatchers at the folders and hides the
' form. Timer1 then ticks every ten seconds and, like the "Sync now" menu, starts MySyncTreadTask
' on a background thread. The text of lblStateValue ("idle", "running", "offline") is the state
' those three share. Watcher events add lines to txtStatus and to the log through Log, and closing
' the form only hides it unless Windows shuts down or Exit ends the process.
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Threading
Imports System.Xml
Imports System.Xml.Linq
Public Class main
    Public MySyncTread As Thread
    ''' <summary>
    ''' Built once per form from the assembly name and its version joined by " V"; it serves as the
    ''' window title and as the caption of every error box in this class.
    ''' </summary>
    Dim myAppNameVersion As String = My.Application.Info.AssemblyName.ToString & " V" & My.Application.Info.Version.ToString

    ''' <summary>
    ''' Checks run in a fixed order: first-run flag, network, CheckEnv, CheckPath, and only then are
    ''' the watchers and tray state set up. Timer1 is started after the Try block, so an exception
    ''' anywhere above leaves it stopped and no automatic sync ever runs. Every other path,
    ''' including the Close() branches, reaches the timer start.
    ''' </summary>
    Private Sub main_load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'write App Name in the Titel
        Text = myAppNameVersion

        Try
            'check First Start of the Programm
            Dim FirstRunState As String = XDocument.Load(My.Application.Info.DirectoryPath & "\config\conf.xml").Elements("config").Elements("FirstRunState").Value
            ' "0" marks a first start. The Close() below goes through OnFormClosing, which cancels
            ' it and only hides the form, so execution goes on and Timer1 is still started at the
            ' end of this method.
            If FirstRunState = "0" Then
                MainConfig.Show()
                Close()
            Else

                'Syncro Now
                'check network status
                If Check.CheckIsOnline = "Online" Then
                    'check env and path
                    If Check.CheckEnv = "Error" Then
                        ' Close() alone would only hide the form (see OnFormClosing), so End is
                        ' what actually stops the process when the environment check fails.
                        Close()
                        End
                    Else
                        Log.writeLog("Check Application-Environment if exists folders and configuration files STATUS=OK", "Information" & vbTab & vbTab)
                    End If

                    ' Unlike the CheckEnv branch there is no End here. The hidden form stays alive
                    ' and the timer below still starts.
                    If Check.CheckPath = "Error" Then
                        Close()
                    Else
                        Log.writeLog("Check if Path from config xml if exists local and remote path STATUS=OK", "Information" & vbTab & vbTab)

                        Log.writeLog("Application start", "Information" & vbTab & vbTab)

                        ' conf.xml is read a second time here for the two folder paths. Assigning
                        ' an empty or missing directory to a FileSystemWatcher.Path throws
                        ' ArgumentException, which ends in the Catch with the timer left off.
                        Dim configXMLTree As XDocument = XDocument.Load(My.Application.Info.DirectoryPath & "\config\conf.xml")
                        Dim LocalPath As String = configXMLTree.Elements("config").Elements("LocalPath").Value
                        Dim RemotePath As String = configXMLTree.Elements("config").Elements("RemotePath").Value

                        'File System Watcher set path
                        FSW_local.Path = LocalPath
                        FSW_remote.Path = RemotePath

                        'activate menu
                        ContextMenuStrip1.Enabled = True

                        'hide formular
                        Me.WindowState = FormWindowState.Minimized
                        Me.ShowInTaskbar = False
                        ' Minimized, out of the taskbar and fully transparent, the form is
                        ' reachable only through the tray icon's menu; OpenToolStripMenuItem
                        ' reverses the first and last of these.
                        Me.Opacity = 0

                        'set Icon
                        NotifyIcon.Icon = My.Resources.database_check_ns_32x32

                        ' "idle" is the value the timer and the menu test before starting a sync
                        ' thread, so setting it here arms the first tick.
                        lblStateValue.Text = "idle"
                        lblStateValue.ForeColor = Color.Green

                    End If

                Else
                    'hide formular
                    Me.WindowState = FormWindowState.Minimized
                    Me.ShowInTaskbar = False
                    Me.Opacity = 0

                    'set Icon
                    SyncNowToolStripMenuItem.Enabled = False
                    ' "offline" blocks the idle gate. Timer1_Tick turns it back to "idle" on the
                    ' first tick that finds the network online.
                    lblStateValue.Text = "offline"
                    lblStateValue.ForeColor = Color.Red
                    NotifyIcon.Icon = My.Resources.database_remove_ns_32x32
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "Module=Main.vb" & vbCrLf & "Function=main_load()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        'Timer
        Timer1.Enabled = True
        ' 10000 ms, so a sync attempt is made at most once every ten seconds, and only when the
        ' label reads "idle".
        Timer1.Interval = 10000
        Timer1.Start()

    End Sub

    ''' <summary>
    ''' Sets the label to "running", syncs if online and logs the change totals. It then sets the
    ''' label back to "idle" on every exit route: an offline result, an error, or normal completion.
    ''' If CheckIsOnline returns neither "Online" nor "Offline", both branches are skipped and only
    ''' the "finished" lines run.
    ''' </summary>
    Private Sub MySyncTreadTask()
        Try
            ' This method runs on a background thread and hands its writes to the label, icon, menu
            ' and text box to the form's thread with Invoke.
            Control.CheckForIllegalCrossThreadCalls = False
            Me.Invoke(Sub()
                          lblStateValue.Text = "running"
                          lblStateValue.ForeColor = Color.Orange
                      End Sub)

            ' CheckIsOnline is called separately here and at the offline check below. A result
            ' that changes between the two calls can run both branches in one pass.
            If Check.CheckIsOnline = "Online" Then
                Me.Invoke(Sub()
                              ContextMenuStrip1.Enabled = True
                              NotifyIcon.Icon = My.Resources.database_sync_ns_32x32
                          End Sub)
                Log.writeLog("|===================================>Synconization started<====================================|", "Syncronization")
                Me.Invoke(Sub() txtStatus.Text += DateTime.Now & vbTab & "Synconization started" & vbCrLf)

                'Sync
                Dim xmlTree As XDocument = XDocument.Load(My.Application.Info.DirectoryPath & "\config\conf.xml")
                ' Reading the paths fresh means a path changed through MainConfig takes effect on
                ' the next sync. The watchers still use the paths set in main_load.
                Dim LocalPath As String = xmlTree.Elements("config").Elements("LocalPath").Value
                Dim RemotePath As String = xmlTree.Elements("config").Elements("RemotePath").Value

                ' None keeps the providers' default file handling, and the new filter has no
                ' exclusion rules added, so every file in both folders is in scope.
                Dim options As Microsoft.Synchronization.Files.FileSyncOptions = Microsoft.Synchronization.Files.FileSyncOptions.None
                Dim filter As New Microsoft.Synchronization.Files.FileSyncScopeFilter()
                ' Direction is not set on the orchestrator, so it uses its default, and both the
                ' download and the upload totals are logged below.
                Dim orchestrator As New Microsoft.Synchronization.SyncOrchestrator()
                ' Both providers get the same filter and options, and the two folder paths are
                ' reread from conf.xml on every sync. Using releases their metadata files, even when
                ' the sync fails.
                Using localProvider As New Microsoft.Synchronization.Files.FileSyncProvider(LocalPath, filter, options), remoteProvider As New Microsoft.Synchronization.Files.FileSyncProvider(RemotePath, filter, options)
                    orchestrator.LocalProvider = localProvider
                    orchestrator.RemoteProvider = remoteProvider
                    ' Synchronize blocks this worker thread until the whole run is done. Any
                    ' exception it raises skips the statistics lines and goes to the Catch.
                    Dim syncStats As Microsoft.Synchronization.SyncOperationStatistics = orchestrator.Synchronize()
                    ' Written as a tab-separated "name = count" line, e.g. a run that pulled 3
                    ' changes logs Download Changes, "=", 3.
                    Log.writeLog(vbTab & "Download Changes" & vbTab & "=" & vbTab & syncStats.DownloadChangesTotal, "Syncronization")
                    Log.writeLog(vbTab & "Upload Changes" & vbTab & vbTab & "=" & vbTab & syncStats.UploadChangesTotal, "Syncronization")
                End Using

                ' Only the icon changes back here. The label stays "running" until the finish
                ' block at the end of the method, so ticks in between start nothing.
                Me.Invoke(Sub() NotifyIcon.Icon = My.Resources.database_check_ns_32x32)
            End If

            ' When this second check finds the network gone, the whole context menu is disabled.
            ' The label is still reset to "idle" before leaving, so the "finished" log line is not
            ' written for this run.
            If Check.CheckIsOnline = "Offline" Then
                Me.Invoke(Sub()
                              ContextMenuStrip1.Enabled = False
                              NotifyIcon.Icon = My.Resources.database_remove_ns_32x32
                              lblStateValue.Text = "idle"
                              lblStateValue.ForeColor = Color.Green
                          End Sub)
                Exit Sub
            End If

        Catch ex As Exception
            ' The box is shown from the worker thread and blocks it until answered. The label
            ' still reads "running" meanwhile, so no tick or click starts another sync.
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "Module=Main.vb" & vbCrLf & "Function=MySyncTreadTask()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Once the message is answered the label goes back to "idle", so later syncs run;
            ' the finished lines are skipped.
            Me.Invoke(Sub()
                          lblStateValue.Text = "idle"
                          lblStateValue.ForeColor = Color.Green
                      End Sub)
            Exit Sub
        End Try
        ' Reached only when the Try block ran to its end, that is after an online sync or when
        ' neither network state matched.
        Log.writeLog("|===================================>Synconization finished<===================================|", "Syncronization")
        Me.Invoke(Sub()
                      txtStatus.Text += DateTime.Now & vbTab & "Synconization finished" & vbCrLf

                      lblStateValue.Text = "idle"
                      lblStateValue.ForeColor = Color.Green
                  End Sub)
    End Sub

    ''' <summary>
    ''' Runs on the UI thread every ten seconds. It can start a sync, and it keeps the label, the
    ''' icon and the Sync now item in line with the network state.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            If Check.CheckIsOnline = "Online" Then
                SyncNowToolStripMenuItem.Enabled = True
                NotifyIcon.Icon = My.Resources.database_check_ns_32x32
                ' A new Thread object is built on every online tick but started only in the "idle"
                ' case below; unstarted ones are simply dropped.
                Dim MySyncTread As New Thread(AddressOf MySyncTreadTask)
                ' Turning "offline" into "idle" first lets the same tick that sees the network
                ' return start a sync straight away.
                If lblStateValue.Text = "offline" Then
                    lblStateValue.Text = "idle"
                    lblStateValue.ForeColor = Color.Green
                End If
                ' The label text doubles as the sync state. A thread starts only while it reads
                ' "idle". It reads "running" before the thread starts, which keeps a second tick
                ' or a click from starting a parallel sync.
                If lblStateValue.Text = "idle" Then
                    lblStateValue.Text = "running"
                    MySyncTread.IsBackground = True
                    MySyncTread.Start()
                    NotifyIcon.Icon = My.Resources.database_sync_ns_32x32
                End If
            End If
            ' Tested separately from the online branch above. Setting "offline" also stops later
            ' ticks and clicks from starting a thread until the network returns.
            If Check.CheckIsOnline = "Offline" Then
                SyncNowToolStripMenuItem.Enabled = False
                lblStateValue.Text = "offline"
                lblStateValue.ForeColor = Color.Red
                NotifyIcon.Icon = My.Resources.database_remove_ns_32x32
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "Module=Main.vb" & vbCrLf & "Function=Timer1_Tick()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Every watcher handler follows the same pattern: add a time-stamped line and the full path to
    ''' txtStatus, repaint at once with Update, then log the path with an action tag. Local events
    ''' go to writeLogFSWL and remote ones to writeLogFSWR.
    ''' </summary>
    Private Sub FSW_local_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FSW_local.Created
        Try
            txtStatus.Text += DateTime.Now & vbTab & "File created On Local Site:" & vbCrLf & "==> " & e.FullPath.ToString & vbCrLf
            Me.Update()
            Log.writeLogFSWL(e.FullPath.ToString, "Created")
            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "Module=Main.vb" & vbCrLf & "Function=FSW_local_Created()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the local handler, logged through writeLogFSWR for the remote folder.
    ''' </summary>
    Private Sub FSW_remote_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FSW_remote.Created
        Try
            txtStatus.Text += DateTime.Now & vbTab & "File created on Remote Site:" & vbCrLf & "==> " & e.FullPath.ToString & vbCrLf
            Me.Update()
            Log.writeLogFSWR(e.FullPath.ToString, "Created")
            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "Module=Main.vb" & vbCrLf & "Function=FSW_remote_Created()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Logged with the tag "Delete", not "Deleted"; anything that searches the log by tag must use
    ''' this spelling.
    ''' </summary>
    Private Sub FSW_local_Deleted(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FSW_local.Deleted
        Try
            txtStatus.Text += DateTime.Now & vbTab & "File delete On Local Site:" & vbCrLf & "==> " & e.FullPath.ToString & vbCrLf
            Me.Update()
            Log.writeLogFSWL(e.FullPath.ToString, "Delete")
            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "Module=Main.vb" & vbCrLf & "Function=FSW_local_Delete()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

    End Sub

    Private Sub FSW_remote_Deleted(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FSW_remote.Deleted
        Try
            txtStatus.Text += DateTime.Now & vbTab & "File delete on Remote Site:" & vbCrLf & "==> " & e.FullPath.ToString & vbCrLf
            Me.Update()
            Log.writeLogFSWR(e.FullPath.ToString, "Delete")
            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "Module=Main.vb" & vbCrLf & "Function=FSW_remote_Delete()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Only the new path (e.FullPath) is shown and logged. The old name from
    ''' RenamedEventArgs.OldFullPath is not recorded.
    ''' </summary>
    Private Sub FSW_local_Renamed(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs) Handles FSW_local.Renamed
        Try
            txtStatus.Text += DateTime.Now & vbTab & "File renamed On Local Site:" & vbCrLf & "==> " & e.FullPath.ToString & vbCrLf
            Me.Update()
            Log.writeLogFSWL(e.FullPath.ToString, "Renamed")
            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "Module=Main.vb" & vbCrLf & "Function=FSW_local_Renamed()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    Private Sub FSW_remote_Renamed(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs) Handles FSW_remote.Renamed
        Try
            txtStatus.Text += DateTime.Now & vbTab & "File renamed On Remote Site:" & vbCrLf & "==> " & e.FullPath.ToString & vbCrLf
            Me.Update()
            Log.writeLogFSWR(e.FullPath.ToString, "Renamed")
            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "Module=Main.vb" & vbCrLf & "Function=FSW_remote_Renamed()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Brings the hidden form back so txtStatus can be read.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        Try
            Me.WindowState = FormWindowState.Normal
            Me.ShowInTaskbar = False 'remove from taskbar
            ' Opacity is a fraction from 0 to 1, and WinForms clamps 100 down to 1, which makes
            ' the form fully opaque.
            Me.Opacity = 100 'change opacity
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "Module=Main.vb" & vbCrLf & "Function=OpenToolStripMenuItem_Click()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same "idle" gate as Timer1_Tick but without the "offline" to "idle" reset, so a
    ''' click while the label reads "offline" starts nothing.
    ''' </summary>
    Private Sub SyncNowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SyncNowToolStripMenuItem.Click
        Try
            If Check.CheckIsOnline = "Online" Then
                NotifyIcon.Icon = My.Resources.database_check_ns_32x32
                Dim MySyncTread As New Thread(AddressOf MySyncTreadTask)
                If lblStateValue.Text = "idle" Then
                    lblStateValue.Text = "running"
                    MySyncTread.IsBackground = True
                    MySyncTread.Start()
                    NotifyIcon.Icon = My.Resources.database_sync_ns_32x32
                End If
                NotifyIcon.Icon = My.Resources.database_sync_ns_32x32
            End If
            If Check.CheckIsOnline = "Offline" Then
                ' This disables the whole tray menu, Open and Exit included. Only the worker's
                ' online branch or main_load enables it again.
                ContextMenuStrip1.Enabled = False
                NotifyIcon.Icon = My.Resources.database_remove_ns_32x32
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "Module=Main.vb" & vbCrLf & "Function=SyncNowToolStripMenuItem_Click()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Try
            Log.writeLog("Try to close Application", "Closed" & vbTab & vbTab & vbTab)
            ' The tray icon goes first: under Mono, End hangs while it is still shown.
            NotifyIcon.Visible = False
            ' OnFormClosing cancels this close and just hides the form. End is what actually
            ' terminates the process, and with it any background sync thread.
            Me.Close()
            End
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "Module=Main.vb" & vbCrLf & "Function=ExitToolStripMenuItem_Click()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' MyBase.OnFormClosing is not called, so FormClosing event handlers on this form are not
    ''' raised. Every close request is decided here alone.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        Try
            ' Only WindowsShutDown lets the form close. Every other close, including Close() calls
            ' in this class, hides it to the tray instead.
            If e.CloseReason = CloseReason.WindowsShutDown Then
                e.Cancel = False
                Me.Close()
            Else
                e.Cancel = True
                Me.WindowState = FormWindowState.Minimized
                Me.ShowInTaskbar = False 'remove from taskbar
                Me.Opacity = 0 'change opacity
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "Module=Main.vb" & vbCrLf & "Function=OnFormClosing()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

    End Sub

    Private Sub PropertiesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PropertiesToolStripMenuItem.Click
        Try
            'Call formular
            MainConfig.Show()
            ' Only main_load starts Timer1 in this class, so automatic syncs stay off after this
            ' until the program starts again. Sync now still works.
            Timer1.Stop()
            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "Module=Main.vb" & vbCrLf & "Function=PropertiesToolStripMenuItem_Click()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    Private Sub LogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LogToolStripMenuItem.Click
        Try
            ' The "/select," argument makes Explorer open the log folder with logfile.txt
            ' highlighted rather than opening the file itself.
            System.Diagnostics.Process.Start("explorer.exe", "/select," & My.Application.Info.DirectoryPath & "\log\logfile.txt")
            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "Module=Main.vb" & vbCrLf & "LogToolStripMenuItem_Click()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

End Class
