' Stores two PostgreSQL connection profiles, A and B, plus one checkbox, in a Shift-JIS file of
' KEY:value lines, and lays out the columns of the table/field metadata grid. It also opens a
' connection for either profile and toggles a busy message. The form's text boxes hold all the
' shared state. GetSaveFormSetting fills them on load and reads them back on save, and
' NPGDbConnection reads the same boxes, so settings must be loaded before connecting if the saved
' values are to be used. The open connection goes into the form field mNpgSQLConn, and
' mbolGridEventsIni marks when the grid is being rebuilt.
Option Explicit On
Imports Npgsql
Imports NpgsqlTypes
Imports valriNia.basComm

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' データの初期表データ入力
    ''' </summary>
    Private Sub GetSaveFormSetting(bolGet As eGetSave)
        ' The file name is the executable name, then an underscore, then this form's Name, then
        ' "_Setting.ini". Each form therefore gets its own settings file.
        Dim strPath As String = pGetPath2NasubyAppSettingExeRoute()
        Dim strPathFile As String = ""
        Dim strTemp As String
        Dim inti As Integer = 0
        Dim strName As String
        Dim strValue As String = ""
        Dim dblValue As Double = 0
        Dim bolValue As Boolean = False
        '-------------------------------------------------------
        'パスファイルの作成.
        strPathFile = pAdd_PathFile(strPath, pGetApp2RouteExecuteName() & "_" & Me.Name & "_Setting.ini")

        ' In load mode, every control is first reset to a default. A missing file, a skipped key
        ' or a read error leaves these defaults in place: empty text, port "5432" and the checkbox
        ' off.
        If bolGet = eGetSave.eGet Then
            '-------------------------------------------------------
            'データの取り込み（Load)
            'Textのクリア.
            Me.txtNPGHostNameA.Text = ""
            Me.txtNPGPortA.Text = "5432"
            Me.txtNPGUserNameA.Text = ""
            Me.txtNPGPasswordA.Text = ""
            Me.txtNPGDbNameA.Text = ""

            Me.txtNPGHostNameB.Text = ""
            Me.txtNPGPortB.Text = "5432"
            Me.txtNPGUserNameB.Text = ""
            Me.txtNPGPasswordB.Text = ""
            Me.txtNPGDbNameB.Text = ""

            Me.chkViewTableInfo.Checked = False
            '==========================================
            '設定ファイルが無ければ終了する.
            If System.IO.File.Exists(strPathFile) = False Then
                ' With no settings file, the reset defaults above are what the user sees.
                Exit Sub
            End If
            '設定ファイルを読み込んでみる.
            Dim objST As New System.IO.StreamReader(strPathFile, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try
                Do
                    strTemp = objST.ReadLine()
                    ' At end of file, ReadLine returns Nothing, which VB compares as equal to "".
                    ' So the last pass skips this body, and the Loop Until test ends the loop.
                    If strTemp <> "" Then
                        '------------------------------
                        '内容を分解する.
                        'データの分解
                        inti = InStr(strTemp, ":")
                        If inti > 0 Then
                            ' The key keeps its trailing colon, which is why every Case label ends
                            ' in ":". Example: "PORT_A:5432" gives inti = 7, strName = "PORT_A:"
                            ' and strValue = "5432".
                            strName = Mid(strTemp, 1, inti)
                            strValue = Mid(strTemp, inti + 1)
                            ' The save side writes Checked.ToString, which is "True" or "False".
                            ' Comparing in upper case accepts either casing, and anything else
                            ' becomes False.
                            If UCase(strValue) = "TRUE" Then
                                bolValue = True
                            Else
                                bolValue = False
                            End If
                            ' Every value is also run through pIn2Number, but only the port keys
                            ' use the result. The port box gets the number re-rendered by ToString
                            ' rather than the raw text.
                            dblValue = pIn2Number(strValue)
                            '---------------------------------
                            'データの取り込み.
                            Select Case strName
                                ' The header line "# File Make Date:..." splits to a key that no
                                ' Case matches, so it is silently skipped, as is any unknown key.
                                Case "HOST_NAME_A:"
                                    Me.txtNPGHostNameA.Text = strValue
                                Case "PORT_A:"
                                    Me.txtNPGPortA.Text = dblValue.ToString
                                Case "USER_NAME_A:"
                                    Me.txtNPGUserNameA.Text = strValue
                                Case "PASSWORD_A:"
                                    ' An empty stored password leaves the box empty. Only
                                    ' non-empty text goes through pBase64Decord, which must stay
                                    ' paired with the pBase64Encord used on save.
                                    If strValue.Length = 0 Then
                                    Else
                                        Me.txtNPGPasswordA.Text = pBase64Decord(strValue, "UTF-8")
                                    End If
                                Case "DB_NAME_A:"
                                    Me.txtNPGDbNameA.Text = strValue

                                Case "HOST_NAME_B:"
                                    Me.txtNPGHostNameB.Text = strValue
                                Case "PORT_B:"
                                    Me.txtNPGPortB.Text = dblValue.ToString
                                Case "USER_NAME_B:"
                                    Me.txtNPGUserNameB.Text = strValue
                                Case "PASSWORD_B:"
                                    If strValue.Length = 0 Then
                                    Else
                                        Me.txtNPGPasswordB.Text = pBase64Decord(strValue, "UTF-8")
                                    End If
                                Case "DB_NAME_B:"
                                    Me.txtNPGDbNameB.Text = strValue

                                Case "CHK_VIEW_TABLE_INFO:"
                                    Me.chkViewTableInfo.Checked = bolValue
                            End Select
                        End If
                    End If

                Loop Until strTemp Is Nothing
            Catch ex As Exception
            Finally
                ' The reader is closed in Finally, so it is released even when a read error was
                ' swallowed above. Lines parsed before the error keep their values.
                objST.Close()
            End Try

        Else
            '-------------------------------------------------------
            'データの保存.
            If System.IO.File.Exists(strPathFile) = True Then
                ' The old file is deleted before writing. If the delete fails (the error is
                ' swallowed) and the file still exists, saving stops without writing anything.
                Try
                    System.IO.File.Delete(strPathFile)
                Catch ex As Exception
                End Try
                If System.IO.File.Exists(strPathFile) = True Then
                    Exit Sub
                End If
            End If
            ' False means overwrite rather than append. The file has just been removed, so it is
            ' created fresh.
            Dim objST As New System.IO.StreamWriter(strPathFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try
                '初期処理
                objST.WriteLine("------------------------------------------------------")
                objST.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                objST.WriteLine("------------------------------------------------------")

                ' Values are trimmed before writing. Each key must match its Case label in the
                ' load branch character for character, or that value will not be restored.
                objST.WriteLine("HOST_NAME_A:" & Me.txtNPGHostNameA.Text.Trim)
                objST.WriteLine("PORT_A:" & Me.txtNPGPortA.Text.Trim)
                objST.WriteLine("USER_NAME_A:" & Me.txtNPGUserNameA.Text.Trim)
                ' Passwords are written through pBase64Encord with UTF-8. An empty box still
                ' writes the key, which loading then treats as "no password".
                objST.WriteLine("PASSWORD_A:" & pBase64Encord(Me.txtNPGPasswordA.Text.Trim, "UTF-8"))
                objST.WriteLine("DB_NAME_A:" & Me.txtNPGDbNameA.Text.Trim)

                objST.WriteLine("HOST_NAME_B:" & Me.txtNPGHostNameB.Text.Trim)
                objST.WriteLine("PORT_B:" & Me.txtNPGPortB.Text.Trim)
                objST.WriteLine("USER_NAME_B:" & Me.txtNPGUserNameB.Text.Trim)
                objST.WriteLine("PASSWORD_B:" & pBase64Encord(Me.txtNPGPasswordB.Text.Trim, "UTF-8"))
                objST.WriteLine("DB_NAME_B:" & Me.txtNPGDbNameB.Text.Trim)

                objST.WriteLine("CHK_VIEW_TABLE_INFO:" & Me.chkViewTableInfo.Checked.ToString)
                objST.Close()
            Catch ex As Exception
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Gridの初期設定.
    ''' </summary>
    Private Sub GridIni()
        ' The single letter "A" is measured once per column to get a width unit that follows the
        ' form's font. Each width is that unit times a factor; for example, if "A" measures 8 px,
        ' the COMMENT column is 8 × 15 = 120 px.
        Dim strTitle As String = "A"
        Dim objG As Graphics
        Dim intFontSize As Integer = 10
        If intFontSize = 0 Then intFontSize = 9
        '初期処理.
        If mbolGridEventsIni = True Then Exit Sub

        '=========================
        '描画Objectの生成.
        objG = Me.CreateGraphics()
        ' The flag is set for the whole rebuild and cleared at the end. Any call made while it is
        ' set returns at once through the check above, so a nested call cannot start a second
        ' layout.
        mbolGridEventsIni = True
        pDoevents()

        '=========================
        'オブジェクトのクリア.
        Me.objGrid.Rows.Clear()
        Me.objGrid.Columns.Clear()

        '==================================
        '共通設定
        Me.objGrid.AllowUserToAddRows = False
        ' Clearing rows before columns is needed because columns cannot be removed while rows
        ' still reference them.
        Me.objGrid.Rows.Clear()
        Me.objGrid.Columns.Clear()

        'Gridの設定.
        '------------------
        'セルの編集方法の設定
        'プログラムから入力可能を設定します。
        Me.objGrid.EditMode = DataGridViewEditMode.EditOnEnter

        '--------------------
        '行の高さ
        Me.objGrid.RowTemplate.Height = 35
        ' Setting MinimumHeight to the same 35 as Height keeps rows from shrinking below the
        ' height needed for wrapped two-line cells.
        Me.objGrid.RowTemplate.MinimumHeight = 35

        'Rowヘッダの幅.
        Me.objGrid.RowHeadersWidth = 20

        '--------------------
        '列のタイトルの高さを固定にする 
        Me.objGrid.ColumnHeadersHeightSizeMode =
            DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        '列のタイトルの高さ 
        Me.objGrid.ColumnHeadersHeight = 44

        '列ヘッダーのテキスト位置を中央にする 
        Me.objGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        'Rowのカウント.
        Me.objGrid.RowCount = 0
        ' Single full-row selection means a click always selects one whole field record, not a
        ' single cell.
        Me.objGrid.MultiSelect = False
        Me.objGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        '文字フォントの設定.
        Me.objGrid.DefaultCellStyle.Font =
            New Font(Me.lblServerA.Font.FontFamily, intFontSize, FontStyle.Regular)

        '列ヘッダーのスタイルを変更する 
        Me.objGrid.EnableHeadersVisualStyles = False

        '色の設定
        Me.objGrid.ColumnHeadersDefaultCellStyle.BackColor =
            Me.BackColor
        ' Headers take the form's background colour. This only shows because
        ' EnableHeadersVisualStyles was turned off just above.
        Me.objGrid.RowHeadersDefaultCellStyle.BackColor =
            Me.BackColor

        '=========================
        '列のセット
        Me.objGrid.Columns.Add("COL_" & COL_NO.ToString, "No.") 'No
        ' Columns are added in index order, so each column's Index equals its COL_ constant, which
        ' the Select Case below and the Frozen column rely on.
        Me.objGrid.Columns.Add("COL_" & COL_COMMENT.ToString, "COMMENT")
        Me.objGrid.Columns.Add("COL_" & COL_TABLE_TYPE.ToString, "TYPE")
        Me.objGrid.Columns.Add("COL_" & COL_SCHEMA.ToString, "SCHEMA")
        Me.objGrid.Columns.Add("COL_" & COL_SERVER.ToString, "SERVER_NAM")
        Me.objGrid.Columns.Add("COL_" & COL_DB_NAME.ToString, "DB_NAME")
        Me.objGrid.Columns.Add("COL_" & COL_TABLE_NAME.ToString, "TABLE_NAME")

        Me.objGrid.Columns.Add("COL_" & COL_FIELD_NAME.ToString, "FIELD_NAME")
        Me.objGrid.Columns.Add("COL_" & COL_DATA_TYPE.ToString, "DATA_TYPE")
        Me.objGrid.Columns.Add("COL_" & COL_NULL.ToString, "NULL")
        Me.objGrid.Columns.Add("COL_" & COL_LEN_STRING.ToString, "STRING" & vbNewLine & "Length")
        Me.objGrid.Columns.Add("COL_" & COL_LEN_ALL.ToString, "ALL" & vbNewLine & "Length")
        Me.objGrid.Columns.Add("COL_" & COL_LEN_SCALE.ToString, "SCALE" & vbNewLine & "Length")

        Me.objGrid.Columns.Add("COL_" & COL_DATA_TYPE_MATCH.ToString, "DATA_TYPE" & vbNewLine & "MATCH")
        Me.objGrid.Columns.Add("COL_" & COL_NULL_MATCH.ToString, "NULL" & vbNewLine & "MATCH")
        Me.objGrid.Columns.Add("COL_" & COL_LEN_STRING_MATCH.ToString, "LEN_STRING" & vbNewLine & "MATCH")

        Me.objGrid.Columns.Add("COL_" & COL_LEN_ALL_MATCH.ToString, "LEN_ALL" & vbNewLine & "MATCH")

        Me.objGrid.Columns.Add("COL_" & COL_LEN_SCALE_MATCH.ToString, "LEN_SCALE" & vbNewLine & "MATCH")

        Me.objGrid.Columns.Add("COL_" & COL_SEARCH_KEY_A.ToString, "SEARCH_KEY_A") '検索キー
        Me.objGrid.Columns.Add("COL_" & COL_SEARCH_KEY_B.ToString, "SEARCH_KEY_B") '検索キー

        '=========================
        '個別定義
        For Each C As DataGridViewColumn In Me.objGrid.Columns
            ' Every column starts read-only and not sortable. The Select Case below then switches
            ' sorting back on only for the No, TYPE and DB_NAME columns.
            Me.objGrid.Columns(C.Index).ReadOnly = True

            C.SortMode = DataGridViewColumnSortMode.NotSortable

            Me.objGrid.Columns(C.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft

            '複数行表示の設定
            C.CellTemplate.Style.WrapMode = DataGridViewTriState.True

            ' Columns with no Case of their own, such as the five MATCH columns, fall to Case Else
            ' and are hidden along with the two search-key columns. They still exist and can hold
            ' values for code to read.
            Select Case C.Index
                Case COL_NO 'No
                    ' Font here is the form's font, not the grid cell font built from intFontSize
                    ' above, so widths follow the form's font.
                    C.Width = objG.MeasureString(strTitle, Font).Width * 5
                    C.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    C.SortMode = DataGridViewColumnSortMode.Automatic
                Case COL_COMMENT 'COMMENT
                    C.Width = objG.MeasureString(strTitle, Font).Width * 15
                    C.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    C.CellTemplate.Style.WrapMode = DataGridViewTriState.True
                Case COL_TABLE_TYPE 'TYPE
                    C.Width = objG.MeasureString(strTitle, Font).Width * 5
                    C.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    C.SortMode = DataGridViewColumnSortMode.Automatic
                Case COL_SERVER 'SERVER_NAME
                    C.Width = objG.MeasureString(strTitle, Font).Width * 10
                    C.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    C.CellTemplate.Style.WrapMode = DataGridViewTriState.True
                Case COL_DB_NAME 'DB_NAME
                    C.Width = objG.MeasureString(strTitle, Font).Width * 7
                    C.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    C.SortMode = DataGridViewColumnSortMode.Automatic
                Case COL_SCHEMA 'SCHEMA
                    C.Width = objG.MeasureString(strTitle, Font).Width * 5
                    C.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case COL_TABLE_NAME, COL_FIELD_NAME
                    C.Width = objG.MeasureString(strTitle, Font).Width * 15
                    C.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case COL_DATA_TYPE 'DATA_TYPE
                    C.SortMode = DataGridViewColumnSortMode.NotSortable
                    C.Width = objG.MeasureString(strTitle, Font).Width * 10
                    C.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case COL_NULL 'NULL
                    C.Width = objG.MeasureString(strTitle, Font).Width * 4
                    C.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case COL_LEN_STRING, COL_LEN_ALL, COL_LEN_SCALE
                    C.SortMode = DataGridViewColumnSortMode.NotSortable
                    C.Width = objG.MeasureString(strTitle, Font).Width * 5
                    C.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    ' The "0" format shows numeric cell values with no decimals. String values in
                    ' these cells are displayed as they are.
                    C.DefaultCellStyle.Format = "0"

                Case COL_SEARCH_KEY_A, COL_SEARCH_KEY_B
                    'Grid上は隠しておく.
                    C.Visible = False

                Case Else
                    C.Visible = False
            End Select
        Next

        '-----------------------------------
        'Columns Free Set.
        Me.objGrid.Columns(COL_SERVER).Frozen = True

        ' The Graphics object from CreateGraphics is disposed once all measuring is done.
        ' pDoevents lets pending paint messages run before the flag is cleared.
        objG.Dispose()
        pDoevents()
        mbolGridEventsIni = False
    End Sub

    ''' <summary>
    ''' PostgreSQLのデータベースに接続
    ''' </summary>
    ''' <param name="bolA">True:A False:B</param>
    Private Function NPGDbConnection(bolA As Boolean, bolDisConnect As Boolean) As eRetCode
        ' The result starts as failed and is replaced only by the return value of
        ' pNPGDbConnection.
        Dim tRet As eRetCode = eRetCode.failed
        Dim infNPG As pinfDbSetting = New pinfDbSetting
        Dim strConnString As String = ""
        Dim lstConnectLog As New List(Of String)

        '------------------------------------------------
        '初期処理.
        '一覧を消しておく.
        Me.panDBList.Visible = False

        'DB 接続情報.
        If bolA = True Then
            ' bolA picks which set of text boxes supplies host, database, user, password and port.
            ' Both sets go through the same conversions, so the two profiles behave the same.
            infNPG.strHostName = pIn2String(txtNPGHostNameA.Text.Trim, False, "", False)
            infNPG.strDBname = pIn2String(txtNPGDbNameA.Text.Trim, False, "", False)
            infNPG.strUserName = pIn2String(txtNPGUserNameA.Text.Trim, False, "", False)
            infNPG.strPassword = pIn2String(txtNPGPasswordA.Text.Trim, False, "", False)
            infNPG.lngPort = pIn2Number(txtNPGPortA.Text.Trim)
        Else
            infNPG.strHostName = pIn2String(txtNPGHostNameB.Text.Trim, False, "", False)
            infNPG.strDBname = pIn2String(txtNPGDbNameB.Text.Trim, False, "", False)
            infNPG.strUserName = pIn2String(txtNPGUserNameB.Text.Trim, False, "", False)
            infNPG.strPassword = pIn2String(txtNPGPasswordB.Text.Trim, False, "", False)
            infNPG.lngPort = pIn2Number(txtNPGPortB.Text.Trim)
        End If

        'PostgreSQl Open.
        tRet = pNPGDbConnection(infNPG, mNpgSQLConn, lstConnectLog, True, strConnString)

        '----------------------------
        'DataBase一覧の設定.
        pAddListBoxItem(strConnString, Me.lstDB, True, False, True, False, False, False, True)
        '----------------------------
        'Log.
        If tRet = eRetCode.ok Then
            AddLog("PostgreSQL.に接続しました.", True, False, True)
        Else
            ' On failure, only the first message collected in lstConnectLog is written to the log.
            AddLog(lstConnectLog(0), True, True, True)
        End If
        ' Host and database are logged after both success and failure, so each attempt records
        ' which target it used.
        AddLog(infNPG.strHostName & " : " & infNPG.strDBname, False, False, True)

        Return tRet
    End Function

    Private Sub MessageOn(bolOn As Boolean, strMessage As String)
        ' Command buttons are disabled while the message is on and enabled again when it is turned
        ' off, which blocks new commands during a long operation.
        pEnabledCommandBoutton(Me, Not (bolOn), False, True)
        pShowMessageLabel(Me, Me.lblMessage, bolOn, strMessage, 3)
        If bolOn = True Then
        Else
            ' Turning the message off gives the grid the form's current cursor, undoing any cursor
            ' set on the grid while the operation ran.
            Me.objGrid.Cursor = Me.Cursor
        End If
    End Sub

End Class
