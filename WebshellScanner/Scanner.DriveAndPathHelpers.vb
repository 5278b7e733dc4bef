' Helper routines for the scanner form: they look up drive details for the status display, format
' byte counts, split scanned paths into folder, file and extension parts, and report over-long
' path names. The path helpers and ReportError check mblnCancel, so once a scan is cancelled they
' return quietly instead of showing error dialogs. Drive results go to the shared fields and
' controls (mstrDriveType, txtDriveInfo, lblVolumeInfo) rather than being returned. Failures are
' caught locally and shown as a message box titled with Info.AppTitle.
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports System.Management
Partial Friend Class Scanner
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Signature for handlers that take a single action string.
    ''' </summary>
    Public Delegate Sub ScanEventHandler(ByVal strAction As String)
    ''' <summary>
    ''' Sets mstrDriveType by comparing strRoot with each drive's Name, which carries a trailing
    ''' separator (e.g. "C:\"). If no drive matches, the field keeps its previous value.
    ''' </summary>
    Private Sub GetDriveType(ByVal strRoot As String)

        Dim aryDriveInfo() As System.IO.DriveInfo = System.IO.DriveInfo.GetDrives()
        Dim objDriveInfo As IO.DriveInfo

        Try

            For Each objDriveInfo In aryDriveInfo
                If strRoot = objDriveInfo.Name Then
                    mstrDriveType = objDriveInfo.DriveType.ToString
                End If
            Next

        Catch Ex As Exception
            MessageBox.Show("在程序中发现一个未知的错误 ""GetDriveType""" + ControlChars.CrLf + ControlChars.CrLf _
                + "系统返回下列信息:" + ControlChars.CrLf + "源盘: " + Ex.Source + ControlChars.CrLf + _
                "描述: " + Ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the largest unit the value reaches. The quotient is assigned to a Long, which rounds
    ''' it, so 1,572,864 bytes gives 1.5 and is shown as "2 MB".
    ''' </summary>
    Private Function FormatBytes(ByVal dblBytes As Double) As String

        Dim lngTempValue As Long

        Try

            Select Case dblBytes
                Case Is >= 1073741824.0
                    'Format for Gigabytes
                    lngTempValue = dblBytes / 1024.0 / 1024.0 / 1024.0
                    Return FormatNumber(lngTempValue, 0) & " GB"
                Case 1048576.0 To 1073741823.0
                    'Format for Megabytes
                    lngTempValue = dblBytes / 1024.0 / 1024.0
                    Return FormatNumber(lngTempValue, 0) & " MB"
                Case 1024.0 To 1048575.0
                    'Format for Kilobytes
                    lngTempValue = dblBytes / 1024.0
                    Return FormatNumber(lngTempValue, 0) & " KB"
                Case 0.0 To 1023.0
                    'Format for Bytes
                    lngTempValue = dblBytes
                    Return FormatNumber(lngTempValue, 0) & " bytes"
                ' Negative values match no range and return an empty string.
                Case Else
                    Return ""
            End Select

        Catch Ex As Exception
            MessageBox.Show("在程序中发现一个未知的错误 ""FormatBytes""" + ControlChars.CrLf + ControlChars.CrLf _
                 + "系统返回下列信息:" + ControlChars.CrLf + "源盘: " + Ex.Source + ControlChars.CrLf + _
                 "描述: " + Ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        End Try

    End Function ' FormatBytes

    ''' <summary>
    ''' Fills the drive status text and the volume label for strDrive. An empty drive returns
    ''' without touching either control.
    ''' </summary>
    Private Sub GetDriveInfo(ByVal strDrive As String)
        Dim strPercentFree As String
        Dim objDriveInfo As IO.DriveInfo
        Try

            If strDrive = "" Then
                Exit Sub
            End If
            objDriveInfo = New System.IO.DriveInfo(strDrive)

            If objDriveInfo.IsReady Then
                ' Guards the percentage against a zero total size, e.g. 25 GB free of 100 GB gives
                ' "25%".
                If objDriveInfo.TotalSize > 0 Then
                    strPercentFree = FormatNumber((objDriveInfo.TotalFreeSpace / objDriveInfo.TotalSize) * 100.0, 0) & "%"
                Else
                    strPercentFree = "0%"
                End If
                ' Insert(4, "-") splits the serial after four characters, e.g. "1A2B3C4D" becomes
                ' "1A2B-3C4D". A serial shorter than four characters throws and ends in the Catch
                ' block.
                txtDriveInfo.Text = "完毕: " + objDriveInfo.IsReady.ToString + "     类型: " + objDriveInfo.DriveType.ToString + _
                                    "     文件系统: " + objDriveInfo.DriveFormat + "     总计空间: " + _
                                    FormatBytes(objDriveInfo.TotalSize) + "     剩余空间: " + FormatBytes(objDriveInfo.TotalFreeSpace) + _
                                    "     % 剩余: " + strPercentFree + "     序列号 " + Info.GetVolumeSerialNumber(strDrive).Insert(4, "-")
                ' The label text uses mstrDrive, not the strDrive argument, so the two should
                ' refer to the same drive.
                If objDriveInfo.DriveType = DriveType.Network Then
                    lblVolumeInfo.Text = "当前共享信息:  (驱动盘符: " + mstrDrive + "   磁盘卷标: " + objDriveInfo.VolumeLabel + ")"
                Else
                    lblVolumeInfo.Text = "当前卷信息:  (驱动盘符: " + mstrDrive + "   磁盘卷标: " + objDriveInfo.VolumeLabel + ")"
                End If

            Else
                ' A drive that is not ready shows only readiness and type, because size, format
                ' and label are read only when IsReady is true.
                txtDriveInfo.Text = "完毕: " + objDriveInfo.IsReady.ToString + "     类型: " + objDriveInfo.DriveType.ToString
                If objDriveInfo.DriveType = DriveType.Network Then
                    lblVolumeInfo.Text = "当前共享信息:  (驱动盘符: " + mstrDrive + ")"
                Else
                    lblVolumeInfo.Text = "当前磁盘卷标:  (驱动盘符: " + mstrDrive + ")"
                End If
            End If

        Catch Ex As Exception
            MessageBox.Show("在程序中发现一个未知的错误 ""GetDriveInfo""" + ControlChars.CrLf + ControlChars.CrLf + _
                 "系统返回下列信息:" + ControlChars.CrLf + "源盘: " + Ex.Source + ControlChars.CrLf + _
                 "描述: " + Ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' For a path whose parent is a drive root (three characters, e.g. "C:\inetpub" gives "C:\"),
    ''' the path itself is returned if it is an existing directory, else "". Deeper paths return
    ''' their parent, e.g. "C:\inetpub\wwwroot\a.aspx" gives "C:\inetpub\wwwroot".
    ''' </summary>
    Private Function ReturnFolder(ByVal strPath As String) As String
        Dim strTempValue As String
        Dim objDirectory As DirectoryInfo

        Try

            strTempValue = IO.Path.GetDirectoryName(strPath)
            ' For a bare root such as "C:\", GetDirectoryName returns Nothing, so Length throws
            ' and the Catch block decides the result.
            If strTempValue.Length = 3 Then
                objDirectory = New DirectoryInfo(strPath)
                If objDirectory.Exists Then
                    Return strPath
                Else
                    Return ""
                End If
            Else
                Return System.IO.Path.GetDirectoryName(strPath)
            End If

        Catch Ex As Exception
            ' After a cancel, the error is swallowed and "" is returned so the stopping scan is
            ' not interrupted by dialogs.
            If mblnCancel Then
                Return ""
            End If
            MessageBox.Show("在程序中发现一个未知的错误 ""ReturnFolder""" + ControlChars.CrLf + ControlChars.CrLf _
                 + "系统返回下列信息:" + ControlChars.CrLf + "源盘: " + Ex.Source + ControlChars.CrLf + _
                 "描述: " + Ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""

        End Try

    End Function

    Private Function ReturnFile(ByVal strPath As String) As String

        Try

            ' Gives the last path segment, e.g. "shell.aspx" from "C:\web\shell.aspx".
            Return System.IO.Path.GetFileName(strPath)

        Catch Ex As Exception
            If mblnCancel Then
                Return ""
            End If
            MessageBox.Show("在程序中发现一个未知的错误 ""ReturnFile""" + ControlChars.CrLf + ControlChars.CrLf _
                 + "系统返回下列信息:" + ControlChars.CrLf + "源盘: " + Ex.Source + ControlChars.CrLf + _
                 "描述: " + Ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""

        End Try

    End Function

    Private Function ReturnExt(ByVal strPath As String) As String

        Try

            ' Replace removes every dot, so ".aspx" becomes "aspx" and a file without an extension
            ' gives "".
            Return Replace(System.IO.Path.GetExtension(strPath), ".", "")

        Catch Ex As Exception
            If mblnCancel Then
                ' A cancelled scan yields "*" here, unlike the other helpers, which return "".
                Return "*"
            End If
            MessageBox.Show("在程序中发现一个未知的错误 ""ReturnExt""" + ControlChars.CrLf + ControlChars.CrLf _
                 + "系统返回下列信息:" + ControlChars.CrLf + "源盘: " + Ex.Source + ControlChars.CrLf + _
                 "描述: " + Ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Reports one over-long name through two independent outputs: a log entry when
    ''' mblnLogPathViolations is set and an OK/Cancel dialog when mblnDisplayPathViolations is set.
    ''' Either, both or neither may run.
    ''' </summary>
    Public Sub ReportError(ByVal strType As String, ByVal intLength As Integer, _
               ByVal strPath As String, ByVal strName As String)

        Dim intResponse As Integer
        Dim strFileSys As String
        Dim strOutIt As String

        ' The file system name and the limit are fixed strings, used the same way in the log and
        ' in the dialog.
        strFileSys = "Joliet"
        strOutIt = "64"

        ' Skips both outputs once a scan has been cancelled.
        If mblnCancel Then Exit Sub

        If mblnLogPathViolations Then
            Try
                Dim objTextWriter As StreamWriter

                ' Appends (True) to Path.log in the application folder, using UTF-8.
                objTextWriter = My.Computer.FileSystem.OpenTextFileWriter( _
                      My.Application.Info.DirectoryPath & _
                      "\" & "Path.log", True, System.Text.Encoding.UTF8)
                objTextWriter.WriteLine(strType + ": " + strName)
                objTextWriter.WriteLine("Has a length of " & intLength.ToString)
                objTextWriter.WriteLine("Which exceeds the allowed length of " & strOutIt & " characters.")
                objTextWriter.WriteLine("文件系统: " & strFileSys)
                objTextWriter.WriteLine("路径: " & strPath)
                ' WriteLine adds its own line break after the CrLf, so entries are separated by
                ' blank lines.
                objTextWriter.WriteLine(ControlChars.CrLf)

                ' Close is reached only on success. If a write throws, the writer is left open.
                objTextWriter.Close()

            Catch Ex As Exception
                MessageBox.Show("在程序中发现一个未知的错误 ""ReportError""" + ControlChars.CrLf + ControlChars.CrLf _
                     + "系统返回下列信息:" + ControlChars.CrLf + "源盘: " + Ex.Source + ControlChars.CrLf + _
                     "描述: " + Ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

        If mblnDisplayPathViolations Then

            Try

                intResponse = MessageBox.Show(strType + ": " + strName & ControlChars.CrLf & _
                         ControlChars.CrLf & _
                         "Has a length of " & intLength.ToString & _
                         " which exceeds the allowed length of " & strOutIt & _
                         " characters for the " & strFileSys & " file system." & ControlChars.CrLf & _
                         ControlChars.CrLf & _
                         "Path: " & strPath, Info.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Error)

                ' Cancel in the dialog stops the whole scan through StopScan. OK lets it continue.
                If intResponse = DialogResult.Cancel Then
                    StopScan()
                    Exit Sub
                End If

            Catch Ex As Exception
                MessageBox.Show("在程序中发现一个未知的错误 ""ReportError""" + ControlChars.CrLf + ControlChars.CrLf _
                     + "系统返回下列信息:" + ControlChars.CrLf + "源盘: " + Ex.Source + ControlChars.CrLf + _
                     "描述: " + Ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Process.Start passes the address to the shell, which opens it with the default handler.
        Process.Start("http://www.vendor.example/")
    End Sub
End Class
