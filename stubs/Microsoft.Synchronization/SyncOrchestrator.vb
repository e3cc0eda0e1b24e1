' Stand-in for Microsoft Sync Framework's SyncOrchestrator and SyncOperationStatistics, which no
' registry serves: a two-way sync of two folders, written from the program's calls.
Imports System.Collections.Generic
Imports System.IO
Imports Microsoft.Synchronization.Files

Public Class SyncOrchestrator
    Public Property LocalProvider As FileSyncProvider
    Public Property RemoteProvider As FileSyncProvider

    ''' <summary>
    ''' A file new or changed on one side since the last sync is copied to the other, a file
    ''' deleted on one side is deleted on the other, and when both sides changed a file the newer
    ''' one wins. A file that the other side never held (a new folder, or one that lost its
    ''' sync.metadata) is copied there too. Local to remote counts as upload, remote to local as
    ''' download.
    ''' </summary>
    Public Function Synchronize() As SyncOperationStatistics
        Dim stats As New SyncOperationStatistics
        Dim localNow = LocalProvider.ReadFiles(), localLast = LocalProvider.ReadMetadata()
        Dim remoteNow = RemoteProvider.ReadFiles(), remoteLast = RemoteProvider.ReadMetadata()
        Dim names As New HashSet(Of String)(localNow.Keys)
        names.UnionWith(localLast.Keys)
        names.UnionWith(remoteNow.Keys)
        names.UnionWith(remoteLast.Keys)

        For Each name As String In names
            Dim localChanged As Boolean = Changed(name, localNow, localLast, remoteNow, remoteLast)
            Dim remoteChanged As Boolean = Changed(name, remoteNow, remoteLast, localNow, localLast)
            If localChanged AndAlso (Not remoteChanged OrElse localNow(name) > remoteNow(name)) Then
                CopyFile(LocalProvider, RemoteProvider, name)
                stats.UploadChangesTotal += 1
            ElseIf remoteChanged AndAlso (Not localChanged OrElse remoteNow(name) > localNow(name)) Then
                CopyFile(RemoteProvider, LocalProvider, name)
                stats.DownloadChangesTotal += 1
            ElseIf Not localChanged AndAlso Not remoteChanged Then
                If localLast.ContainsKey(name) AndAlso Not localNow.ContainsKey(name) AndAlso remoteNow.ContainsKey(name) Then
                    File.Delete(RemoteProvider.FullPath(name))
                    stats.UploadChangesTotal += 1
                ElseIf remoteLast.ContainsKey(name) AndAlso Not remoteNow.ContainsKey(name) AndAlso localNow.ContainsKey(name) Then
                    File.Delete(LocalProvider.FullPath(name))
                    stats.DownloadChangesTotal += 1
                End If
            End If
        Next

        LocalProvider.WriteMetadata()
        RemoteProvider.WriteMetadata()
        Return stats
    End Function

    ''' <summary>
    ''' A file is a change to pass on when it is new or changed since the last sync, or when the
    ''' other side has never held it.
    ''' </summary>
    Private Shared Function Changed(ByVal name As String, ByVal now As Dictionary(Of String, Long), ByVal last As Dictionary(Of String, Long), ByVal otherNow As Dictionary(Of String, Long), ByVal otherLast As Dictionary(Of String, Long)) As Boolean
        Return now.ContainsKey(name) AndAlso (Not last.ContainsKey(name) OrElse last(name) <> now(name) OrElse
            Not (otherNow.ContainsKey(name) OrElse otherLast.ContainsKey(name)))
    End Function

    ''' <summary>
    ''' The copy keeps its source's last write time.
    ''' </summary>
    Private Shared Sub CopyFile(ByVal source As FileSyncProvider, ByVal target As FileSyncProvider, ByVal name As String)
        Dim targetPath As String = target.FullPath(name)
        Directory.CreateDirectory(Path.GetDirectoryName(targetPath))
        File.Copy(source.FullPath(name), targetPath, True)
        File.SetLastWriteTimeUtc(targetPath, File.GetLastWriteTimeUtc(source.FullPath(name)))
    End Sub
End Class

Public Class SyncOperationStatistics
    Public Property UploadChangesTotal As Integer
    Public Property DownloadChangesTotal As Integer
End Class
