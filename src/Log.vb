Imports System.IO

Module Log
    ''' <summary>
    ''' Title for every dialog: the assembly name, " V", then the four-part assembly version.
    ''' </summary>
    Dim myAppNameVersion As String = My.Application.Info.AssemblyName.ToString & " V" & My.Application.Info.Version.ToString
    ''' <summary>
    ''' The sync thread and the watchers on the form's thread write at the same time; one line is
    ''' written at a time.
    ''' </summary>
    Dim logLock As New Object
    ''' <summary>
    ''' Appends one line to log\logfile.txt: date and time, the category (its trailing tabs line up
    ''' the columns), then the message.
    ''' </summary>
    Public Sub writeLog(ByVal message As String, ByVal category As String)
        Try
            Dim sPath As String = My.Application.Info.DirectoryPath & "\log\logfile.txt"
            SyncLock logLock
                File.AppendAllText(sPath, DateTime.Now & vbTab & category & vbTab & message & vbCrLf)
            End SyncLock
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "Module=Log.vb" & vbNewLine & "Function=writeLog()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' A file system event on the local folder: the action, the side, then the path.
    ''' </summary>
    Public Sub writeLogFSWL(ByVal path As String, ByVal action As String)
        writeLog("local" & vbTab & path, action & vbTab & vbTab & vbTab)
    End Sub
    ''' <summary>
    ''' A file system event on the remote folder: the action, the side, then the path.
    ''' </summary>
    Public Sub writeLogFSWR(ByVal path As String, ByVal action As String)
        writeLog("remote" & vbTab & path, action & vbTab & vbTab & vbTab)
    End Sub

End Module
