''' <summary>
''' Drives whole scans through the Scanner form as a user would. It checks the counters, the serious
''' list, Result.html and the state the controls are left in. Folder scans go through
''' ScanInFolderMode, and drive scans pick the "/" entry, since on Linux every drive is the one
''' root. Tests that act in mid-scan hook the form's Scan event, whose action names include "Count"
''' and "Current Path". Dialogs objects answer the boxes a scan raises, so nothing waits on a
''' person.
''' </summary>
Public Class ScanTests

    <Fact>
    Public Sub BrowseEmptyChoiceDisablesScanAndChosenFolderEnablesIt()
        Dim frm = OpenScanner()
        Try
            frm.rbtFolder.PerformClick()
            ' An empty selected path stands for choosing no folder; the browse handler must report
            ' it and leave Scan disabled.
            frm.FolderBrowserDialog1.SelectedPath = ""
            Using dlg As New Dialogs(Function(f) DialogResult.Cancel)
                frm.btnBrowse.PerformClick()
                Assert.Contains("No folder was selected", dlg.Texts.Last())
            End Using
            Assert.False(frm.btnScan.Enabled)

            ' The path is given without its trailing "/" so the root label can be compared with it
            ' as given.
            frm.FolderBrowserDialog1.SelectedPath = ProgramFolder.TrimEnd("/"c)
            Using dlg As New Dialogs(Function(f) DialogResult.Cancel)
                frm.BrowseToolStripMenuItem.PerformClick()
                ' A chosen folder raises no message box, so the folder dialog is the only modal
                ' form answered.
                Assert.Equal({"Browse For Folder"}, dlg.Texts)
            End Using
            Assert.True(frm.btnScan.Enabled)
            Assert.Equal("当前基本路径: " & ProgramFolder.TrimEnd("/"c), frm.lblRootFolder.Text)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FolderScanCountsFindingsListsSeriousOnesAndWritesTheReport()
        ' PHP and JSP are added to the types; ASP needs no box because it is checked when the form
        ' opens.
        Dim result = ScanSamples(Sub(frm)
                                     frm.chkPHP.Checked = True
                                     frm.chkJSP.Checked = True
                                 End Sub,
            "shell.asp", "<%Set s=Server.CreateObject(""WScr" & "ipt.Shell"")%>",
            "eval.php", "<?php ev" & "al(base64_decode($_POST['z'])); ?>",
            "cmd.jsp", "<% Process p=Runtime.getRuntime().exec(request.getParameter(""c"")); p.getInputStream(); %>",
            "clean.asp", "<% Response.Write(""hello"") %>",
            "a.asp;.jpg", "GIF89a",
            "x.asp/readme.txt", "notes")

        ' Six files and one folder, x.asp. Five files are counted for scanning and four are
        ' serious.
        Assert.Equal("合计文件夹: 1|需要扫描文件: 5|严重可疑文件: 4|所有可疑文件: 4|合计文件: 6", result.Counters)
        Dim astrSerious = result.Serious.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        ' The serious list has five numbered lines against a serious count of four, because the
        ' x.asp folder is listed, ending in a backslash, but counted as a folder.
        Assert.Equal(5, astrSerious.Length)
        For i = 1 To 5
            Assert.StartsWith(i & ".", astrSerious(i - 1))
        Next
        For Each strName In {"shell.asp", "eval.php", "cmd.jsp", "a.asp;.jpg", "x.asp\"}
            Assert.Contains(astrSerious, Function(s) s.Contains("/" & strName))
        Next
        Assert.Contains("WebshellScanner 检测报告", result.Report)
        Assert.Single(RowsFor(result.Report, "shell.asp"))
        ' eval.php matches two rules and so gets two report rows, while clean.asp matches none.
        Assert.Equal(2, RowsFor(result.Report, "eval.php").Length)
        Assert.Single(RowsFor(result.Report, "cmd.jsp"))
        Assert.Empty(RowsFor(result.Report, "clean.asp"))
        ' A name with ".asp;" and a folder named like an .asp file are flagged by name alone,
        ' whatever their content.
        Assert.Contains("IIS6.0 文件名解析漏洞", RowsFor(result.Report, "a.asp;.jpg").Single())
        Assert.Contains("IIS6.0 文件夹解析漏洞", RowsFor(result.Report, "x.asp").Single())
    End Sub

    <Fact>
    Public Sub DriveScanChecksTheRootFilesFirstAndFileCancelStopsIt()
        ' The samples go straight into the root so that the drive scan meets them before any top
        ' folder.
        Dim strShell = "/wss-drive-shell.asp"
        Dim strNamed = "/wss-drive-named.asp;.jpg"
        File.WriteAllText(strShell, "<%Set s=Server.CreateObject(""WScr" & "ipt.Shell"")%>")
        File.WriteAllText(strNamed, "GIF89a")
        Dim frm = OpenScanner()
        Try
            frm.cboDrive.SelectedIndex = frm.cboDrive.Items.IndexOf("/")
            Dim strSeriousAtFirstFolder As String = Nothing
            ' Linux has one root for every drive, so the scan is cancelled once the root files are
            ' done and the first top folder is counted.
            AddHandler frm.Scan, Sub(strAction)
                                     ' Count fires once per folder. The first time the folder
                                     ' label reads 1, the root files are done, so the serious
                                     ' state is captured then and the scan is cancelled.
                                     If strAction = "Count" AndAlso frm.lblFolders.Text = "合计文件夹: 1" AndAlso strSeriousAtFirstFolder Is Nothing Then
                                         strSeriousAtFirstFolder = frm.lblSeriousFiles.Text & vbCrLf & frm.txtSerious.Text
                                         frm.CancelToolStripMenuItem.PerformClick()
                                     End If
                                 End Sub
            frm.btnScan.PerformClick()

            ' Both root files are serious, one by content and one by its ";" name; after the
            ' cancel, the report must still exist and drive mode must be restored.
            Assert.StartsWith("严重可疑文件: 2" & vbCrLf, strSeriousAtFirstFolder)
            Assert.Contains(strShell & "包含", strSeriousAtFirstFolder)
            Assert.Contains(strNamed & "包含(;)", strSeriousAtFirstFolder)
            Assert.True(File.Exists(Path.Combine(ProgramFolder, "Result.html")))
            Assert.True(frm.btnScan.Enabled)
            Assert.True(frm.cboDrive.Enabled)
            Assert.True(frm.rbtDrive.Checked)
            Assert.False(frm.btnCancel.Enabled)
            Assert.Equal("", frm.txtPath.Text)
        Finally
            frm.Close()
            File.Delete(strShell)
            File.Delete(strNamed)
        End Try
    End Sub

    <Fact>
    Public Sub DriveScanGoesOnPastASubfolderWhoseFilesCannotBeRead()
        ' A drive scan walks Linux's one root in the file system's order, so its ScanFolder is
        ' called on a sample folder; the first subfolder is deleted as it is counted.
        Dim strShell = "<%Set s=Server.CreateObject(""WScr" & "ipt.Shell"")%>"
        Dim strFolder = MakeFolder("a/shell.asp", strShell, "b/shell.asp", strShell, "c/shell.asp", strShell)
        ' The first subfolder in the file system's order, which is the first the scan counts.
        Dim strFirst = New DirectoryInfo(strFolder).GetDirectories()(0).FullName
        Dim frm = OpenScanner()
        Try
            AddHandler frm.Scan, Sub(strAction)
                                     ' Deleting the folder as it is counted makes reading its
                                     ' files fail, and the scan must carry on past it.
                                     If strAction = "Count" AndAlso Directory.Exists(strFirst) Then Directory.Delete(strFirst, True)
                                 End Sub
            Using dlg As New Dialogs(Function(f) DialogResult.OK)
                ' ScanFolder is private, so it is called through reflection with "asp" as the type
                ' list, sparing a walk of the whole root.
                GetType(Scanner).GetMethod("ScanFolder", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, {strFolder, "asp"})
            End Using
            ' Two of the three shells are listed: the deleted folder's file is lost and the other
            ' two survive the failure.
            Assert.Equal(2, frm.txtSerious.Text.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Length)
        Finally
            frm.Close()
            Directory.Delete(strFolder, True)
        End Try
    End Sub

    <Fact>
    Public Sub AReportThatCannotBeWrittenIsShownAndTheControlsComeBack()
        Dim strReport = Path.Combine(ProgramFolder, "Result.html")
        Dim strFolder = MakeFolder("a.asp", "<% x %>")
        ' A folder with the report's name makes writing Result.html fail.
        Directory.CreateDirectory(strReport)
        Dim frm = OpenScanner()
        Try
            ' Message boxes get OK; any other modal form, here the folder browser, gets Cancel,
            ' which keeps its given path.
            Using dlg As New Dialogs(Function(f) If(f.GetType().Name = "MessageBoxForm", DialogResult.OK, DialogResult.Cancel))
                ScanInFolderMode(frm, strFolder)
                ' The failure must reach the user as a box whose text names "FormActions" in
                ' quotes.
                Assert.Contains(dlg.Texts, Function(t) t.Contains("""FormActions"""))
            End Using
            Assert.True(frm.btnScan.Enabled)
            Assert.True(frm.btnExit.Enabled)
            Assert.True(frm.rbtDrive.Enabled)
        Finally
            frm.Close()
            Directory.Delete(strReport)
            Directory.Delete(strFolder, True)
        End Try
    End Sub

    <Fact>
    Public Sub CancelButtonStopsAFolderScanAndRestoresFolderMode()
        Dim strFolder = MakeFolder("a.asp", "<% x %>", "sub/b.asp", "<% y %>")
        Dim frm = OpenScanner()
        Try
            AddHandler frm.Scan, Sub(strAction)
                                     ' Cancel is pressed at the first path update while it is
                                     ' still enabled, so the scan stops before any file is
                                     ' counted.
                                     If strAction = "Current Path" AndAlso frm.btnCancel.Enabled Then frm.btnCancel.PerformClick()
                                 End Sub
            ScanInFolderMode(frm, strFolder)

            ' The report is still written, showing zero files, while the total counter is left
            ' blank.
            Assert.Contains("文件<font color=""#FF0000"">0</font>个", ReadReport())
            Assert.Equal("", frm.lblTotalFiles.Text)
            Assert.Equal("", frm.txtPath.Text)
            ' Cancelling restores folder mode, not drive mode.
            Assert.True(frm.rbtFolder.Checked)
            Assert.True(frm.btnBrowse.Enabled)
            Assert.False(frm.cboDrive.Enabled)
            Assert.True(frm.btnScan.Enabled)
            Assert.False(frm.btnCancel.Enabled)
        Finally
            frm.Close()
            Directory.Delete(strFolder, True)
        End Try
    End Sub

    <Fact>
    Public Sub OtherTypesAreLowercasedIntoTheListAndUncheckedTypesAreNotScanned()
        Dim strShell = "<%Set s=Server.CreateObject(""WScr" & "ipt.Shell"")%>"
        Dim blnOtherBoxEnabled As Boolean
        Dim result = ScanSamples(Sub(frm)
                                     ' With ASP unchecked, shell.asp must be skipped even though
                                     ' it holds a shell.
                                     frm.chkASP.Checked = False
                                     frm.chkOther.Checked = True
                                     ' Checking Other must enable the text box, so its state is
                                     ' read before typing.
                                     blnOtherBoxEnabled = frm.txtOthertype.Enabled
                                     ' Upper case and a comma: the scan must lowercase the list,
                                     ' as the report's condition text shows.
                                     frm.txtOthertype.Text = "ASA,CER"
                                 End Sub,
            "shell.asa", strShell, "shell.cer", strShell, "shell.asp", strShell)

        Assert.True(blnOtherBoxEnabled)
        ' Three files in all; only the two of the listed types are scanned, and both are serious.
        Assert.Equal("合计文件夹: 0|需要扫描文件: 2|严重可疑文件: 2|所有可疑文件: 2|合计文件: 3", result.Counters)
        Assert.Single(RowsFor(result.Report, "shell.asa"))
        Assert.Single(RowsFor(result.Report, "shell.cer"))
        Assert.Empty(RowsFor(result.Report, "shell.asp"))
        Assert.Contains("符合扫描条件(asa,cer)", result.Report)
    End Sub

    <Fact>
    Public Sub PathOver255CharactersAsksAndOkGoesOnWhileCancelStopsTheScan()
        ' Under a temporary folder of "/tmp/", the sample folder is 41 characters, so folder a
        ' reaches 242, folder b 343 and c.asp 349. Two paths thus pass 255.
        Dim strDeep = New String("a"c, 200) & "/" & New String("b"c, 100) & "/"
        Dim strFolder = MakeFolder(strDeep & "c.asp", "<% x %>")
        Try
            ' Each answer gets its own fresh form over the same deep folder.
            For Each dlgAnswer In {DialogResult.OK, DialogResult.Cancel}
                Dim frm = OpenScanner()
                Try
                    Dim astrBoxes As String()
                    Using dlg As New Dialogs(Function(f) If(f.GetType().Name = "MessageBoxForm", dlgAnswer, DialogResult.Cancel))
                        ScanInFolderMode(frm, strFolder)
                        astrBoxes = dlg.Texts.Where(Function(t) t.Contains("Exceeds the Windows allowed path length of 255")).ToArray()
                    End Using
                    If dlgAnswer = DialogResult.OK Then
                        ' OK goes on past both over-long paths and still scans c.asp, while Cancel
                        ' stops at the first box with nothing counted.
                        Assert.Equal(2, astrBoxes.Length)
                        Assert.Equal("需要扫描文件: 1", frm.lblNormalfiles.Text)
                    Else
                        Assert.Single(astrBoxes)
                        Assert.Equal("", frm.lblNormalfiles.Text)
                        Assert.True(frm.btnScan.Enabled)
                    End If
                Finally
                    frm.Close()
                End Try
            Next
        Finally
            Directory.Delete(strFolder, True)
        End Try
    End Sub

End Class
