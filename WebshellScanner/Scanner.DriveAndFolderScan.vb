Option Strict Off
Option Explicit On

Partial Friend Class Scanner
	Inherits System.Windows.Forms.Form
	Private Sub ScanDrive(ByVal strDrive As String, ByVal DimFileExt As String)
		Dim strFileName As String
		Dim strFileExt As String
		Dim objRoot As IO.DirectoryInfo
		Dim strFile As String
		Dim arrFilesInRoot() As String
		Dim objFolder As IO.DirectoryInfo
        Dim arrFolders() As IO.DirectoryInfo
		Dim strRoot As String
		Dim ex As Exception
		Dim intLength As Integer
		Try
			' Get the name of the drive
			strRoot = IO.Path.GetPathRoot(strDrive)

			' Instantiate new root object and get the colection of files and folders
			objRoot = New IO.DirectoryInfo(strRoot)
			arrFolders = objRoot.GetDirectories("*.*")
			' These enumerations run before the cancel check. If they fail, the outer catch still
			' raises AllDone, so the UI always gets a completion.
			arrFilesInRoot = IO.Directory.GetFiles(strRoot)
			' Check for a user abort request
			If mblnCancel = True Then
				' Cleanup and exit scan method
				strRoot = vbNullString
				objRoot = Nothing
				arrFolders = Nothing
				strFile = vbNullString
				objFolder = Nothing
				arrFilesInRoot = Nothing
				Exit Sub
			End If

			' Get the root path of the drive or network drive
			strRoot = IO.Path.GetPathRoot(strDrive)

			' If the root path is the same as the scanned drive then determine what type
			' of drive we are scanning, fixed, removable or network
			If strRoot = strDrive Then
				' Only a scan that starts at a drive root reaches this call. mstrDriveType is
				' compared below when sizing the progress bar.
				GetDriveType(strRoot)
				For Each strFile In arrFilesInRoot
					strFileName = IO.Path.GetFileName(strFile)
					strFileExt = ReturnExt(strFile)
					intLength = strFileName.Length
					If intLength > mintAllowedLength Then
						' Overlong names are only reported. The file is still checked and counted.
						ReportError("File", intLength, strFile, strFileName)
					End If
					Application.DoEvents()
					Try
						If CheckExt(strFileExt, DimFileExt) = True Then
							ScanFile(strFile, strFileExt)
							' Counters nest: a doubtful file also counts as normal and total, and
							' a serious one also counts as doubtful. So mintNormalFiles is every
							' file that was checked, not only clean ones, and per-category totals
							' cannot simply be added up.
							If isDoubtful = True Then
                                If isSerious Then
                                    mintSeriousFiles = mintSeriousFiles + 1
                                End If
                                mintDoubtfulFiles = mintDoubtfulFiles + 1
                                mintNormalFiles = mintNormalFiles + 1
                                mintTotalFiles = mintTotalFiles + 1
							Else
                                mintNormalFiles = mintNormalFiles + 1
                                mintTotalFiles = mintTotalFiles + 1
							End If
						Else
                            ' Files whose extension fails CheckExt are only checked by name. A ";"
                            ' anywhere in the name (e.g. "shell.asp;.jpg") counts it as serious,
                            ' doubtful, normal and total, and adds a report row. Otherwise it only
                            ' adds to the total.
                            If InStr(strFileName, ";") Then
                                ' Paths are HTML-encoded for the report table, but the Serious
                                ' text list takes the raw path. Snum numbers file and folder
                                ' findings in a single sequence.
                                Result = Result + "<tr><td>" + System.Net.WebUtility.HtmlEncode(strFile) + "</td><td>" + System.Net.WebUtility.HtmlEncode(strFile) + "包含(;)，极有可能是利用了IIS文件解析漏洞！</td><td><font color=red>IIS6.0 文件名解析漏洞</font></td><td>" & GetDateCreate(strFile) & "<br>" & GetDateModify(strFile) & "</td></tr>"
                                Snum = Snum + 1
                                Serious = Serious & Snum & "." & strFile & "包含(;)，极有可能是利用了IIS文件解析漏洞！" & vbCrLf
                                mintSeriousFiles = mintSeriousFiles + 1
                                mintDoubtfulFiles = mintDoubtfulFiles + 1
                                mintNormalFiles = mintNormalFiles + 1
                                mintTotalFiles = mintTotalFiles + 1
                            Else
                                mintTotalFiles = mintTotalFiles + 1
                            End If
						End If
					Catch ex
                        ' A failure on one file shows a message and the loop continues. That file
                        ' adds to no counter, but the Count event is still raised.
                        MessageBox.Show("在程序中发现一个未知的错误 ""ScanDrive""" + vbCrLf + vbCrLf + "系统返回下列信息:" + vbCrLf + "源盘: " + ex.Source + vbCrLf + "描述: " + ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand)
					End Try
                    RaiseEvent Scan("Count")
                    RaiseEvent Scan("Serious Files")
					Application.DoEvents()
				Next strFile
			End If

			' Reset per drive so mintFBValue runs from 1 up to the number of root folders.
			' mintFolders keeps adding across all levels.
			mintFolderCount = 0
            ' Enumerate subfolders in the root of a drive
			If objRoot.GetDirectories("*.*").Length >= 0 Then
				' If the drive is NOT a LOCAL fixed drive than the maximum value of the progressbar
				' may be slightly off based on whether or not the drive contains any files
				' in it's root path (mintNumberFolders will be off by +/- 1) as this value is 
				' only used by a generalized display routine.
				If Not mstrDriveType = "Fixed" Then
					mintFBMax = arrFolders.Length
					mintNumberFolders = arrFolders.Length
				Else
					mintFBMax = arrFolders.Length - 1
					mintNumberFolders = arrFolders.Length - 1
				End If

                ' Now, loop through each folder in the root of the drive
                For Each objFolder In arrFolders
                    Application.DoEvents()
                    strFileName = objFolder.Name
                    intLength = strFileName.Length
                    If intLength > mintAllowedLength Then
                        ReportError("Folder", intLength, objFolder.FullName, strFileName)
                    End If
                    ' Skip the system folders
                    If InStr(objFolder.FullName, "System Volume Information") = 0 And InStr(objFolder.FullName, "RECYCLER") = 0 And InStr(objFolder.FullName, "AntiPhishing") = 0 Then
                        ' mstrRootFolder is used by the status displays in the UI to show progress
                        ' mintFolders is used to count the number of folders in a drive (not used
                        ' in every status display because of the typically large numbers)
                        mintFolders = mintFolders + 1
                        mintFolderCount = mintFolderCount + 1
                        RaiseEvent Scan("Count")

                        If mintFolderCount <= arrFolders.Length Then
                            ' Set the values for the current folder and total files in all subfolders
                            mstrRootFolder = objFolder.FullName
                            ' This is used for the "backgound" status displayed along with the
                            ' overall scan progress.
                            mintFBValue = mintFolderCount
                            RaiseEvent Scan("Progress")
                            ' Keeps the UI responsive during a scan
                            Application.DoEvents()
                        End If

                        ' We read the root folder at the time of the scan because this can change
                        ' during a scan and the status displays use this value
                        If arrFolders.Length > 0 Then
                            ' If the folder name is zero, then there are no subfolders in the root
                            ' directory of the selected drive.  Otherwise, specify the current
                            ' subfolder as the root from which to scan
                            mstrRootFolder = objFolder.FullName
                        Else
                            ' If there are no subfolders in the root directory of the selected drive
                            ' then specify the root of the drive as the folder from which to scan
                            mstrRootFolder = strRoot
                        End If

                        ' Set the current path variable for the UI status displays
                        mstrCurrentPath = objFolder.FullName
                        RaiseEvent Scan("Current Path")

                        ' Now that we are specifying path combinations for subfolders, call the ScanFolder
                        ' routine to find and count any files which need to be scanned in this folder
                        ScanFolder(mstrRootFolder, DimFileExt)
                    End If
                Next objFolder
                ' Setting this value to true assures that the get report routine will not be
                ' called in the Scan event causing it to be called more than once
                mblnAllDone = True
                RaiseEvent Scan("AllDone")
            End If
        Catch ex
            MessageBox.Show("在程序中发现一个未知的错误 ""ScanDrive""" + vbCrLf + vbCrLf + "系统返回下列信息:" + vbCrLf + "源盘: " + ex.Source + vbCrLf + "描述: " + ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            ' AllDone is also raised after an error so the UI leaves its scanning state exactly
            ' once.
            mblnAllDone = True
            RaiseEvent Scan("AllDone")
        End Try
    End Sub

    Private Sub ScanFolder(ByVal strFolder As String, ByVal DimFileExt As String)
       Dim fn As String = LCase(ReturnFile(strFolder))
       Dim pat As String
       ' The pattern is not anchored, so any folder name containing ".asp", ".php", etc. matches.
       ' "upload.asp" and "x.asp.bak" match, "images" does not. ".aspx" is already covered by
       ' ".asp".
       pat = "\.(asp|asa|cer|cdx|aspx|php)"
       Dim r As System.Text.RegularExpressions.Regex
       r = New System.Text.RegularExpressions.Regex(pat, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
       If (r.IsMatch(fn)) Then
           Result = Result + "<tr><td>" + System.Net.WebUtility.HtmlEncode(strFolder) + "\</td><td>" + System.Net.WebUtility.HtmlEncode(strFolder) + "\文件夹包含(.)，极有可能是利用了IIS目录解析漏洞！</td><td><font color=red>IIS6.0 文件夹解析漏洞</font></td><td>" & GetDateCreate(strFolder) & "<br>" & GetDateModify(strFolder) & "</td></tr>"
           ' Folder findings add to serfolder and Snum only, never to the file counters.
           serfolder = serfolder + 1
           Snum = Snum + 1
           Serious = Serious & Snum & "." & strFolder & "\文件夹包含(.)，极有可能是利用了IIS目录解析漏洞！" & vbCrLf
           RaiseEvent Scan("Serious Files")
       End If
		Dim strRoot As String
		Dim strFile As String
		Dim strFileName As String
		Dim strFileExt As String
		Dim objRoot As IO.DirectoryInfo
		Dim objFolder As IO.DirectoryInfo
        Dim arrFolders() As IO.DirectoryInfo
		Dim ex As Exception
		Dim intLength As Integer
		Dim arrFilesInRoot() As String
		' Check for a user abort request, if true
		' Cleanup and exit scan method
		If mblnCancel = True Then
			strFolder = vbNullString
			strFile = vbNullString
			strFileExt = vbNullString
			strFileName = vbNullString
			strRoot = vbNullString
			Exit Sub
		End If

		Try
			' Keep the UI responsive
			Application.DoEvents()

			' Create a new DirectoryInfo object and get the folder list of the folder in scope
			objRoot = New IO.DirectoryInfo(strFolder)
			' If GetDirectories or GetFiles throws (e.g. access denied), the catch at the end of
			' this call ends the scan of this folder's subtree. The caller's loop keeps going with
			' the next sibling.
			arrFolders = objRoot.GetDirectories("*.*")

			' Process the root folder files first if this has been selected
            If ((strFolder.LastIndexOf("\") = 2) And mblnScanDrive = True) Or mblnScanFolder = True Then

                For Each strFile In IO.Directory.GetFiles(strFolder)
                    strFileName = ReturnFile(strFile)
                    strFileExt = ReturnExt(strFile)
                    intLength = strFileName.Length
                    If intLength > mintAllowedLength Then
                        ReportError("File", intLength, strFile, strFileName)
                    End If
                    Application.DoEvents()
                    If CheckExt(strFileExt, DimFileExt) = True Then
                        Try
                            ScanFile(strFile, strFileExt)
                            If isDoubtful = True Then
                                If isSerious Then
                                    mintSeriousFiles = mintSeriousFiles + 1
                                End If
                                mintDoubtfulFiles = mintDoubtfulFiles + 1
                                mintNormalFiles = mintNormalFiles + 1
                                mintTotalFiles = mintTotalFiles + 1
                            Else
                                mintNormalFiles = mintNormalFiles + 1
                                mintTotalFiles = mintTotalFiles + 1
                            End If
                        Catch ex
                            ' This catch covers only ScanFile and the counters. A failure in
                            ' ReturnFile, ReturnExt or the name checks goes to the catch at the
                            ' end of this call and stops this folder.
                            MessageBox.Show("在程序中发现一个未知的错误 ""ScanFolder""" + vbCrLf + vbCrLf + "系统返回下列信息:" + vbCrLf + "源盘: " + ex.Source + vbCrLf + "描述: " + ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                        End Try
                    Else
                        If InStr(strFileName, ";") Then
                            Result = Result + "<tr><td>" + System.Net.WebUtility.HtmlEncode(strFile) + "</td><td>" + System.Net.WebUtility.HtmlEncode(strFile) + "包含(;)，极有可能是利用了IIS文件解析漏洞！</td><td><font color=red>IIS6.0 文件名解析漏洞</font></td><td>" & GetDateCreate(strFile) & "<br>" & GetDateModify(strFile) & "</td></tr>"
                            Snum = Snum + 1
                            Serious = Serious & Snum & "." & strFile & "包含(;)，极有可能是利用了IIS文件解析漏洞！" & vbCrLf
                            mintSeriousFiles = mintSeriousFiles + 1
                            mintDoubtfulFiles = mintDoubtfulFiles + 1
                            mintNormalFiles = mintNormalFiles + 1
                            mintTotalFiles = mintTotalFiles + 1
                        Else
                            mintTotalFiles = mintTotalFiles + 1
                        End If
                    End If
                    'If you don't do this the progress bar will not show the
                    'current file being processed relative to the others in the folder
                    RaiseEvent Scan("Count")
                    mstrCurrentPath = strFile
                    ' Enable the UI to not lock up and remain responsive
                    Application.DoEvents()
                    ' Configure the various status progress displays
                    ' NOTE: We read the root folder at the time of the
                    ' scan because this can change during a scan
                    RaiseEvent Scan("Current Path")
                    RaiseEvent Scan("Serious Files")
                Next
            End If

			' Enumerate the subfolders in the root of the specified path
			For Each objFolder In arrFolders
				' Keep the UI from going non responsive
				If mstrDriveType = "Removable" Then
					Application.DoEvents()
				End If

				' Increment folder counter
				If InStr(objFolder.FullName, "System Volume Information") = 0 And InStr(objFolder.FullName, "RECYCLER") = 0 And InStr(objFolder.FullName, "AntiPhishing") = 0 Then
					strFileName = objFolder.Name
					intLength = strFileName.Length
					If intLength > mintAllowedLength Then
						ReportError("Folder", intLength, objFolder.FullName, strFileName)
					End If
					mintFolders = mintFolders + 1

					' Update the UI status area for folder count
					RaiseEvent Scan("Count")

					' Only scan through folders and files if the user selected the option
					If mblnScanDrive = True Then
						' A folder whose files cannot be listed gets no files here; the recursive
						' call below reports it, and this loop goes on with the next sibling.
						Try
							arrFilesInRoot = IO.Directory.GetFiles(objFolder.FullName)
						Catch ex
							arrFilesInRoot = New String() {}
						End Try
						' Enumerate the files in the current folder
						For Each strFile In arrFilesInRoot
							' Keep the UI from going non responsive
							Application.DoEvents()
							' Reset variables
							strFileName = ReturnFile(strFile)
							strFileExt = ReturnExt(strFile)
							intLength = strFileName.Length
							If intLength > mintAllowedLength Then
								ReportError("File", intLength, strFile, strFileName)
							End If

							If CheckExt(strFileExt, DimFileExt) = True Then
								Try
									ScanFile(strFile, strFileExt)
									If isDoubtful = True Then
										If isSerious Then
											mintSeriousFiles = mintSeriousFiles + 1
										End If
										mintDoubtfulFiles = mintDoubtfulFiles + 1
										mintNormalFiles = mintNormalFiles + 1
										' Update the count of files processed
										mintTotalFiles = mintTotalFiles + 1
									Else
										mintNormalFiles = mintNormalFiles + 1
										' Update the count of files processed
										mintTotalFiles = mintTotalFiles + 1
									End If
								Catch ex
                                    MessageBox.Show("在程序中发现一个未知的错误 ""ScanFolder""" + vbCrLf + vbCrLf + "系统返回下列信息:" + vbCrLf + "源盘: " + ex.Source + vbCrLf + "描述: " + ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand)
								End Try
							Else
                                If InStr(strFileName, ";") Then
                                    Result = Result + "<tr><td>" + System.Net.WebUtility.HtmlEncode(strFile) + "</td><td>" + System.Net.WebUtility.HtmlEncode(strFile) + "包含(;)，极有可能是利用了IIS文件解析漏洞！</td><td><font color=red>IIS6.0 文件名解析漏洞</font></td><td>" & GetDateCreate(strFile) & "<br>" & GetDateModify(strFile) & "</td></tr>"
                                    Snum = Snum + 1
                                    Serious = Serious & Snum & "." & strFile & "包含(;)，极有可能是利用了IIS文件解析漏洞！" & vbCrLf
                                    mintSeriousFiles = mintSeriousFiles + 1
                                    mintDoubtfulFiles = mintDoubtfulFiles + 1
                                    mintNormalFiles = mintNormalFiles + 1
                                    mintTotalFiles = mintTotalFiles + 1
                                Else
                                    mintTotalFiles = mintTotalFiles + 1
                                End If
							End If
							' Update the count display
							RaiseEvent Scan("Count")
							' Update the Status area for current path information
							mstrCurrentPath = strFile
							' Update the various status progress displays
							RaiseEvent Scan("Current Path")
							RaiseEvent Scan("Serious Files")
							' Enable the UI to not lock up and remain responsive
							Application.DoEvents()
						Next strFile
					End If
				End If

				' If a stop was requested exit the scan method immediately,
				' otherwise scan the subfolder
				If InStr(objFolder.FullName, "System Volume Information") = 0 And InStr(objFolder.FullName, "RECYCLER") = 0 And InStr(objFolder.FullName, "AntiPhishing") = 0 Then
					' Exit Sub leaves the remaining siblings at this level unscanned. Each caller
					' then stops at its own check or at the entry check of the next call.
					If Not mblnCancel Then
						' This is the recursive call to ScanFolder making this a recursive
						' method
						ScanFolder(objFolder.FullName, DimFileExt)
					Else
						Exit Sub
					End If
				End If
            Next objFolder
        Catch ex
            MessageBox.Show("在程序中发现一个未知的错误 ""ScanFolder""" + vbCrLf + vbCrLf + "系统返回下列信息:" + vbCrLf + "源盘: " + ex.Source + vbCrLf + "描述: " + ex.Message, Info.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Sub
End Class
