Module basComm
	''' <summary>
	''' Result of the p functions: failed is 0 and ok is 1, as "0:NG 1:OK" in pNPGDbConnection.
	''' </summary>
	Public Enum eRetCode As Integer
		failed = 0
		ok = 1
	End Enum

	Public Enum eGetSave As Integer
		eGet = 0
		eSave = 1
	End Enum

	'DB接続設定
	Public Structure pinfDbSetting
		Dim strHostName As String
		Dim lngPort As Long
		Dim strUserName As String
		Dim strPassword As String
		Dim strDBname As String
	End Structure

	''' <summary>
	''' Shared result of the last p function call.
	''' </summary>
	Public pRetVal As eRetCode = eRetCode.failed

	Public Const pMSG_MARK_ON As String = "●"
	''' <summary>
	''' First schema choice in Table Info, read there as no filter.
	''' </summary>
	Public Const pMSG_DATA_NON As String = "-"
	Public Const pFORMAT_DATE_YMD As String = "yyyy/MM/dd"
	Public Const pFORMAT_DATE_YMD_NUM As String = "yyyyMMdd"

	''' <summary>
	''' Nothing and DBNull give strDefault, as does an empty text when bolEmptyToDefault is True.
	''' </summary>
	Public Function pIn2String(ByVal objIn As Object, _
								Optional ByVal bolTrim As Boolean = False, _
								Optional ByVal strDefault As String = "", _
								Optional ByVal bolEmptyToDefault As Boolean = False) As String
		pIn2String = strDefault
		If objIn Is Nothing OrElse IsDBNull(objIn) Then
			Exit Function
		End If
		pIn2String = CStr(objIn)
		If bolTrim Then
			pIn2String = pIn2String.Trim
		End If
		If bolEmptyToDefault And pIn2String.Length = 0 Then
			pIn2String = strDefault
		End If
	End Function

	''' <summary>
	''' Anything that is not a number, Nothing and DBNull included, gives 0.
	''' </summary>
	Public Function pIn2Number(ByVal objIn As Object) As Double
		pIn2Number = 0
		Try
			If IsNumeric(objIn) Then
				pIn2Number = CDbl(objIn)
			End If
		Catch ex As Exception
		End Try
	End Function

	Public Function pIsDate(ByVal strIn As String, ByVal ParamArray bolOptions() As Boolean) As Boolean
		Return IsDate(strIn)
	End Function

	''' <summary>
	''' Pads strIn with spaces on the right to intLen characters; longer text is kept whole.
	''' </summary>
	Public Function pAddRightSpace(ByVal strIn As String, ByVal intLen As Integer) As String
		Return pIn2String(strIn).PadRight(intLen)
	End Function

	''' <summary>
	''' Appends strAdd to rTarget, with strSeparator between when rTarget already holds text.
	''' An empty strAdd is skipped when bolSkipEmpty is True; bolTop puts it in front.
	''' </summary>
	Public Sub pAddString(ByVal strAdd As String, ByRef rTarget As String, _
							ByVal bolSkipEmpty As Boolean, ByVal bolTop As Boolean, _
							ByVal strSeparator As String)
		strAdd = pIn2String(strAdd)
		rTarget = pIn2String(rTarget)
		If bolSkipEmpty And strAdd.Length = 0 Then
			Exit Sub
		End If
		If rTarget.Length = 0 Then
			rTarget = strAdd
		ElseIf bolTop Then
			rTarget = strAdd & strSeparator & rTarget
		Else
			rTarget = rTarget & strSeparator & strAdd
		End If
	End Sub

	Public Function pBase64Encord(ByVal strIn As String, ByVal strEncoding As String) As String
		Return Convert.ToBase64String(System.Text.Encoding.GetEncoding(strEncoding).GetBytes(pIn2String(strIn)))
	End Function

	''' <summary>
	''' Text that is not Base64 gives an empty string.
	''' </summary>
	Public Function pBase64Decord(ByVal strIn As String, ByVal strEncoding As String) As String
		pBase64Decord = ""
		Try
			pBase64Decord = System.Text.Encoding.GetEncoding(strEncoding).GetString(Convert.FromBase64String(pIn2String(strIn)))
		Catch ex As Exception
		End Try
	End Function

	Public Function pGetAppVersion(ByVal ParamArray bolOptions() As Boolean) As String
		Return System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString
	End Function

	''' <summary>
	''' True when the command line holds /debug.
	''' </summary>
	Public Function pGetDebugMode() As Boolean
		For Each strArg As String In Environment.GetCommandLineArgs()
			If strArg.ToLower = "/debug" Then
				Return True
			End If
		Next
		Return False
	End Function

	''' <summary>
	''' Writes strText to strFileHead plus the current time (.txt) in the log folder.
	''' </summary>
	Public Sub pPutStringToFile(ByVal strText As String, ByVal strFileHead As String, ByVal bolAppend As Boolean)
		Dim strFile As String = basFile.pAdd_PathFileNet(basFile.pGetFolderAppLog(), strFileHead & Now.ToString("yyyyMMddHHmmss") & ".txt")
		Try
			Using objST As New System.IO.StreamWriter(strFile, bolAppend, System.Text.Encoding.GetEncoding("Shift-JIS"))
				objST.Write(strText)
			End Using
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Deletes the files in strFolder (the log folder when empty) matching strPattern (all when
	''' empty) last written before today plus intDays, so -90 keeps the last 90 days.
	''' </summary>
	Public Sub pDelFileLog(ByVal strFolder As String, ByVal strPattern As String, ByVal intDays As Integer)
		If strFolder.Length = 0 Then strFolder = basFile.pGetFolderAppLog()
		If strPattern.Length = 0 Then strPattern = "*"
		Dim dtLimit As Date = Now.AddDays(intDays)
		Try
			For Each strFile As String In System.IO.Directory.GetFiles(strFolder, strPattern)
				If System.IO.File.GetLastWriteTime(strFile) < dtLimit Then
					basFile.pFileDelete(strFile)
				End If
			Next
		Catch ex As Exception
		End Try
	End Sub

	Public Sub pDoevents()
		Application.DoEvents()
	End Sub

	''' <summary>
	''' Opens an OLE DB connection on the Jet database file strFile.
	''' </summary>
	Public Function pOLEDBConnectDB(ByVal strFile As String, _
									ByRef rConn As System.Data.OleDb.OleDbConnection, _
									ByVal ParamArray objOptions() As Object) As eRetCode
		pOLEDBConnectDB = eRetCode.failed
		Try
			rConn = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFile)
			rConn.Open()
			pOLEDBConnectDB = eRetCode.ok
		Catch ex As Exception
		End Try
	End Function

	Public Function pOLEDBDisConnectDB(ByRef rConn As System.Data.OleDb.OleDbConnection) As eRetCode
		pOLEDBDisConnectDB = eRetCode.failed
		Try
			rConn.Close()
			rConn.Dispose()
			pOLEDBDisConnectDB = eRetCode.ok
		Catch ex As Exception
		End Try
	End Function
End Module
