Imports System.Threading
Imports System.ComponentModel
Imports System.io
Imports System.Resources
Imports System.Management
Imports System.Diagnostics
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Scanner
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Info is created once for each form instance: VB runs field initializers inside the
    ''' constructor before the body of New, so Info exists before InitializeComponent is called.
    ''' </summary>
    Dim Info As New clsInformation

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets Handles clauses attach handlers to them. Assigning a
    ''' new instance to one of these fields detaches the handlers from the old object and attaches
    ''' them to the new one.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DriverToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BrowseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GoscanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisplayPathToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkDisplayPath As System.Windows.Forms.CheckBox
    Friend WithEvents lblSelect As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents rbtFolder As System.Windows.Forms.RadioButton
    Friend WithEvents rbtDrive As System.Windows.Forms.RadioButton
    Friend WithEvents cboDrive As System.Windows.Forms.ComboBox
    Friend WithEvents pnlTypes As System.Windows.Forms.Panel
    Friend WithEvents chkJSP As System.Windows.Forms.CheckBox
    Friend WithEvents chkPHP As System.Windows.Forms.CheckBox
    Friend WithEvents chkOther As System.Windows.Forms.CheckBox
    Friend WithEvents lblChkfiles As System.Windows.Forms.Label
    Friend WithEvents chkASPX As System.Windows.Forms.CheckBox
    Friend WithEvents chkASP As System.Windows.Forms.CheckBox
    Friend WithEvents txtOthertype As System.Windows.Forms.TextBox
    Friend WithEvents pnlInfo As System.Windows.Forms.Panel
    Friend WithEvents lblTotalFiles As System.Windows.Forms.Label
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblNormalfiles As System.Windows.Forms.Label
    Friend WithEvents lblFolders As System.Windows.Forms.Label
    Friend WithEvents lblDoubtfulFiles As System.Windows.Forms.Label
    Friend WithEvents btnScan As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents lblVolumeInfo As System.Windows.Forms.Label
    Friend WithEvents txtDriveInfo As System.Windows.Forms.TextBox
    Friend WithEvents prgFolders As System.Windows.Forms.ProgressBar
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents lblRootFolder As System.Windows.Forms.Label
    ''' <summary>
    ''' cboMenuDrive is a ToolStripComboBox hosted inside the menu strip. It is a separate control
    ''' from cboDrive on the form body, so the two do not share a selection.
    ''' </summary>
    Friend WithEvents cboMenuDrive As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnViewResult As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblSerious As System.Windows.Forms.Label
    Friend WithEvents txtSerious As System.Windows.Forms.TextBox
    Friend WithEvents lblSeriousFiles As System.Windows.Forms.Label

    ''' <summary>
    ''' These constants hold Chinese message fragments meaning "the system returned the following
    ''' information:", "source drive:", "description:" and "an unknown error was found in the
    ''' program". As Const they are fixed at compile time.
    ''' </summary>
    Private Const SYSTEM_RETURNED As String = "系统返回下列信息:"
    Private Const SOURCE As String = "源盘: "
    Private Const DESCRIPTION As String = "描述: "
    Private Const ERROR_OCCURRED As String = "在程序中发现一个未知的错误 "

    ''' <summary>
    ''' These flags are per-instance state, so each keeps its value between calls on the same form
    ''' until code resets it.
    ''' </summary>
    Private mblnAllDone As Boolean = False
    Private mblnCancel As Boolean = False
    Private mblnCheckPath As Boolean = False
    ''' <summary>
    ''' mblnDisplayPath alone starts True, so paths are shown unless it is changed.
    ''' </summary>
    Private mblnDisplayPath As Boolean = True
    Private mblnDisplayPathViolations As Boolean = False
    Private mblnDriveReady As Boolean = False
    Private mblnJoliet As Boolean = False
    Private mblnLogPathViolations As Boolean = False
    Private mblnScanDrive As Boolean = False
    Private mblnScanFolder As Boolean = False
    Private isDoubtful As Boolean = False '存在可疑文件
    Private isSerious As Boolean = False '存在严重可疑文件

    ''' <summary>
    ''' The Integer fields have no initializers, so every counter starts at 0 when the form is
    ''' created.
    ''' </summary>
    Private mintAllowedLength As Integer
    Private mintDoubtfulFiles As Integer '可疑文件
    Private mintCount As Integer
    Private mintErrors As Integer
    Private mintFBMax As Integer
    Private mintFBValue As Integer
    Private mintFolderCount As Integer
    Private mintSeriousFiles As Integer '严重可疑文件
    Private mintIndex As Integer
    Private mintNormalFiles As Integer
    Private mintFolders As Integer
    Private mintNumberFolders As Integer
    Private mintTotalFiles As Integer
    Private mintTotalFolders As Integer
    ''' <summary>
    ''' The String fields without initializers start as Nothing. DimFileExt, filetxt, Result and
    ''' Serious start initialised. Code that reads these fields before assigning them must allow for
    ''' Nothing.
    ''' </summary>
    Private mstrBrowsedFolder As String
    Private mstrCurrentPath As String
    Private mstrDrive As String
    Private mstrDriveType As String
    Private mstrRootFolder As String
    Private mstrSelectedFolder As String
    Private mstrVolumeName As String
    ''' <summary>
    ''' RaiseEvent Scan calls every subscribed ScanEventHandler in order. If no handler is attached,
    ''' RaiseEvent does nothing and raises no error.
    ''' </summary>
    Public Event Scan As ScanEventHandler
    ''' <summary>
    ''' A System.Timers.Timer raises Elapsed on a thread-pool thread unless SynchronizingObject is
    ''' set. Handlers that touch controls therefore have to marshal back to the UI thread, for
    ''' example with Invoke.
    ''' </summary>
    Private aTimer As New Timers.Timer
    ''' <summary>
    ''' mstrDriveInfo is two-dimensional and mstrDriveArray is one-dimensional. Both stay Nothing
    ''' until ReDim or an assignment gives them storage, so indexing either one earlier throws a
    ''' NullReferenceException.
    ''' </summary>
    Dim mstrDriveInfo(,) As String
    Dim mstrDriveArray() As String

    Dim DimFileExt As String = ""
    Dim filetxt As String = ""
    Dim Result As String = ""
    ''' <summary>
    ''' Ext is typed as the base Array class, so it accepts an array of any element type. Its
    ''' elements are read back as Object.
    ''' </summary>
    Dim Ext As Array
    ''' <summary>
    ''' i is a form-level field, not a local. Its value persists between method calls and is shared
    ''' by every method that uses it.
    ''' </summary>
    Dim i As Integer
    Dim Serious As String = ""
    Dim serfile As Integer = 0
    Dim serfolder As Integer = 0
    Dim sernum As Integer = 0
    Dim Snum As Integer = 0
    Dim strRegex As String
    Dim StartTime As String

    ''' <summary>
    ''' The control fields stay Nothing until InitializeComponent assigns them, so any code that
    ''' touches controls must run after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The components container is disposed only when disposing is True, meaning Dispose was called
    ''' explicitly rather than from finalization, and only when the container exists. The base call
    ''' runs in both cases, so the form still releases its own resources.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents SkinEngine1 As Sunisoft.IrisSkin.SkinEngine
    Friend WithEvents picScan As System.Windows.Forms.PictureBox
    Friend WithEvents pnlHeading As System.Windows.Forms.Panel
    Friend WithEvents CancelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents WebBrowser2 As System.Windows.Forms.WebBrowser
End Class
