' Connects to PostgreSQL through Npgsql and provides helpers built around that connection.
' Connection settings come from a Shift-JIS key:value file in the settings folder. The
' tab-separated connection line built at connect time is what the list-box helpers save to, and
' split back out of, the DB list file. Catalog queries fill pinfNpgFields records, which the
' trigger check uses to compare each triggered table with its log table column by column. Other
' helpers build and insert import-log rows, test whether a view reads from a single table, and
' pull dates out of partition bounds. Every query function takes an already opened connection, so
' pNPGDbConnection has to succeed first.
Option Explicit On
Imports Npgsql

Module basPostgreSQL
	'Information_schema.columns用構造体
	Public Structure pinfNpgFields
		Dim strRelkind As String
		Dim strSchemaName As String
		Dim strSchemaOwner As String 'PostgreSQLのみ
		Dim strTableName As String
		Dim intNo As Integer
		Dim strFieldNm As String
		Dim strTypeNm As String
		Dim intCharacterLength As Integer
		Dim intNumericPrecision As Integer
		Dim intNumericScale As Integer
		Dim strUdtName As String
		Dim bolIsNull As Boolean
		Dim strNullTypeNm As String

		Dim strDDL As String
		Dim strDDLorg As String
		Dim bolViewTableOne As Boolean 'ビューが単純ビューの場合にTrue
		Dim strTableNameView As String 'bolViewTableOneがTrueの場合の解析したT名

		''' <summary>
		''' Match marker for pNPGCheckTrigger: a record started from Nothing has it False, while
		''' pNPG_iniFields starts it True.
		''' </summary>
		Dim bolFind As Boolean

		'接続設定
		Dim strHostName As String
		Dim intPort As Integer
		Dim strUserName As String
		Dim strPassword As String
		Dim strDbName As String
		Dim strDbOwner As String 'PostgreSQLのみ

		'FDW用
		Dim strFDW_MAP_ServerName As String '別のDB接続HOSTパス(DB名は含まない)
		Dim strFDW_MAP_UserName As String '別のDB接続ユーザー
		Dim strFDW_OPT_umUserName As String '別のDB接続ユーザー
		Dim strFDW_OPT_umPassword As String '別のDB接続ユーザーパスワード
		Dim strFDWDbName As String '別のDB接続DB名
		Dim strFDWSchemaName As String '別のスキーマ名（スキーマ既定名はpublicなので、通常はこれと同じ）

		'DB照合用
		Dim strRecordType As String
		Dim bolMatch As Boolean
		Dim strMatchData As String
	End Structure

	''' <summary>
	''' Values for one _LOG_IMPORT_TABLE row, built by pSetpiLogImportTable and written by
	''' pNPGINSERTlogImportTable; lngCountInput goes to the count_import column.
	''' </summary>
	Public Structure pinfLogImportTable
		Dim strTable_Name As String '	(2) テーブル名: テーブルを一意にするための大項目。
		Dim datYmdTime As Date '		(3) 年月日時刻: 処理を行った時刻を記録
		Dim strPrg_id As String '		(4) プログラムＩＤ プログラム一意になる名称
		Dim strPrg_name As String '	(5) プログラム名: プログラムの名前
		Dim lngCountInput As Long '		(11) 入力件数
		Dim lngCountDbInsert As Long '	(13) ＤＢ登録件数
		Dim lngCountDbUpdate As Long '	(14) Ｄｂ更新件数
		Dim datYmd_start As Date '		(15) 開始年月日: プログラムの実行開始年月日
		Dim datYmd_end As Date '		(16) 終了年月日: プログラムの実行が終了した年月日
		Dim eStatus_flg As enumStatusflg ''(18) プログラムの状態（実行中：0、成功完了：1、異常終了９)
		Dim strStatus_msg As String ''(19) プログラムの状態メッセージ
		Dim strSum_name As String '他のテーブル名.合計名
		Dim lngSum_num_DB As Long
		Dim lngSum_num_Input As Long
		Dim strUpgid As String
	End Structure

	''' <summary>
	''' Stored in status_flg as its integer value, so the table holds 0, 1 or 9.
	''' </summary>
	Public Enum enumStatusflg As Integer
		eRun = 0
		eOK = 1
		eERR = 9
	End Enum

	''' <summary>
	''' Reset to False at the start of every pNPGDbConnection call and set True only after Open
	''' succeeds, so a failed attempt leaves it False even when an earlier connection is still open.
	''' </summary>
	Public pbolNpgsqlConnectDB As Boolean = False
	''' <summary>
	''' Refreshed from basComm.pGetDebugMode by the connection, settings and field-info calls; only
	''' pNPGTableNmToFieldInfo reads it, to decide whether to write its SQL to a file.
	''' </summary>
	Private mbolDebugMode As Boolean = False
	''' <summary>
	''' Set True after the first SQL dump and not reset anywhere in this module, so the field-info
	''' SQL is written at most once per run.
	''' </summary>
	Private mbolSQLPut As Boolean = False

	''' <summary>
	''' Opens a new connection from infDb into rNpgConn and returns ok or failed. Errors are caught
	''' rather than thrown: the message goes to rLog and, when bolPutMsg is True, also to a message
	''' box. On success rConnString receives the tab-separated line host, database, user, password,
	''' port that pGetDbListBoxSelect later splits.
	''' </summary>
	Public Function pNPGDbConnection(ByVal infDb As basComm.pinfDbSetting, _
									ByRef rNpgConn As NpgsqlConnection, _
									 ByRef rLog As List(Of String), _
									Optional ByVal bolPutMsg As Boolean = True, _
									Optional ByRef rConnString As String = "") As basComm.eRetCode
		'戻り値　0:NG 1:OK
		pNPGDbConnection = basComm.eRetCode.failed
		Dim strMSG As String = ""


		'DBの接続先設定
		Dim ConnStrBuilder As New NpgsqlConnectionStringBuilder
		' Padding placed before the password and the port in rConnString; Trim in
		' pGetDbListBoxSelect removes it again, and it makes the masking Replace below match only
		' the password field.
		Dim strSpace As String = Space(100)

		'DB接続状態フラグ初期化
		pbolNpgsqlConnectDB = False
		mbolDebugMode = basComm.pGetDebugMode()
		With ConnStrBuilder
			.Host = infDb.strHostName
			.Database = infDb.strDBname
			.Username = infDb.strUserName
			.Password = infDb.strPassword
			' CInt narrows lngPort here, before the Try, so a port outside Integer range throws
			' out of this function instead of being logged.
			.Port = CInt(infDb.lngPort)
		End With

		Try

			'NpgsqlConnectionオブジェクトの作成
			rNpgConn = New Npgsql.NpgsqlConnection(ConnStrBuilder.ConnectionString)
			'データベースに接続
			rNpgConn.Open()

			'接続状態フラグをTrueに設定
			pbolNpgsqlConnectDB = True

			pNPGDbConnection = basComm.eRetCode.ok
			' Host and user go through basComm.pAddRightSpace with widths 15 and 10, while the
			' database name is appended as it is.
			rConnString = basComm.pAddRightSpace(infDb.strHostName, 15)
			rConnString = rConnString & vbTab & infDb.strDBname
			rConnString = rConnString & vbTab & basComm.pAddRightSpace(infDb.strUserName, 10)

			rConnString = rConnString & vbTab & strSpace & infDb.strPassword
			rConnString = rConnString & vbTab & strSpace & infDb.lngPort.ToString
			' The log copy swaps the password for ******** by replacing the tab, padding,
			' password, tab sequence; rConnString itself keeps the real password for the caller.
			rLog.Add(rConnString.Replace(vbTab & strSpace & infDb.strPassword & vbTab, vbTab & strSpace & "********" & vbTab))

			rLog.Add("PostgreSQL.に接続しました.")
			rLog.Add(infDb.strHostName & " : " & infDb.strDBname)

		Catch exNpg As NpgsqlException
			strMSG = "pNPGDbConnection.でエラーがありました."
			strMSG = strMSG & vbCrLf & " " & exNpg.Message
			If bolPutMsg = False Then
			Else
				MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
			rLog.Add(strMSG.Replace(vbCrLf, ""))
			rLog.Add(infDb.strHostName & " : " & infDb.strDBname)
		Catch ex As Exception
			strMSG = "pNPGDbConnection.でエラーがありました."
			strMSG = strMSG & vbCrLf & " " & ex.Message
			If bolPutMsg = False Then
			Else
				MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
			rLog.Add(strMSG.Replace(vbCrLf, ""))
			rLog.Add(infDb.strHostName & " : " & infDb.strDBname)
		End Try
	End Function

	''' <summary>
	''' Postgresqlの設定を.\nasubyから取得する.
	''' </summary>
	''' <param name="rInfDB"></param>
	''' <param name="rLogs"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function pGetDbConnectSetting(ByRef rInfDB As basComm.pinfDbSetting, _
										ByRef rLogs As List(Of String)) As basComm.eRetCode
		' The result stays failed unless the file exists and five recognised key lines were read;
		' a missing file is replaced by a template and also returns failed.
		pGetDbConnectSetting = basComm.eRetCode.failed
		Dim strFolder As String = pGetFolderSettingPostgreSQL()
		Dim strFile As String = "DbSetting.txt"
		Dim strMSG As String = ""
		Dim strFullFile As String = ""
		Dim stImp As System.IO.StreamReader = Nothing
		Dim stExp As System.IO.StreamWriter = Nothing
		Dim strReadText As String = ""
		Dim intPos As Integer = 0
		Dim strTitle As String = ""
		Dim strValue As String = ""
		' Every value is also converted to a number, but only PORT: uses the result.
		Dim indVal As Double = 0
		Dim lngCntItem As Integer = 0

		mbolDebugMode = basComm.pGetDebugMode()
		strFullFile = basFile.pAdd_PathFileNet(strFolder, strFile)

		basFile.pCreateFolder(strFolder)

		' Cleared first so that no value from a previous call survives in rInfDB, even when the
		' file is missing or incomplete.
		rInfDB.strHostName = ""
		rInfDB.lngPort = 0
		rInfDB.strUserName = ""
		rInfDB.strPassword = ""
		rInfDB.strDBname = ""

		Try
			basComm.pRetVal = basFile.pChk_File(strFullFile)
			If basComm.pRetVal = basComm.eRetCode.failed Then
				' Writes a Shift-JIS template with placeholder values and logs where it was
				' created; basFile.pOpenExplorer is then called on the new file and the caller
				' still gets failed.
				stExp = New System.IO.StreamWriter(strFullFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))

				stExp.WriteLine("#----+----+----+----+----+----+----+----+")
				stExp.WriteLine("# PostgreSQL  DataBase Connect Setting ")
				stExp.WriteLine("# Create Date : " & Now().ToString("yyyy/MM/dd"))
				stExp.WriteLine("# パスワードは暗号化していません.")
				stExp.WriteLine("#----+----+----+----+----+----+----+----+")
				stExp.WriteLine("")
				stExp.WriteLine("HOST_NAME:<IPアドレス等登録してください>")
				stExp.WriteLine("PORT:5432")
				stExp.WriteLine("USER_NAME:<ユーザー名を等登録してください>")
				stExp.WriteLine("PASSWORD:<パスワードを登録してください>")
				stExp.WriteLine("DB_NAME:<DB名を等登録してください>")
				stExp.WriteLine("")
				stExp.Close()

				strMSG = "pGetDbConnectSetting.でエラーがありました."
				rLogs.Add(strMSG)
				strMSG = "指定ファイルが存在しないので作成しました."
				rLogs.Add(strMSG)
				strMSG = "DBの接続設定を確認してください."
				rLogs.Add(strMSG)
				strMSG = "作成先は.下記になります."
				rLogs.Add(strMSG)
				strMSG = " " & strFolder
				rLogs.Add(strMSG)
				basFile.pOpenExplorer(strFullFile)
			Else
				stImp = New System.IO.StreamReader(strFullFile, System.Text.Encoding.GetEncoding("Shift-JIS"))
				' ReadLine returns Nothing at end of file; in VB Nothing compares equal to "", so
				' that last pass is skipped like a blank line and the Loop Until test ends the
				' loop.
				Do
					strReadText = stImp.ReadLine
					If strReadText = "" Then
					Else
						' Splits at the first colon and keeps the colon in the title. Example:
						' PORT:5432 gives title PORT: and value 5432, so lngPort becomes 5432, and
						' HOST_NAME:a:b keeps a:b as the host. Lines whose title matches no key,
						' including the # header lines, are ignored.
						intPos = InStr(strReadText, ":")
						If intPos <= 0 Then
						Else
							strTitle = Mid(strReadText, 1, intPos)
							strValue = Mid(strReadText, intPos + 1)
							indVal = basComm.pIn2Number(strValue)
							Select Case strTitle
								Case "HOST_NAME:"
									rInfDB.strHostName = strValue
									lngCntItem = lngCntItem + 1
								Case "PORT:"
									rInfDB.lngPort = indVal
									lngCntItem = lngCntItem + 1
								Case "USER_NAME:"
									rInfDB.strUserName = strValue
									lngCntItem = lngCntItem + 1
								Case "PASSWORD:"
									rInfDB.strPassword = strValue
									lngCntItem = lngCntItem + 1
								Case "DB_NAME:"
									rInfDB.strDBname = strValue
									lngCntItem = lngCntItem + 1
								Case Else
							End Select
						End If
					End If
				Loop Until strReadText Is Nothing
				stImp.Close()
				' This counts matched lines, not distinct keys, so a repeated key can stand in for
				' a missing one; for a repeated key, the last value read is kept.
				If Not (lngCntItem = 5) Then
					strMSG = "pGetDbConnectSetting.でエラーがありました."
					strMSG = strMSG & vbCrLf & " PostgreSQL接続の設定が正しくありません."
					strMSG = strMSG & vbCrLf & " 設定ファイルの内容を確認してください."
					strMSG = strMSG & vbCrLf & " File Name : " & strFullFile
					rLogs.Add(strMSG)
				Else
					pGetDbConnectSetting = basComm.eRetCode.ok
					strMSG = "DB設定の取得に成功しました."
					rLogs.Add(strMSG)
				End If
			End If
		Catch ex As Exception
			strMSG = "pGetDbConnectSetting.でエラーがありました."
			strMSG = strMSG & vbCrLf & " " & ex.Message
			rLogs.Add(strMSG)
		End Try
	End Function
	'右の文字が-か_ではなかった場合._をつける.
	Public Function pChkLast1(ByVal inStr As String) As String
		' Example: log gives log_, while log_ and log- are returned unchanged.
		pChkLast1 = inStr
		Dim strLast As String
		strLast = Microsoft.VisualBasic.Right(inStr, 1)
		If strLast = "-" Then
		Else
			If strLast = "_" Then
			Else
				pChkLast1 = pChkLast1 & "_"
			End If
		End If
	End Function
	Public Function pGetFolderLogPostgreSQL() As String
		' The log folder lies under basFile.pGetAppPath and is created on each call before the
		' path is returned.
		pGetFolderLogPostgreSQL = basFile.pAdd_PathFileNet(basFile.pGetAppPath(), "logPostgreSQL")
		basFile.pCreateFolder(pGetFolderLogPostgreSQL)
	End Function
	''' <summary>
	''' PostgreSQL用設定ファイル フォルダ
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function pGetFolderSettingPostgreSQL() As String
		' Settings live in Nasuby\_Postgresql under basFile.pGetPath2AppData; the folder is
		' created before the path is returned, and DbSetting.txt and the DB list file both rely on
		' it.
		Dim strBase As String = basFile.pGetPath2AppData & "\Nasuby"

		pGetFolderSettingPostgreSQL = basFile.pAdd_PathFileNet(strBase, "_Postgresql")
		basFile.pCreateFolder(pGetFolderSettingPostgreSQL)

	End Function

	Public Const pMSG_TRIGGER As String = "@@TRIGGER@@"
	''' <summary>
	''' pFD_LOG_YMD and pFD_TG_MODE name the two columns a log table may carry beyond its main
	''' table; pNPGCheckTrigger counts them as matched.
	''' </summary>
	Public Const pFD_LOG_YMD As String = "log_ymd"
	Public Const pFD_TG_MODE As String = "tg_mode"

	''' <summary>
	''' Positions of the fields in the tab-separated connection line built by pNPGDbConnection; the
	''' order host, database, user, password, port must match in both places.
	''' </summary>
	Public pINT_NUM_HOSTNAME As Integer = 0
	Public pINT_NUM_DBNAME As Integer = 1
	Public pINT_NUM_USERNAME As Integer = 2
	Public pINT_NUM_PASSWORD As Integer = 3
	Public pINT_NUM_PORT As Integer = 4
	''' <summary>
	''' DB設定一覧の選択された項目をテキストボックスに設定する
	''' </summary>
	''' <remarks></remarks>
	Public Sub pGetDbListBoxSelect(ByVal lstDbList As Object, _
									ByRef txtHostName As Object, _
									ByRef txtDbName As Object, _
									ByRef txtUserName As Object, _
									ByRef txtPassword As Object, _
									ByRef txtPort As Object)
		' The controls are late bound through Object, so any control with Items, SelectedIndex and
		' Text works. Nothing changes for an empty list, no selection, or a line that does not
		' split into exactly five tab fields.
		If lstDbList.Items.Count = 0 Then
			Exit Sub
		End If
		If lstDbList.SelectedIndex = -1 Then
		Else
			Dim strDatas() As String = lstDbList.Text.Split(vbTab)
			If Not (strDatas.Length = 5) Then
			Else
				' Trim removes the padding added by pNPGDbConnection, such as the 100 spaces
				' before the password and the port.
				txtHostName.Text = strDatas(pINT_NUM_HOSTNAME).Trim
				txtDbName.Text = strDatas(pINT_NUM_DBNAME).Trim
				txtUserName.Text = strDatas(pINT_NUM_USERNAME).Trim
				txtPassword.Text = strDatas(pINT_NUM_PASSWORD).Trim
				txtPort.Text = strDatas(pINT_NUM_PORT).Trim
			End If
		End If
	End Sub

	''' <summary>
	''' Stored in the same settings folder as DbSetting.txt and in Shift-JIS.
	''' </summary>
	Public Const pFILE_DB_LIST As String = "DbListPostgreSQL.ini"
	'DB設定一覧をファイルから取得.またはファイルに保存する.
	Public Sub pGetSaveFormDBListPostgreSQL(ByVal bolGet As basComm.eGetSave, _
											ByRef lstDbList As Object)
		' With eGet the list box is refilled from the file; otherwise the file is rewritten from
		' the list box. Read and write errors are swallowed, so a partial list or file can result
		' without any message.
		Dim strFullFileDbList As String = ""
		Dim strFolderNasuby As String = pGetFolderSettingPostgreSQL()
		Dim stImp As System.IO.StreamReader
		Dim stExp As System.IO.StreamWriter
		Dim strBuffer As String = ""
		Dim iCol As Integer = 0
		strFullFileDbList = basFile.pAdd_PathFileNet(strFolderNasuby, pFILE_DB_LIST)
		If bolGet = basComm.eGetSave.eGet Then
			'File->form
			lstDbList.Items.Clear()
			' Sorting is off while lines are added and switched on afterwards, so the loaded lines
			' are sorted once at the end.
			lstDbList.Sorted = False
			If System.IO.File.Exists(strFullFileDbList) Then
				stImp = New System.IO.StreamReader(strFullFileDbList, System.Text.Encoding.GetEncoding("Shift-JIS"))

				Try
					Do
						strBuffer = stImp.ReadLine
						If (strBuffer Is Nothing) Then
							Exit Do
						End If
						strBuffer = basComm.pIn2String(strBuffer, False)
						' Lines starting with # and empty lines are skipped, which drops the
						' header written by the save branch, so only the connection lines come
						' back on load.
						If strBuffer.IndexOf("#") = 0 Then
						Else
							If strBuffer.Length = 0 Then
							Else
								lstDbList.Items.Add(strBuffer)
							End If
						End If
					Loop
				Catch ex As System.Exception
				Finally
					stImp.Close()
				End Try
				lstDbList.Sorted = True
			End If
		Else
			'form->File
			If System.IO.File.Exists(strFullFileDbList) = True Then
				System.IO.File.Delete(strFullFileDbList)
			End If
			stExp = New System.IO.StreamWriter(strFullFileDbList, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
			Try
				stExp.WriteLine("#-----------------------------------")
				stExp.WriteLine("# App Name    : " & basFile.pGetAppExeName)
				stExp.WriteLine("# App Version : " & basComm.pGetAppVersion(True))
				stExp.WriteLine("#-----------------------------------")
				stExp.WriteLine("")
				' Each list item is written as its own line, in the list's current order.
				For iCol = 0 To lstDbList.Items.Count - 1
					stExp.WriteLine(lstDbList.Items(iCol))
				Next
			Catch ex As System.Exception
			Finally
				stExp.Close()
			End Try
		End If
	End Sub

	''' <summary>
	''' Maps a relkind letter, in either case, to a word; any other value, such as p, comes back
	''' unchanged.
	''' </summary>
	Public Function pGetRelkindToFullName(ByVal strRelkind As String) As String
		pGetRelkindToFullName = strRelkind
		Select Case strRelkind.ToLower
			Case "v"
				pGetRelkindToFullName = "view"
			Case "r"
				pGetRelkindToFullName = "table"
			Case "m"
				pGetRelkindToFullName = "mview"
			Case "f"
				pGetRelkindToFullName = "foreign"
		End Select
	End Function

	''' <summary>
	''' Returns the text from basComm.pIn2String, or - when that text is empty.
	''' </summary>
	Public Function pCnvSpace0(ByVal strIn As String) As String
		pCnvSpace0 = basComm.pIn2String(strIn, False, "", False)
		If basComm.pIn2String(strIn, False, "", False).Length = 0 Then
			pCnvSpace0 = "-"
		Else
		End If
	End Function

	''' <summary>
	''' Reads a table's columns from information_schema.columns in ordinal order and appends one
	''' pinfNpgFields per column to a new rfd. Returns ok only when at least one column is found: an
	''' unknown table gives failed with rMsg left empty, and an exception gives failed with rMsg
	''' set.
	''' </summary>
	Public Function pNPGTableNmToFieldInfo(ByVal NpgSQLConn As NpgsqlConnection, _
		ByVal strSchemaName As String, _
		ByVal strTableNm As String, _
		ByRef rfd As List(Of pinfNpgFields), _
		ByRef rMsg As String) As basComm.eRetCode

		'テーブル名からフィールド情報を取得
		pNPGTableNmToFieldInfo = basComm.eRetCode.failed
		Dim NpgCmd As New NpgsqlCommand
		Dim NpgDr As NpgsqlDataReader = Nothing
		Dim strSQL As String = ""

		Dim infFD As pinfNpgFields
		' Starting from Nothing leaves bolFind and the other unset members False, 0 or Nothing;
		' pNPGCheckTrigger depends on bolFind starting False.
		infFD = Nothing
		rfd = New List(Of pinfNpgFields)
		rMsg = ""

		mbolDebugMode = basComm.pGetDebugMode()
		Try

			NpgCmd.Connection = NpgSQLConn

			strSQL = " Select" & vbCrLf
			strSQL = strSQL & "  ordinal_position" & vbCrLf
			strSQL = strSQL & " ,column_name" & vbCrLf
			strSQL = strSQL & " ,data_type" & vbCrLf
			strSQL = strSQL & " ,character_maximum_length" & vbCrLf
			strSQL = strSQL & " ,numeric_precision" & vbCrLf
			strSQL = strSQL & " ,numeric_scale" & vbCrLf
			strSQL = strSQL & " ,is_nullable" & vbCrLf
			strSQL = strSQL & " ,udt_name" & vbCrLf
			strSQL = strSQL & " FROM information_schema.columns" & vbCrLf
			strSQL = strSQL & " WHERE table_name   = @table_name" & vbCrLf
			' The table name is lowercased to match how PostgreSQL stores unquoted identifiers,
			' while the schema name is used as given. An empty schema searches every schema, so
			' same-named tables in two schemas both contribute rows.
			NpgCmd.Parameters.AddWithValue("table_name", strTableNm.ToLower)
			If strSchemaName.Length = 0 Then
			Else
				strSQL = strSQL & " AND   table_schema = @table_schema" & vbCrLf
				NpgCmd.Parameters.AddWithValue("table_schema", strSchemaName)
			End If
			strSQL = strSQL & " ORDER BY ordinal_position" & vbCrLf
			' In debug mode the SQL is saved once through basComm.pPutStringToFile; line breaks
			' are turned into spaces before the command runs.
			If mbolDebugMode = False Then
			Else
				If mbolSQLPut = False Then
					basComm.pPutStringToFile(strSQL, "sql_pNPGTableNmToFieldInfo_", False)
					mbolSQLPut = True
				End If
			End If
			NpgCmd.CommandText = strSQL.Replace(vbCrLf, " ")

			NpgDr = NpgCmd.ExecuteReader(CommandBehavior.Default)

			If NpgDr.HasRows Then
				Do While NpgDr.Read
					' infFD is a Structure, so each Add stores a copy and filling the variable for
					' the next row does not change earlier entries.
					infFD.strTableName = strTableNm
					infFD.intNo = basComm.pIn2Number(NpgDr("ordinal_position"))
					infFD.strFieldNm = basComm.pIn2String(NpgDr("column_name"))
					infFD.strTypeNm = basComm.pIn2String(NpgDr("data_type"))
					infFD.intCharacterLength = basComm.pIn2Number(NpgDr("character_maximum_length"))
					infFD.intNumericPrecision = basComm.pIn2Number(NpgDr("numeric_precision"))
					infFD.intNumericScale = basComm.pIn2Number(NpgDr("numeric_scale"))
					infFD.strNullTypeNm = basComm.pIn2String(NpgDr("is_nullable"))
					' bolIsNull is set True for every column; the YES or NO from is_nullable is
					' kept only in strNullTypeNm.
					infFD.bolIsNull = True

					infFD.strUdtName = basComm.pIn2String(NpgDr("udt_name"))

					rfd.Add(infFD)
				Loop
				pNPGTableNmToFieldInfo = basComm.eRetCode.ok
			Else
			End If
			NpgDr.Close()
		Catch ex As System.Exception
			rMsg = "pNPGTableNmToFieldInfo.でエラーがありました. " & ex.Message
		Finally
			' NpgCmdオブジェクトの解放
			NpgCmd.Dispose()
		End Try
	End Function
	''' <summary>
	''' PostgreSQLのトリガー設定をしたテーブルの.対応するログがあるか調べて情報を返す.
	''' </summary>
	''' <param name="NpgSQLConn"></param>
	''' <param name="rLog"></param>
	''' <param name="rUnMacth"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function pNPGCheckTrigger(ByVal NpgSQLConn As NpgsqlConnection, _
		ByVal strHeaderLogTB As String, _
		ByRef rLog As List(Of String), _
		ByRef rUnMacth As List(Of String)) As basComm.eRetCode

		' Finds user tables that have at least one trigger, then compares each one, column by
		' column, with its log table named prefix plus table name. rLog gets a progress and result
		' section for each table, and rUnMacth gets the names of tables with any mismatch.
		pNPGCheckTrigger = basComm.eRetCode.failed

		Dim strMsg As String = ""
		Dim NpgCmd As New NpgsqlCommand
		Dim NpgDr As NpgsqlDataReader = Nothing
		Dim strSQL As String = ""
		Dim lstTable As New List(Of String)

		Dim lstMainFields As New List(Of pinfNpgFields)
		Dim lstLogFields As New List(Of pinfNpgFields)
		Dim infFD As pinfNpgFields
		infFD = Nothing
		Dim iTable As Integer = 0
		Dim iMain As Integer = 0
		Dim iLog As Integer = 0
		Dim intErrCnt As Integer = 0
		Dim strSpc5 As String = Space(5)

		' Example: prefix log becomes log_, so table orders is compared with log_orders.
		strHeaderLogTB = pChkLast1(strHeaderLogTB)

		' Both lists are replaced with new ones, so anything the caller put in them beforehand is
		' not kept.
		rLog = New List(Of String)
		rUnMacth = New List(Of String)
		Try

			NpgCmd.Connection = NpgSQLConn

			' Joins pg_stat_user_tables with the trigger table names grouped by name, which lists
			' each triggered table once; names are lowercased as they are read.
			strSQL = " SELECT"
			strSQL = strSQL & "  t.relname  as TABLE_NAME"
			strSQL = strSQL & " FROM pg_stat_user_tables as t"
			strSQL = strSQL & "    INNER JOIN("
			strSQL = strSQL & "        SELECT "
			strSQL = strSQL & "        event_object_table as TABLE_NAME"
			strSQL = strSQL & "        From information_schema.triggers"
			strSQL = strSQL & "        group by event_object_table"
			strSQL = strSQL & "    ) as tr"
			strSQL = strSQL & "    ON t.relname = tr.TABLE_NAME"
			strSQL = strSQL & " ORDER BY t.relname "

			NpgCmd.CommandText = strSQL

			NpgDr = NpgCmd.ExecuteReader(CommandBehavior.Default)

			If NpgDr.HasRows = False Then
				strMsg = "トリガーの設定はありませんでした."
				rLog.Add(strMsg)
				NpgDr.Close()
				Exit Function
			End If

			Do While NpgDr.Read
				lstTable.Add(basComm.pIn2String(NpgDr("TABLE_NAME")).ToLower)
			Loop
			NpgDr.Close()

			'テーブル数分 メインに対応するLogデータがあるかチェックする
			For iTable = 0 To lstTable.Count - 1
				intErrCnt = 0
				lstMainFields = New List(Of pinfNpgFields)
				lstLogFields = New List(Of pinfNpgFields)

				strMsg = lstTable(iTable) & " のチェック中です..."
				rLog.Add(strMsg)
				'基本データの構造情報を得る
				basComm.pRetVal = pNPGTableNmToFieldInfo(NpgSQLConn, "", lstTable(iTable), lstMainFields, strMsg)
				If basComm.pRetVal = basComm.eRetCode.failed Then
					Continue For
				End If
				'ログデータの構造情報を得る
				basComm.pRetVal = pNPGTableNmToFieldInfo(NpgSQLConn, "", strHeaderLogTB & lstTable(iTable), lstLogFields, strMsg)
				If basComm.pRetVal = basComm.eRetCode.failed Then
					Continue For
				End If

				'本データに対するログデータの個有のFDがあるか調べる.ある場合Find=True Add
				For iMain = 0 To lstMainFields.Count - 1
					For iLog = 0 To lstLogFields.Count - 1
						If lstMainFields(iMain).strFieldNm = lstLogFields(iLog).strFieldNm Then
							infFD = lstMainFields(iMain)
							infFD.bolFind = True
							lstMainFields(iMain) = infFD
							lstLogFields(iLog) = infFD
							Exit For
						End If
					Next
				Next
				' Second pass: log_ymd and tg_mode are marked found without a partner, then any
				' log column still unmarked is looked up in the main list again.
				For iLog = 0 To lstLogFields.Count - 1
					'Log専用フィールド対応
					If lstLogFields(iLog).strFieldNm = pFD_LOG_YMD Or lstLogFields(iLog).strFieldNm = pFD_TG_MODE Then
						infFD = lstLogFields(iLog)
						infFD.bolFind = True
						lstLogFields(iLog) = infFD
						Continue For
					End If
					If lstLogFields(iLog).bolFind Then
						Continue For
					End If
					For iMain = 0 To lstMainFields.Count - 1
						If lstLogFields(iLog).strFieldNm = lstMainFields(iMain).strFieldNm Then
							infFD = lstLogFields(iLog)
							infFD.bolFind = True
							lstLogFields(iLog) = infFD
							lstMainFields(iMain) = infFD
							Exit For
						End If
					Next
				Next

				'本データ Find= Falseが存在した場合 出力
				For iMain = 0 To lstMainFields.Count - 1
					If lstMainFields(iMain).bolFind Then
						Continue For
					End If
					intErrCnt = intErrCnt + 1
					strMsg = strSpc5 & "[ERROR] : メイン⇒ログに." & lstMainFields(iMain).strFieldNm & "がない."
					rLog.Add(strMsg)
				Next
				For iLog = 0 To lstLogFields.Count - 1
					If lstLogFields(iLog).bolFind Then
						Continue For
					End If
					intErrCnt = intErrCnt + 1
					strMsg = strSpc5 & "[ERROR] : ログ⇒メインに." & lstLogFields(iLog).strFieldNm & "がない."
					rLog.Add(strMsg)
				Next
				strMsg = strSpc5 & lstTable(iTable) & " のチェック結果"
				rLog.Add(strMsg)
				'不整合あり LogにFind = Falseがあった場合  再構築を依頼する.
				If intErrCnt = 0 Then
					strMsg = strSpc5 & "一致していました."
				Else
					strMsg = strSpc5 & "[ERROR] : " & intErrCnt.ToString & " 件のエラーがありました."
					rUnMacth.Add(lstTable(iTable))
				End If
				rLog.Add(strMsg)
			Next
		Catch ex As System.Exception
			strMsg = "pPostgreSQLCheckTrigger.でエラーがありました." & vbCrLf & " " & ex.Message
			rLog.Add(strMsg)
		Finally
			' NpgCmdオブジェクトの解放
			NpgCmd.Dispose()
		End Try
	End Function

	Public Function pNPGCheckFunction(ByVal NpgConn As NpgsqlConnection, _
										ByVal strFuncNm As String, _
										ByRef rMsg As String) As basComm.eRetCode
		' Returns ok when a routine with the lowercased name exists in the public schema, with
		' several overloads counting as one match; rMsg is written only on an exception.
		pNPGCheckFunction = basComm.eRetCode.failed
		Dim NpgCmd As New Npgsql.NpgsqlCommand
		Dim NpgDr As NpgsqlDataReader = Nothing
		Dim strSQL As String = ""

		strFuncNm = strFuncNm.ToLower

		Try

			NpgCmd.Connection = NpgConn
			strSQL = " SELECT"
			strSQL = strSQL & " routine_name "
			strSQL = strSQL & " FROM information_schema.routines"
			strSQL = strSQL & " WHERE routine_name = @routine_name"
			strSQL = strSQL & " AND specific_schema = 'public'"

			NpgCmd.CommandText = strSQL
			NpgCmd.Parameters.AddWithValue("routine_name", strFuncNm)

			NpgDr = NpgCmd.ExecuteReader(CommandBehavior.Default)

			If NpgDr.HasRows Then
				NpgDr.Read()
				pNPGCheckFunction = basComm.eRetCode.ok
			End If
			NpgDr.Close()
		Catch ex As System.Exception
			rMsg = ".でエラーがありました."
			rMsg = rMsg & vbCrLf & " " & ex.Message
		Finally
			NpgCmd.Dispose()
		End Try
	End Function

	Public Function pSetpiLogImportTable(ByVal strTableName As String, _
		ByVal strPrgID As String, _
		ByVal strPrgName As String, _
		ByVal strSumName As String, _
		ByVal strUpgid As String) As pinfLogImportTable

		' strUpgid must not be Nothing, since its Length is read, and it is cut to at most 8
		' characters. Example: ABCDEFGHIJ becomes ABCDEFGH, and an empty value becomes -.
		Dim lngLen As Integer = strUpgid.Length
		If lngLen > 8 Then
			lngLen = 8
		End If

		pSetpiLogImportTable.strTable_Name = strTableName '	(2)	テーブル名:
		pSetpiLogImportTable.datYmdTime = Now() '		(3)	年月日時刻: 
		pSetpiLogImportTable.strPrg_id = strPrgID '	(4)	プログラムＩＤ:
		pSetpiLogImportTable.strPrg_name = strPrgName '		(5)	プログラム名: 
		pSetpiLogImportTable.lngCountInput = 0 '	(11)	入力件数
		pSetpiLogImportTable.lngCountDbInsert = 0 '		(13)	ＤＢ登録件数
		pSetpiLogImportTable.lngCountDbUpdate = 0 '		(14)	Ｄｂ更新件数
		' Start and end are both set to Now here, so a record inserted without changing them gives
		' a trn_second of about 0.
		pSetpiLogImportTable.datYmd_start = Now() '		(15)	開始年月日:
		pSetpiLogImportTable.datYmd_end = Now() '		(16)	終了年月日:
		pSetpiLogImportTable.eStatus_flg = enumStatusflg.eRun '	(18)	プログラムの状態（実行中：0、成功完了：1、異常終了９)
		pSetpiLogImportTable.strStatus_msg = "-" '	(19)	プログラムの状態メッセージ
		pSetpiLogImportTable.strSum_name = strSumName
		pSetpiLogImportTable.lngSum_num_DB = 0
		pSetpiLogImportTable.lngSum_num_Input = 0
		If lngLen = 0 Then
			pSetpiLogImportTable.strUpgid = "-"
		Else
			pSetpiLogImportTable.strUpgid = strUpgid.Substring(0, lngLen)
		End If
	End Function
	''' <summary>
	''' _LOG_IMPORT_TABLEにINSERT処理
	''' </summary>
	''' <param name="NpgConn"></param>
	''' <param name="iLog"></param>
	''' <param name="rMsg"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function pNPGINSERTlogImportTable(ByVal NpgConn As NpgsqlConnection, _
											ByVal iLog As pinfLogImportTable, _
											ByRef rMsg As String) As basComm.eRetCode

		' trn_second is the whole seconds from datYmd_start to datYmd_end via DateDiff. Example:
		' 10:00:00 to 10:01:30 gives 90, and an end before the start gives a negative number.
		pNPGINSERTlogImportTable = basComm.eRetCode.failed
		Dim lngTrnSecond As Long = DateDiff(DateInterval.Second, _
			iLog.datYmd_start, _
			iLog.datYmd_end)
		Dim NpgCmd As New NpgsqlCommand
		Dim strSQL As String = ""

		Try
			NpgCmd.Connection = NpgConn

			strSQL = " InSert Into _LOG_IMPORT_TABLE ( "
			strSQL = strSQL & "  table_name"
			strSQL = strSQL & " ,ymdtime"
			strSQL = strSQL & " ,prg_id"
			strSQL = strSQL & " ,prg_name"
			strSQL = strSQL & " ,count_import"
			strSQL = strSQL & " ,count_db_insert"
			strSQL = strSQL & " ,count_db_update"
			strSQL = strSQL & " ,ymd_start"
			strSQL = strSQL & " ,ymd_end"
			strSQL = strSQL & " ,trn_second"
			strSQL = strSQL & " ,status_flg"
			strSQL = strSQL & " ,status_msg"
			strSQL = strSQL & " ,sum_name"
			strSQL = strSQL & " ,sum_num_db"
			strSQL = strSQL & " ,sum_num_input"
			strSQL = strSQL & " ,delflg"
			strSQL = strSQL & " ,iymd"
			strSQL = strSQL & " ,itanto"
			strSQL = strSQL & " ,uymd"
			strSQL = strSQL & " ,utanto"
			strSQL = strSQL & " ,upgid"
			strSQL = strSQL & " ) Values ("
			strSQL = strSQL & "  @table_name"
			strSQL = strSQL & " ,  CURRENT_TIMESTAMP "
			strSQL = strSQL & " ,@prg_id"
			strSQL = strSQL & " ,@prg_name"
			' Counts, seconds, status and sums go into the SQL text as numbers; ymdtime comes from
			' the server's CURRENT_TIMESTAMP, not from datYmdTime.
			strSQL = strSQL & " , " & CStr(iLog.lngCountInput)
			strSQL = strSQL & " , " & CStr(iLog.lngCountDbInsert)
			strSQL = strSQL & " , " & CStr(iLog.lngCountDbUpdate)
			' Start and end are sent as yyyy/MM/dd text, so only the date part reaches ymd_start
			' and ymd_end, even though trn_second uses the full times.
			strSQL = strSQL & " ,'" & iLog.datYmd_start.ToString("yyyy/MM/dd") & "'"
			strSQL = strSQL & " ,'" & iLog.datYmd_end.ToString("yyyy/MM/dd") & "'"
			strSQL = strSQL & " , " & lngTrnSecond.ToString
			strSQL = strSQL & " , " & basComm.pIn2Number(iLog.eStatus_flg).ToString
			strSQL = strSQL & " ,@status_msg"
			strSQL = strSQL & " ,@sum_name"
			strSQL = strSQL & " , " & iLog.lngSum_num_DB.ToString
			strSQL = strSQL & " , " & iLog.lngSum_num_Input.ToString
			strSQL = strSQL & " , 0"
			' iymd and uymd get the client's current date as an unquoted yyyyMMdd number, and
			' delflg is always 0.
			strSQL = strSQL & " , " & Now.ToString("yyyyMMdd")
			' The single @upgid parameter appears three times, so itanto, utanto and upgid all
			' receive the same value.
			strSQL = strSQL & " ,@upgid"
			strSQL = strSQL & " , " & Now.ToString("yyyyMMdd")
			strSQL = strSQL & " ,@upgid"
			strSQL = strSQL & " ,@upgid"
			strSQL = strSQL & " ) "
			NpgCmd.CommandText = strSQL
			' If() turns Nothing strings into empty strings before they become parameters.
			NpgCmd.Parameters.AddWithValue("table_name", If(iLog.strTable_Name, ""))
			NpgCmd.Parameters.AddWithValue("prg_id", If(iLog.strPrg_id, ""))
			NpgCmd.Parameters.AddWithValue("prg_name", If(iLog.strPrg_name, ""))
			NpgCmd.Parameters.AddWithValue("status_msg", If(iLog.strStatus_msg, ""))
			NpgCmd.Parameters.AddWithValue("sum_name", If(iLog.strSum_name, ""))
			NpgCmd.Parameters.AddWithValue("upgid", If(iLog.strUpgid, ""))
			NpgCmd.ExecuteNonQuery()
			pNPGINSERTlogImportTable = basComm.eRetCode.ok
		Catch ex As System.Exception
			rMsg = "pNPGINSERTlogImportTable.でエラーがありました."
			rMsg = rMsg & vbCrLf & " " & ex.Message
		Finally
			NpgCmd.Dispose()
		End Try
	End Function
	''' <summary>
	''' Strings are set empty and numbers 0, but bolFind and bolIsNull start True; strSchemaOwner,
	''' strDbOwner, strTableNameView and strFDWSchemaName are not assigned and stay Nothing.
	''' </summary>
	Public Function pNPG_iniFields() As pinfNpgFields
		pNPG_iniFields.strRelkind = ""
		pNPG_iniFields.strSchemaName = ""
		pNPG_iniFields.strTableName = ""
		pNPG_iniFields.intNo = 0
		pNPG_iniFields.strFieldNm = ""
		pNPG_iniFields.strTypeNm = ""
		pNPG_iniFields.intCharacterLength = 0
		pNPG_iniFields.intNumericPrecision = 0
		pNPG_iniFields.intNumericScale = 0
		pNPG_iniFields.strUdtName = ""
		pNPG_iniFields.bolIsNull = True
		pNPG_iniFields.strNullTypeNm = ""
		pNPG_iniFields.strDDL = ""
		pNPG_iniFields.strDDLorg = ""
		pNPG_iniFields.bolViewTableOne = False
		pNPG_iniFields.bolFind = True
		pNPG_iniFields.strHostName = ""
		pNPG_iniFields.intPort = 0
		pNPG_iniFields.strUserName = ""
		pNPG_iniFields.strPassword = ""
		pNPG_iniFields.strDbName = ""
		pNPG_iniFields.strFDW_MAP_ServerName = ""
		pNPG_iniFields.strFDW_MAP_UserName = ""
		pNPG_iniFields.strFDW_OPT_umUserName = ""
		pNPG_iniFields.strFDW_OPT_umPassword = ""
		pNPG_iniFields.strFDWDbName = ""
		pNPG_iniFields.strRecordType = ""
		pNPG_iniFields.strMatchData = ""
		pNPG_iniFields.bolMatch = False
	End Function
	''' <summary>
	''' ビューの定義が単純なテーブルの場合はTrueを返す.
	''' JOIN UNION INTERSECT EXCEPT等がある場合はFalseを返す.
	''' </summary>
	''' <param name="NpgConn"></param>
	''' <param name="strViewNm"></param>
	''' <param name="rDDLview"></param>
	''' <param name="rMsg"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function pNPGViewTableOne(ByVal NpgConn As NpgsqlConnection, _
		ByVal strViewNm As String, _
		ByRef rDDLview As String, _
		ByRef rMsg As String) As Boolean

		' Returns True only when the view definition was read and no join, union, intersect or
		' except follows its first from; a view that yields no row gives False with rMsg
		' untouched.
		pNPGViewTableOne = False

		Dim strSource As String = ""
		Dim iHasFrom As Integer = 0
		Dim iHasJoin As Integer = 0
		Dim iHasUnion As Integer = 0
		Dim iHasIntersect As Integer = 0
		Dim iHasExcept As Integer = 0

		Dim NpgCmd As New NpgsqlCommand
		Dim NpgDr As NpgsqlDataReader = Nothing
		Dim strSQL As String = ""

		rDDLview = ""
		Try

			NpgCmd.Connection = NpgConn

			' pg_get_viewdef with true returns the pretty-printed SELECT of the view; the view
			' name travels as a parameter and the server resolves it.
			strSQL = "SELECT pg_get_viewdef(@view_name, true)"

			NpgCmd.CommandText = strSQL.Replace(vbCrLf, " ").Replace(vbTab, " ")
			NpgCmd.Parameters.AddWithValue("view_name", strViewNm)

			NpgDr = NpgCmd.ExecuteReader(CommandBehavior.Default)

			If NpgDr.HasRows Then
				'1件だけ取得
				NpgDr.Read()

				' The whole definition is lowercased into rDDLview, so the keyword searches below
				' need no case handling.
				rDDLview = basComm.pIn2String(NpgDr(0)).ToLower

				strSource = rDDLview.Replace(vbLf, " ")
				strSource = strSource.Replace(vbCr, " ")
				' Runs of spaces shrink as 9 down to 2 spaces are replaced in turn. Example: 12
				' spaces become 1 plus 3, then those 4 become 1, leaving single spaces so that
				' space-bounded keywords can be found.
				strSource = strSource.Replace("         ", " ")
				strSource = strSource.Replace("        ", " ")
				strSource = strSource.Replace("       ", " ")
				strSource = strSource.Replace("      ", " ")
				strSource = strSource.Replace("     ", " ")
				strSource = strSource.Replace("    ", " ")
				strSource = strSource.Replace("   ", " ")
				strSource = strSource.Replace("  ", " ")

				' A definition without " from " gives -1 here, which IndexOf rejects as a start
				' index. The Catch then sets rMsg, the result stays False and the Finally closes
				' the reader.
				iHasFrom = strSource.IndexOf(" from ")
				' Each search starts at the from position, so a keyword in the column list before
				' it is not counted. Example: select a from t join u gives a join index above 0,
				' so the result is False.
				iHasJoin = strSource.IndexOf(" join ", iHasFrom)
				iHasUnion = strSource.IndexOf(" union ", iHasFrom)
				iHasIntersect = strSource.IndexOf(" intersect ", iHasFrom)
				iHasExcept = strSource.IndexOf(" except ", iHasFrom)

				If iHasJoin > 0 Or iHasUnion > 0 Or iHasIntersect > 0 Or iHasExcept > 0 Then
					pNPGViewTableOne = False
				Else
					pNPGViewTableOne = True
				End If
			End If
			NpgDr.Close()
		Catch ex As System.Exception
			rMsg = "pNPGViewTableOne.でエラーがありました."
			rMsg = rMsg & vbCrLf & " " & ex.Message
		Finally
			' Closes the reader also when an exception left it open.
			If NpgDr IsNot Nothing Then NpgDr.Close()
			' NpgCmdオブジェクトの解放
			NpgCmd.Dispose()
		End Try
	End Function
	''' <summary>
	''' strTimeStamp = "2011/11/14 0:00:00"
	''' WITHOUT TIME ZONE
	''' "2007-01-01 00:00:00-09"
	''' timestamp WITH TIME ZONE タイムゾーン付きタイムスタンプ
	''' timestamp WITHOUT TIME ZONE タイムゾーン無しタイムスタンプ
	''' </summary>
	''' <param name="strTimeStamp"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function pConvTimeStampWithZoneToDate(ByVal strTimeStamp As String) As String
		' Returns the first 10 characters, which for PostgreSQL timestamp text is the date.
		' Example: 2007-01-01 00:00:00-09 gives 2007-01-01. Input shorter than 10 characters is
		' returned unchanged, and Nothing raises an exception that is caught, so Nothing comes
		' back.
		pConvTimeStampWithZoneToDate = strTimeStamp
		Try
			If strTimeStamp.Length < 10 Then
				Return pConvTimeStampWithZoneToDate
			End If
			pConvTimeStampWithZoneToDate = strTimeStamp.Substring(0, 10)
		Catch ex As Exception
		End Try
	End Function
	''' <summary>
	''' パーティションの場合などで下記のような設定がある場合
	''' STARTとENDの値を返す
	'''  FOR VALUES FROM ('2020-03-01') TO ('2021-02-01')
	'''  FOR VALUES FROM ('0100-03-01 BC') TO (MINVALUE)
	'''  FOR VALUES FROM (MAXVALUE) TO (MAXVALUE)
	''' </summary>
	''' <param name="strValue"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function pGetPartitionExpressionDate(ByVal strValue As String, _
												ByRef rStart As String, _
												ByRef rEnd As String) As basComm.eRetCode
		' Returns ok only when a TO part is present; rStart and rEnd are assigned along the way,
		' so after a failure they may still hold earlier values.
		pGetPartitionExpressionDate = basComm.eRetCode.failed
		Dim strSource As String = ""

		Dim strArr() As String = Nothing
		If strValue.Trim.Length = 0 Then
			Exit Function
		End If
		strValue = strValue.ToLower
		Try

			' Example: FOR VALUES FROM ('2020-03-01') TO ('2021-02-01'), lowercased and without
			' spaces, loses forvaluesfrom and splits at t into ('2020-03-01') and o('2021-02-01').
			' Stripping brackets and quotes and turning - into / then gives 2020/03/01 and, once
			' the o is removed, 2021/02/01.
			strSource = strValue.Replace(" ", "")
			strSource = strSource.Replace("forvaluesfrom", "")
			strArr = strSource.Split("t")
			strSource = strArr(0).Replace("(", "")
			strSource = strSource.Replace(")", "")
			strSource = strSource.Replace("'", "")
			strSource = strSource.Replace("-", "/")
			' When basComm.pIsDate does not accept the text, it is cut to its first 10 characters
			' instead. Example: 0100/03/01bc gives 0100/03/01, while minvalue and maxvalue are
			' shorter than 10 and come back unchanged.
			If basComm.pIsDate(strSource, True) Then
				rStart = strSource
			Else
				rStart = pConvTimeStampWithZoneToDate(strSource)
			End If
			' Without a t there is only one part, so rEnd is left alone and the result stays
			' failed.
			If strArr.Length > 1 Then
				strSource = strArr(1).Replace("o", "")
				strSource = strSource.Replace("(", "")
				strSource = strSource.Replace(")", "")
				strSource = strSource.Replace("'", "")
				strSource = strSource.Replace("-", "/")
				If basComm.pIsDate(strSource, True) Then
					rEnd = strSource
				Else
					rEnd = pConvTimeStampWithZoneToDate(strSource)
				End If
				pGetPartitionExpressionDate = basComm.eRetCode.ok
			End If
		Catch ex As Exception
		End Try
	End Function

End Module
