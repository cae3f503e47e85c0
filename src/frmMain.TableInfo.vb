' Builds a column inventory of two PostgreSQL databases, A and B, from the connection fields on
' the form, and stores it in a local Access file under one new matching key. The main method opens
' the Access store through MDBConnect, which first moves the file into the settings folder if
' needed. It then deletes the previous run's rows for the same server and database pair, in either
' order. Next it reads each server's table list and per-table columns through helper calls and
' writes one T_TABLEINFO row per column. It finishes by adding any newly seen server names to
' M_SERVER.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns ok only when every step up to the M_SERVER update completes; rMatchKey receives the
    ''' key written to every row of this run, and the result starts as failed and changes only at
    ''' the end of the Try block.
    ''' </summary>
    Private Function NPGTableInfo(ByRef rMatchKey As String) As eRetCode

        NPGTableInfo = eRetCode.failed

        Dim strMsg As String = ""
        Dim strStep As String = ""

        Dim WK_flgA As Boolean = False

        Dim WK_Cnt As Integer = 0
        Dim WK_Cnt1 As Integer = 0
        Dim WK_Cnt2 As Integer = 0

        Dim alstNpgTable As New List(Of pinfNpgFields)
        Dim alstNpgTableField As New List(Of pinfNpgFields)
        Dim infNpgTable As New pinfNpgFields
        Dim infNpgColumn As New pinfNpgFields

        Dim minfA As New minfServer
        Dim minfB As New minfServer
        Dim minfW As New minfServer

        Dim strServerKey As String = ""
        Dim strServerDbName As String = ""

        ' Captured once, so every row written in this run gets the same serch_ymd value.
        Dim dtNow As DateTime = Now()
        Dim strMATCHING_KEY As String = ""
        Dim bolvalidMATCHING_KEY As Boolean = False

        Dim alstServer As New List(Of minfServer)
        Dim minfServerW As New minfServer

        Dim CmdNpgSql As New Npgsql.NpgsqlCommand
        Dim NpgSqlReader As Npgsql.NpgsqlDataReader = Nothing

        Dim MDBCmd As New System.Data.OleDb.OleDbCommand
        Dim MDBDataReader As System.Data.OleDb.OleDbDataReader = Nothing

        Dim strSQL As String = ""

        ' Clears the shown key first, so after a failed run the box stays empty rather than
        ' showing an older key.
        lblMessageStatus.Text = ""
        txtMATCHING_KEY.Text = ""

        ' ----+-----------------------------------------+--------
        lblMessageStatus.Visible = True
        lstLog.Items.Clear()
        panLog.Visible = True
        panLog.BringToFront()
        pDoevents()


        ' A 14-digit timestamp to the second; two runs started within the same second would get
        ' the same key.
        rMatchKey = Now.ToString("yyyyMMddHHmmss")

        AddLog(" Open MDB File", True, False, True)
        ' On failure the GoTo jumps past the whole Try block, so only the closing log and UI steps
        ' after NPGTableInfo_Exit run.
        pRetVal = MDBConnect(mMDBConn, strMsg)
        If pRetVal = eRetCode.failed Then
            AddLog(" Open MDB File", False, True, True)
            GoTo NPGTableInfo_Exit
        End If

        Try
            ' One OleDb command object is reused for every Access statement below, so each use
            ' resets CommandText and clears Parameters before adding its own.
            MDBCmd.Connection = mMDBConn

            '-- A
            minfW.strHostName = txtNPGHostNameA.Text.Trim
            minfW.intPort = CInt(pIn2Number(txtNPGPortA.Text))
            minfW.strUserName = txtNPGUserNameA.Text.Trim
            ' Only this transformed form of the password is kept in minfA and minfB, and it is
            ' what later goes into LOG_TABLEINFO.
            minfW.strPassWord = pBase64Encord(txtNPGPasswordA.Text.Trim, "UTF-8")
            minfW.strDbName = txtNPGDbNameA.Text.Trim

            minfA = minfW

            '-- B
            minfW.strHostName = txtNPGHostNameB.Text.Trim
            minfW.intPort = CInt(pIn2Number(txtNPGPortB.Text))
            minfW.strUserName = txtNPGUserNameB.Text.Trim
            minfW.strPassWord = pBase64Encord(txtNPGPasswordB.Text.Trim, "UTF-8")
            minfW.strDbName = txtNPGDbNameB.Text.Trim

            minfB = minfW


            strStep = "01. Delete Prev Data"


            ' Finds an earlier run for the same pair whether it was recorded as A-then-B or
            ' B-then-A, because each run writes one log row per pass with that pass's server in
            ' the "a" columns.
            strSQL = "SELECT "
            strSQL += " matching_key "
            strSQL += " FROM LOG_TABLEINFO"
            strSQL += " WHERE ("
            strSQL += "        server_namea = ? "
            strSQL += "    AND db_namea     = ? "
            strSQL += "    AND server_nameb = ? "
            strSQL += "    AND db_nameb     = ? "
            strSQL += " ) OR ( "
            strSQL += "        server_namea = ? "
            strSQL += "    AND db_namea     = ? "
            strSQL += "    AND server_nameb = ? "
            strSQL += "    AND db_nameb     = ? "
            strSQL += " )"
            strSQL += " ORDER BY server_namea desc"

            MDBCmd.CommandText = strSQL
            ' OleDb binds ? placeholders by position and ignores the names given here, so the
            ' order of these eight values must match the placeholder order in the SQL.
            MDBCmd.Parameters.Clear()
            MDBCmd.Parameters.AddWithValue("@server_namea1", minfA.strHostName)
            MDBCmd.Parameters.AddWithValue("@db_namea1", minfA.strDbName)
            MDBCmd.Parameters.AddWithValue("@server_nameb1", minfB.strHostName)
            MDBCmd.Parameters.AddWithValue("@db_nameb1", minfB.strDbName)
            MDBCmd.Parameters.AddWithValue("@server_namea2", minfB.strHostName)
            MDBCmd.Parameters.AddWithValue("@db_namea2", minfB.strDbName)
            MDBCmd.Parameters.AddWithValue("@server_nameb2", minfA.strHostName)
            MDBCmd.Parameters.AddWithValue("@db_nameb2", minfA.strDbName)
            MDBDataReader = MDBCmd.ExecuteReader

            ' Only the first row's key is taken; both log rows of one run share a key, so a single
            ' key covers them.
            If MDBDataReader.HasRows = False Then
                bolvalidMATCHING_KEY = False
            Else
                Call MDBDataReader.Read()
                bolvalidMATCHING_KEY = True
                strMATCHING_KEY = pIn2String(MDBDataReader.Item("matching_key"), False, "", False)
            End If
            MDBDataReader.Close()


            ' Removing the old log and column rows first keeps only the newest inventory of this
            ' pair; if no earlier run is found, nothing is deleted.
            If bolvalidMATCHING_KEY = True Then

                strSQL = "DELETE "
                strSQL += " FROM LOG_TABLEINFO"
                strSQL += " WHERE matching_key = ? "

                MDBCmd.CommandText = strSQL
                MDBCmd.Parameters.Clear()
                MDBCmd.Parameters.AddWithValue("@matching_key", strMATCHING_KEY)
                MDBCmd.ExecuteNonQuery()

                strSQL = "DELETE "
                strSQL += " FROM T_TABLEINFO"
                strSQL += " WHERE matching_key = ? "

                MDBCmd.CommandText = strSQL
                MDBCmd.Parameters.Clear()
                MDBCmd.Parameters.AddWithValue("@matching_key", strMATCHING_KEY)
                MDBCmd.ExecuteNonQuery()
            End If

            ' Pass 0 handles server A and pass 1 handles server B. strServerKey becomes the
            ' server_key "A" or "B" stored with every row.
            For WK_Cnt = 0 To 1

                alstNpgTable.Clear()

                ' Pass 0 passes True to NPGDbConnection and pass 1 passes False, and minfW is
                ' pointed at that pass's settings for the rows written below.
                If WK_Cnt = 0 Then
                    WK_flgA = True
                    strServerKey = "A"

                    minfW = minfA
                Else
                    WK_flgA = False
                    strServerKey = "B"

                    minfW = minfB
                End If

                '--- サーバー/DB名を表示 ------------
                strServerDbName = minfW.strHostName & " : " & minfW.strDbName
                pShowMessageLabel(Me, lblMessage, True, strServerDbName, 3)
                AddLog("Connect PostgreSQL Server " & strServerDbName, False, False, True)
                ' A connection failure skips this server entirely, with no column rows and no log
                ' row, and jumps past the close of mNpgSQLConn; the loop goes on to the next
                ' server.
                pRetVal = NPGDbConnection(WK_flgA, False)
                If pRetVal = eRetCode.failed Then
                    GoTo NPGTableInfo_NextServer
                End If

                strStep = "02. Get PostgreSQL Table Info"

                CmdNpgSql.Connection = mNpgSQLConn
                AddLog(" Get Table Name ", False, False, True)
                ' Lists ordinary tables, materialized views, views and foreign tables outside the
                ' system schemas; any relation that has a pg_partitioned_table entry or inherits
                ' from another (pg_inherits) is dropped, so partitions and inheritance children
                ' are not listed separately.
                strSQL = " SELECT" & vbCrLf
                strSQL &= "  DISTINCT " & vbCrLf
                strSQL &= "  c.relkind "
                strSQL &= " ,n.nspname AS schema_name" & vbCrLf
                strSQL &= " ,c.relname AS table_name" & vbCrLf
                strSQL &= " FROM pg_class as c" & vbCrLf
                strSQL &= " 	INNER JOIN pg_namespace as n " & vbCrLf
                strSQL &= " 		ON n.oid = c.relnamespace" & vbCrLf
                strSQL &= " 	LEFT JOIN pg_partitioned_table as pt " & vbCrLf
                strSQL &= " 		ON pt.partrelid = c.oid" & vbCrLf
                strSQL &= " 	LEFT JOIN pg_inherits as inh " & vbCrLf
                strSQL &= " 		ON inh.inhrelid = c.oid" & vbCrLf
                strSQL &= " WHERE n.nspname NOT IN ('pg_catalog', 'information_schema')" & vbCrLf
                strSQL &= "  AND c.relkind IN('r','m','v','f')" & vbCrLf
                strSQL &= "  AND pt.partrelid IS NULL" & vbCrLf
                strSQL &= "  AND inh.inhrelid IS NULL" & vbCrLf
                strSQL &= " ORDER BY table_name,schema_name " & vbCrLf

                ' In debug mode the multi-line form is written to a file for reading, while the
                ' command itself gets the line breaks replaced by spaces.
                If mbolDebugMode Then
                    pPutStringToFile(strSQL, "sql_NPGTableInfo_", False)
                End If

                CmdNpgSql.CommandText = strSQL.Replace(vbCrLf, " ")

                NpgSqlReader = CmdNpgSql.ExecuteReader(CommandBehavior.Default)

                If NpgSqlReader.HasRows = False Then
                    strMsg = "Table Not Found [ " & strServerDbName & " ]"
                    AddLog(strMsg, False, True, True)
                Else
                    Do While NpgSqlReader.Read
                        With infNpgTable
                            ' The one-letter relkind code is stored in the full-name form returned
                            ' by pGetRelkindToFullName.
                            .strRelkind = pGetRelkindToFullName(pIn2String(NpgSqlReader.Item("relkind"), False, "", False))
                            .strSchemaName = pIn2String(NpgSqlReader.Item("schema_name"), False, "", False)
                            .strTableName = pIn2String(NpgSqlReader.Item("TABLE_NAME"), False, "", False)

                            alstNpgTable.Add(infNpgTable)
                        End With
                    Loop
                End If
                NpgSqlReader.Close()

                ' With no tables the pass skips the LOG_TABLEINFO insert but still closes its
                ' connection at NPGTableInfo_NextTable.
                If alstNpgTable.Count = 0 Then
                    GoTo NPGTableInfo_NextTable
                End If

                AddLog(" Get Table Column Info : " & alstNpgTable.Count & " Tables", False, False, True)

                Me.objProgressBar.Value = 0
                Me.objProgressBar.Minimum = 0
                ' The maximum is one above the table count, so with 3 tables the bar runs 1, 2, 3
                ' out of 4 and never shows full.
                Me.objProgressBar.Maximum = alstNpgTable.Count + 1
                Me.objProgressBar.Visible = True
                pDoevents()
                For WK_Cnt1 = 0 To alstNpgTable.Count - 1

                    Me.objProgressBar.Value = WK_Cnt1 + 1
                    infNpgTable = alstNpgTable.Item(WK_Cnt1)
                    lblMessageStatus.Text = " " & infNpgTable.strTableName
                    ' Lets the form repaint the bar and current table name while this long loop
                    ' runs on the UI thread.
                    pDoevents()


                    ' Fills alstNpgTableField with this table's columns; if it fails, the table is
                    ' skipped and gets no rows, and the run goes on.
                    pRetVal = pNPGTableNmToFieldInfo(mNpgSQLConn, infNpgTable.strSchemaName, infNpgTable.strTableName _
                                                   , alstNpgTableField, strMsg)

                    If pRetVal = eRetCode.failed Then
                        Continue For
                    End If

                    strStep = "03. INSERT Table Info "

                    For WK_Cnt2 = 0 To alstNpgTableField.Count - 1

                        infNpgColumn = alstNpgTableField.Item(WK_Cnt2)

                        ' Numeric columns and the date are placed into the SQL as literals, so
                        ' only the eleven ? placeholders take parameters, and the values below
                        ' must follow that placeholder order.
                        strSQL = " InSert Into T_TABLEINFO ( "
                        strSQL += "  matching_key"
                        strSQL += " ,server_key"
                        strSQL += " ,server_name"
                        strSQL += " ,db_name"
                        strSQL += " ,user_name"
                        strSQL += " ,relkind"
                        strSQL += " ,schema_name"
                        strSQL += " ,table_name"
                        strSQL += " ,ordinal_position"
                        strSQL += " ,column_name"
                        strSQL += " ,data_type"
                        strSQL += " ,is_null_nm"
                        strSQL += " ,len_string"
                        strSQL += " ,len_all"
                        strSQL += " ,len_scale"
                        strSQL += " ,serch_ymd"
                        strSQL += " ) Values ("
                        strSQL += "  ?"
                        strSQL += " ,?"
                        strSQL += " ,?"
                        strSQL += " ,?"
                        strSQL += " ,?"
                        strSQL += " ,?"
                        strSQL += " ,?"
                        strSQL += " ,?"
                        strSQL += " , " & infNpgColumn.intNo.ToString
                        strSQL += " ,?"
                        strSQL += " ,?"
                        strSQL += " ,?"
                        strSQL += " , " & infNpgColumn.intCharacterLength.ToString
                        strSQL += " , " & infNpgColumn.intNumericPrecision.ToString
                        strSQL += " , " & infNpgColumn.intNumericScale.ToString

                        ' Written as a quoted text literal in year/month/day hour:minute:second
                        ' form, the same value for every row of the run.
                        strSQL += " ,'" & dtNow.ToString("yyyy/MM/dd HH:mm:ss") & "'"

                        strSQL += " ) "

                        MDBCmd.CommandText = strSQL
                        MDBCmd.Parameters.Clear()
                        MDBCmd.Parameters.AddWithValue("@matching_key", rMatchKey)
                        MDBCmd.Parameters.AddWithValue("@server_key", strServerKey)
                        ' If() turns a Nothing string into an empty one, so the Access column
                        ' receives an empty string rather than a null.
                        MDBCmd.Parameters.AddWithValue("@server_name", If(minfW.strHostName, ""))
                        MDBCmd.Parameters.AddWithValue("@db_name", If(minfW.strDbName, ""))
                        MDBCmd.Parameters.AddWithValue("@user_name", If(minfW.strUserName, ""))
                        MDBCmd.Parameters.AddWithValue("@relkind", If(infNpgTable.strRelkind, ""))
                        MDBCmd.Parameters.AddWithValue("@schema_name", If(infNpgTable.strSchemaName, ""))
                        MDBCmd.Parameters.AddWithValue("@table_name", If(infNpgTable.strTableName, ""))
                        MDBCmd.Parameters.AddWithValue("@column_name", If(infNpgColumn.strFieldNm, ""))
                        MDBCmd.Parameters.AddWithValue("@data_type", If(infNpgColumn.strTypeNm, ""))
                        MDBCmd.Parameters.AddWithValue("@is_null_nm", If(infNpgColumn.strNullTypeNm, ""))
                        MDBCmd.ExecuteNonQuery()
                    Next
                Next

                strStep = "04. INSERT LOG_TABLE_INFO "

                ' One log row is written per completed pass, so a run where both servers are read
                ' leaves two rows under the same matching key.
                strSQL = " InSert Into LOG_TABLEINFO ( "
                strSQL += "  matching_key"
                strSQL += " ,server_keya"
                strSQL += " ,server_namea"
                strSQL += " ,db_namea"
                strSQL += " ,porta"
                strSQL += " ,user_namea"
                strSQL += " ,pass_worda"
                strSQL += " ,server_nameb"
                strSQL += " ,db_nameb"
                strSQL += " ,portb"
                strSQL += " ,user_nameb"
                strSQL += " ,pass_wordb"
                strSQL += " ,serch_ymd"
                strSQL += " ) Values ("
                strSQL += "  ?"
                strSQL += " ,?"

                ' Parameters are added here, before the SQL text is finished, because the first
                ' two placeholders are fixed and the rest depend on the pass.
                MDBCmd.Parameters.Clear()
                MDBCmd.Parameters.AddWithValue("@matching_key", rMatchKey)
                MDBCmd.Parameters.AddWithValue("@server_keya", strServerKey)

                ' On pass 0 the "a" columns hold server A and the "b" columns server B; on pass 1
                ' they are swapped, so server_keya and the "a" columns always describe the server
                ' just read.
                If WK_Cnt = 0 Then
                    ' A
                    strSQL += " ,?"
                    strSQL += " ,?"
                    ' Ports go in as integer literals, so each branch has eight ? placeholders
                    ' after the first two, and the parameter order follows them.
                    strSQL += " , " & minfA.intPort.ToString
                    strSQL += " ,?"
                    strSQL += " ,?"

                    ' B
                    strSQL += " ,?"
                    strSQL += " ,?"
                    strSQL += " ," & minfB.intPort.ToString
                    strSQL += " ,?"
                    strSQL += " ,?"

                    MDBCmd.Parameters.AddWithValue("@server_namea", If(minfA.strHostName, ""))
                    MDBCmd.Parameters.AddWithValue("@db_namea", If(minfA.strDbName, ""))
                    MDBCmd.Parameters.AddWithValue("@user_namea", If(minfA.strUserName, ""))
                    MDBCmd.Parameters.AddWithValue("@pass_worda", If(minfA.strPassWord, ""))
                    MDBCmd.Parameters.AddWithValue("@server_nameb", If(minfB.strHostName, ""))
                    MDBCmd.Parameters.AddWithValue("@db_nameb", If(minfB.strDbName, ""))
                    MDBCmd.Parameters.AddWithValue("@user_nameb", If(minfB.strUserName, ""))
                    MDBCmd.Parameters.AddWithValue("@pass_wordb", If(minfB.strPassWord, ""))
                Else
                    ' A
                    strSQL += " ,?"
                    strSQL += " ,?"
                    strSQL += " , " & minfB.intPort.ToString
                    strSQL += " ,?"
                    strSQL += " ,?"

                    ' B
                    strSQL += " ,?"
                    strSQL += " ,?"
                    strSQL += " ," & minfA.intPort.ToString
                    strSQL += " ,?"
                    strSQL += " ,?"

                    MDBCmd.Parameters.AddWithValue("@server_namea", If(minfB.strHostName, ""))
                    MDBCmd.Parameters.AddWithValue("@db_namea", If(minfB.strDbName, ""))
                    MDBCmd.Parameters.AddWithValue("@user_namea", If(minfB.strUserName, ""))
                    MDBCmd.Parameters.AddWithValue("@pass_worda", If(minfB.strPassWord, ""))
                    MDBCmd.Parameters.AddWithValue("@server_nameb", If(minfA.strHostName, ""))
                    MDBCmd.Parameters.AddWithValue("@db_nameb", If(minfA.strDbName, ""))
                    MDBCmd.Parameters.AddWithValue("@user_nameb", If(minfA.strUserName, ""))
                    MDBCmd.Parameters.AddWithValue("@pass_wordb", If(minfA.strPassWord, ""))

                End If

                ' Closing literal and bracket are appended after the branch, so both branches
                ' share them.
                strSQL += " ,'" & dtNow.ToString("yyyy/MM/dd HH:mm:ss") & "'"

                strSQL += " ) "

                MDBCmd.CommandText = strSQL
                MDBCmd.ExecuteNonQuery()

NPGTableInfo_NextTable:
                ' Closing per pass lets the next pass open its own connection through
                ' NPGDbConnection.
                mNpgSQLConn.Close()
                mNpgSQLConn.Dispose()

NPGTableInfo_NextServer:
            Next

            strStep = "05. INSERT M_SERVER "

            ' Finds every distinct server name in T_TABLEINFO, from this or any earlier run, that
            ' has no M_SERVER row yet.
            strSQL = "SELECT "
            strSQL += " t.server_name"
            strSQL += " FROM ("
            strSQL += "    SELECT "
            strSQL += "        server_name "
            strSQL += "    FROM T_TABLEINFO "
            strSQL += "    GROUP BY server_name"
            strSQL += " ) as t"
            strSQL += " LEFT OUTER JOIN M_SERVER as m"
            strSQL += "    ON t.server_name = m.server_name"
            strSQL += " WHERE m.server_name IS NULL"

            MDBCmd.CommandText = strSQL
            MDBCmd.Parameters.Clear()
            MDBDataReader = MDBCmd.ExecuteReader

            ' All names are read into alstServer before inserting, because the reader must be
            ' closed before the same command runs the inserts.
            If MDBDataReader.HasRows = True Then
                Do While MDBDataReader.Read
                    minfServerW.strHostName = pIn2String(MDBDataReader.Item("server_name"), False, "", False)

                    alstServer.Add(minfServerW)
                Loop
            End If
            MDBDataReader.Close()

            If alstServer.Count = 0 Then
                GoTo NPGTableInfo_Skip
            End If

            For WK_Cnt = 0 To alstServer.Count - 1

                minfServerW = alstServer.Item(WK_Cnt)

                ' New servers get the placeholder alias '-', which can be edited later in
                ' M_SERVER.
                strSQL = " InSert Into M_SERVER ( "
                strSQL += "  server_name"
                strSQL += " ,alias_name"
                strSQL += " ) Values ("
                strSQL += "  ?"
                strSQL += " ,'-'"
                strSQL += " ) "

                MDBCmd.CommandText = strSQL
                MDBCmd.Parameters.Clear()
                MDBCmd.Parameters.AddWithValue("@server_name", minfServerW.strHostName)
                MDBCmd.ExecuteNonQuery()
            Next
            AddLog(" + Add M_SERVER", False, False, True)

NPGTableInfo_Skip:

            ' The key is shown only when the run reaches this point, even when no new server was
            ' added.
            txtMATCHING_KEY.Text = rMatchKey

            NPGTableInfo = eRetCode.ok

        Catch ex As Exception
            ' The step label and last SQL text show where the failure happened; the result stays
            ' failed.
            strMsg = "An error occurred in NPGTableInfo"
            strMsg &= vbCrLf & " " & ex.Message
            strMsg &= vbCrLf & " STEP : " & strStep
            strMsg &= vbCrLf & " SQL  : " & strSQL
            MessageBox.Show(Me, strMsg, "confirm", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            AddLog(strMsg.Replace(vbCrLf, ""), True, True, True)
        Finally
            ' When MDBConnect fails, the jump above skips the Try, so this Finally does not run in
            ' that case. An error while a server is read leaves its reader and connection open.
            mMDBConn.Close()
            mMDBConn.Dispose()
            If NpgSqlReader IsNot Nothing Then NpgSqlReader.Close()
            If mNpgSQLConn IsNot Nothing Then mNpgSQLConn.Dispose()
        End Try

NPGTableInfo_Exit:
        ' The closing log lines, hiding of status and progress, and writing of the log list to a
        ' file happen on every path, including the early MDB failure.
        AddLog("----+----+ End ", False, False, False)

        ' ----+-----------------------------------------+--------
        lblMessageStatus.Visible = False
        objProgressBar.Visible = False
        pDoevents()

        pListBoxLogPutToFileLog(Me, lstLog, True, False, "", "", "")

    End Function

    ''' <summary>
    ''' Public entry point that opens the store without a message argument and leaves the result in
    ''' pRetVal.
    ''' </summary>
    Public Sub pMDBConnect(ByRef MDBConn As System.Data.OleDb.OleDbConnection)

        pRetVal = MDBConnect(MDBConn)

    End Sub

    ''' <summary>
    ''' Opens the matching store (postgreSQLMatching.mdb in the settings folder).
    ''' </summary>
    ''' <param name="MDBConn"></param>
    ''' <returns>eRetCode</returns>
    ''' <remarks></remarks>
    Private Function MDBConnect(ByRef MDBConn As System.Data.OleDb.OleDbConnection _
                                , Optional ByRef rMsg As String = "") As eRetCode

        ' Stays failed unless the connection to the settings-folder file opens.
        MDBConnect = eRetCode.failed

        Dim strFilePathApp As String = pGetAppPath()
        Dim strFilePathDB As String = pAdd_PathFileNet(strFilePathApp, mFILE_MDB)

        Dim strFileFolder As String = pGetPathAppSetting()

        Dim strFilePathPJDB As String = pAdd_PathFileNet(strFileFolder, mFILE_MDB)

        ' The settings-folder copy is checked first, so the file beside the program is used only
        ' once, when it is moved over.
        pRetVal = pChk_File(strFilePathPJDB)
        If pRetVal = eRetCode.failed Then
            ' No copy in the settings folder yet: the file beside the program is moved there.
            pRetVal = pChk_File(strFilePathDB)
            If pRetVal = eRetCode.failed Then
                Exit Function
            End If

            ' The folder is created before the move, so a first run on a new machine can place the
            ' file.
            pCreateFolder(strFileFolder)
            pFileMove(strFilePathDB, strFilePathPJDB)

            ' Checked again after the move, since the move itself reports nothing here.
            pRetVal = pChk_File(strFilePathPJDB)
            If pRetVal = eRetCode.failed Then
                rMsg = "File not found." & strFilePathDB
                rMsg &= vbCrLf & "Contact the system administrator."

                Exit Function
            End If
        End If

        ' The connection is always made to the settings-folder copy.
        pRetVal = pOLEDBConnectDB(strFilePathPJDB, MDBConn, "", "", False, "")
        If pRetVal = eRetCode.failed Then
            rMsg = "Database connection failed.."
            rMsg &= vbCrLf & "Contact the system administrator."

            Exit Function
        End If

        ' On success MDBConn holds the connection opened by pOLEDBConnectDB, and the caller uses
        ' it for its statements.
        MDBConnect = eRetCode.ok

    End Function


End Class
