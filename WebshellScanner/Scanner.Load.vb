' Prepares the scanner form when it loads. It refuses to continue unless the user is an
' administrator, then fills both drive lists from the same drive array and sets default options,
' with drive scanning chosen and only ASP files checked. It clears any result page left by a
' previous run, loads information for the current drive and starts the version check on its own
' thread. Any exception along the way is caught and shown in one error dialog.
Option Explicit On
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System
Imports System.IO
Imports System.IO.StreamReader
Imports System.Threading
Imports System.Management
Imports System.Security.Cryptography
Imports Update

Partial Friend Class Scanner
    Inherits System.Windows.Forms.Form


    Private Sub Scanner_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            If Not UserIsAdministrator Then
                MessageBox.Show("You must be logged as a user with Administrator privilegesto run this program. " & vbCrLf & AppTitle & " will now close.", AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Closing from the Load handler does not stop this method, so Exit Sub is needed
                ' to keep the rest of the setup from running on a closing form.
                Me.Close()
                Exit Sub
            End If

            ' Set up the caption for the Form, label and debug.
            Me.Text = AppTitle & " Version " & AppMajorVersion & "." & AppMinorVersion

            lblTitle.Text = Me.Text

            ' Get the driver letters in VB
            mstrDriveArray = DrivesLetter

            ' Fill in drive combo list
            cboDrive.Items.Clear()

            ' Both combo boxes get the same entries in the same order, so an index chosen in one
            ' means the same drive in the other.
            For mintCount = LBound(mstrDriveArray) To UBound(mstrDriveArray)
                cboDrive.Items.Add(mstrDriveArray(mintCount))
            Next mintCount

            cboMenuDrive.Items.Clear()

            For mintCount = LBound(mstrDriveArray) To UBound(mstrDriveArray)
                cboMenuDrive.Items.Add(mstrDriveArray(mintCount))
            Next mintCount


            ' Index 1 picks the second drive entry; with fewer than two entries this setter throws
            ' and the Catch block reports it.
            cboDrive.SelectedIndex = 1
            cboMenuDrive.SelectedIndex = 1

            ChangeDrive()

            ' FormActions runs whenever the Scan event is raised.
            AddHandler Scan, AddressOf FormActions

            ' Assign initial values
            lblPath.Visible = True
            txtPath.Visible = True
            lblSerious.Visible = True
            txtSerious.Visible = True

            pnlInfo.Height = 176

            btnCancel.Enabled = False

            btnBrowse.Enabled = False
            ' Viewing results stays disabled, matching the deletion of the old Result.html below,
            ' so no earlier result can be opened.
            btnViewResult.Enabled = False
            BrowseToolStripMenuItem.Enabled = False

            rbtDrive.Checked = True

            DriverToolStripMenuItem.Checked = True
            FolderToolStripMenuItem.Checked = False
            rbtFolder.Checked = False

            CancelToolStripMenuItem.Enabled = False


            chkASP.Enabled = True
            chkASP.CheckState = CheckState.Checked

            chkASPX.Enabled = True
            chkASPX.CheckState = CheckState.Unchecked

            chkPHP.Enabled = True
            chkPHP.CheckState = CheckState.Unchecked

            chkJSP.Enabled = True
            chkJSP.CheckState = CheckState.Unchecked

            chkOther.Enabled = True
            chkOther.CheckState = CheckState.Unchecked

            txtOthertype.Enabled = False

            chkDisplayPath.Checked = True
            DisplayPathToolStripMenuItem.Checked = True
            txtPath.Enabled = True

            mintAllowedLength = 260
            ' Default the log path violation and display path violation

            mblnLogPathViolations = False
            mblnDisplayPathViolations = False

            mblnScanDrive = True

            mblnScanFolder = False

            ' Delete the html file
            If File.Exists(My.Application.Info.DirectoryPath & "\Result.html") Then
                File.Delete(My.Application.Info.DirectoryPath & "\Result.html")
            End If

            GetDriveInfo(mstrDrive)

            'Check version
            Dim updateThread As Threading.Thread = New Threading.Thread(AddressOf Checkversion)
            ' Running the check on a separate thread lets the form finish loading without waiting
            ' for it.
            updateThread.Start()

        Catch ex As System.Exception
            ' The message reports an unknown error in Scanner_Load, followed by the exception's
            ' source and description.
            MessageBox.Show("在程序中发现一个未知的错误 ""Scanner_Load""" & vbNewLine & vbNewLine & _
                            "系统返回下列信息:" & vbNewLine & _
                            "源盘: " & ex.Source & vbNewLine & _
                            "描述: " & ex.Message, AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

End Class
