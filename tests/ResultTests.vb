''' <summary>
''' Checks View Result. After a folder scan it must hand Result.html's full path to the browser
''' named by BROWSER. Once the file is gone, it must show a message box instead.
''' </summary>
Public Class ResultTests

    <Fact>
    Public Sub ViewResultOpensTheReportThroughTheBrowserAndWithoutOneSaysSo()
        ' The browser that the machine's opener hands pages to records the page it is given.
        Dim strRecord = Path.Combine(Path.GetTempPath(), "wss-" & Guid.NewGuid().ToString("N"))
        ' The script writes to a temporary name and then moves it into place, so WaitFor never
        ' reads a half-written record.
        File.WriteAllText(strRecord & ".sh", "#!/bin/sh" & vbLf & "echo ""$1"" > " & strRecord & ".tmp && mv " & strRecord & ".tmp " & strRecord & vbLf)
        Process.Start("chmod", "+x " & strRecord & ".sh").WaitForExit()
        Environment.SetEnvironmentVariable("BROWSER", strRecord & ".sh")
        Dim strFolder = MakeFolder("a.asp", "<% x %>")
        Dim frm = OpenScanner()
        Try
            ScanInFolderMode(frm, strFolder)
            frm.btnViewResult.PerformClick()
            ' The browser runs as its own process, so the record is polled for rather than read at
            ' once.
            WaitFor(Function() File.Exists(strRecord))
            Assert.Equal(Path.Combine(ProgramFolder, "Result.html"), File.ReadAllText(strRecord).Trim())

            File.Delete(Path.Combine(ProgramFolder, "Result.html"))
            Using dlg As New Dialogs(Function(f) DialogResult.OK)
                frm.btnViewResult.PerformClick()
                Assert.Equal({"There is currently no result file."}, dlg.Texts)
            End Using
        Finally
            frm.Close()
            Directory.Delete(strFolder, True)
            File.Delete(strRecord)
            File.Delete(strRecord & ".sh")
        End Try
    End Sub

End Class
