Imports System.Net
Imports System.Reflection

''' <summary>
''' Opens the scanner as the program does and answers its dialogs, so that no test waits on a person.
''' </summary>
Friend Module Harness

    ''' <summary>The folder the runner and the program run from: Result.html is written here.</summary>
    Friend ReadOnly ProgramFolder As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>The repository, found upwards from the tests' folder.</summary>
    Friend ReadOnly Property RepositoryFolder As String
        Get
            Dim strFolder = ProgramFolder
            Do Until Directory.Exists(Path.Combine(strFolder, "stubs"))
                strFolder = Path.GetDirectoryName(strFolder.TrimEnd("/"c))
            Loop
            Return strFolder
        End Get
    End Property

    ''' <summary>
    ''' Pumps the messages of the test's thread until the condition holds; fails after the time.
    ''' </summary>
    Friend Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal intSeconds As Integer = 60)
        Dim dtmEnd = Now.AddSeconds(intSeconds)
        Do Until condition()
            If Now > dtmEnd Then Throw New TimeoutException("The condition did not hold in time.")
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Opens the Scanner form as the program opens it and waits for its update check, which has no
    ''' update site in the tests, to report its failure; the box is answered and its text kept.
    ''' Mono's drawing library is not safe for two threads at once: earlier forms are finalized
    ''' first, the check's request is held until the form is shown, and this thread handles no
    ''' messages while the box is up on the check's thread.
    ''' </summary>
    Friend Function OpenScanner(ByRef strUpdateBox As String) As Scanner
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Dim lsnProxy As New Sockets.TcpListener(IPAddress.Loopback, 0)
        lsnProxy.Start()
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & CType(lsnProxy.LocalEndpoint, IPEndPoint).Port)
        Dim frm As New Scanner()
        frm.Show()
        lsnProxy.AcceptTcpClient().Close()
        lsnProxy.Stop()
        Dim frmBox As Form = Nothing
        Dim dtmEnd = Now.AddSeconds(60)
        Do While frmBox Is Nothing
            If Now > dtmEnd Then Throw New TimeoutException("The update check showed no box in time.")
            Threading.Thread.Sleep(20)
            frmBox = OpenFormsNow().FirstOrDefault(Function(f) f.Modal)
        Loop
        strUpdateBox = Dialogs.TextOf(frmBox)
        frmBox.Invoke(Sub() frmBox.DialogResult = DialogResult.OK)
        Do While OpenFormsNow().Contains(frmBox)
            Threading.Thread.Sleep(20)
        Loop
        Return frm
    End Function

    Friend Function OpenScanner() As Scanner
        Return OpenScanner(Nothing)
    End Function

    ''' <summary>
    ''' The open forms; read again when another thread (the update check's) opens or closes one
    ''' while they are read.
    ''' </summary>
    Friend Function OpenFormsNow() As Form()
        Do
            Try
                Return Application.OpenForms.Cast(Of Form)().ToArray()
            Catch ex As InvalidOperationException
            End Try
        Loop
    End Function

End Module

''' <summary>
''' While it lives, answers every modal dialog that opens, on any thread, with what the answer
''' function gives for it (None leaves it open), and keeps the texts of the message boxes.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly mfncAnswer As Func(Of Form, DialogResult)
    Private WithEvents mtmrPoll As New Timer With {.Interval = 50}

    Public Sub New(ByVal fncAnswer As Func(Of Form, DialogResult))
        mfncAnswer = fncAnswer
        mtmrPoll.Start()
    End Sub

    ''' <summary>The text of a message box (Mono's MessageBoxForm), or the title of another dialog.</summary>
    Public Shared Function TextOf(ByVal frm As Form) As String
        Dim fld = frm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        Return If(fld Is Nothing, frm.Text, CStr(fld.GetValue(frm)))
    End Function

    Private Sub mtmrPoll_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mtmrPoll.Tick
        For Each frm In OpenFormsNow()
            If Not frm.Modal OrElse frm.IsDisposed Then Continue For
            Dim dlgAnswer = mfncAnswer(frm)
            If dlgAnswer = DialogResult.None Then Continue For
            SyncLock Texts
                Texts.Add(TextOf(frm))
            End SyncLock
            frm.Invoke(Sub() frm.DialogResult = dlgAnswer)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mtmrPoll.Dispose()
    End Sub
End Class

''' <summary>Folders of sample files for the scans, and the scans' results.</summary>
Friend Module Samples

    ''' <summary>
    ''' Makes a new folder with the given files, name and content in turn; a name ending in "/" is a
    ''' folder. Signature text is written in pieces, as the scanner's own code keeps it.
    ''' </summary>
    Friend Function MakeFolder(ByVal ParamArray astrFiles() As String) As String
        Dim strFolder = Path.Combine(Path.GetTempPath(), "wss-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strFolder)
        For i = 0 To astrFiles.Length - 1 Step 2
            Dim strPath = Path.Combine(strFolder, astrFiles(i))
            If strPath.EndsWith("/") Then
                Directory.CreateDirectory(strPath)
            Else
                Directory.CreateDirectory(Path.GetDirectoryName(strPath))
                File.WriteAllText(strPath, astrFiles(i + 1))
            End If
        Next
        Return strFolder
    End Function

    ''' <summary>Chooses the folder through Browse in folder mode, as a user does, and scans it.</summary>
    Friend Sub ScanInFolderMode(ByVal frm As Scanner, ByVal strFolder As String)
        frm.rbtFolder.PerformClick()
        frm.FolderBrowserDialog1.SelectedPath = strFolder
        ' The folder dialog keeps the path it was given when it is closed.
        Using dlg As New Dialogs(Function(f) DialogResult.Cancel)
            frm.btnBrowse.PerformClick()
        End Using
        frm.btnScan.PerformClick()
    End Sub

    ''' <summary>Result.html beside the program, read as the gb2312 it is written in.</summary>
    Friend Function ReadReport() As String
        Return File.ReadAllText(Path.Combine(ProgramFolder, "Result.html"), Text.Encoding.GetEncoding("gb2312"))
    End Function

    ''' <summary>The report's rows (after the path cell) for the file or folder of that name.</summary>
    Friend Function RowsFor(ByVal strReport As String, ByVal strName As String) As String()
        Return strReport.Split({"<tr><td>"}, StringSplitOptions.None).
            Where(Function(r) r.Contains("</td>") AndAlso r.Substring(0, r.IndexOf("</td>")).TrimEnd("\"c).EndsWith("/" & strName)).
            Select(Function(r) r.Substring(r.IndexOf("</td>"))).ToArray()
    End Function

    ''' <summary>
    ''' Scans a folder of the given files with the file types that setTypes sets; hands back the
    ''' report, the serious list and the counters (folders, to scan, serious, doubtful, total).
    ''' </summary>
    Friend Function ScanSamples(ByVal setTypes As Action(Of Scanner), ByVal ParamArray astrFiles() As String) As (Report As String, Serious As String, Counters As String)
        Dim strFolder = MakeFolder(astrFiles)
        Dim frm = OpenScanner()
        Try
            If setTypes IsNot Nothing Then setTypes(frm)
            ScanInFolderMode(frm, strFolder)
            Return (ReadReport(), frm.txtSerious.Text, String.Join("|", frm.lblFolders.Text, frm.lblNormalfiles.Text, frm.lblSeriousFiles.Text, frm.lblDoubtfulFiles.Text, frm.lblTotalFiles.Text))
        Finally
            frm.Close()
            Directory.Delete(strFolder, True)
        End Try
    End Function

End Module
