Public Class ScanTests

    <Fact>
    Public Sub BrowseEmptyChoiceDisablesScanAndChosenFolderEnablesIt()
        Dim frm = OpenScanner()
        Try
            frm.rbtFolder.PerformClick()
            frm.FolderBrowserDialog1.SelectedPath = ""
            Using dlg As New Dialogs(Function(f) DialogResult.Cancel)
                frm.btnBrowse.PerformClick()
                Assert.Contains("No folder was selected", dlg.Texts.Last())
            End Using
            Assert.False(frm.btnScan.Enabled)

            frm.FolderBrowserDialog1.SelectedPath = ProgramFolder.TrimEnd("/"c)
            Using dlg As New Dialogs(Function(f) DialogResult.Cancel)
                frm.BrowseToolStripMenuItem.PerformClick()
                Assert.Equal({"Browse For Folder"}, dlg.Texts)
            End Using
            Assert.True(frm.btnScan.Enabled)
            Assert.Equal("当前基本路径: " & ProgramFolder.TrimEnd("/"c), frm.lblRootFolder.Text)
        Finally
            frm.Close()
        End Try
    End Sub

End Class
