Imports System.Reflection

''' <summary>
''' Lays config\conf.xml and an empty log\ beside the program, as the build does, with a local and
''' a remote folder of the test's own; answers every message box the program shows and keeps its
''' text; closes the program's forms at the end.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly ProgramFolder As String = CyriVio.My.Application.Info.DirectoryPath
    Protected ReadOnly LocalDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "cyrivio-" & Guid.NewGuid().ToString("N"))).FullName
    Protected ReadOnly RemoteDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "cyrivio-" & Guid.NewGuid().ToString("N"))).FullName
    Protected ReadOnly Boxes As New List(Of String)
    Private WithEvents answerer As New Timer With {.Interval = 200, .Enabled = True}
    Private form As CyriVio.main

    Protected Sub New()
        Directory.CreateDirectory(Path.Combine(ProgramFolder, "config"))
        Directory.CreateDirectory(Path.Combine(ProgramFolder, "log"))
        File.WriteAllText(LogFile, "")
    End Sub

    Protected ReadOnly Property ConfFile As String
        Get
            Return Path.Combine(ProgramFolder, "config", "conf.xml")
        End Get
    End Property

    Protected ReadOnly Property LogFile As String
        Get
            Return Path.Combine(ProgramFolder, "log", "logfile.txt")
        End Get
    End Property

    Protected Sub Configure(firstRunState As String, host As String)
        Call New XDocument(New XElement("config",
            New XElement("FirstRunState", firstRunState),
            New XElement("CheckIsOnlineIP", host),
            New XElement("LocalPath", LocalDir),
            New XElement("RemotePath", RemoteDir))).Save(ConfFile)
    End Sub

    ''' <summary>
    ''' Starts the program's main form as the program does: its default instance, shown.
    ''' </summary>
    Protected Function Start(firstRunState As String, host As String) As CyriVio.main
        Configure(firstRunState, host)
        form = CyriVio.My.Forms.main
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Runs the form thread's messages (timers, watcher events) until the condition holds.
    ''' </summary>
    Protected Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until condition()
            If Date.Now > deadline Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    Protected Function LogText() As String
        Return File.ReadAllText(LogFile)
    End Function

    Private Sub answerer_Tick(sender As Object, e As EventArgs) Handles answerer.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToArray()
            Dim text As FieldInfo = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                Boxes.Add(CStr(text.GetValue(box)))
                box.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form stays, so its timer would go on syncing the next test's folders. Under Mono the
        ' form's Dispose reaches none of these; a tray icon left for the finalizer hangs the test
        ' host's exit.
        If form IsNot Nothing Then
            form.Timer1.Dispose()
            form.FSW_local.Dispose()
            form.FSW_remote.Dispose()
            form.NotifyIcon.Dispose()
        End If
        CyriVio.My.Forms.MainConfig = Nothing
        CyriVio.My.Forms.main = Nothing
        answerer.Dispose()
        For Each folder As String In {LocalDir, RemoteDir}
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Next
    End Sub
End Class
