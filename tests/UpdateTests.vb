Imports System.Net
Imports System.Text

''' <summary>
''' The auto update against the update-site stand-in: the program run as its own process, its boxes
''' answered with xdotool, and CheckUpdate called from the test where no scanner process runs.
''' </summary>
Public Class UpdateTests
    Implements IDisposable

    Private Const MARKER As String = "a&u*t*o#u@p!"
    Private ReadOnly mstrSite As String = MakeFolder()
    Private ReadOnly mstrProgram As String = MakeFolder()
    Private ReadOnly mprcSite As Process
    Private ReadOnly msbRequests As New StringBuilder
    Private ReadOnly mintPort As Integer

    Public Sub New()
        Dim lsnFree As New Sockets.TcpListener(IPAddress.Loopback, 0)
        lsnFree.Start()
        mintPort = CType(lsnFree.LocalEndpoint, IPEndPoint).Port
        lsnFree.Stop()
        Dim psiSite As New ProcessStartInfo("python3", String.Join(" ", Path.Combine(RepositoryFolder, "stubs/update-site/site.py"), mintPort, mstrSite)) With {.UseShellExecute = False, .RedirectStandardError = True}
        mprcSite = Process.Start(psiSite)
        AddHandler mprcSite.ErrorDataReceived, Sub(s, e)
                                                   SyncLock msbRequests
                                                       msbRequests.AppendLine(e.Data)
                                                   End SyncLock
                                               End Sub
        mprcSite.BeginErrorReadLine()
        For Each strFile In Directory.GetFiles(ProgramFolder)
            File.Copy(strFile, Path.Combine(mstrProgram, Path.GetFileName(strFile)))
        Next
        WaitFor(Function() New Sockets.TcpClient().ConnectAsync("127.0.0.1", mintPort).ContinueWith(Function(t) Not t.IsFaulted).Result)
    End Sub

    ''' <summary>Puts Update.dat (and the updater stand-in) on the site for the application of that name.</summary>
    Private Sub Offer(ByVal strApplication As String, ByVal strUpdateDat As String)
        Directory.CreateDirectory(Path.Combine(mstrSite, strApplication))
        File.WriteAllText(Path.Combine(mstrSite, strApplication, "Update.dat"), strUpdateDat)
        File.Copy(Path.Combine(RepositoryFolder, "stubs/update-site/WebshellScanner/Update.exe"), Path.Combine(mstrSite, strApplication, "Update.exe"), True)
    End Sub

    Private Function Requests(ByVal strFile As String) As Integer
        SyncLock msbRequests
            Return msbRequests.ToString().Split({vbLf}, StringSplitOptions.None).Count(Function(l) l.Contains("/" & strFile & " "))
        End SyncLock
    End Function

    ''' <summary>Starts the copy of the program as its own process, its update site the stand-in.</summary>
    Private Function StartProgram(ByVal strArguments As String) As Process
        Dim psi As New ProcessStartInfo("mono", Path.Combine(mstrProgram, "WebshellScanner.exe") & " " & strArguments) With {.UseShellExecute = False}
        psi.EnvironmentVariables("http_proxy") = "http://127.0.0.1:" & mintPort
        Return Process.Start(psi)
    End Function

    ''' <summary>Command lines of the running copies of the program, by process id.</summary>
    Private Function RunningCopies() As Dictionary(Of Integer, String)
        Dim dicCopies As New Dictionary(Of Integer, String)
        For Each strProc In Directory.GetDirectories("/proc")
            Dim intPid As Integer
            If Not Integer.TryParse(Path.GetFileName(strProc), intPid) Then Continue For
            Try
                Dim strCommand = File.ReadAllText(strProc & "/cmdline").Replace(vbNullChar, " ").Trim()
                If strCommand.Contains(Path.Combine(mstrProgram, "WebshellScanner.exe")) Then dicCopies(intPid) = strCommand
            Catch ex As Exception
            End Try
        Next
        Return dicCopies
    End Function

    ''' <summary>Runs xdotool on the test display; its output, or Nothing when it found nothing in time.</summary>
    Friend Shared Function Xdotool(ByVal strArguments As String) As String
        Dim prc = Process.Start(New ProcessStartInfo("xdotool", strArguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim strOutput = prc.StandardOutput.ReadToEndAsync()
        If Not prc.WaitForExit(30000) Then
            prc.Kill()
            prc.WaitForExit()
        End If
        Return If(prc.ExitCode = 0, strOutput.Result, Nothing)
    End Function

    ''' <summary>Waits for the update box (titled "Update", as the library's assembly is) and presses the keys.</summary>
    Private Shared Sub AnswerUpdateBox(ByVal strKeys As String)
        Dim strWindow = Xdotool("search --sync --onlyvisible --name ^Update$").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).First()
        Xdotool("windowfocus --sync " & strWindow & " key --delay 200 " & strKeys)
    End Sub

    <Fact>
    Public Sub NewerVersionYesUpdatesAndTheRestartWithTheMarkerCleansUp()
        Offer("WebshellScanner", "9.9|WebshellScanner.exe")
        File.WriteAllText(Path.Combine(mstrProgram, "WebshellScanner.exe.old"), "")
        Dim prc = StartProgram("/x")
        AnswerUpdateBox("Return")
        Assert.True(prc.WaitForExit(60000))
        WaitFor(Function() RunningCopies().Values.Any(Function(c) c.EndsWith("WebshellScanner.exe " & MARKER & " /x")))
        WaitFor(Function() Not File.Exists(Path.Combine(mstrProgram, "Update.exe")) AndAlso Not File.Exists(Path.Combine(mstrProgram, "WebshellScanner.exe.old")))
        Threading.Thread.Sleep(2000)
        Assert.Equal(1, Requests("Update.dat"))
        Assert.Equal(1, Requests("Update.exe"))
    End Sub

    <Fact>
    Public Sub NoSameVersionAndUpdateDatWithoutArgumentLeaveTheProgramRunning()
        Offer("WebshellScanner", "9.9|WebshellScanner.exe")
        Dim prc = StartProgram("")
        AnswerUpdateBox("Tab Return")
        Threading.Thread.Sleep(3000)
        Assert.False(prc.HasExited)
        prc.Kill()

        Offer("WebshellScanner", "1.1|WebshellScanner.exe")
        prc = StartProgram("")
        WaitFor(Function() Requests("Update.dat") = 2)
        Threading.Thread.Sleep(3000)
        Assert.Null(Xdotool("search --onlyvisible --name ^Update$"))
        Assert.False(prc.HasExited)
        prc.Kill()

        ' Yes to a version with no argument: the error box (its reason can't be read from here).
        Offer("WebshellScanner", "9.9")
        prc = StartProgram("")
        AnswerUpdateBox("Return")
        Threading.Thread.Sleep(1000)
        AnswerUpdateBox("Return")
        Threading.Thread.Sleep(2000)
        Assert.False(prc.HasExited)
        Assert.Equal(0, Requests("Update.exe"))
        Assert.False(File.Exists(Path.Combine(mstrProgram, "Update.exe")))
    End Sub

    <Fact>
    Public Sub CheckUpdateWithNoProgramRunningGivesTheDownloadMessage()
        ' Called from the test, CheckUpdate reads the site's folder of the running program, the
        ' runner, and finds no process of the scanner: Mono names only its own so.
        Dim strRunner = Reflection.Assembly.GetEntryAssembly().GetName().Name
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & mintPort)
        Offer(strRunner, "9.9|x")
        Dim strCommandLine As String = Nothing
        Using dlg As New Dialogs(Function(f) DialogResult.OK)
            Assert.False(New Update.AutoUpdate().CheckUpdate(strCommandLine, "http://update.talmetec.example/"))
            Assert.Equal("发现新版本，由于本机不支持.net环境，请去铱迅官网下载更新！", dlg.Texts.First())
        End Using
        Assert.Equal(0, Requests("Update.exe"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each intPid In RunningCopies().Keys
            Process.GetProcessById(intPid).Kill()
        Next
        mprcSite.Kill()
        Directory.Delete(mstrSite, True)
        Directory.Delete(mstrProgram, True)
    End Sub

End Class
