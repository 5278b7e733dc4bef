Imports System.Resources
Imports System.IO
Imports System.Management

Partial Friend Class Scanner

    Inherits System.Windows.Forms.Form

    '==================================================================================	
    'Summary: Scan as drive
    'Creates: 08-Jun-2006
    'Changes:
    '==================================================================================	
    Private Sub DriverToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DriverToolStripMenuItem.Click '磁盘扫描
        ' Only the state of the drive radio button and the menu item is changed here. The scan
        ' itself starts in WMScan.
        Try

            'Make sure it is a valid drive array					
            If mintIndex < 0 Or mintIndex > cboDrive.Items.Count Or mintIndex > cboMenuDrive.Items.Count Then
                Exit Sub
            End If
            'Configure radio buttons
            DriverToolStripMenuItem.Checked = True
            FolderToolStripMenuItem.Checked = False
            rbtDrive.Checked = True

            'Check if drive index changes
            If cboDrive.SelectedIndex <> cboMenuDrive.SelectedIndex Then
                If cboDrive.SelectedIndex > cboMenuDrive.SelectedIndex Then
                    'Drive has changed - page changed
                    mintIndex = cboDrive.SelectedIndex
                    cboMenuDrive.SelectedIndex = mintIndex
                ElseIf cboDrive.SelectedIndex < cboMenuDrive.SelectedIndex Then
                    'Drive has changed - menu changed
                    mintIndex = cboMenuDrive.SelectedIndex
                    cboDrive.SelectedIndex = mintIndex
                End If
            Else
                'Drive index is the same as before
                mintIndex = cboDrive.SelectedIndex
            End If

            'Change drive
            ChangeDrive()
            'Get drive info
            GetDriveInfo(mstrDrive)

            'Configure scan drive/folder flags
            mblnScanDrive = True
            mblnScanFolder = False

            'Drive page controls
            cboDrive.Enabled = True
            cboMenuDrive.Enabled = True
            btnBrowse.Enabled = False
            BrowseToolStripMenuItem.Enabled = False

            'Main menu check - Check if drive is availible
            If mblnDriveReady Then
                btnScan.Enabled = True
                ScanToolStripMenuItem.Enabled = True
            End If

            'Clear path
            txtPath.Text = ""
        Catch objException As Exception
            'Trap all errors
            MessageBox.Show("在程序中发现一个未知的错误 ""DriveToolStripMenuItem_Click""" & vbNewLine & vbNewLine & _
            "系统返回下列信息:" & vbNewLine & _
            "源盘: " & objException.Source & vbNewLine & _
            "描述: " & objException.Message, _
            Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '==================================================================================	
    'Summary: Scan as folder
    'Creates: 08-Jun-2006
    'Changes:
    '==================================================================================	
    Private Sub rbtFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtFolder.Click
        Try
            FolderToolStripMenuItem.Checked = True
            DriverToolStripMenuItem.Checked = False
            rbtDrive.Checked = False

            'Config flags
            mblnScanDrive = False
            mblnScanFolder = True

            'Folder page controls
            cboDrive.Enabled = False
            cboMenuDrive.Enabled = False
            btnBrowse.Enabled = True
            BrowseToolStripMenuItem.Enabled = True
            'Button scan text
            btnScan.Enabled = False
            ScanToolStripMenuItem.Enabled = False
            ScanToolStripMenuItem.Text = "扫描"
            btnScan.Text = "扫描"

            'Clear path
            txtPath.Text = ""
        Catch objException As Exception
            'Trap all errors
            MessageBox.Show("在程序中发现一个未知的错误 ""rbtFolder_CheckedChanged""" & vbNewLine & vbNewLine & _
            "系统返回下列信息:" & vbNewLine & _
            "源盘: " & objException.Source & vbNewLine & _
            "描述: " & objException.Message, _
            Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '==================================================================================	
    'Summary: Scan as folder
    'Creates: 11-Jun-2006
    'Changes:
    '==================================================================================	
    Private Sub FolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FolderToolStripMenuItem.Click '文件夹扫描
        Try
            FolderToolStripMenuItem.Checked = True
            DriverToolStripMenuItem.Checked = False
            rbtFolder.Checked = True
            rbtDrive.Checked = False

            'Config flags
            mblnScanDrive = False
            mblnScanFolder = True

            'Folder page controls
            cboDrive.Enabled = False
            cboMenuDrive.Enabled = False
            btnBrowse.Enabled = True
            BrowseToolStripMenuItem.Enabled = True
            'Buttin scan text
            ScanToolStripMenuItem.Enabled = False
            ScanToolStripMenuItem.Text = "扫描"
            btnScan.Enabled = False
            btnScan.Text = "扫描"

            'Clear path
            txtPath.Text = ""
        Catch objException As Exception
            'Trap all errors
            MessageBox.Show("在程序中发现一个未知的错误 ""FolderToolStripMenuItem_Click""" & vbNewLine & vbNewLine & _
            "系统返回下列信息:" & vbNewLine & _
            "源盘: " & objException.Source & vbNewLine & _
            "描述: " & objException.Message, _
            Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '==================================================================================	
    'Summary: Display path
    'Creates: 09-Jun-2006
    'Changes: 10-Jun-2006: Change to use CheckChanged to sync form and menu
    '==================================================================================	
    Private Sub chkDisplayPath_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisplayPath.CheckedChanged
        Try
            'Turn on scan path
            If chkDisplayPath.Checked = True Then
                mblnDisplayPath = True
                lblPath.Visible = True
                txtPath.Visible = True
                DisplayPathToolStripMenuItem.Checked = True
                ' The form is 541 high with the path row shown and 426 without it.
                ' DisplayPathToolStripMenuItem_Click must use the same two heights.
                Me.Height = 541
            ElseIf chkDisplayPath.Checked = False Then
                'Turn off scan path
                mblnDisplayPath = False
                lblPath.Visible = False
                txtPath.Visible = False
                DisplayPathToolStripMenuItem.Checked = False
                Me.Height = 426
            End If
        Catch objException As Exception
            'Trap all errors
            MessageBox.Show("在程序中发现一个未知的错误 ""chkDisplayPath_CheckChanged""" & vbNewLine & vbNewLine & _
            "系统返回下列信息:" & vbNewLine & _
            "源盘: " & objException.Source & vbNewLine & _
            "描述: " & objException.Message, _
            Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The text box is enabled while the box is checked.
    ''' </summary>
    Private Sub chkOther_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOther.CheckedChanged
        'Kick off form events for a check box
        txtOthertype.Enabled = chkOther.Checked
    End Sub

    ''' <summary>
    ''' The menu item's state is flipped by hand here. Setting chkDisplayPath.Checked afterwards
    ''' raises its CheckedChanged, which applies the same settings again.
    ''' </summary>
    Private Sub DisplayPathToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayPathToolStripMenuItem.Click
        Try
            'Available options
            If DisplayPathToolStripMenuItem.Checked = True Then
                'Turn off scan path
                DisplayPathToolStripMenuItem.Checked = False
                mblnDisplayPath = False
                lblPath.Visible = False
                txtPath.Visible = False
                chkDisplayPath.Checked = False
                Me.Height = 426
            ElseIf DisplayPathToolStripMenuItem.Checked = False Then
                'Turn on scan path
                DisplayPathToolStripMenuItem.Checked = True
                mblnDisplayPath = True
                lblPath.Visible = True
                txtPath.Visible = True
                chkDisplayPath.Checked = True
                Me.Height = 541
            End If
        Catch objException As Exception
            'Trap all errors
            MessageBox.Show("在程序中发现一个未知的错误 ""DisplayPathToolStripMenuItem_Click""" & vbNewLine & vbNewLine & _
            "系统返回下列信息:" & vbNewLine & _
            "源盘: " & objException.Source & vbNewLine & _
            "描述: " & objException.Message, _
            Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnViewResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewResult.Click
        Try
            'Check if result file exists
            If File.Exists(My.Application.Info.DirectoryPath + "\Result.html") = True Then
                'Launch result file 
                Try
                    'Execute result file
                    Dim Result As New ProcessStartInfo("C:\Program Files\Internet Explorer\iexplore.exe", My.Application.Info.DirectoryPath + "\Result.html")
                    'Config as normal window
                    Result.WindowStyle = ProcessWindowStyle.Normal
                    'Launch window
                    Process.Start(Result)
                Catch objReturnException As Exception
                    'Trap unknown error
                    MessageBox.Show("Unable to open result file. The system returned the following information:" & vbNewLine & _
                    "源盘: " & objReturnException.Source & vbNewLine & _
                    "描述: " & objReturnException.Message, _
                    My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            Else
                'Result file does not exist
                MessageBox.Show("There is currently no result file.", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch objException As Exception
            'Trap all errors
            MessageBox.Show("在程序中发现一个未知的错误 ""btnViewResult_Click""" & vbNewLine & vbNewLine & _
            "系统返回下列信息:" & vbNewLine & _
            "源盘: " & objException.Source & vbNewLine & _
            "描述: " & objException.Message, _
            Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole scan on the UI thread. Nothing here returns until ScanDrive or
    ''' ScanSelectedFolder has finished.
    ''' </summary>
    Private Sub WMScan() '木马扫描
        Try
            'Initial setup
            ClearForm()
            prgFolders.Value = 0
            prgFolders.Maximum = 100
            mintErrors = 0
            ' Stays off while a scan is under way, so a half-written report is not opened.
            btnViewResult.Enabled = False 'Disable view result button

            'Get scan StartTime
            StartTime = Now


            'Set which file extensions to scan for
            ' ===================================================================================
            If chkASP.Checked = True Then DimFileExt = "asp" & ","
            If chkASPX.Checked = True Then DimFileExt = DimFileExt & "aspx" & ","
            If chkPHP.Checked = True Then DimFileExt = DimFileExt & "php" & ","
            If chkJSP.Checked = True Then DimFileExt = DimFileExt & "jsp" & ","
            ' Lowercased to match the built-in entries. It is appended without a comma, so it is
            ' always the last item.
            If chkOther.Checked = True Then DimFileExt = DimFileExt & LCase(txtOthertype.Text)

            ' Removes the trailing comma left by the fixed types. For example, ASP and PHP checked
            ' gives "asp,php," and then "asp,php". With nothing checked the string stays empty and
            ' this step is skipped.
            If Strings.Right(DimFileExt, 1) = "," Then
                DimFileExt = Mid(DimFileExt, 1, Len(DimFileExt) - 1)
            End If

            'Scan drive 
            ' ====================================================================================
            'Check scan as a drive
            If mblnScanDrive Then
                'Scan as a drive

                'Setup progress bar
                prgFolders.Style = ProgressBarStyle.Blocks

                'Check if drive exists and is ready
                ObtainDriveType(mstrDrive)

                'Drive is ready 
                ' ================================================================================================			
                If mblnDriveReady Then
                    'Configure menu and buttons prior to scan
                    btnScan.Enabled = False
                    ScanToolStripMenuItem.Enabled = False
                    btnBrowse.Enabled = False
                    BrowseToolStripMenuItem.Enabled = False
                    cboDrive.Enabled = False
                    cboMenuDrive.Enabled = False
                    rbtFolder.Enabled = False
                    rbtDrive.Enabled = False
                    FolderToolStripMenuItem.Enabled = False
                    DriverToolStripMenuItem.Enabled = False
                    btnCancel.Enabled = True
                    CancelToolStripMenuItem.Enabled = True
                    btnExit.Enabled = False
                    ExitToolStripMenuItem.Enabled = False
                    chkASP.Enabled = False
                    chkASPX.Enabled = False
                    chkPHP.Enabled = False
                    chkJSP.Enabled = False
                    chkOther.Enabled = False

                    'Config drive values for scan
                    btnScan.Text = "扫描 " & mstrDrive
                    GoscanToolStripMenuItem.Text = "扫描 " & mstrDrive
                    lblRootFolder.Text = "当前基本路径: " & mstrDrive

                    'Scan drive
                    ScanDrive(mstrDrive, DimFileExt)

                    'Drive is not ready
                    ' ================================================================================================			
                ElseIf Not mblnDriveReady Then
                    'Conifgure menu and buttons prior to scan
                    btnScan.Enabled = False
                    ScanToolStripMenuItem.Enabled = False
                    btnBrowse.Enabled = False
                    BrowseToolStripMenuItem.Enabled = False
                    cboDrive.Enabled = True
                    cboMenuDrive.Enabled = True
                    rbtFolder.Enabled = False
                    rbtDrive.Enabled = False
                    FolderToolStripMenuItem.Enabled = False
                    DriverToolStripMenuItem.Enabled = False
                    btnCancel.Enabled = False
                    CancelToolStripMenuItem.Enabled = False
                    btnExit.Enabled = False
                    ExitToolStripMenuItem.Enabled = False

                    'Config drive values for scan
                    btnScan.Text = "扫描 " & mstrDrive
                    GoscanToolStripMenuItem.Text = "扫描 " & mstrDrive
                    lblRootFolder.Text = "当前基本路径: " & mstrDrive

                End If

                'Scan as folder
                ' ================================================================================================			
            ElseIf mblnScanFolder Then

                'Check if selected folder is valid
                If mstrSelectedFolder = "" Then
                    'Selected folder is empty - user did not select a folder		
                    MessageBox.Show("请选择一个文件夹.", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub 'Quit
                End If

                'Setup progress bar
                prgFolders.Style = ProgressBarStyle.Marquee

                'Retrieve informaiton relevant for scaning folder
                mstrDrive = Me.mstrSelectedFolder.Substring(0, 3) 'Get drive letter from fullpath
                GetDriveInfo(mstrDrive) 'Get drive info
                ObtainDriveType(mstrDrive) 'Assign drivere availibility flag
                'Drive is ready					
                If mblnDriveReady = True Then

                    'Setup menu and buttons prior to scanning
                    btnScan.Enabled = False
                    ScanToolStripMenuItem.Enabled = False
                    cboDrive.Enabled = False
                    cboMenuDrive.Enabled = False
                    btnCancel.Enabled = True
                    btnBrowse.Enabled = False
                    BrowseToolStripMenuItem.Enabled = False
                    CancelToolStripMenuItem.Enabled = True
                    rbtFolder.Enabled = False
                    rbtDrive.Enabled = False
                    FolderToolStripMenuItem.Enabled = False
                    DriverToolStripMenuItem.Enabled = False
                    btnExit.Enabled = False
                    ExitToolStripMenuItem.Enabled = False

                    'Configure values for scan
                    btnScan.Text = "扫描"
                    GoscanToolStripMenuItem.Text = "扫描"
                    lblRootFolder.Text = "当前基本路径: " & mstrSelectedFolder

                    'Scan selected folder
                    Application.DoEvents()
                    ScanSelectedFolder(mstrSelectedFolder, DimFileExt)

                ElseIf mblnDriveReady = False Then
                    'Drive not ready
                    btnScan.Enabled = False
                    ScanToolStripMenuItem.Enabled = False
                    cboDrive.Enabled = True
                    cboMenuDrive.Enabled = True
                    btnCancel.Enabled = False
                    btnBrowse.Enabled = True
                    BrowseToolStripMenuItem.Enabled = True
                    CancelToolStripMenuItem.Enabled = False
                    btnExit.Enabled = False
                    ExitToolStripMenuItem.Enabled = False

                    'Configure values for scan
                    btnScan.Text = "扫描"
                    GoscanToolStripMenuItem.Text = "扫描"
                    lblRootFolder.Text = "当前基本路径: " & mstrSelectedFolder
                End If
            End If

            'Enable form control
            chkASP.Enabled = True
            chkASPX.Enabled = True
            chkPHP.Enabled = True
            chkJSP.Enabled = True
            chkOther.Enabled = True

        Catch objException As Exception
            'Trap all errors
            MessageBox.Show("在程序中发现一个未知的错误 ""ScanDriveOrFolder""" & vbNewLine & _
            "系统返回下列信息:" & vbNewLine & _
            "源盘: " & objException.Source & vbNewLine & _
            "描述: " & objException.Message, _
            My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '==================================================================================	
    'Summary: Check if chosen drive is ready
    'Creates: 09-Jun-2006
    'Changes: 11-Jun-2006: Cleanup and make code more efficient by removing unused lines
    '==================================================================================	
    Private Sub CheckDrive()
        ' Refreshes mblnDriveReady for mstrDrive before the controls are set from it.
        Try
            'Obtain drive information and assign mblnDriveReady
            ObtainDriveType(mstrDrive)

            'Drive is ready		
            '==============================================================================
            If mblnDriveReady Then
                'Configure menu and buttons when drive is readuy
                lblRootFolder.Text = "当前基本路径: " & mstrDrive
                btnScan.Enabled = True
                ScanToolStripMenuItem.Enabled = True
                cboDrive.Enabled = True
                cboMenuDrive.Enabled = True
                btnCancel.Enabled = False
                CancelToolStripMenuItem.Enabled = False
                btnExit.Enabled = True
                ExitToolStripMenuItem.Enabled = True
                chkASP.Enabled = True
                chkASPX.Enabled = True
                chkPHP.Enabled = True
                chkJSP.Enabled = True
                chkOther.Enabled = True

                'Drive is not ready
                '==============================================================================
            ElseIf Not mblnDriveReady Then
                'Configure Menu and button when drive is not ready to scan
                lblRootFolder.Text = "当前基本路径: " & mstrDrive
                btnScan.Enabled = False
                ScanToolStripMenuItem.Enabled = False
                cboDrive.Enabled = True
                cboMenuDrive.Enabled = True
                btnCancel.Enabled = False
                CancelToolStripMenuItem.Enabled = False
                btnExit.Enabled = True
                ExitToolStripMenuItem.Enabled = True
                chkASP.Enabled = False
                chkASPX.Enabled = False
                chkPHP.Enabled = False
                chkJSP.Enabled = False
                chkOther.Enabled = False
            End If

        Catch objException As Exception
            'Trap all errors
            MessageBox.Show("在程序中发现一个未知的错误 ""CheckDrive""" & vbNewLine & vbNewLine & _
            "系统返回下列信息:" & vbNewLine & _
            "源盘: " & objException.Source & vbNewLine & _
            "描述: " & objException.Message, _
            Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '==================================================================================	
    'Summary: Clear form
    'Creates: 09-Jun-2006
    'Changes:
    '==================================================================================	
    Private Sub ClearForm() 'Reset the form
        ' The labels are emptied and repainted before the counters are reset.
        Try
            prgFolders.Value = 0
            prgFolders.Style = ProgressBarStyle.Blocks
            ClearLabels() 'Reset labels
            Application.DoEvents()
            ClearVariables() 'Reset variables
        Catch objException As Exception
            'Trap all errors
            MessageBox.Show("在程序中发现一个未知的错误 ""ClearForm""" & vbNewLine & vbNewLine & _
            "系统返回下列信息:" & vbNewLine & _
            "源盘: " & objException.Source & vbNewLine & _
            "描述: " & objException.Message, _
            Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '==================================================================================	
    'Summary: Clear variables
    'Creates: 09-Jun-2006
    'Changes: 11-Jun-2006: Clear serious error
    '==================================================================================	
    Private Sub ClearVariables()
        ' Only scan results are reset here. mstrDrive, mstrSelectedFolder, mblnDriveReady and the
        ' drive/folder flags are kept, so the user's selection survives between scans.
        Try
            mintFolders = 0
            mintNormalFiles = 0
            mintDoubtfulFiles = 0
            mintSeriousFiles = 0
            mintTotalFiles = 0
            mintFBMax = 100
            mintFBValue = 0
            mintFolderCount = 0
            mintNumberFolders = 0
            serfolder = 0
            Snum = 0

            mstrCurrentPath = "" 'Current scanning path
            mstrRootFolder = ""
            mstrVolumeName = ""
            mstrDriveType = ""
            Serious = ""
            Result = ""
            DimFileExt = ""
            ' ScanSelectedFolder returns at once while this flag is True, so it must be cleared
            ' before each new scan.
            mblnCancel = False
        Catch objException As Exception
            'Trap all errors
            MessageBox.Show("在程序中发现一个未知的错误 ""ClearVariables""" & vbNewLine & vbNewLine & _
            "系统返回下列信息:" & vbNewLine & _
            "源盘: " & objException.Source & vbNewLine & _
            "描述: " & objException.Message, _
            Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '==================================================================================	
    'Summary: Change drive
    'Creates: 09-Jun-2006
    'Changes: 12-Jun-2006: Cleanup and code change	
    '==================================================================================	
    Private Sub ChangeDrive()
        ' mintIndex must be a valid index into mstrDriveArray. Otherwise the lookup throws and
        ' only the error box below is shown.
        Try

            'Assign new drive
            mstrDrive = mstrDriveArray(mintIndex)
            ' A drive scan starts at the drive root, so the root folder is the drive string
            ' itself.
            mstrRootFolder = mstrDrive
            'Check if the dirve is ready
            ObtainDriveType(mstrDrive)

            'Drive is ready
            ' =========================================================================
            If mblnDriveReady Then
                'Configure form and menu controls
                btnScan.Enabled = True
                ScanToolStripMenuItem.Enabled = True
                cboDrive.Enabled = True
                cboMenuDrive.Enabled = True
                btnCancel.Enabled = False
                CancelToolStripMenuItem.Enabled = False
                btnExit.Enabled = True
                ExitToolStripMenuItem.Enabled = True
                chkASP.Enabled = True
                chkASPX.Enabled = True
                chkPHP.Enabled = True
                chkJSP.Enabled = True
                chkOther.Enabled = True

                'Change drive in menus 
                btnScan.Text = "扫描 " & mstrDrive
                GoscanToolStripMenuItem.Text = "扫描 " & mstrDrive
                lblRootFolder.Text = "当前基本路径: " & mstrDrive
            ElseIf Not mblnDriveReady Then
                'Drive is not ready
                ' =========================================================================
                'Configure form and menu controls
                btnScan.Enabled = False
                ScanToolStripMenuItem.Enabled = False
                cboDrive.Enabled = True
                cboMenuDrive.Enabled = True
                btnCancel.Enabled = False
                CancelToolStripMenuItem.Enabled = False
                btnExit.Enabled = True
                ExitToolStripMenuItem.Enabled = True
                chkASP.Enabled = False
                chkASPX.Enabled = False
                chkPHP.Enabled = False
                chkJSP.Enabled = False
                chkOther.Enabled = False

                'Change drive in menus 
                btnScan.Text = "扫描 " & mstrDrive
                GoscanToolStripMenuItem.Text = "扫描 " & mstrDrive
                lblRootFolder.Text = "当前基本路径: " & mstrDrive
            End If
        Catch objException As Exception
            'Trap all errors
            MessageBox.Show("在程序中发现一个未知的错误 ""ChangeDrive""" & vbNewLine & vbNewLine & _
            "系统返回下列信息:" & vbNewLine & _
            "源盘: " & objException.Source & vbNewLine & _
            "描述: " & objException.Message, _
            Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '==================================================================================	
    'Summary: Obtains drive information
    'Returns: mstrDriveType, mblnDriveReady, mstrVolumeName
    'Creates: 09-Jun-2006
    'Changes: 09-Jun-2006: edit rootcode, rootfolder and default folder
    '==================================================================================	
    Private Sub ObtainDriveType(ByVal strRoot As String)
        ' GetDrives is called outside the Try, so an exception from it goes to the caller's
        ' handler instead of the one here.
        Dim m_Drives() As DriveInfo

        'Get array of drives
        m_Drives = System.IO.DriveInfo.GetDrives

        Dim m_Drive As DriveInfo
        Try
            'Go through the drive array and collect info
            For Each m_Drive In m_Drives
                ' This is an exact, case-sensitive comparison with names such as "C:\". A root in
                ' any other form matches nothing and leaves all three fields unchanged.
                If strRoot = m_Drive.Name Then
                    'Assign drive type
                    mstrDriveType = m_Drive.DriveType.ToString
                    'Assign drive availibility
                    mblnDriveReady = m_Drive.IsReady
                    'Assign volume name if drive is ready
                    If m_Drive.IsReady Then
                        mstrVolumeName = m_Drive.VolumeLabel
                    Else
                        'Otherwise clear volume name
                        mstrVolumeName = ""
                    End If
                End If
            Next
        Catch objException As Exception
            'Trap all errors
            MessageBox.Show("在程序中发现一个未知的错误 ""ObtainDriveType""" & vbNewLine & vbNewLine & _
            "系统返回下列信息:" & vbNewLine & _
            "源盘: " & objException.Source & vbNewLine & _
            "描述: " & objException.Message, _
            Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '==================================================================================	
    'Summary: Clear labels 
    'Creates: 09-Jun-2006
    'Changes: 09-Jun-2006: Comments
    '==================================================================================	
    Private Sub ClearLabels()
        Try
            'Setting VBCRLF in the label - will overflow past bottom of label (autosize true)
            lblFolders.Text = ""
            lblNormalfiles.Text = ""
            lblDoubtfulFiles.Text = ""
            lblSeriousFiles.Text = ""
            lblTotalFiles.Text = ""
            lblRootFolder.Text = "当前基本路径: "
            lblInfo.Text = "扫描信息:"
            ' Lets the emptied labels repaint before the text boxes are cleared.
            Application.DoEvents()
            txtPath.Text = ""
            txtSerious.Text = ""
            Application.DoEvents()
        Catch objException As Exception
            'Trap all errors
            MessageBox.Show("在程序中发现一个未知的错误 ""ClearLabels""" & vbNewLine & vbNewLine & _
            "系统返回下列信息:" & vbNewLine & _
            "源盘: " & objException.Source & vbNewLine & _
            "描述: " & objException.Message, _
            Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The DimFileExt parameter hides the field of the same name. The caller passes the list that
    ''' WMScan has just built.
    ''' </summary>
    Private Sub ScanSelectedFolder(ByVal strFolder As String, ByVal DimFileExt As String)

        'Summary: Scan selected folder
        'Creates: 09-Jun-2006
        'Changes:

        Try
            'Check if cancel was pressed
            If mblnCancel = True Then Exit Sub

            'Setup progress bar
            prgFolders.Style = ProgressBarStyle.Marquee
            lblProgress.Text = "正在扫描中:"

            'Configure label
            mstrCurrentPath = strFolder
            'Display path name
            RaiseEvent Scan("Current Path")

            'Scan folder
            ScanFolder(strFolder, DimFileExt)
            'Change progress bar style
            prgFolders.Style = ProgressBarStyle.Blocks
            lblProgress.Text = "进度:"

            ' "AllDone" is raised on success and in the Catch below, so a scan that starts always
            ' ends with exactly one final result.
            mblnAllDone = True 'End of scan flag
            RaiseEvent Scan("AllDone") 'Final scan result
        Catch objException As Exception
            'Trap all errors
            MessageBox.Show("在程序中发现一个未知的错误 ""ScanSelectedFolder""" & vbNewLine & vbNewLine & _
            "系统返回下列信息:" & vbNewLine & _
            "源盘: " & objException.Source & vbNewLine & _
            "描述: " & objException.Message, _
            Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            'Reset progress bar
            prgFolders.Style = ProgressBarStyle.Blocks
            lblProgress.Text = "进度:"
            mblnAllDone = True 'End of scan flag
            RaiseEvent Scan("AllDone") 'Final scan result
        End Try
    End Sub
End Class
