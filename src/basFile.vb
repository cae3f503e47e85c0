Module basFile
	'ファイル情報
	Public Structure pinfFile
		Dim DateCreate As Date
	End Structure

	''' <summary>
	''' The folder of the program's own files (the postgreSQLMatching.mdb shipped beside it).
	''' </summary>
	Public Function pGetAppPath() As String
		Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
	End Function

	Public Function pGetAppExeName() As String
		Return System.IO.Path.GetFileName(System.Reflection.Assembly.GetExecutingAssembly().Location)
	End Function

	''' <summary>
	''' The program's name without its extension.
	''' </summary>
	Public Function pGetApp2RouteExecuteName() As String
		Return System.IO.Path.GetFileNameWithoutExtension(pGetAppExeName())
	End Function

	Public Function pGetPath2AppData() As String
		Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
	End Function

	''' <summary>
	''' The Desktop folder, created on every call (an account may not have one yet).
	''' </summary>
	Public Function pGetPath2DeskTop() As String
		pGetPath2DeskTop = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
		pCreateFolder(pGetPath2DeskTop)
	End Function

	Public Function pGetPath2Temp() As String
		Return System.IO.Path.GetTempPath()
	End Function

	''' <summary>
	''' The program's settings folder, AppData\Nasuby\(program name), created on every call.
	''' </summary>
	Public Function pGetPathAppSetting() As String
		pGetPathAppSetting = pAdd_PathFileNet(pAdd_PathFileNet(pGetPath2AppData(), "Nasuby"), pGetApp2RouteExecuteName())
		pCreateFolder(pGetPathAppSetting)
	End Function

	Public Function pGetPath2NasubyAppSettingExeRoute() As String
		Return pGetPathAppSetting()
	End Function

	''' <summary>
	''' The log folder under the settings folder, created on every call.
	''' </summary>
	Public Function pGetFolderAppLog() As String
		pGetFolderAppLog = pAdd_PathFileNet(pGetPathAppSetting(), "Log")
		pCreateFolder(pGetFolderAppLog)
	End Function

	Public Function pAdd_PathFileNet(ByVal strPath As String, ByVal strFile As String) As String
		Return System.IO.Path.Combine(strPath, strFile)
	End Function

	Public Function pAdd_PathFile(ByVal strPath As String, ByVal strFile As String) As String
		Return pAdd_PathFileNet(strPath, strFile)
	End Function

	Public Function pCreateFolder(ByVal strFolder As String) As eRetCode
		pCreateFolder = eRetCode.failed
		Try
			System.IO.Directory.CreateDirectory(strFolder)
			pCreateFolder = eRetCode.ok
		Catch ex As Exception
		End Try
	End Function

	''' <summary>
	''' ok when the file exists.
	''' </summary>
	Public Function pChk_File(ByVal strFile As String) As eRetCode
		pChk_File = eRetCode.failed
		If Not System.IO.File.Exists(strFile) Then Exit Function
		pChk_File = eRetCode.ok
	End Function

	''' <summary>
	''' ok when the file is gone afterwards; rMsg gets the error otherwise.
	''' </summary>
	Public Function pFileDelete(ByVal strFile As String, Optional ByRef rMsg As String = "") As eRetCode
		pFileDelete = eRetCode.failed
		Try
			If System.IO.File.Exists(strFile) Then
				System.IO.File.Delete(strFile)
			End If
			pFileDelete = eRetCode.ok
		Catch ex As Exception
			rMsg = ex.Message
		End Try
	End Function

	Public Function pFileCopy(ByVal strFrom As String, ByVal strTo As String, ByVal bolOverWrite As Boolean) As eRetCode
		pFileCopy = eRetCode.failed
		Try
			System.IO.File.Copy(strFrom, strTo, bolOverWrite)
			pFileCopy = eRetCode.ok
		Catch ex As Exception
		End Try
	End Function

	''' <summary>
	''' Moves strFrom to strTo, replacing a file already there.
	''' </summary>
	Public Function pFileMove(ByVal strFrom As String, ByVal strTo As String) As eRetCode
		pFileMove = eRetCode.failed
		Try
			pFileDelete(strTo)
			System.IO.File.Move(strFrom, strTo)
			pFileMove = eRetCode.ok
		Catch ex As Exception
		End Try
	End Function

	Public Function pGetFileInfo(ByVal strFile As String, ByVal ParamArray bolOptions() As Boolean) As pinfFile
		pGetFileInfo.DateCreate = System.IO.File.GetCreationTime(strFile)
	End Function

	''' <summary>
	''' The extension without its dot: "a.mdb" gives "mdb".
	''' </summary>
	Public Function pGetFileName2ExtendName(ByVal strFile As String) As String
		Return System.IO.Path.GetExtension(strFile).TrimStart("."c)
	End Function

	''' <summary>
	''' Hands a file or folder to the desktop's file handler (Explorer on Windows).
	''' </summary>
	Public Sub pOpenExplorer(ByVal strPath As String)
		Try
			Try
				Process.Start(New ProcessStartInfo(strPath) With {.UseShellExecute = True})
			Catch exShell As System.ComponentModel.Win32Exception
				' Mono's shell does not hand a document or folder on by itself: xdg-open is the
				' desktop's handler there.
				Process.Start("xdg-open", """" & strPath & """")
			End Try
		Catch ex As Exception
			MessageBox.Show(strPath & vbCrLf & " " & ex.Message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End Try
	End Sub
End Module
