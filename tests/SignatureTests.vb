''' <summary>
''' The signature rules of ScanFile, a block of file types each, through folder scans: which files
''' get report rows and which of them reach the serious list.
''' </summary>
Public Class SignatureTests

    ''' <summary>
    ''' Each serious line must contain one of the names, followed right away by one of the three
    ''' phrases the list puts after a path.
    ''' </summary>
    Private Shared Sub AssertSerious(ByVal strSerious As String, ByVal ParamArray astrNames() As String)
        Dim astrLines = strSerious.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        ' The count match forbids serious entries beyond the names given.
        Assert.Equal(astrNames.Length, astrLines.Length)
        For Each strName In astrNames
            Assert.Contains(astrLines, Function(s) s.Contains("/" & strName & "包含") OrElse s.Contains("/" & strName & "试图") OrElse s.Contains("/" & strName & "含有"))
        Next
    End Sub

    <Fact>
    Public Sub AspRulesSeparateComponentsAndEncodingFromDoubtfulCalls()
        ' No types are set, so only the default ASP type is scanned.
        Dim result = ScanSamples(Nothing,
            "component.asp", "<% Set a = CreateObject(""She" & "ll.Application"") %>",
            "writer.asp", "<% Set c = CreateObject(""adox.catalog"") : p = Server.MapPath(""x.mdb"") %>",
            "catalog.asp", "<% Set c = CreateObject(""adox.catalog"") %>",
            "utf7.asp", "<%@ codepage=65000 %>",
            "encoded.asp", "<script language=""vbscript.encode"">x</script>",
            "method.asp", "<% conn.execute(sql) %>",
            "bare.asp", "execute(request(""x""))",
            "dynamic.asp", "<% Server.Execute(Request(""page"")) %>",
            "literal.asp", "<% Server.Execute(""page.asp"") %>",
            "include.asp", "<!--#include file=""x.txt""-->",
            "include_ok.asp", "<!--#include file=""x.asp""-->",
            "UPPER.ASP", "<% Set a = CreateObject(""She" & "ll.Application"") %>")

        AssertSerious(result.Serious, "component.asp", "writer.asp", "encoded.asp", "UPPER.ASP")
        ' Twelve ASP files: four serious and four doubtful (utf7, bare, dynamic, include) make
        ' eight flagged.
        Assert.Equal("合计文件夹: 0|需要扫描文件: 12|严重可疑文件: 4|所有可疑文件: 8|合计文件: 12", result.Counters)
        ' adox.catalog alone is not flagged; writer.asp adds MapPath and becomes serious.
        Assert.Empty(RowsFor(result.Report, "catalog.asp"))
        Assert.Contains("codepage=65000", RowsFor(result.Report, "utf7.asp").Single())
        Assert.Empty(RowsFor(result.Report, "method.asp"))
        Assert.Contains("cuteGlobal()", RowsFor(result.Report, "bare.asp").Single())
        Assert.Contains("Server.Ex" & "ecute", RowsFor(result.Report, "dynamic.asp").Single())
        ' Server.Execute is flagged only when its argument comes from Request, not from a literal
        ' page.
        Assert.Empty(RowsFor(result.Report, "literal.asp"))
        Assert.Contains("include异常文件", RowsFor(result.Report, "include.asp").Single())
        ' An include of an .asp file is normal, while an include of another extension is flagged.
        Assert.Empty(RowsFor(result.Report, "include_ok.asp"))
    End Sub

    <Fact>
    Public Sub AspxRulesNeedAllThreeSignatureStringsAndAlsoCheckAspFiles()
        ' The same spy text in an .asp file is serious too, so ASP files also get the ASPX rules.
        Dim result = ScanSamples(Sub(frm) frm.chkASPX.Checked = True,
            "spy.aspx", "Bin_login() Bin_IIS Process.GetProcesses",
            "partial.aspx", "Bin_login() Bin_IIS",
            "admin.aspx", "ShowFileM RunCMD ReadReg",
            "disk.aspx", "EditFile ShowCmd SysInfo",
            "spy.asp", "Bin_login() Bin_IIS Process.GetProcesses")

        AssertSerious(result.Serious, "spy.aspx", "admin.aspx", "disk.aspx", "spy.asp")
        ' Two of the three strings are not enough for a row.
        Assert.Empty(RowsFor(result.Report, "partial.aspx"))
    End Sub

    <Fact>
    Public Sub PhpRulesMakeOnlyEncodedEvalAndKnownShellsSerious()
        Dim result = ScanSamples(Sub(frm) frm.chkPHP.Checked = True,
            "encoded.php", "<?php ev" & "al ( gzinflate($x)); ?>",
            "plain.php", "<?php ev" & "al($x); ?>",
            "preg.php", "<?php preg_replace(""/x/e"",$_POST['x'],""y""); ?>",
            "system.php", "<?php system($_GET['c']); ?>",
            "assert.php", "<?php assert($_GET['c']); ?>",
            "spy2008.php", "<?php $phpspypass=1; $tmp_angel=2; ?>",
            "clean.php", "<?php echo 'evaluate'; ?>")

        AssertSerious(result.Serious, "encoded.php", "spy2008.php")
        ' Plain eval gives one row; eval wrapped around gzinflate gives two, and only that one is
        ' serious.
        Assert.Equal(2, RowsFor(result.Report, "encoded.php").Length)
        Assert.Single(RowsFor(result.Report, "plain.php"))
        Assert.Contains("preg_replace+/e", RowsFor(result.Report, "preg.php").Single())
        Assert.Contains("shell_exec", RowsFor(result.Report, "system.php").Single())
        Assert.Contains("call_user_func", RowsFor(result.Report, "assert.php").Single())
        ' "evaluate" inside a string must not match the eval rule.
        Assert.Empty(RowsFor(result.Report, "clean.php"))
        ' Seven PHP files: six flagged, of which only the encoded eval and the known shell are
        ' serious.
        Assert.Equal("合计文件夹: 0|需要扫描文件: 7|严重可疑文件: 2|所有可疑文件: 6|合计文件: 7", result.Counters)
    End Sub

    <Fact>
    Public Sub JspRulesNeedTheCommandAndItsOutput()
        Dim result = ScanSamples(Sub(frm) frm.chkJSP.Checked = True,
            "cmd.jsp", "Runtime.getRuntime().exec(c).getInputStream()",
            "exec_only.jsp", "Runtime.getRuntime().exec(c)",
            "jfolder.jsp", "exeCmd JshellConfig filesystem",
            "manage.jsp", "WEB_SITE=folderReplace showSystemInfo ConnectionDBM")

        AssertSerious(result.Serious, "cmd.jsp", "jfolder.jsp", "manage.jsp")
        ' exec without reading the process's output gives no row.
        Assert.Empty(RowsFor(result.Report, "exec_only.jsp"))
    End Sub

End Class
