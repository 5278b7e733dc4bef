' Checks one web script file for webshell traces: it reads the file into lower-cased text, then
' runs plain substring tests and case-insensitive regular expressions. Which checks run depends on
' the extension, with separate groups for ASP-family, ASPX, PHP and JSP files. Every hit appends
' an HTML table row to Result with the path, the matched indicator, a note and the results of
' GetDateCreate and GetDateModify. Stronger hits also increment the shared Snum counter, append a
' numbered plain-text line to Serious and set isSerious. isDoubtful and isSerious are reset on
' each call, so a caller must read them after ScanFile returns and before the next file, while
' Result, Serious and Snum keep growing across calls.
Imports Microsoft.Win32
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports System.Data.OleDb

Partial Friend Class Scanner
    Inherits Form

#Region "扫描文件"
    ''' <summary>
    ''' FileExt is expected without a leading dot, because it is looked up as a substring of
    ''' dot-free lists such as "asp,asa,cer,cdx". Every hit in a file adds its own row, so one file
    ''' can produce several rows. A file that yields no rows leaves both flags at 0.
    ''' </summary>
    Sub ScanFile(ByVal FilePath As String, ByVal FileExt As String)
        ' Joined into the component names and class ids in the first two checks; the searched text
        ' and the reported text are built from the same pieces, so they stay in step.
        Dim TempFix = ""
        isDoubtful = 0
        isSerious = 0
        ' The whole file is read into memory with the system default code page. There is no error
        ' handling here, so a missing or locked file makes the StreamReader throw to the caller
        ' before any flag is used.
        Using filetxtreader As New StreamReader(FilePath, Encoding.Default)
            ' Null characters are removed so that text whose characters are separated by null
            ' bytes still forms contiguous words. Lower-casing means every substring literal below
            ' must also be lower case, which is why they pass through LCase.
            filetxt = LCase(Replace(filetxtreader.ReadToEnd(), vbNullChar, ""))
        End Using
        ' An empty file, or one made only of null characters, skips every check and leaves
        ' isDoubtful and isSerious at 0.
        If Len(filetxt) > 0 Then
            ' The leading line break guarantees a character before the first real one. Without it,
            ' the "[^.]\bExecute" pattern could not match Execute at the very start of the file.
            filetxt = vbCrLf + filetxt

            ' InStr returns the position of FileExt inside the list, and any non-zero position
            ' selects this group. For example, "asa" is found at position 5, while ".asp" with a
            ' dot is not found.
            If InStr("asp,asa,cer,cdx", LCase(FileExt)) <> 0 Then

                ' Each InStr returns a position or 0. Or-ing two Integers gives non-zero when
                ' either string is present, and If treats non-zero as True.
                If InStr(filetxt, LCase("WScr" + TempFix + "ipt.Shell")) Or InStr(filetxt, LCase("clsid:72C24DD5-D70A" + TempFix + "-438B-8A42-98424B88AFB8")) Then
                    ' Every row has the same four cells: path, indicator, note, and the creation
                    ' and modification dates separated by <br>.
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + "WScr" + TempFix + "ipt.Shell 或者 clsid:72C24DD5-D70A" + TempFix + "-438B-8A42-98424B88AFB8</td><td><font color=red>危险组件，一般被ASP木马利用</font></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    ' Snum is incremented before it is written, so each Serious entry carries the
                    ' running count including itself. Only checks that set isSerious touch Snum.
                    Snum = Snum + 1
                    Serious = Serious & Snum & "." & FilePath & "包含" & "WScr" & TempFix & "ipt.Shell 或者 clsid:72C24DD5-D70A" & TempFix & "-438B-8A42-98424B88AFB8" + "危险组件，一般被ASP木马利用！" & vbCrLf
                    isSerious = 1
                    isDoubtful = 1
                End If

                If InStr(filetxt, LCase("She" + TempFix + "ll.Application")) Or InStr(filetxt, LCase("clsid:13709620-C27" + TempFix + "9-11CE-A49E-444553540000")) Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + "She" + TempFix + "ll.Application 或者 clsid:13709620-C27" + TempFix + "9-11CE-A49E-444553540000</td><td><font color=red>危险组件，一般被ASP木马利用</font></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    Snum = Snum + 1
                    Serious = Serious & Snum & "." & FilePath & "包含" & "She" & TempFix & "ll.Application 或者 clsid:13709620-C27" & TempFix & "9-11CE-A49E-444553540000" + "危险组件，一般被ASP木马利用！" & vbCrLf
                    isSerious = 1
                    isDoubtful = 1
                End If

                ' Either spreadsheet or database object plus "mappath" must appear, but they may
                ' be anywhere in the file and need not be related.
                If (InStr(filetxt, LCase("adox.catalog")) Or InStr(filetxt, LCase("excel.application"))) <> 0 And InStr(filetxt, "mappath") <> 0 Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>试图建立ACCESS或者EXCEL文件写入shell，极有可能为小马！" + "</td><td><font color=red>极有可能为隐藏的后门shell</font></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    Snum = Snum + 1
                    Serious = Serious & Snum & "." & FilePath & "试图建立ACCESS或者EXCEL文件写入shell，极有可能为小马！" & vbCrLf
                    isSerious = 1
                    isDoubtful = 1
                End If

                ' Both strings are tested independently anywhere in the text, so "codepage" and an
                ' unrelated "65000" in the same file are enough to flag it.
                If InStr(filetxt, "codepage") <> 0 And InStr(filetxt, "65000") <> 0 Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>codepage=65000</td><td>发现codepage=65000，很少有asp程序使用utf7编码，极有可能是利用utf7编码的小马。</td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    isDoubtful = 1
                End If

                ' Spaces and an optional double quote are allowed around the equals sign. For
                ' example, language = "vbscript.encode" matches.
                strRegex = "\bLANGUAGE\s*=\s*[""]?\s*(vbscript|jscript|javascript).encode\b"

                Dim reEncodedScript As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If reEncodedScript.IsMatch(filetxt) = True Then

                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + "(vbscript|jscript|javascript).Encode" + "</td><td><font color=red>似乎脚本被加密了，一般ASP文件是不会加密的" + "</font></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    Snum = Snum + 1
                    Serious = Serious & Snum & "." & FilePath & "包含" & "(vbscript|jscript|javascript).Encode" + "似乎脚本被加密了，一般ASP文件是不会加密的！" & vbCrLf
                    isSerious = 1
                    isDoubtful = 1
                End If


                ' In ASP files a bare eval only sets isDoubtful; it adds no Serious entry and does
                ' not change Snum.
                strRegex = "\bEval\b"

                Dim reAspEval As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If reAspEval.IsMatch(filetxt) = True Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + "Ev" + "al" + "</td><td>e" + "val()函数可以执行任意ASP代码，被一些后门利用。其形式一般是：ev" + "al(X)<br>但是javascript代码中也可以使用，有可能是误报。</td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    isDoubtful = 1
                End If

                ' "[^.]" demands a character other than a dot before Execute, so method calls such
                ' as conn.execute(sql) are not reported, while execute(x) or executeglobal(x) are.
                strRegex = "[^.]\bExecute(Global)?\b"

                Dim reExecute As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If reExecute.IsMatch(filetxt) = True Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>Exec" + "ute()或者Exe" + "cuteGlobal()</td><td><font color=blue>该函数可以执行任意ASP代码，被一些后门利用。其形式一般是：ex" + "ecute(X)" + "</font><br></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    isDoubtful = 1
                End If

                ' This check covers the dotted form that the previous pattern deliberately
                ' excludes.
                strRegex = "\.ExecuteStatement\b"

                Dim reExecuteStatement As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If reExecuteStatement.IsMatch(filetxt) = True Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + ".Exec" + "uteStatement</td><td>发现MSScriptControl.ScriptControl的.Execut" + "eStatement函数<br></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    isDoubtful = 1
                End If

                strRegex = "\.(Open|Create)TextFile\b"

                Dim reTextFile As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If reTextFile.IsMatch(filetxt) = True Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + ".Crea" + "teTextFile|.O" + "penTextFile</td><td>使用了FSO的CreateTextFile|OpenTextFile函数读写文件</td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    isDoubtful = 1
                End If

                ' ".SaveToFile" is reported only here: in the next pattern the word boundary after
                ' "save" fails because "t" follows.
                strRegex = "\.SaveToFile\b"

                Dim reSaveToFile As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If reSaveToFile.IsMatch(filetxt) = True Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + ".Sa" + "veToFile</td><td>使用了Stream或者JMail的SaveToFile函数写文件</td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    isDoubtful = 1
                End If

                ' Matches ".save" and ".saveas" but not ".savetofile", so the two save checks do
                ' not overlap.
                strRegex = "\.Save(As)?\b"

                Dim reSave As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If reSave.IsMatch(filetxt) = True Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + ".Sa" + "ve或者.Sa" + "veAs</td><td>使用了Save或SaveAs函数写文件</td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    isDoubtful = 1
                End If

                ' The text between "set" and the equals sign is unrestricted, and "server" must be
                ' followed by whitespace.
                strRegex = "set\s*.*\s*=\s*server\s"

                Dim reSetServer As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If reSetServer.IsMatch(filetxt) = True Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + "Set xxx=Se" + "rver</td><td>发现Set xxx=Server，请管理员仔细检查是否调用.execute" + "<br></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    isDoubtful = 1
                End If

                ' A double quote right after the opening parenthesis fails "[^""\s]", so
                ' Server.Execute("page.asp") with a literal path is not reported; a variable or
                ' Request(...) is.
                strRegex = "Server.(Execute|Transfer)[ \t]*\([ \t]*[^""\s][^)]*\)"

                Dim reServerExecute As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If reServerExecute.IsMatch(filetxt) = True Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + "Server.Ex" + "ecute</td><td>发现Server.e" + "xecute()函数执行的文件。请管理员自行检查" + "<br></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    isDoubtful = 1
                End If

                ' The trailing word boundary keeps longer names out; for example, ".runtime" does
                ' not match ".run\b".
                strRegex = "\.Run\b"
                Dim reRun As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If reRun.IsMatch(filetxt) = True Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + ".Ru" + "n</td><td>发现 WScript 的 Run 函数" + "<br></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    isDoubtful = 1
                End If

                ' As with .Run, ".execute" does not match because "u" follows "exec" with no word
                ' boundary.
                strRegex = "\.Exec\b"
                Dim reExec As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If reExec.IsMatch(filetxt) = True Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + ".Ex" + "ec</td><td>发现 WScript 的 Exec 函数" + "<br></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    isDoubtful = 1
                End If

                strRegex = "\.ShellExecute\b"
                Dim reShellExecute As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If reShellExecute.IsMatch(filetxt) = True Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + ".ShellE" + "xecute</td><td>发现 Application 的 ShellExecute 函数" + "<br></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    isDoubtful = 1
                End If

                ' ".createobject" and ".createtextfile" do not match because letters follow
                ' "create".
                strRegex = "\.Create\b"
                Dim reCreate As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If reCreate.IsMatch(filetxt) = True Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + ".Crea" + "te</td><td>发现 Create 函数" + "<br></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    isDoubtful = 1
                End If

                ' Each character of the included file's extension must not start "asp", "asa" or
                ' "inc". For example, <!--#include file="x.txt"--> is reported, while file="x.inc"
                ' is not, since the first extension character fails the lookahead and one or more
                ' characters are required.
                strRegex = "\<\!\-\-\s*\#include\s*file\s*=\s*("")?[^\s]*\.((?!asp|asa|inc)\w)+\s*("")?\s*\-\-\>"
                Dim reInclude As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If reInclude.IsMatch(filetxt) = True Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + "include异常文件" + "</td><td>" + "<font color=blue>asp中的包含文件一般为asp、asa或者inc，否则极有可能是shell。" + "</blue><br></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    isDoubtful = 1
                End If


            End If

            ' All checks in this group need all three marker strings of one known ASPX tool to be
            ' present, which keeps single common words from triggering them.
            If InStr("aspx", LCase(FileExt)) <> 0 Then

                ' The three strings are tested independently; each is lower-cased to match the
                ' lower-cased text.
                If InStr(filetxt, LCase("Bin_login()")) <> 0 And InStr(filetxt, LCase("Bin_IIS")) <> 0 And InStr(filetxt, LCase("Process.GetProcesses")) <> 0 Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + "含有" + "ASPXspy(by Mingyu)的特征字符" + "</td><td><font color=red>极有可能为" + "ASPXspy(ASPX WEBSHELL by Mingyu)" + "</font></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    Snum = Snum + 1
                    Serious = Serious & Snum & "." & FilePath & "含有" & "ASPXspy的特征字符，极有可能为" + "ASPXspy(ASPX WEBSHELL by Mingyu)" + "！" & vbCrLf
                    isSerious = 1
                    isDoubtful = 1
                End If

                If InStr(filetxt, LCase("ShowFileM")) <> 0 And InStr(filetxt, LCase("RunCMD")) <> 0 And InStr(filetxt, LCase("ReadReg")) <> 0 Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + "含有" + "WebAdmin的特征字符" + "</td><td><font color=red>极有可能为" + "WebAdmin(ASPX WEBSHELL)" + "</font></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    Snum = Snum + 1
                    Serious = Serious & Snum & "." & FilePath & "含有" & "WebAdmin的特征字符，极有可能为" + "WebAdmin(ASPX WEBSHELL)" + "！" & vbCrLf
                    isSerious = 1
                    isDoubtful = 1
                End If

                If InStr(filetxt, LCase("EditFile")) <> 0 And InStr(filetxt, LCase("ShowCmd")) <> 0 And InStr(filetxt, LCase("SysInfo")) <> 0 Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + "含有" + "DiskExpert的特征字符" + "</td><td><font color=red>极有可能为" + "DiskExpert(ASPX WEBSHELL)" + "</font></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    Snum = Snum + 1
                    Serious = Serious & Snum & "." & FilePath & "含有" & "DiskExpert的特征字符，极有可能为" + "DiskExpert(ASPX WEBSHELL)" + "！" & vbCrLf
                    isSerious = 1
                    isDoubtful = 1
                End If

            End If

            ' The same substring lookup as for ASP picks this group for php, php3 and php5.
            If InStr("php,php3,php5", LCase(FileExt)) <> 0 Then

                ' Each PHP marker check requires every listed string, so one of them alone is not
                ' enough.
                If InStr(filetxt, LCase("mysqldown")) <> 0 And InStr(filetxt, LCase("mysqlfun")) <> 0 And InStr(filetxt, LCase("mixdll")) <> 0 Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + "含有" + "PHPSPY2006的特征字符" + "</td><td><font color=red>极有可能为" + "PHP" + " WEBSHELL</font></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    Snum = Snum + 1
                    Serious = Serious & Snum & "." & FilePath & "含有" & "PHPSPY2006的特征字符，极有可能为" + "PHPSPY2006(PHP" + " WEBSHELL)" + "！" & vbCrLf
                    isSerious = 1
                    isDoubtful = 1
                End If

                If InStr(filetxt, LCase("phpspypass")) <> 0 And InStr(filetxt, LCase("tmp_angel")) <> 0 Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + "含有" + "PHPSPY2008的特征字符" + "</td><td><font color=red>极有可能为" + "PHP" + " WEBSHELL</font></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    Snum = Snum + 1
                    Serious = Serious & Snum & "." & FilePath & "含有" & "PHPSPY2008的特征字符，极有可能为" + "PHPSPY2008(PHP" + " WEBSHELL)" + "！" & vbCrLf
                    isSerious = 1
                    isDoubtful = 1
                End If

                ' Whitespace is allowed around the parenthesis, so "eval ( gzinflate(" matches.
                ' Such a file is also caught by the generic eval check below and so gets two rows:
                ' this serious one and a doubtful one.
                strRegex = "\bEval\s*" & "\(" & "\s*(base64_decode|gzinflate|gzuncompress|str_rot13)\b"

                Dim reEncodedEval As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If reEncodedEval.IsMatch(filetxt) = True Then

                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + "base64_decode|gzinflate|gzuncompress|str_rot13" + "</td><td><font color=red>" + "似乎脚本被加密了，一般PHP文件是不会加密的" + "</font></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    Snum = Snum + 1
                    Serious = Serious & Snum & "." & FilePath & "包含" & "base64_decode|gzinflate|gzuncompress|str_rot13" + "似乎脚本被加密了，一般PHP文件是不会加密的！" & vbCrLf
                    isSerious = 1
                    isDoubtful = 1
                End If

                ' Fires for any whole-word eval, including ones already reported above.
                strRegex = "\bEval\b"

                Dim rePhpEval As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If rePhpEval.IsMatch(filetxt) = True Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + "Ev" + "al" + "</td><td>e" + "val()函数可以执行任意PHP代码，被一些后门利用。其形式一般是：ev" + "al(X)<br>但是javascript代码中也可以使用，有可能是误报。</td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    isDoubtful = 1
                End If

                'preg_replace("/test/e",$_POST["test"],"jutst test");
                strRegex = "\bpreg_replace[^\s]*\/e\b"

                Dim rePregReplace As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If rePregReplace.IsMatch(filetxt) = True Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>包含危险函数" + "preg_replace+/e" + "</td><td>" + "preg_replace+/e可以执行任意PHP代码，可能是程序漏洞或者恶意后门程序。" + "</td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    isDoubtful = 1
                End If

                ' Word boundaries keep these names from matching inside longer identifiers, for
                ' example "my_assert_helper" is not reported.
                strRegex = "\b(assert|call_user_func|call_user_func_array|create_function)\b"

                Dim reCodeFunctions As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If reCodeFunctions.IsMatch(filetxt) = True Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>包含危险函数" + "assert、call_user_func、call_user_func_array、create_function" + "</td><td>assert、call_user_func、call_user_func_array、create_function等函数可以执行任意PHP代码，有可能是程序漏洞或者后门程序，由于程序中可能会遇到，所以有可能是误报。" + "</td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    isDoubtful = 1
                End If

                ' For the same reason "filesystem" does not trigger the system check, but any
                ' standalone "exec" word does.
                strRegex = "\b(system|exec|shell_exec|popen|proc_open|passthru|pcntl_exec)\b"

                Dim reCommandFunctions As Regex = New Regex(strRegex, RegexOptions.IgnoreCase)
                If reCommandFunctions.IsMatch(filetxt) = True Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>包含危险函数" + "system、exec、shell_exec、popen、proc_open、passthru、pcntl_exec" + "</td><td>system、exec、shell_exec、popen、proc_open、passthru等函数可以执行任意系统命令，被一些后门利用。由于程序中可能会遇到，所以有可能是误报。" + "</td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    isDoubtful = 1
                End If

            End If

            ' JSP checks use only plain substring tests, so every character in the literals,
            ' including dots and parentheses, is matched as-is.
            If InStr("jsp", LCase(FileExt)) <> 0 Then

                ' All three strings must occur somewhere in the file; their order and distance do
                ' not matter.
                If InStr(filetxt, LCase("exeCmd")) <> 0 And InStr(filetxt, LCase("JshellConfig")) <> 0 And InStr(filetxt, LCase("filesystem")) <> 0 Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + "含有" + "JFolder的特征字符" + "</td><td><font color=red>极有可能为" + "JFolder(JSP WEBSHELL)" + "</font></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    Snum = Snum + 1
                    Serious = Serious & Snum & "." & FilePath & "含有" & "JFolder的特征字符，极有可能为" + "JFolder(JSP WEBSHELL)" + "！" & vbCrLf
                    isSerious = 1
                    isDoubtful = 1
                End If


                If InStr(filetxt, LCase("WEB_SITE=folderReplace")) <> 0 And InStr(filetxt, LCase("showSystemInfo")) <> 0 And InStr(filetxt, LCase("ConnectionDBM")) <> 0 Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + "含有" + "JSP Manage-System(by QW778899)的特征字符" + "</td><td><font color=red>极有可能为" + "JSP Manage-System(JSP WEBSHELL)" + "</font></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    Snum = Snum + 1
                    Serious = Serious & Snum & "." & FilePath & "含有" & "JSP Manage-System(by QW778899)的特征字符，极有可能为" + "JSP Manage-System(JSP WEBSHELL)" + "！" & vbCrLf
                    isSerious = 1
                    isDoubtful = 1
                End If

                ' Both the runtime exec call and a read of the process output must be present;
                ' exec without getInputStream alone is not reported.
                If InStr(filetxt, LCase("Runtime.getRuntime().exec")) <> 0 And InStr(filetxt, LCase("getInputStream")) <> 0 Then
                    Result = Result + "<tr><td>" + FilePath + "</td><td>" + "exec" + "</td><td><font color=red>Jsp拥有系统权限可以执行cmd命令，此处有可能是cmdshell" + "</font></td><td>" & GetDateCreate(FilePath) & "<br>" & GetDateModify(FilePath) & "</td></tr>"
                    Snum = Snum + 1
                    Serious = Serious & Snum & "." & FilePath & "包含" & "exec，极有可能是jsp的cmdshell！" & vbCrLf
                    isSerious = 1
                    isDoubtful = 1
                End If

            End If


        End If
    End Sub
#End Region

End Class
