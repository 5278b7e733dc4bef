Imports System.Text.RegularExpressions

Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensWithTitleDrivesAndDriveInfo()
        Dim strUpdateBox As String = Nothing
        Dim frm = OpenScanner(strUpdateBox)
        Try
            Assert.Equal("Webshell扫描工具 Version 1.1", frm.Text)
            Assert.Equal(frm.Text, frm.lblTitle.Text)
            ' At least two entries are needed so that index 1, checked below, exists in both drive
            ' lists.
            Assert.True(frm.cboDrive.Items.Count >= 2)
            Assert.Equal(frm.cboDrive.Items.Count, frm.cboMenuDrive.Items.Count)
            Assert.Equal(1, frm.cboDrive.SelectedIndex)
            Assert.Equal(1, frm.cboMenuDrive.SelectedIndex)
            ' The drive info is a single line of fields separated by five spaces, ending with the
            ' serial number as two groups of four uppercase hex digits.
            Assert.Matches("^完毕: True     类型: \w+     文件系统: \w+     总计空间: .+     剩余空间: .+     % 剩余: \d+%     序列号 [0-9A-F]{4}-[0-9A-F]{4}$", frm.txtDriveInfo.Text)
            Assert.True(frm.rbtDrive.Checked)
            Assert.True(frm.chkASP.Checked)
            Assert.False(frm.chkPHP.Checked)
            Assert.False(frm.txtOthertype.Enabled)
            Assert.True(frm.txtPath.Visible)
            ' strUpdateBox starts as Nothing, so this passes only if OpenScanner filled it with
            ' the failed auto update text.
            Assert.Contains("There was a problem runing the Auto Update", strUpdateBox)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AboutMenuOpensTheAboutDialog()
        Dim frm = OpenScanner()
        Try
            Dim strOpened As String = Nothing
            ' The callback answers every dialog with OK and keeps the title only when the dialog
            ' is an about form, so the NotNull check passes only if that form was shown.
            Using dlg As New Dialogs(Function(f)
                                         If TypeOf f Is about Then strOpened = CType(f, about).lblTitle.Text
                                         Return DialogResult.OK
                                     End Function)
                frm.AboutToolStripMenuItem.PerformClick()
            End Using
            Assert.NotNull(strOpened)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ANonAdministratorIsToldAndTheProgramCloses()
        Dim strProgram = MakeFolder()
        ' The program runs from a fresh copy of its folder, which the Finally block deletes.
        For Each strFile In Directory.GetFiles(ProgramFolder)
            File.Copy(strFile, Path.Combine(strProgram, Path.GetFileName(strFile)))
        Next
        ' setpriv runs mono as nobody with its groups cleared, so the program runs without
        ' administrator rights.
        Dim prc = Process.Start(New ProcessStartInfo("setpriv", "--reuid=nobody --regid=nogroup --clear-groups mono " & Path.Combine(strProgram, "WebshellScanner.exe")) With {.UseShellExecute = False})
        Try
            ' The box is titled as the program, the main window goes on with " Version" (xdotool's
            ' pattern matches no Chinese).
            Dim strWindow = UpdateTests.Xdotool("search --sync --onlyvisible --name ""^Webshell[^ ]*$""").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).First()
            UpdateTests.Xdotool("windowfocus --sync " & strWindow & " key --delay 200 Return")
            ' Pressing Return dismisses the box, after which the program must exit on its own
            ' within 30 seconds.
            Assert.True(prc.WaitForExit(30000))
        Finally
            ' The process is killed first if it is still running.
            If Not prc.HasExited Then prc.Kill()
            Directory.Delete(strProgram, True)
        End Try
    End Sub

End Class
