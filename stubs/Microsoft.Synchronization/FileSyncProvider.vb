' Stand-in for Microsoft Sync Framework's file provider (FileSyncProvider, FileSyncScopeFilter,
' FileSyncOptions), which no registry serves: one folder of a two-way sync, written from the
' program's calls.
Imports System.Collections.Generic
Imports System.IO

Namespace Files

    Public Class FileSyncProvider
        Implements IDisposable

        ''' <summary>
        ''' What the folder held after the last sync: one line a file, its last write time in UTC
        ''' ticks, a tab, then its path below the root. It is never synced itself.
        ''' </summary>
        Friend Const MetadataFileName As String = "sync.metadata"
        Private ReadOnly root As String
        Private store As FileStream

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

        ''' <summary>
        ''' The metadata file is opened, unshared, on first use and stays open until Dispose.
        ''' </summary>
        Private Function MetadataStore() As FileStream
            If store Is Nothing Then store = New FileStream(FullPath(MetadataFileName), FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
            store.Position = 0
            Return store
        End Function

        Friend Function ReadMetadata() As Dictionary(Of String, Long)
            Dim files As New Dictionary(Of String, Long)
            Using reader As New StreamReader(MetadataStore(), Text.Encoding.UTF8, True, 4096, True)
                Do Until reader.EndOfStream
                    Dim parts() As String = reader.ReadLine().Split(New Char() {ControlChars.Tab}, 2)
                    files(parts(1)) = Long.Parse(parts(0))
                Loop
            End Using
            Return files
        End Function

        Friend Sub WriteMetadata()
            MetadataStore().SetLength(0)
            Using writer As New StreamWriter(store, New Text.UTF8Encoding(False), 4096, True)
                For Each entry As KeyValuePair(Of String, Long) In ReadFiles()
                    writer.WriteLine(entry.Value & ControlChars.Tab & entry.Key)
                Next
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If store IsNot Nothing Then store.Dispose()
        End Sub
    End Class

    Public Class FileSyncScopeFilter
    End Class

    Public Enum FileSyncOptions
        None = 0
    End Enum
End Namespace
