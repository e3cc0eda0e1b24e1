Imports System.Text.RegularExpressions

Public Class LogTests
    Inherits FormTest

    <Fact>
    Public Sub WatchersReportChangesOnBothSides()
        ' Each side runs in turn: a file is created, renamed with mv, then deleted, and each step
        ' must show in the status box before the log is checked.
        Dim form As CyriVio.main = Start("1", "localhost")
        For Each side As String() In {New String() {LocalDir, "local"}, New String() {RemoteDir, "remote"}}
            Dim created As String = Path.Combine(side(0), "created.txt")
            Dim renamed As String = Path.Combine(side(0), "renamed.txt")
            ' Waits up to the default 20 seconds for the status line; the match ignores case, so
            ' "delete" in the status text matches the log's Delete category.
            Dim reported = Function(action As String, file As String) WaitFor(Function() form.txtStatus.Text.IndexOf(
                "File " & action & " on " & side(1) & " Site:" & vbCrLf & "==> " & file, StringComparison.OrdinalIgnoreCase) >= 0)

            File.WriteAllText(created, "x")
            Assert.True(reported("created", created))
            ' Mono's File.Move links and unlinks; mv renames.
            Process.Start("mv", created & " " & renamed).WaitForExit()
            Assert.True(reported("renamed", renamed))
            File.Delete(renamed)
            Assert.True(reported("delete", renamed))

            Dim log As String = LogText()
            ' The category's trailing tabs sit between the action and the side, hence \t+; the
            ' path is escaped so its dots match literally.
            Assert.Matches("Created\t+" & side(1) & "\t" & Regex.Escape(created), log)
            Assert.Matches("Renamed\t+" & side(1) & "\t" & Regex.Escape(renamed), log)
            Assert.Matches("Delete\t+" & side(1) & "\t" & Regex.Escape(renamed), log)
        Next
    End Sub

    <Fact>
    Public Sub LinesWrittenAtOnceAreAllKept()
        ' Four threads each append 200 lines at the same time: 4 × 200 = 800 lines must come back,
        ' and Boxes must stay empty, so no write failed.
        Dim writers = Enumerable.Range(0, 4).Select(Function(n) New Threading.Thread(
            Sub()
                For i As Integer = 1 To 200
                    CyriVio.Log.writeLog("line " & n & "-" & i, "Syncronization")
                Next
            End Sub)).ToList()
        writers.ForEach(Sub(t) t.Start())
        writers.ForEach(Sub(t) t.Join())

        Assert.Equal(800, File.ReadAllLines(LogFile).Length)
        Assert.Empty(Boxes)
    End Sub
End Class
