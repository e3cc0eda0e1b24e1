' Stand-in for Microsoft Sync Framework's file provider (FileSyncProvider, FileSyncScopeFilter,
' FileSyncOptions), which no registry serves: one folder of a two-way sync, written from the
' program's calls.
Imports System.Collections.Generic
Imports System.IO

Namespace Files

    Public Class FileSyncProvider
        ''' <summary>
        ''' What the folder held after the last sync: one line a file, its last write time in UTC
        ''' ticks, a tab, then its path below the root. It is never synced itself.
        ''' </summary>
        Friend Const MetadataFileName As String = "sync.metadata"
        Private ReadOnly root As String

        ''' <summary>
        ''' The filter and options are the empty filter and None: every file below the root, with
        ''' subfolders, is synced.
        ''' </summary>
        Public Sub New(ByVal rootDirectoryPath As String, ByVal filter As FileSyncScopeFilter, ByVal options As FileSyncOptions)
            root = rootDirectoryPath
        End Sub

        Friend Function FullPath(ByVal name As String) As String
            Return Path.Combine(root, name)
        End Function

        ''' <summary>
        ''' Every file below the root and its last write time; a folder that does not exist throws.
        ''' </summary>
        Friend Function ReadFiles() As Dictionary(Of String, Long)
            Dim files As New Dictionary(Of String, Long)
            Dim rootFull As String = Path.GetFullPath(root).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            For Each filePath As String In Directory.GetFiles(rootFull, "*", SearchOption.AllDirectories)
                Dim name As String = filePath.Substring(rootFull.Length)
                If name <> MetadataFileName Then files(name) = File.GetLastWriteTimeUtc(filePath).Ticks
            Next
            Return files
        End Function

        Friend Function ReadMetadata() As Dictionary(Of String, Long)
            Dim files As New Dictionary(Of String, Long)
            If File.Exists(FullPath(MetadataFileName)) Then
                For Each line As String In File.ReadAllLines(FullPath(MetadataFileName))
                    Dim parts() As String = line.Split(New Char() {ControlChars.Tab}, 2)
                    files(parts(1)) = Long.Parse(parts(0))
                Next
            End If
            Return files
        End Function

        Friend Sub WriteMetadata()
            Dim lines As New List(Of String)
            For Each entry As KeyValuePair(Of String, Long) In ReadFiles()
                lines.Add(entry.Value & ControlChars.Tab & entry.Key)
            Next
            File.WriteAllLines(FullPath(MetadataFileName), lines)
        End Sub
    End Class

    Public Class FileSyncScopeFilter
    End Class

    Public Enum FileSyncOptions
        None = 0
    End Enum
End Namespace
