' Holds the scanner window's event handlers and the helpers that keep its controls in step with a
' scan. The scan code reports through FormActions by passing an action name: it refreshes
' counters, progress, the current path and the serious-file box, and on "AllDone" writes the HTML
' report and re-enables the controls. The cancel handlers and StopScan restore the controls and
' set mblnCancel, which FormActions reads before updating the counters or the final path line. The
' drive combo boxes, the drive radio button and Browse share mintIndex, mstrDrive and
' mstrSelectedFolder to choose what gets scanned, and the scan mode is kept in mblnScanDrive and
' mblnScanFolder.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Management
Imports System.Drawing.Image
Imports System.DirectoryServices
Imports System.Data.OleDb

Partial Friend Class Scanner
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Ends the application when the update check reports True, so nothing after this call in the
    ''' caller should assume the form still exists in that case.
    ''' </summary>
    Public Sub Checkversion() '版本检测
        ' Command() returns the raw argument text after the executable name, and it is passed on
        ' unchanged to the update check.
        Dim strOption As String = Command() '获取命令行
        Dim Upd As New Update.AutoUpdate  '引用Update文件
        If (Upd.CheckUpdate(strOption, "http://update.talmetec.example/")) Then
            Me.Dispose()
            Application.Exit()
        End If
    End Sub


    '==============
    'FORM CLOSING
    '==============

    Private Sub Scanner_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Closing is raised by both exit paths, which call Me.Close, so the timer and picture box
        ' are released here whichever one the user picks.
        aTimer.Dispose()
        picScan.Dispose()
        mstrDriveInfo = Nothing
    End Sub

    '=================
    'FILE SEARCH CODE
    '=================

    Public Function CheckExt(ByVal FileExt As String, ByVal DimFileExt As String)
        'SEE IF USER ENTERED FILTER OR ALL EXTENSIONS OR JUST ONE SPECIFIC EXTENSION
        If DimFileExt = "*" Then
            ' "*" accepts every file, even one with no extension.
            Return True
        ElseIf FileExt = DimFileExt Then
            'THE FILE EXTENSION MATCHES THE USER SPECIFIED EXTENSION
            Return True
        Else
            'USER ENTERED MULTIPLE EXTENSIONS.  USE AN ARRAY.
            Ext = Split(DimFileExt, ",")
            ' Ext holds the pieces of the comma list exactly as entered, so with "asp,php" a file
            ' ending in ".PHP" matches, because FileExt is lower-cased first, but an entry written
            ' as " php" after a space will not.
            For i = 0 To UBound(Ext)
                'LOOP THROUGH ARRAY AND CHECK EXTENSIONS
                If LCase(FileExt) = Ext(i) Then
                    'TRUE
                    Return True
                End If
            Next i
            ' Reached only when no list entry matched, including when the filter has no commas and
            ' differs from FileExt.
            Return False
        End If
    End Function
    ''' <summary>
    ''' No return type is declared, so the DateTime from the last write time comes back as Object
    ''' and callers get it late-bound.
    ''' </summary>
    Public Function GetDateModify(ByVal filepath As String)
        Return System.IO.File.GetLastWriteTime(filepath)
    End Function
    ''' <summary>
    ''' Like GetDateModify, this returns the creation time as Object because no return type is
    ''' declared.
    ''' </summary>
    Public Function GetDateCreate(ByVal filepath As String)
        Return System.IO.File.GetCreationTime(filepath)
    End Function
    ''' <summary>
    ''' Called with an action name and acts on shared fields only: "Count", "AllDone", "Progress",
    ''' "Current Path" or "Serious Files". Any other name skips the Select and runs only the
    ''' path-length check below. Every exception in here, including those from the report write,
    ''' ends in an error message box rather than reaching the caller.
    ''' </summary>
    Private Sub FormActions(ByVal strAction As String)
        Dim dlgResult As DialogResult
        Dim Result As String
        Dim strDate As String
        Try

            Select Case strAction

                ' Counter labels are rewritten from the mint fields, so the scan code must update
                ' those fields before it asks for "Count".
                Case "Count"
                    ' After a cancel the labels are left as ClearForm set them rather than showing
                    ' partial counts.
                    If Not mblnCancel Then
                        lblFolders.Text = "合计文件夹: " & FormatNumber(mintFolders, 0)
                        lblFolders.ForeColor = Color.Black     '设置文本颜色
                        lblNormalfiles.Text = "需要扫描文件: " & FormatNumber(mintNormalFiles, 0)
                        lblSeriousFiles.Text = "严重可疑文件: " & FormatNumber(mintSeriousFiles, 0)
                        lblSeriousFiles.ForeColor = Color.Red
                        lblDoubtfulFiles.Text = "所有可疑文件: " & FormatNumber(mintDoubtfulFiles, 0)
                        lblDoubtfulFiles.ForeColor = Color.Purple
                        lblTotalFiles.Text = "合计文件: " & FormatNumber(mintTotalFiles, 0)
                        lblTotalFiles.ForeColor = Color.Maroon
                        'REPORT THE BROWSED SCANNED FOLDER
                        If mblnScanDrive Then
                            ' The label shows the drive root or the browsed folder depending on
                            ' the mode flag, and with neither flag set it is left unchanged.
                            lblRootFolder.Text = "当前根文件夹: " & mstrRootFolder
                        ElseIf mblnScanFolder Then
                            lblRootFolder.Text = "当前根文件夹: " & mstrSelectedFolder
                        End If

                    End If

                Case "AllDone"
                    ' The local Result shadows the form field of the same name, which is why the
                    ' finding rows are read as Me.Result further down.
                    Result = ""
                    ' Assigning Now to a String stores the date in the current culture's format,
                    ' and that text is used as the finish time in the report.
                    strDate = Now


                    ' The report is one string, built from the DOCTYPE through the closing html
                    ' tag, and it is written in a single call below.
                    Result = Result & "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">"
                    Result = Result & "<html><head><title>WebshellScanner 检测报告</title>"
                    ' The declared charset must match the gb2312 encoding passed to the writer, or
                    ' the Chinese text will show garbled in a browser.
                    Result = Result & "<meta http-equiv=""Content-Type"" content=""text/html; charset=gb2312"">"
                    Result = Result & "<style>body,td,th {font-family: Arial, Helvetica, sans-serif, 宋体;font-size: 12px;color: #50696d;line-height: 150%;}</style></head>"
                    Result = Result & "<body><b><font size=4>WebshellScanner 检测报告</font></b><br><br>"
                    Result = Result & "检测时间：" & StartTime & "开始，" & strDate & "结束！<br>"
                    ' Summary line: folder, file and matching-file counts, the extension filter
                    ' DimFileExt, the serious folder count serfolder, the doubtful and serious
                    ' file counts, and Snum as the total of serious hits.
                    Result = Result & "检测结果：一共检查文件夹<font color=""#FF0000"">" & FormatNumber(mintFolders, 0) & "</font>个，文件<font color=""#FF0000"">" & FormatNumber(mintTotalFiles, 0) & "</font>个，符合扫描条件(" & DimFileExt & ")文件<font color=""#FF0000"">" & FormatNumber(mintNormalFiles, 0) & "</font>个。本次扫描共发现严重可疑文件夹<font color=""#FF0000"">" & serfolder & "</font>个，可疑文件<font color=""#FF0000"">" & FormatNumber(mintDoubtfulFiles, 0) & "</font>个，其中严重可疑文件<font color=""#FF0000"">" & FormatNumber(mintSeriousFiles, 0) & "</font>个（严重可疑点合计<font color=""#FF0000"">" & Snum & "</font>处）！<br/>"
                    Result = Result & "<table width=""100%"" border=""1"" bordercolor=""#b1bebf"" style=""padding:5px;line-height:170%;clear:both;font-size:12px;word-break:break-all;border-collapse:collapse"">"
                    Result = Result & "<tr>"
                    ' Four header columns; the row markup kept in Me.Result has to supply cells in
                    ' this same order: path, signature, description, created/modified time.
                    Result = Result & "<td width=""20%"">文件路径</td>"
                    Result = Result & "<td width=""20%"">特征码</td>"
                    Result = Result & "<td width=""40%"">描述</td>"
                    Result = Result & "<td width=""20%"">创建/修改时间</td>"
                    Result = Result & "</tr>"

                    Result = Result & "<p>"
                    ' Me.Result holds every finding row gathered during the scan and is inserted
                    ' between the header row and the closing table tag.
                    Result = Result & Me.Result
                    Result = Result & "</p>"
                    Result = Result & "</table>"
                    Result = Result & "<hr><div align=center><a href=""http://www.talmetec.example"" target=_blank>示例科技 让网络更安全</a></div>"
                    Result = Result & "</body></html>"

                    Dim objWrite As StreamWriter
                    ' False means overwrite, so every scan replaces Result.html in the application
                    ' folder. If that folder is not writable, the error is shown and the controls
                    ' below are still re-enabled.
                    Try
                        ' The path is fixed to the application folder, and btnViewResult is
                        ' enabled further down so the report can be opened from there.
                        objWrite = My.Computer.FileSystem.OpenTextFileWriter(My.Application.Info.DirectoryPath & "\Result.html", False, System.Text.Encoding.GetEncoding("gb2312"))

                        objWrite.WriteLine(Result)

                        ' WriteLine(ControlChars.CrLf) writes the CR-LF pair plus a second line
                        ' end after the document.
                        objWrite.WriteLine(ControlChars.CrLf)
                        objWrite.Close()
                    Catch ex As Exception
                        MessageBox.Show("在程序中发现一个未知的错误 " & Chr(34) & "FormActions" & Chr(34) & vbNewLine & vbNewLine & "系统返回下列信息:" & vbNewLine & "源盘: " & ex.Source & vbNewLine & "描述: " & ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try


                    'REST SOME PROPERTIES
                    mblnAllDone = False
                    ' DoEvents lets pending paint and input messages run before the progress bar
                    ' is reset.
                    Application.DoEvents()
                    prgFolders.Value = 0
                    prgFolders.Style = ProgressBarStyle.Blocks

                    ' A finished scan leaves the totals in txtPath, and a cancelled one leaves it
                    ' empty.
                    If Not mblnCancel Then
                        mstrCurrentPath = "合计文件夹: " & FormatNumber(mintFolders, 0) & " 合计文件: " & FormatNumber(mintTotalFiles, 0)
                        txtPath.Text = mstrCurrentPath
                    Else
                        txtPath.Text = ""
                    End If

                    ' From here on the controls return to the idle state: cancel is disabled and
                    ' scan, exit and the report viewer are enabled.
                    btnViewResult.Enabled = True
                    btnCancel.Enabled = False
                    CancelToolStripMenuItem.Enabled = False
                    btnScan.Enabled = True
                    ScanToolStripMenuItem.Enabled = True
                    btnExit.Enabled = True


                    ' Which group of selectors is re-enabled follows the mode the scan ran in, so
                    ' the user gets back the same drive or folder setup.
                    If mblnScanDrive Then
                        cboDrive.Enabled = True
                        cboMenuDrive.Enabled = True
                        rbtDrive.Checked = True
                        DriverToolStripMenuItem.Checked = True
                        DriverToolStripMenuItem.Enabled = True
                        FolderToolStripMenuItem.Enabled = True
                        rbtFolder.Enabled = True
                        rbtDrive.Enabled = True
                    ElseIf mblnScanFolder Then
                        ' In folder mode the drive combos keep whatever enabled state they had,
                        ' and only the browse controls and menu checks are restored.
                        BrowseToolStripMenuItem.Enabled = True
                        DriverToolStripMenuItem.Enabled = True
                        DriverToolStripMenuItem.Checked = False
                        FolderToolStripMenuItem.Enabled = True
                        FolderToolStripMenuItem.Checked = True
                        btnBrowse.Enabled = True
                        BrowseToolStripMenuItem.Enabled = True
                        rbtFolder.Checked = True
                        rbtFolder.Enabled = True
                        rbtDrive.Enabled = True
                    End If

                    ExitToolStripMenuItem.Enabled = True
                    Application.DoEvents()

                ' Maximum always ends up as mintFBMax, whichever branch runs.
                Case "Progress"
                    If prgFolders.Maximum > mintFBMax Then
                        prgFolders.Maximum = mintFBMax
                    Else
                        prgFolders.Maximum = mintFBMax
                    End If

                    ' The bar's current Value is the one tested, not mintFBValue. With Maximum 50
                    ' and a current Value of 60 it becomes 50. Otherwise mintFBValue is applied,
                    ' and a value outside 0..mintFBMax makes the setter throw and lands in the
                    ' error box below.
                    If prgFolders.Value > mintFBMax Or prgFolders.Value < 0 Then
                        prgFolders.Value = mintFBMax
                    Else
                        prgFolders.Value = mintFBValue
                    End If

                Case "Current Path"
                    ' When mblnDisplayPath is off, mstrCurrentPath is still updated by the caller
                    ' and still goes through the length check below; only the text box is not
                    ' refreshed.
                    If mblnDisplayPath Then
                        txtPath.Text = mstrCurrentPath   '显示现在扫描路径
                    End If
                Case "Serious Files"
                    ' Serious is copied in whole each time, so the caller keeps the full running
                    ' list in that field.
                    txtSerious.Text = Serious
            End Select



            'BE SURE THE PATH IS UNDER 255 CHARACTERS SO IT DOES NOT CRASH THE APP
            If mstrCurrentPath.Length > 255 Then
                ' Runs after every action, so one over-long path can raise this prompt on each
                ' later call for as long as mstrCurrentPath keeps it.
                ReportError("Path", 255, mstrCurrentPath, mstrCurrentPath)
                dlgResult = MessageBox.Show("路径: " & Chr(34) & mstrCurrentPath & vbNewLine & _
                                            vbNewLine & mstrCurrentPath & vbNewLine & _
                                            vbNewLine & "Exceeds the Windows allowed path length of 255", _
                                            Info.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                ' OK carries on with the scan, and Cancel goes through StopScan, which sets
                ' mblnCancel.
                If dlgResult = DialogResult.Cancel Then
                    StopScan()
                    Exit Sub
                End If
            End If


        Catch ex As Exception
            MessageBox.Show("在程序中发现一个未知的错误 " & Chr(34) & "FormActions" & Chr(34) & vbNewLine & vbNewLine & "系统返回下列信息:" & vbNewLine & "源盘: " & ex.Source & vbNewLine & "描述: " & ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Forces the form back into drive mode whichever mode was active, clears it through ClearForm,
    ''' and sets mblnCancel. Its only caller here is FormActions, when the user declines to go on
    ''' after an over-long path.
    ''' </summary>
    Private Sub StopScan()
        Try
            btnCancel.Enabled = False
            CancelToolStripMenuItem.Enabled = False
            btnScan.Enabled = True
            ScanToolStripMenuItem.Enabled = True
            cboDrive.Enabled = True
            cboMenuDrive.Enabled = True
            DriverToolStripMenuItem.Checked = True
            FolderToolStripMenuItem.Checked = False
            DriverToolStripMenuItem.Enabled = True
            FolderToolStripMenuItem.Enabled = True
            rbtDrive.Checked = True
            rbtFolder.Enabled = True
            rbtDrive.Enabled = True
            btnExit.Enabled = True
            ExitToolStripMenuItem.Enabled = True
            ' The mode flags follow the controls, so the scan's end restores drive mode too.
            mblnScanDrive = True
            mblnScanFolder = False
            ClearForm()
            ' Set after ClearForm, so the cancel flag is the last state change this routine makes.
            mblnCancel = True

        Catch ex As Exception
            MessageBox.Show("在程序中发现一个未知的错误 " & Chr(34) & "StopScan" & Chr(34) & vbNewLine & vbNewLine & "系统返回下列信息:" & vbNewLine & "源盘: " & ex.Source & vbNewLine & "描述: " & ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    'cboDrive操作
    Private Sub cboDrive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDrive.SelectedIndexChanged
        ' Runs on user changes and also when cboMenuDrive's handler or rbtDrive_Click sets this
        ' combo's index in code, so the two combos echo each other once per change.
        Try
            If cboDrive.Items.Count = 0 Then
                Exit Sub
            End If

            ' This tests the previous mintIndex before it is replaced, and it accepts 0 up to and
            ' including the item count.
            If mintIndex < 0 Or mintIndex > cboDrive.Items.Count Then
                Exit Sub
            End If

            mintIndex = cboDrive.SelectedIndex
            ' Setting the other combo's index raises its handler, which runs ChangeDrive and
            ' GetDriveInfo before control returns here. The echo back to this combo stops because
            ' the index is already the same, so those two calls run twice for one selection.
            cboMenuDrive.SelectedIndex = mintIndex
            ChangeDrive()
            ' Uses the selected item's text as the drive name, so the combo items must be strings
            ' GetDriveInfo accepts.
            GetDriveInfo(cboDrive.SelectedItem.ToString())

        Catch ex As Exception
            MessageBox.Show("在程序中发现一个未知的错误 " & Chr(34) & "cboDrive_SelectedIndexChanged" & Chr(34) & vbNewLine & vbNewLine & "系统返回下列信息:" & vbNewLine & "源盘: " & ex.Source & vbNewLine & "描述: " & ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    'cboMenuDrive操作
    Private Sub cboMenuDrive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMenuDrive.SelectedIndexChanged
        ' Mirrors cboDrive_SelectedIndexChanged with the roles swapped; the same mintIndex check
        ' and double call of ChangeDrive and GetDriveInfo apply.
        Try
            If cboMenuDrive.Items.Count = 0 Then
                Exit Sub
            End If

            If mintIndex < 0 Or mintIndex > cboMenuDrive.Items.Count Then
                Exit Sub
            End If


            mintIndex = cboMenuDrive.SelectedIndex
            cboDrive.SelectedIndex = mintIndex
            ChangeDrive()
            GetDriveInfo(cboMenuDrive.SelectedItem.ToString())
        Catch ex As Exception
            MessageBox.Show("在程序中发现一个未知的错误 " & Chr(34) & "ToolStripComboBox1_SelectedIndexChanged" & Chr(34) & vbNewLine & vbNewLine & "系统返回下列信息:" & vbNewLine & "源盘: " & ex.Source & vbNewLine & "描述: " & ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    '单击扫描按钮事件
    Private Sub btnScan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnScan.Click
        Try
            ' The toolbar button and the scan menu item both start the scan through WMScan, and
            ' any exception it throws is shown here.
            WMScan()
        Catch ex As Exception
            MessageBox.Show("在程序中发现一个未知的错误 " & Chr(34) & "btnScan_Click" & Chr(34) & vbNewLine & vbNewLine & "系统返回下列信息:" & vbNewLine & "源盘: " & ex.Source & vbNewLine & "描述: " & ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub
    'scan菜单单击事件
    Private Sub GoscanToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GoscanToolStripMenuItem.Click
        Try
            WMScan()
        Catch ex As Exception
            MessageBox.Show("在程序中发现一个未知的错误 " & Chr(34) & "GoscanToolStripMenuItem1_Click" & Chr(34) & vbNewLine & vbNewLine & "系统返回下列信息:" & vbNewLine & "源盘: " & ex.Source & vbNewLine & "描述: " & ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    '单击取消事件
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Restores the idle controls for the current mode and sets mblnCancel;
        ' CancelToolStripMenuItem_Click repeats these exact steps, so both have to be changed
        ' together.
        Try
            btnCancel.Enabled = False
            CancelToolStripMenuItem.Enabled = False
            btnScan.Enabled = True
            ScanToolStripMenuItem.Enabled = True

            ' In drive mode the folder browser stays disabled, and in folder mode the drive combos
            ' and drive menu item stay disabled, so only the active mode's selector can be used.
            If mblnScanDrive Then
                BrowseToolStripMenuItem.Enabled = False
                btnBrowse.Enabled = False
                btnExit.Enabled = True
                cboDrive.Enabled = True
                cboMenuDrive.Enabled = True
                DriverToolStripMenuItem.Checked = True
                DriverToolStripMenuItem.Enabled = True
                ExitToolStripMenuItem.Enabled = True
                FolderToolStripMenuItem.Checked = False
                FolderToolStripMenuItem.Enabled = True
                rbtDrive.Checked = True
                rbtDrive.Enabled = True
                rbtFolder.Enabled = True
            ElseIf mblnScanFolder Then
                BrowseToolStripMenuItem.Enabled = True
                btnBrowse.Enabled = True
                btnExit.Enabled = True
                cboDrive.Enabled = False
                cboMenuDrive.Enabled = False
                DriverToolStripMenuItem.Checked = False
                DriverToolStripMenuItem.Enabled = False
                ExitToolStripMenuItem.Enabled = True
                FolderToolStripMenuItem.Checked = True
                FolderToolStripMenuItem.Enabled = True
                rbtDrive.Checked = False
                rbtDrive.Enabled = True
                rbtFolder.Enabled = True
            End If

            ' The extension check boxes are re-enabled here, so the filter can be changed before
            ' the next scan.
            chkASP.Enabled = True
            chkASPX.Enabled = True
            chkPHP.Enabled = True
            chkJSP.Enabled = True
            chkOther.Enabled = True
            ClearForm()
            ' Setting mblnCancel makes later "Count" calls skip the counters and makes "AllDone"
            ' clear txtPath instead of writing totals.
            mblnCancel = True

        Catch ex As Exception
            MessageBox.Show("在程序中发现一个未知的错误 " & Chr(34) & "btnCancel_Click" & Chr(34) & vbNewLine & vbNewLine & "系统返回下列信息:" & vbNewLine & "源盘: " & ex.Source & vbNewLine & "描述: " & ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    'stop菜单单击事件
    Private Sub CancelToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelToolStripMenuItem.Click
        ' Same sequence as btnCancel_Click, with the menu item as the trigger.
        Try
            btnCancel.Enabled = False
            CancelToolStripMenuItem.Enabled = False
            btnScan.Enabled = True
            ScanToolStripMenuItem.Enabled = True

            If mblnScanDrive Then
                BrowseToolStripMenuItem.Enabled = False
                btnBrowse.Enabled = False
                btnExit.Enabled = True
                cboDrive.Enabled = True
                cboMenuDrive.Enabled = True
                DriverToolStripMenuItem.Checked = True
                DriverToolStripMenuItem.Enabled = True
                ExitToolStripMenuItem.Enabled = True
                FolderToolStripMenuItem.Checked = False
                FolderToolStripMenuItem.Enabled = True
                rbtDrive.Checked = True
                rbtDrive.Enabled = True
                rbtFolder.Enabled = True
            ElseIf mblnScanFolder Then
                BrowseToolStripMenuItem.Enabled = True
                btnBrowse.Enabled = True
                btnExit.Enabled = True
                cboDrive.Enabled = False
                cboMenuDrive.Enabled = False
                DriverToolStripMenuItem.Checked = False
                DriverToolStripMenuItem.Enabled = False
                ExitToolStripMenuItem.Enabled = True
                FolderToolStripMenuItem.Checked = True
                FolderToolStripMenuItem.Enabled = True
                rbtDrive.Checked = False
                rbtDrive.Enabled = True
                rbtFolder.Enabled = True
            End If

            chkASP.Enabled = True
            chkASPX.Enabled = True
            chkPHP.Enabled = True
            chkJSP.Enabled = True
            chkOther.Enabled = True
            ClearForm()
            mblnCancel = True

        Catch ex As Exception
            MessageBox.Show("在程序中发现一个未知的错误 " & Chr(34) & "btnCancel_Click" & Chr(34) & vbNewLine & vbNewLine & "系统返回下列信息:" & vbNewLine & "源盘: " & ex.Source & vbNewLine & "描述: " & ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    '单击逃出按钮事件
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Try
            ' Close raises the Closing event, so the timer and picture box cleanup in
            ' Scanner_Closing runs on this path too.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("在程序中发现一个未知的错误 " & Chr(34) & "btnExit_Click" & Chr(34) & vbNewLine & vbNewLine & "系统返回下列信息:" & vbNewLine & "源盘: " & ex.Source & vbNewLine & "描述: " & ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub
    'Exit菜单单击事件
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Try
            ' Same path as btnExit_Click, through Close and the Closing handler.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("在程序中发现一个未知的错误 " & Chr(34) & "ExitToolStripMenuItem_Click" & Chr(34) & vbNewLine & vbNewLine & "系统返回下列信息:" & vbNewLine & "源盘: " & ex.Source & vbNewLine & "描述: " & ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    'ABOUT
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        'SHOW THE INFO SCREEN
        Try
            ' ShowDialog with Me as owner keeps the about window modal over the scanner until it
            ' is closed.
            My.Forms.about.ShowDialog(Me)
        Catch ex As Exception
            MessageBox.Show("在程序中发现一个未知的错误 " & Chr(34) & "AboutToolStripMenuItem_Click" & Chr(34) & vbNewLine & vbNewLine & "系统返回下列信息:" & vbNewLine & "源盘: " & ex.Source & vbNewLine & "描述: " & ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '----------------------------------------------------------
    'SELECT FOLDER PROCEDURE
    '----------------------------------------------------------
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Button and menu item share Browse, so the folder checks live in one place.
        Browse()
    End Sub
    Private Sub BrowseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrowseToolStripMenuItem.Click
        Browse()
    End Sub
    '浏览按钮事件
    Private Sub Browse()
        ' Picks a folder, rejects an empty choice or a bare drive root, and derives the drive
        ' letter from the chosen folder. Scan is enabled only when mblnDriveReady holds after
        ' GetDriveInfo; either rejection leaves scan disabled.
        Try
            'CHECK FOR PREVIOUS BROWSE SELECT AND ASSIGN DEFAULT FOLDER
            If mstrBrowsedFolder = "" Then
                ' With nothing browsed before, the dialog opens at the desktop.
                FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.Desktop
            Else
                ' mstrBrowsedFolder must hold numeric text, because it is converted with CInt into
                ' a special-folder value; other text throws and ends in the error box below.
                FolderBrowserDialog1.RootFolder = CInt(mstrBrowsedFolder)
            End If

            'SHOW CUSTOM PROPERTIES
            FolderBrowserDialog1.Description = "选择一个文件夹进行扫描"

            ' The dialog result is not read, so an empty SelectedPath is the only sign that no
            ' folder was chosen.
            FolderBrowserDialog1.ShowDialog()   '显示选择框

            mstrSelectedFolder = FolderBrowserDialog1.SelectedPath  '当前选中文件夹路径
            'CHECK THAT A PATH WAS SELECTED
            If mstrSelectedFolder = "" Then
                MessageBox.Show("No folder was selected. Please select a folder.", _
                My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                btnScan.Enabled = False
                ScanToolStripMenuItem.Enabled = False
                Exit Sub
            End If
            'CHECK FOR 'MY COMPUTER'
            If mstrSelectedFolder.Length = 3 Then
                ' A path of exactly three characters, such as "D:\", is a drive root, and the user
                ' is sent to drive mode for that.
                MessageBox.Show("No folder was selected. Please select a folder. Select " & _
                """Drive"" to scan a drive.", _
                My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                btnScan.Enabled = False
                ScanToolStripMenuItem.Enabled = False
                Exit Sub
            End If
            'OK, GET THE PARENT DRIVE
            mstrDrive = mstrSelectedFolder.Substring(0, 3)
            'GET DRIVE INFO
            GetDriveInfo(mstrDrive)
            ' For "D:\web\site" the drive taken from the first three characters is "D:\", and that
            ' root is what ObtainDriveType receives.
            If mblnDriveReady Then
                ObtainDriveType(mstrDrive)
                btnScan.Text = "扫描"
                ScanToolStripMenuItem.Text = "扫描"
                btnScan.Enabled = True
                ScanToolStripMenuItem.Enabled = True
                lblRootFolder.Text = "当前基本路径: " & mstrSelectedFolder
            End If

            ' The dialog is disposed after each use, including on the error path below.
            FolderBrowserDialog1.Dispose()
        Catch ex As Exception
            MessageBox.Show("在程序中发现一个未知的错误 " & Chr(34) & "浏览" & Chr(34) & vbNewLine & vbNewLine & "系统返回下列信息:" & vbNewLine & "源盘: " & ex.Source & vbNewLine & "描述: " & ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            If Not FolderBrowserDialog1 Is Nothing Then FolderBrowserDialog1.Dispose()
        End Try

    End Sub

    '----------------------------------------------------------------
    'SELECT DRIVE RADIO BUTTON CHANGED PROPERTY
    '----------------------------------------------------------------
    Private Sub rbtDrive_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtDrive.Click

        'SELECTED DRIVE
        'DISABLE FOLDER SCAN OPTIONS
        Try
            ' Checked is forced on because the handler runs on a click, so clicking an
            ' already-checked button also resynchronises the combos.
            rbtDrive.Checked = True
            ' The same inclusive 0-to-count test on the stored mintIndex as the combo handlers,
            ' checked against both combos.
            If mintIndex < 0 Or mintIndex > cboDrive.Items.Count Or mintIndex > cboMenuDrive.Items.Count Then
                Exit Sub
            End If
            DriverToolStripMenuItem.Checked = True
            FolderToolStripMenuItem.Checked = False
            '遍历选择不同
            If cboDrive.SelectedIndex <> cboMenuDrive.SelectedIndex Then
                '---------------------------
                'NEED TO SYNCHRONIZE COMBOS
                '---------------------------
                If cboDrive.SelectedIndex > cboMenuDrive.SelectedIndex Then
                    ' The combos can differ only if one was changed without its handler echoing
                    ' it. The higher index wins: with cboDrive at 1 and cboMenuDrive at 3,
                    ' mintIndex becomes 3 and cboDrive moves to 3, which also raises that combo's
                    ' handler.
                    mintIndex = cboDrive.SelectedIndex
                    cboMenuDrive.SelectedIndex = mintIndex
                ElseIf cboDrive.SelectedIndex < cboMenuDrive.SelectedIndex Then
                    mintIndex = cboMenuDrive.SelectedIndex
                    cboDrive.SelectedIndex = mintIndex
                End If

            Else
                mintIndex = cboDrive.SelectedIndex
            End If

            ChangeDrive()

            ' Unlike the combo handlers, which pass the selected item text, this queries
            ' mstrDrive, so it reports whatever drive mstrDrive holds once ChangeDrive has run.
            GetDriveInfo(mstrDrive)
            mblnScanDrive = True
            mblnScanFolder = False

            cboDrive.Enabled = True
            cboMenuDrive.Enabled = True
            btnBrowse.Enabled = False
            BrowseToolStripMenuItem.Enabled = False
            ' Scan is enabled only when mblnDriveReady holds after GetDriveInfo; otherwise it
            ' stays as it was.
            If mblnDriveReady Then
                btnScan.Enabled = True
                ScanToolStripMenuItem.Enabled = True
            End If
            ' The path box is cleared so no path from a folder scan stays on screen in drive mode.
            txtPath.Text = ""
        Catch ex As Exception
            MessageBox.Show("在程序中发现一个未知的错误 " & Chr(34) & "rbtDrive_CheckedChanged" & Chr(34) & vbNewLine & vbNewLine & "系统返回下列信息:" & vbNewLine & "源盘: " & ex.Source & vbNewLine & "描述: " & ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
