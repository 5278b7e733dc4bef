''' <summary>
''' Checks that the Scanner form's paired controls stay in step: the drive combo and the menu's
''' drive combo, the drive and folder radio buttons and their Scan menu items, the show-path check
''' box and its menu item, and the Exit button and menu item. Each test opens a fresh form through
''' OpenScanner, which answers the update check's box first. It then acts through control properties
''' or PerformClick and closes the form in a Finally block, so a failed assertion still leaves no
''' window behind.
''' </summary>
Public Class FormTests

    <Fact>
    Public Sub DriveChoiceKeepsBothCombosInStepAndFollowsWithDriveInfo()
        Dim frm = OpenScanner()
        Try
            ' Whatever drive the form starts on is kept, with its info text, so that choosing it
            ' again from the menu combo can be shown to restore both.
            Dim strSecondDrive = frm.cboDrive.Text
            Dim strSecondInfo = frm.txtDriveInfo.Text
            ' Setting the index raises the selection handler, which must update the menu combo,
            ' the root label, the Scan caption and the volume label together.
            frm.cboDrive.SelectedIndex = frm.cboDrive.Items.IndexOf("/")
            Assert.Equal("/", frm.cboMenuDrive.Text)
            Assert.Equal("当前基本路径: /", frm.lblRootFolder.Text)
            Assert.Equal("扫描 /", frm.btnScan.Text)
            Assert.Contains("驱动盘符: /   ", frm.lblVolumeInfo.Text)
            Assert.NotEqual(strSecondInfo, frm.txtDriveInfo.Text)

            ' The menu combo is driven the other way round, so the sync must run in both
            ' directions without looping.
            frm.cboMenuDrive.SelectedIndex = frm.cboMenuDrive.Items.IndexOf(strSecondDrive)
            Assert.Equal(strSecondDrive, frm.cboDrive.Text)
            Assert.Equal(strSecondInfo, frm.txtDriveInfo.Text)
            Assert.True(frm.btnScan.Enabled)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DriveAndFolderModesByRadioButtonsAndScanMenu()
        Dim frm = OpenScanner()
        Try
            ' Folder mode disables the drive combo and Scan until a folder is browsed; each mode
            ' is set once from its radio button and once from its menu item.
            frm.rbtFolder.PerformClick()
            Assert.True(frm.FolderToolStripMenuItem.Checked)
            Assert.False(frm.DriverToolStripMenuItem.Checked)
            Assert.True(frm.btnBrowse.Enabled)
            Assert.True(frm.BrowseToolStripMenuItem.Enabled)
            Assert.False(frm.cboDrive.Enabled)
            Assert.False(frm.btnScan.Enabled)

            frm.DriverToolStripMenuItem.PerformClick()
            Assert.True(frm.rbtDrive.Checked)
            Assert.True(frm.cboDrive.Enabled)
            Assert.False(frm.btnBrowse.Enabled)
            Assert.True(frm.btnScan.Enabled)

            frm.FolderToolStripMenuItem.PerformClick()
            Assert.True(frm.rbtFolder.Checked)
            Assert.False(frm.cboMenuDrive.Enabled)

            frm.rbtDrive.PerformClick()
            Assert.True(frm.DriverToolStripMenuItem.Checked)
            Assert.False(frm.FolderToolStripMenuItem.Checked)
            Assert.False(frm.BrowseToolStripMenuItem.Enabled)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ShowPathCheckBoxAndOptionsMenuKeepInStepAndSetTheHeight()
        Dim frm = OpenScanner()
        Try
            frm.chkDisplayPath.Checked = False
            ' Hiding the path box makes the form 426 pixels high and showing it makes it 541, a
            ' change of 115.
            Assert.Equal(426, frm.Height)
            Assert.False(frm.txtPath.Visible)
            Assert.False(frm.DisplayPathToolStripMenuItem.Checked)

            frm.DisplayPathToolStripMenuItem.PerformClick()
            Assert.Equal(541, frm.Height)
            Assert.True(frm.txtPath.Visible)
            Assert.True(frm.chkDisplayPath.Checked)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ExitButtonAndMenuCloseTheWindowAndReleaseThePicture()
        Dim frm = OpenScanner()
        ' Exit must dispose the scan picture as well as the form.
        frm.btnExit.PerformClick()
        Assert.True(frm.IsDisposed)
        Assert.True(frm.picScan.IsDisposed)

        frm = OpenScanner()
        frm.ExitToolStripMenuItem.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub

End Class
