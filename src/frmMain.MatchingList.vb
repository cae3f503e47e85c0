' Compares two database catalogues stored as rows in a local MDB file under one matching key, and
' fills the form's grid with the differences. MDBMatchingList first reads the server and database
' pairs for the key from LOG_TABLEINFO. It then runs three kinds of queries against T_TABLEINFO:
' tables present on one side only, columns present on one side only, and columns present on both
' sides whose type, lengths or nullability differ. Each finding becomes a minfRowMatch in one list
' and is counted by kind, and only after every query has run is that list written to objGrid with
' colours and mark columns. The MDB connection in mMDBConn is opened through MDBConnect at the
' start and closed in the Finally block, and mbolGridRead is raised while rows are added and
' lowered before returning.
Imports Npgsql
Imports NpgsqlTypes
Imports System.Text.RegularExpressions
Imports System.Data.OleDb
Imports valriNia.basComm

Partial Public Class frmMain
    Inherits Form

    ' --------------------------------------------------------------------------------
    ' テーブル情報一覧
    ' --------------------------------------------------------------------------------
    Private Function MDBMatchingList(ByVal strMatchingKey As String _
                                     , ByVal bolClearGrid As Boolean _
                                     ) As basComm.eRetCode

        ' Starts as failed and is set to ok in only one place, after output, when the grid holds
        ' at least one row; a connection failure, an exception or an all-match result all return
        ' failed.
        MDBMatchingList = eRetCode.failed

        Dim strErrMsg As String = ""
        ' Grid index of the row being written; it starts at the existing row count when the grid
        ' is kept, and is reset from RowCount after each row is added.
        Dim intRow As Integer = 0
        Dim intIdx As Integer = 0
        Dim infServer As New minfServer
        Dim lstSvr As New List(Of minfServer)
        Dim infMatchTable As New minfRowMatch
        ' Collects every finding of all three kinds in the order it is found, and the grid is
        ' filled from this list alone, so its order is the grid order: missing tables first, then
        ' missing columns, then attribute mismatches.
        Dim lstUnMatchTable As New List(Of minfRowMatch)
        ' Holds only table-level mismatches; the column pass looks table names up here so that
        ' columns of a table already reported as missing are not reported a second time.
        Dim lstUnMatchTableOnly As New List(Of minfRowMatch)
        ' Reused for two jobs: the direction label for the current server index in the first two
        ' passes, and the list of differing attribute names for each column in the third.
        Dim strUnMatchTypeNm As String = ""
        Dim strMsg As String = ""
        Dim bolExists As Boolean = False
        Dim bolUnmatchData As Boolean = False
        ' Step label copied into the error message if an exception is raised, so a failure while
        ' reading columns is reported under 030 and one during grid output under 060.
        Dim strFuncDiv As String = ""
        ' Per-kind counters shown in the three count boxes at the end; each is raised exactly when
        ' a finding of its kind is added to lstUnMatchTable, so the three always add up to that
        ' list's count.
        Dim intCntMatchTable As Integer = 0
        Dim intCntMatchField As Integer = 0
        Dim intCntMatchDataType As Integer = 0

        Dim objCmd As New OleDbCommand
        Dim myReader As OleDbDataReader = Nothing
        Dim strSql As String = ""


        ' When the grid is kept, new rows are appended after the existing ones and intRow starts
        ' at the current row count instead of zero.
        If bolClearGrid Then
            '------------------------------------------------
            ' Grid クリア
            '------------------------------------------------
            GridIni()

        Else

            '------------------------------------------------
            ' 最終行を取得
            '------------------------------------------------
            intRow = objGrid.Rows.Count

        End If

        '------------------------------------------------
        ' MDB ファイルオープン
        '------------------------------------------------
        ' 件数クリア
        txtUnMatchTable.Text = ""
        ' The three count boxes are blanked before connecting, so a failed connection leaves them
        ' empty rather than showing the previous run's counts.
        txtUnMatchField.Text = ""
        txtUnMatchDataType.Text = ""

        ' MDBConnect opens mMDBConn; if it fails, the whole Try block is skipped, nothing is
        ' closed here, and the function returns failed with only mbolGridRead reset.
        pRetVal = MDBConnect(mMDBConn, "")
        If pRetVal = eRetCode.failed Then

            '------------------------------------------------
            ' 処理終了
            '------------------------------------------------

        Else

            ' Any exception from the queries or the grid output is caught below and reported with
            ' the step label in strFuncDiv, which is why each stage sets that label before it
            ' starts.
            Try
                '------------------------------------------------
                ' オブジェクトの初期化
                '------------------------------------------------
                objCmd.Connection = mMDBConn

                ' ----------------------------------------------------------------------------
                ' マッチング一覧からサーバー名を取得
                ' ----------------------------------------------------------------------------
                strFuncDiv = "010.サーバー情報を取得"

                ' SQL文の編集
                strSql = "SELECT " & vbCrLf _
                         & " l.* " & vbCrLf _
                         & " ,a.alias_name as alias_nameA" & vbCrLf _
                         & " ,b.alias_name as alias_nameB" & vbCrLf _
                         & " FROM (" & vbCrLf _
                         & "     LOG_TABLEINFO as l" & vbCrLf _
                         & "        LEFT OUTER JOIN M_SERVER as a" & vbCrLf _
                         & "        ON  l.SERVER_NAMEA = a.SERVER_NAME" & vbCrLf _
                         & " ) " & vbCrLf _
                         & " LEFT OUTER JOIN M_SERVER as b" & vbCrLf _
                         & "    ON  l.SERVER_NAMEB = b.SERVER_NAME" & vbCrLf

                ' The parentheses around the first join are the form Access SQL needs when a FROM
                ' clause chains two joins; both joins are LEFT so a server missing from M_SERVER
                ' still gives a row, with an empty alias.
                strSql = strSql _
                         & " WHERE l.matching_key = ?" & vbCrLf

                '------------------------------------------------
                ' デバック用にログ出力
                '------------------------------------------------
                If mbolDebugMode Then
                    ' In debug mode the statement is written to a file with the given prefix
                    ' before it runs, so the exact text can be checked when a step fails.
                    Call pPutStringToFile(strSql, "sql_MDBGetTableInfo_00_", False)
                End If

                ' SQL実行
                objCmd.CommandText = strSql
                ' OleDb binds each ? placeholder by the order in which parameters are added, not
                ' by their names; the same command object is reused for every query, so the
                ' previous parameters must be cleared first.
                objCmd.Parameters.Clear()
                objCmd.Parameters.AddWithValue("@matching_key", strMatchingKey)
                myReader = objCmd.ExecuteReader()

                ' 読込処理 (1行ずつ読込む)
                If myReader.HasRows Then

                    ' Each LOG_TABLEINFO row for the key describes one A and B pair of server and
                    ' database; the alias columns come from the two M_SERVER joins.
                    Do While myReader.Read()

                        ' サーバー毎にループ
                        infServer.strHostName = pIn2String(myReader("server_namea"), False, "", False)
                        infServer.strDbName = pIn2String(myReader("db_namea"), False, "", False)
                        infServer.strHostNameB = pIn2String(myReader("server_nameb"), False, "", False)
                        infServer.strDbNameB = pIn2String(myReader("db_nameb"), False, "", False)

                        ' Aliases are carried along only for display; the server column of the
                        ' grid shows each host followed by a colon and its alias.
                        infServer.strAliasNameA = pIn2String(myReader("alias_nameA"), False, "", False)
                        infServer.strAliasNameB = pIn2String(myReader("alias_nameB"), False, "", False)

                        ' サーバー情報を保持 
                        lstSvr.Add(infServer)

                        ' サーバー毎にループ(AB 逆転)
                        infServer.strHostNameB = pIn2String(myReader("server_namea"), False, "", False)
                        ' The same row's values are then written into infServer again with the A
                        ' and B fields swapped.
                        infServer.strDbNameB = pIn2String(myReader("db_namea"), False, "", False)
                        infServer.strHostName = pIn2String(myReader("server_nameb"), False, "", False)
                        infServer.strDbName = pIn2String(myReader("db_nameb"), False, "", False)

                        infServer.strAliasNameB = pIn2String(myReader("alias_nameA"), False, "", False)
                        infServer.strAliasNameA = pIn2String(myReader("alias_nameB"), False, "", False)

                    Loop 'Read()

                End If
                ' リーダーを閉じる
                myReader.Close()

                ' With no server pair for the key, all three comparison passes are skipped and
                ' only the output and count steps run, so every count box shows 0.
                If lstSvr.Count <> 0 Then

                    ' ----------------------------------------------------------------------------
                    ' テーブルの存在チェック
                    ' ----------------------------------------------------------------------------
                    For intIdx = 0 To lstSvr.Count - 1

                        infServer = lstSvr.Item(intIdx)

                        ' マッチング用判定キーの編集
                        If intIdx = 0 Then
                            ' Direction label stored as the comment of each table found missing in
                            ' this pass: index 0 reads A=Yes / B=No with infServer's A host, and
                            ' any later index reads B=Yes / A=No with infServer's B host.
                            strUnMatchTypeNm = "Table : A=Yes / B=No." & vbCrLf _
                                                & " A = " & infServer.strHostName
                        Else
                            strUnMatchTypeNm = "Table : B=Yes / A=No." & vbCrLf _
                                                & " B = " & infServer.strHostNameB
                        End If

                        ' ----------------------------------------------------------------------------
                        ' テーブルあり/なし
                        ' ----------------------------------------------------------------------------
                        strFuncDiv = "020.テーブルあり/なし"

                        ' Groups T_TABLEINFO down to one row per relkind, schema and table on each
                        ' side, so a table with many columns appears once, then left-joins side A
                        ' to side B; a row whose B table name is empty is a table present on A
                        ' only.
                        strSql = "SELECT "
                        strSql = strSql & " a.relkind"
                        strSql = strSql & ",a.schema_name"
                        strSql = strSql & ",a.table_name  as table_nameA"
                        strSql = strSql & ",b.table_name  as table_nameB"

                        strSql = strSql & " FROM ("
                        strSql = strSql & " SELECT"
                        strSql = strSql & "     t.relkind"
                        strSql = strSql & "    ,t.schema_name"
                        strSql = strSql & "    ,t.table_name"
                        strSql = strSql & " FROM  T_TABLEINFO as t"

                        strSql = strSql _
                                & " WHERE t.matching_key = ? "
                        strSql = strSql _
                                & " AND   t.server_name = ? "
                        strSql = strSql _
                                & " AND   t.db_name     = ? "
                        strSql = strSql & " GROUP BY t.relkind,t.schema_name,t.table_name "

                        strSql = strSql & " ) as a"
                        strSql = strSql & " LEFT OUTER JOIN ("
                        strSql = strSql & " SELECT"
                        strSql = strSql & "     t.relkind"
                        strSql = strSql & "    ,t.schema_name"
                        strSql = strSql & "    ,t.table_name"
                        strSql = strSql & " FROM  T_TABLEINFO as t"

                        strSql = strSql _
                                & " WHERE t.matching_key = ? "
                        strSql = strSql _
                                & " AND   t.server_name = ? "
                        strSql = strSql _
                                & " AND   t.db_name     = ? "
                        strSql = strSql _
                                & " GROUP BY t.relkind,t.schema_name,t.table_name "

                        ' The join also matches on relkind, so a name stored with a different
                        ' relkind on the two sides does not match and is reported as missing.
                        strSql = strSql & " ) as b"
                        strSql = strSql & "    ON  a.relkind     = b.relkind"
                        strSql = strSql & "    AND a.schema_name = b.schema_name"
                        strSql = strSql & "    AND a.table_name  = b.table_name"

                        ' SQL実行
                        objCmd.CommandText = strSql
                        objCmd.Parameters.Clear()
                        ' Six values for the six placeholders, in order: key, server and database
                        ' for side A, then the same three for side B; swapping the two groups
                        ' would reverse the direction of the comparison.
                        objCmd.Parameters.AddWithValue("@matching_key_a", strMatchingKey)
                        objCmd.Parameters.AddWithValue("@server_name_a", infServer.strHostName)
                        objCmd.Parameters.AddWithValue("@db_name_a", infServer.strDbName)
                        objCmd.Parameters.AddWithValue("@matching_key_b", strMatchingKey)
                        objCmd.Parameters.AddWithValue("@server_name_b", infServer.strHostNameB)
                        objCmd.Parameters.AddWithValue("@db_name_b", infServer.strDbNameB)
                        ' The reader must be closed before the command can run its next query,
                        ' which is why every pass closes it before moving on to the next server
                        ' index or stage.
                        myReader = objCmd.ExecuteReader()

                        ' 読込処理 (1行ずつ読込む)
                        If myReader.HasRows Then

                            Do While myReader.Read()

                                ' Server, database and alias fields are copied from the current
                                ' server pair into the finding, so each grid row can show which
                                ' pair it came from.
                                infMatchTable.strHostNameA = infServer.strHostName
                                infMatchTable.strDbNameA = infServer.strDbName
                                infMatchTable.strHostNameB = infServer.strHostNameB
                                infMatchTable.strDbNameB = infServer.strDbNameB

                                infMatchTable.strAliasNameA = infServer.strAliasNameA
                                infMatchTable.strAliasNameB = infServer.strAliasNameB

                                infMatchTable.strRelkind = pGetRelkindToFullName(pIn2String(myReader("relkind"), False, "", False))
                                infMatchTable.strSchemaName = pIn2String(myReader("schema_name"), False, "", False)
                                infMatchTable.strTableNameA = pIn2String(myReader("table_nameA"), False, "", False)
                                ' table_nameB comes from the left-joined side and is the field the
                                ' missing-table test below reads.
                                infMatchTable.strTableNameB = pIn2String(myReader("table_nameB"), False, "", False)

                                ' フィールド名 
                                infMatchTable.strFieldNameA = "-"
                                infMatchTable.strFieldNameB = "-"

                                ' A table-level finding has no column data, so field names,
                                ' comment and attributes get "-" or zero as placeholders for the
                                ' grid.
                                infMatchTable.strComment = "-"

                                infMatchTable.infA.strTypeNm = "-"
                                infMatchTable.infA.intCharacterLength = 0
                                infMatchTable.infA.intNumericPrecision = 0
                                infMatchTable.infA.intNumericScale = 0
                                infMatchTable.infA.strNullTypeNm = "-"

                                ' Side B gets the same placeholder attributes, so the two lines of
                                ' each attribute cell show the same value for a missing table.
                                infMatchTable.infB = infMatchTable.infA

                                ' テーブルに紐付くフィールドが存在しない場合
                                If infMatchTable.strTableNameB.Length = 0 Then

                                    ' The comment takes the direction label built for this server
                                    ' index.
                                    infMatchTable.strComment = strUnMatchTypeNm

                                    ' テーブル不一致(存在しないデータ)の場合
                                    '   テーブルに紐付く関連がすべてのため フィールド比較から除外
                                    infMatchTable.strUnMatchType = mMSG_UNMATCH_TABLE

                                    ' 不一致テーブル
                                    lstUnMatchTable.Add(infMatchTable)

                                    ' テーブル・フィールド不一致
                                    lstUnMatchTableOnly.Add(infMatchTable)

                                    ' 件数加算
                                    intCntMatchTable = intCntMatchTable + 1

                                End If

                            Loop 'Read()

                        End If

                        ' リーダーを閉じる
                        myReader.Close()

                    Next

                    '--------------------------------------------------------------------------------
                    ' b.table_name IS NULL の対象をテーブル・フィールドだけの不一致をLISTUP
                    '　　テーブルは存在しているが フィールドは存在しない
                    '--------------------------------------------------------------------------------
                    For intIdx = 0 To lstSvr.Count - 1

                        ' Second pass over the same server pairs, in the same order, now comparing
                        ' columns instead of tables.
                        infServer = lstSvr.Item(intIdx)

                        '----------------------------
                        ' フィールドあり/なし
                        '----------------------------
                        strFuncDiv = "030.フィールドあり/なし"

                        ' Same labelling rule as the table pass, with Field in place of Table:
                        ' index 0 names infServer's A host, later indexes name its B host.
                        If intIdx = 0 Then
                            strUnMatchTypeNm = "Field : A=Yes / B=No." & vbCrLf _
                                                & " A = " & infServer.strHostName
                        Else
                            strUnMatchTypeNm = "Field : B=Yes / A=No." & vbCrLf _
                                                & " B = " & infServer.strHostNameB
                        End If

                        ' Same left join as the table pass but one level finer, per column; MIN
                        ' collapses any duplicate rows for a column into a single set of
                        ' attributes, so each column on side A yields exactly one row.
                        strSql = "SELECT " & vbCrLf _
                                & " a.relkind      as relkind" & vbCrLf _
                                & ",a.ordinal_position" & vbCrLf _
                                & ",a.schema_name  as schema_name" & vbCrLf _
                                & ",a.table_name   as table_nameA" & vbCrLf _
                                & ",a.column_name  as column_nameA" & vbCrLf _
                                & ",a.data_type    as data_typeA" & vbCrLf _
                                & ",a.is_null_nm   as is_null_nmA" & vbCrLf _
                                & ",a.len_string   as len_stringA" & vbCrLf _
                                & ",a.len_all      as len_allA" & vbCrLf _
                                & ",a.len_scale    as len_scaleA" & vbCrLf _
                                & ",b.table_name   as table_nameB" & vbCrLf _
                                & ",b.column_name  as column_nameB" & vbCrLf _
                                & ",b.data_type    as data_typeB" & vbCrLf _
                                & ",b.is_null_nm   as is_null_nmB" & vbCrLf _
                                & ",b.len_string   as len_stringB" & vbCrLf _
                                & ",b.len_all      as len_allB" & vbCrLf _
                                & ",b.len_scale    as len_scaleB" & vbCrLf _
                                & " FROM (" & vbCrLf _
                                & " SELECT" & vbCrLf _
                                & "    t.relkind" & vbCrLf _
                                & "   ,MIN(t.ordinal_position) as ordinal_position" & vbCrLf _
                                & "   ,t.schema_name" & vbCrLf _
                                & "   ,t.table_name" & vbCrLf _
                                & "   ,t.column_name" & vbCrLf _
                                & "   ,MIN(t.data_type) as data_type" & vbCrLf _
                                & "   ,MIN(t.is_null_nm) as is_null_nm" & vbCrLf _
                                & "   ,MIN(t.len_string) as len_string" & vbCrLf _
                                & "   ,MIN(t.len_all) as len_all" & vbCrLf _
                                & "   ,MIN(t.len_scale) as len_scale" & vbCrLf _
                                & " FROM  T_TABLEINFO as t" & vbCrLf

                        strSql = strSql _
                                & " WHERE t.matching_key = ? " & vbCrLf
                        strSql = strSql _
                                & " AND   t.server_name = ? " & vbCrLf
                        strSql = strSql _
                                & " AND   t.db_name     = ? " & vbCrLf
                        strSql = strSql _
                                & " GROUP BY t.relkind ,t.schema_name ,t.table_name ,t.column_name " & vbCrLf

                        strSql = strSql _
                                & " ) as a" & vbCrLf _
                                & " LEFT OUTER JOIN (" & vbCrLf _
                                & " SELECT" & vbCrLf _
                                & "    t.relkind" & vbCrLf _
                                & "   ,MIN(t.ordinal_position) as ordinal_position" & vbCrLf _
                                & "   ,t.schema_name" & vbCrLf _
                                & "   ,t.table_name" & vbCrLf _
                                & "   ,t.column_name" & vbCrLf _
                                & "   ,MIN(t.data_type) as data_type" & vbCrLf _
                                & "   ,MIN(t.is_null_nm) as is_null_nm" & vbCrLf _
                                & "   ,MIN(t.len_string) as len_string" & vbCrLf _
                                & "   ,MIN(t.len_all) as len_all" & vbCrLf _
                                & "   ,MIN(t.len_scale) as len_scale" & vbCrLf _
                                & " FROM  T_TABLEINFO as t" & vbCrLf

                        strSql = strSql _
                                & " WHERE t.matching_key = ? " & vbCrLf
                        strSql = strSql _
                                & " AND   t.server_name = ? " & vbCrLf
                        strSql = strSql _
                                & " AND   t.db_name     = ? " & vbCrLf
                        strSql = strSql _
                                & " GROUP BY t.relkind ,t.schema_name ,t.table_name ,t.column_name " & vbCrLf

                        ' Matching on all four keys means a column counts as present on B only
                        ' when relkind, schema, table and column name all agree; ordering by
                        ' table, column then position fixes the order in which missing columns
                        ' enter the list.
                        strSql = strSql _
                                & " ) as b" & vbCrLf _
                                & "    ON  a.relkind     = b.relkind" & vbCrLf _
                                & "    AND a.schema_name = b.schema_name" & vbCrLf _
                                & "    AND a.table_name  = b.table_name" & vbCrLf _
                                & "    AND a.column_name = b.column_name" & vbCrLf _
                                & " ORDER BY a.table_name ,a.column_name ,a.ordinal_position " & vbCrLf

                        '------------------------------------------------
                        ' デバック用にログ出力
                        '------------------------------------------------
                        If mbolDebugMode Then
                            ' The debug file keeps the line breaks; the command itself receives
                            ' the text with them turned into spaces on the next line.
                            Call pPutStringToFile(strSql, "sql_MDBGetTableInfo_01_", False)
                        End If

                        ' SQL実行
                        objCmd.CommandText = strSql.Replace(vbCrLf, " ")
                        objCmd.Parameters.Clear()
                        ' Same six positional values as in the table pass, side A first and side B
                        ' second.
                        objCmd.Parameters.AddWithValue("@matching_key_a", strMatchingKey)
                        objCmd.Parameters.AddWithValue("@server_name_a", infServer.strHostName)
                        objCmd.Parameters.AddWithValue("@db_name_a", infServer.strDbName)
                        objCmd.Parameters.AddWithValue("@matching_key_b", strMatchingKey)
                        objCmd.Parameters.AddWithValue("@server_name_b", infServer.strHostNameB)
                        objCmd.Parameters.AddWithValue("@db_name_b", infServer.strDbNameB)
                        myReader = objCmd.ExecuteReader()

                        ' 読込処理 (1行ずつ読込む)
                        If myReader.HasRows Then

                            Do While myReader.Read()

                                infMatchTable.strHostNameA = infServer.strHostName
                                infMatchTable.strDbNameA = infServer.strDbName
                                infMatchTable.strHostNameB = infServer.strHostNameB
                                infMatchTable.strDbNameB = infServer.strDbNameB

                                infMatchTable.strAliasNameA = infServer.strAliasNameA
                                infMatchTable.strAliasNameB = infServer.strAliasNameB

                                infMatchTable.strRelkind = pGetRelkindToFullName(pIn2String(myReader("relkind"), False, "", False))
                                infMatchTable.strSchemaName = pIn2String(myReader("schema_name"), False, "", False)
                                ' For a table missing on B the B side of the left join is empty,
                                ' which is why such rows must be filtered out below before the
                                ' field test.
                                infMatchTable.strTableNameA = pIn2String(myReader("table_nameA"), False, "", False)

                                infMatchTable.strTableNameB = pIn2String(myReader("table_nameB"), False, "", False)
                                infMatchTable.strFieldNameA = pIn2String(myReader("column_nameA"), False, "", False)
                                ' column_nameB is empty for a column that the left join found on A
                                ' only, and the test below reads its length to mark a field
                                ' mismatch.
                                infMatchTable.strFieldNameB = pIn2String(myReader("column_nameB"), False, "", False)

                                infMatchTable.strComment = "-"

                                infMatchTable.infA.strTypeNm = pIn2String(myReader("data_typeA"), False, "", False)

                                ' CInt narrows the result of pIn2Number to Integer, so a stored
                                ' length outside Integer range raises an overflow that the Catch
                                ' reports under step 030.
                                infMatchTable.infA.intCharacterLength = CInt(pIn2Number(myReader("len_stringA")))
                                infMatchTable.infA.intNumericPrecision = CInt(pIn2Number(myReader("len_allA")))
                                infMatchTable.infA.intNumericScale = CInt(pIn2Number(myReader("len_scaleA")))
                                infMatchTable.infA.strNullTypeNm = pIn2String(myReader("is_null_nmA"), False, "", False)

                                infMatchTable.infB.strTypeNm = pIn2String(myReader("data_typeB"), False, "", False)
                                infMatchTable.infB.intCharacterLength = CInt(pIn2Number(myReader("len_stringB")))
                                infMatchTable.infB.intNumericPrecision = CInt(pIn2Number(myReader("len_allB")))
                                infMatchTable.infB.intNumericScale = CInt(pIn2Number(myReader("len_scaleB")))
                                infMatchTable.infB.strNullTypeNm = pIn2String(myReader("is_null_nmB"), False, "", False)

                                ' ----------------------------
                                ' テーブル・フィールドどちらを利用したか
                                ' ----------------------------
                                bolExists = False

                                ' Linear search by table name alone: schema, relkind and server
                                ' are not compared, so a table-level entry with the same name from
                                ' any server index suppresses the column check, and the first hit
                                ' ends the search.
                                For intIdx2 As Integer = 0 To lstUnMatchTableOnly.Count - 1
                                    If infMatchTable.strTableNameA = lstUnMatchTableOnly(intIdx2).strTableNameA Then
                                        bolExists = True
                                        Exit For
                                    End If
                                Next

                                ' 既にテーブル単位の不一致記録している場合 フィールド判定は行わない
                                If bolExists Then
                                    ' Nop

                                Else
                                    ' フィールド
                                    If infMatchTable.strFieldNameB.Length = 0 Then

                                        ' フィールド不一致(存在しないデータ)
                                        infMatchTable.strUnMatchType = mMSG_UNMATCH_FIELD
                                        ' A column present on A but missing on B is recorded as a
                                        ' field mismatch with the direction label; columns that
                                        ' exist on both sides produce nothing in this pass and are
                                        ' left to the attribute step.
                                        infMatchTable.strComment = strUnMatchTypeNm

                                        ' 不一致フィールド
                                        lstUnMatchTable.Add(infMatchTable)

                                        ' 件数加算
                                        intCntMatchField = intCntMatchField + 1

                                    End If
                                End If

                            Loop 'Read()

                        End If

                        ' リーダーを閉じる
                        myReader.Close()

                    Next

                    ' ----------------------------------------------------------------------------
                    ' フィールド属性が異なるデータを LISTUP
                    ' ----------------------------------------------------------------------------
                    strFuncDiv = "040.フィールド属性不一致"

                    ' Runs once, after the column loop, with the server pair that loop's last pass
                    ' left in infServer. The inner join keeps only columns present on both sides,
                    ' each collapsed by MIN to one attribute set, ordered by table and then
                    ' ordinal position.
                    strSql = "SELECT "
                    strSql = strSql & " a.relkind      as relkind"
                    strSql = strSql & ",a.schema_name  as schema_name"
                    strSql = strSql & ",a.table_name   as table_nameA"
                    strSql = strSql & ",a.column_name  as column_nameA"
                    strSql = strSql & ",a.ordinal_position    as ordinal_positionA"
                    strSql = strSql & ",a.data_type    as data_typeA"
                    strSql = strSql & ",a.is_null_nm   as is_null_nmA"
                    strSql = strSql & ",a.len_string   as len_stringA"
                    strSql = strSql & ",a.len_all      as len_allA"
                    strSql = strSql & ",a.len_scale    as len_scaleA"
                    strSql = strSql & ",b.table_name   as table_nameB"
                    strSql = strSql & ",b.column_name  as column_nameB"
                    strSql = strSql & ",b.ordinal_position    as ordinal_positionB"
                    strSql = strSql & ",b.data_type    as data_typeB"
                    strSql = strSql & ",b.is_null_nm   as is_null_nmB"
                    strSql = strSql & ",b.len_string   as len_stringB"
                    strSql = strSql & ",b.len_all      as len_allB"
                    strSql = strSql & ",b.len_scale    as len_scaleB"
                    strSql = strSql & " FROM ("
                    strSql = strSql & " SELECT"
                    strSql = strSql & "    t.relkind" & vbCrLf _
                                & "   ,t.schema_name" & vbCrLf _
                                & "   ,t.table_name"
                    strSql = strSql & "   ,t.column_name"
                    strSql = strSql & "   ,MIN(t.ordinal_position) as ordinal_position "
                    strSql = strSql & "   ,MIN(t.data_type) as data_type "
                    strSql = strSql & "   ,MIN(t.is_null_nm) as is_null_nm "
                    strSql = strSql & "   ,MIN(t.len_string) as len_string "
                    strSql = strSql & "   ,MIN(t.len_all) as len_all "
                    strSql = strSql & "   ,MIN(t.len_scale) as len_scale "
                    strSql = strSql & " FROM  T_TABLEINFO as t"

                    strSql = strSql _
                                & " WHERE t.matching_key = ? "
                    strSql = strSql _
                                & " AND   t.server_name = ? "
                    strSql = strSql _
                                & " AND   t.db_name     = ? "
                    strSql = strSql _
                                & " GROUP BY t.relkind,t.schema_name,t.table_name,t.column_name "

                    strSql = strSql & " ) as a"
                    strSql = strSql & " INNER JOIN ("
                    strSql = strSql & " SELECT"
                    strSql = strSql & "    t.relkind" & vbCrLf _
                                & "   ,t.schema_name" & vbCrLf _
                                & "   ,t.table_name"
                    strSql = strSql & "   ,t.column_name"
                    strSql = strSql & "   ,MIN(t.ordinal_position) as ordinal_position "
                    strSql = strSql & "   ,MIN(t.data_type) as data_type "
                    strSql = strSql & "   ,MIN(t.is_null_nm) as is_null_nm "
                    strSql = strSql & "   ,MIN(t.len_string) as len_string "
                    strSql = strSql & "   ,MIN(t.len_all) as len_all "
                    strSql = strSql & "   ,MIN(t.len_scale) as len_scale "
                    strSql = strSql & " FROM  T_TABLEINFO as t"

                    strSql = strSql _
                                & " WHERE t.matching_key = ? "
                    strSql = strSql _
                                & " AND   t.server_name = ? "
                    strSql = strSql _
                                & " AND   t.db_name     = ? "
                    strSql = strSql _
                                & " GROUP BY t.relkind,t.schema_name,t.table_name,t.column_name "

                    strSql = strSql & " ) as b"
                    strSql = strSql & "    ON  a.relkind     = b.relkind" & vbCrLf _
                                    & "    AND a.schema_name = b.schema_name" & vbCrLf _
                                    & "    AND a.table_name  = b.table_name" & vbCrLf _
                                    & "    AND a.column_name = b.column_name" & vbCrLf

                    strSql = strSql _
                              & " ORDER BY a.table_name,a.ordinal_position,a.relkind,a.schema_name "

                    ' SQL実行
                    objCmd.CommandText = strSql
                    objCmd.Parameters.Clear()
                    objCmd.Parameters.AddWithValue("@matching_key_a", strMatchingKey)
                    ' These values come from infServer as the column loop left it, so only one
                    ' server pair is compared at attribute level.
                    objCmd.Parameters.AddWithValue("@server_name_a", infServer.strHostName)
                    objCmd.Parameters.AddWithValue("@db_name_a", infServer.strDbName)
                    objCmd.Parameters.AddWithValue("@matching_key_b", strMatchingKey)
                    objCmd.Parameters.AddWithValue("@server_name_b", infServer.strHostNameB)
                    objCmd.Parameters.AddWithValue("@db_name_b", infServer.strDbNameB)
                    myReader = objCmd.ExecuteReader()

                    ' 読込処理 (1行ずつ読込む)
                    If myReader.HasRows Then

                        Do While myReader.Read()

                            ' The flag and the label are reset for every row, so attributes found
                            ' differing on one column never carry over into the next column's
                            ' label.
                            bolUnmatchData = False

                            ' マッチング用判定キーの編集
                            strUnMatchTypeNm = ""

                            infMatchTable.strHostNameA = infServer.strHostName
                            infMatchTable.strDbNameA = infServer.strDbName
                            infMatchTable.strHostNameB = infServer.strHostNameB
                            infMatchTable.strDbNameB = infServer.strDbNameB

                            infMatchTable.strAliasNameA = infServer.strAliasNameA
                            infMatchTable.strAliasNameB = infServer.strAliasNameB

                            ' The relkind code is turned into its full name when read, as in the
                            ' two earlier passes.
                            infMatchTable.strRelkind = pGetRelkindToFullName(pIn2String(myReader("relkind"), False, "", False))
                            infMatchTable.strSchemaName = pIn2String(myReader("schema_name"), False, "", False)
                            infMatchTable.strTableNameA = pIn2String(myReader("table_nameA"), False, "", False)
                            infMatchTable.strTableNameB = pIn2String(myReader("table_nameB"), False, "", False)
                            infMatchTable.strFieldNameA = pIn2String(myReader("column_nameA"), False, "", False)
                            infMatchTable.strFieldNameB = pIn2String(myReader("column_nameB"), False, "", False)

                            infMatchTable.strComment = "-"

                            infMatchTable.infA.strTypeNm = pIn2String(myReader("data_typeA"), False, "", False)

                            infMatchTable.infA.intCharacterLength = CInt(pIn2Number(myReader("len_stringA")))
                            infMatchTable.infA.intNumericPrecision = CInt(pIn2Number(myReader("len_allA")))
                            infMatchTable.infA.intNumericScale = CInt(pIn2Number(myReader("len_scaleA")))
                            infMatchTable.infA.strNullTypeNm = pIn2String(myReader("is_null_nmA"), False, "", False)

                            infMatchTable.infB.strTypeNm = pIn2String(myReader("data_typeB"), False, "", False)
                            infMatchTable.infB.intCharacterLength = CInt(pIn2Number(myReader("len_stringB")))
                            infMatchTable.infB.intNumericPrecision = CInt(pIn2Number(myReader("len_allB")))
                            infMatchTable.infB.intNumericScale = CInt(pIn2Number(myReader("len_scaleB")))
                            infMatchTable.infB.strNullTypeNm = pIn2String(myReader("is_null_nmB"), False, "", False)


                            ' データタイプが異なる
                            If infMatchTable.infA.strTypeNm <> infMatchTable.infB.strTypeNm Then

                                ' Each differing attribute adds its name to strUnMatchTypeNm
                                ' through pAddString with " / " as separator, and the five checks
                                ' run in a fixed order: type, character length, precision, scale,
                                ' nullability.
                                strMsg = "Data_type"
                                pAddString(strMsg, strUnMatchTypeNm, True, False, " / ")

                                bolUnmatchData = True

                            End If

                            ' Data 長が異なる
                            If infMatchTable.infA.intCharacterLength <> infMatchTable.infB.intCharacterLength Then

                                strMsg = "CharacterLength"
                                pAddString(strMsg, strUnMatchTypeNm, True, False, " / ")

                                bolUnmatchData = True

                            End If

                            ' Data numeric が異なる
                            If infMatchTable.infA.intNumericPrecision <> infMatchTable.infB.intNumericPrecision Then

                                strMsg = "NumericPrecision"
                                pAddString(strMsg, strUnMatchTypeNm, True, False, " / ")

                                bolUnmatchData = True

                            End If

                            ' Data Scale が異なる
                            If infMatchTable.infA.intNumericScale <> infMatchTable.infB.intNumericScale Then

                                strMsg = "NumericScale"
                                pAddString(strMsg, strUnMatchTypeNm, True, False, " / ")

                                bolUnmatchData = True

                            End If

                            ' Data Null が異なる
                            If infMatchTable.infA.strNullTypeNm <> infMatchTable.infB.strNullTypeNm Then

                                strMsg = "NullType"
                                pAddString(strMsg, strUnMatchTypeNm, True, False, " / ")

                                bolUnmatchData = True

                            End If

                            ' Columns whose five attributes all agree are dropped here and never
                            ' reach the list or the counters.
                            If bolUnmatchData = False Then
                                Continue Do
                            End If

                            ' フィールド属性不一致
                            infMatchTable.strUnMatchType = mMSG_UNMATCH_TYPE

                            ' The comment wraps the collected attribute names, so a column
                            ' differing only in precision gets a label holding just
                            ' NumericPrecision, while one differing in type and nullability lists
                            ' Data_type before NullType.
                            infMatchTable.strComment = "Field : Attribute Mismatch [ " & strUnMatchTypeNm & "] "

                            lstUnMatchTable.Add(infMatchTable)

                            ' 件数加算
                            intCntMatchDataType = intCntMatchDataType + 1


                        Loop 'Read()

                    End If

                    ' リーダーを閉じる
                    myReader.Close()

                End If

                '------------------------------------
                '--------------------------------
                ' 出力
                '   3.テーブル存在なし
                '   4.フィールド存在なし
                '   5.フィールド属性不一致
                '--------------------------------
                If lstUnMatchTable.Count <> 0 Then

                    ' Output starts only after all comparison passes have finished, so the grid is
                    ' never left half-filled by a query that fails partway.
                    strFuncDiv = "060.取得したデータを出力"
                    ' Raised while rows are added; it is lowered after the Try block on success
                    ' and on failure alike.
                    mbolGridRead = True

                    For intIdx = 0 To lstUnMatchTable.Count - 1

                        ' Each finding gets a new row, and intRow is then taken as RowCount minus
                        ' one, the index that all cell writes below use.
                        objGrid.Rows.Add("ROW_" & Format(intRow, mFORMAT_NUM5))
                        intRow = objGrid.RowCount - 1

                        ' Attribute mismatches get no server colour; other findings are coloured
                        ' with the A label's colour when their A host equals the trimmed text of
                        ' txtNPGHostNameA, and with the B label's colour otherwise.
                        infMatchTable = lstUnMatchTable(intIdx)

                        ' Type  不一致
                        If infMatchTable.strUnMatchType = mMSG_UNMATCH_TYPE Then

                        ElseIf infMatchTable.strHostNameA = txtNPGHostNameA.Text.Trim Then
                            '------------------------------------------------
                            ' ログ表示
                            '------------------------------------------------
                            '------------------------------------
                            ' ServerA 色変
                            '------------------------------------
                            objGrid(COL_NO, intRow).Style.BackColor = lblServerA.BackColor
                            ' Only the number, comment, table type and schema cells are coloured,
                            ' so the server colour marks the row without hiding the pink attribute
                            ' highlights.
                            objGrid(COL_COMMENT, intRow).Style.BackColor = lblServerA.BackColor
                            objGrid(COL_TABLE_TYPE, intRow).Style.BackColor = lblServerA.BackColor
                            objGrid(COL_SCHEMA, intRow).Style.BackColor = lblServerA.BackColor

                        Else
                            '------------------------------------------------
                            ' ログ表示
                            '------------------------------------------------
                            '------------------------------------
                            ' ServerB 色変
                            '------------------------------------
                            objGrid(COL_NO, intRow).Style.BackColor = lblServerB.BackColor
                            objGrid(COL_COMMENT, intRow).Style.BackColor = lblServerB.BackColor
                            objGrid(COL_TABLE_TYPE, intRow).Style.BackColor = lblServerB.BackColor
                            objGrid(COL_SCHEMA, intRow).Style.BackColor = lblServerB.BackColor

                        End If

                        ' The number column shows the grid's row count after the add, with at
                        ' least three digits, so with 11 rows already present the new row shows
                        ' 012.
                        objGrid(COL_NO, intRow).Value = objGrid.RowCount.ToString("000")
                        objGrid(COL_TABLE_TYPE, intRow).Value = pGetRelkindToFullName(infMatchTable.strRelkind)
                        objGrid(COL_SCHEMA, intRow).Value = infMatchTable.strSchemaName

                        ' Every two-sided cell puts side A on the first line and side B on the
                        ' second, joined by a line break.
                        objGrid(COL_SERVER, intRow).Value = infMatchTable.strHostNameA & ":" & infMatchTable.strAliasNameA & vbCrLf _
                                                     & infMatchTable.strHostNameB & ":" & infMatchTable.strAliasNameB
                        objGrid(COL_DB_NAME, intRow).Value = infMatchTable.strDbNameA & vbCrLf _
                                                    & infMatchTable.strDbNameB
                        ' The B line of the table and field cells goes through pCnvSpace0, while
                        ' the A line is written as read.
                        objGrid(COL_TABLE_NAME, intRow).Value = infMatchTable.strTableNameA & vbCrLf _
                                                    & pCnvSpace0(infMatchTable.strTableNameB)
                        objGrid(COL_FIELD_NAME, intRow).Value = infMatchTable.strFieldNameA & vbCrLf _
                                                    & pCnvSpace0(infMatchTable.strFieldNameB)
                        objGrid(COL_COMMENT, intRow).Value = infMatchTable.strComment

                        objGrid(COL_DATA_TYPE, intRow).Value = infMatchTable.infA.strTypeNm & vbCrLf _
                                                    & pCnvSpace0(infMatchTable.infB.strTypeNm)
                        objGrid(COL_NULL, intRow).Value = infMatchTable.infA.strNullTypeNm & vbCrLf _
                                                    & pCnvSpace0(infMatchTable.infB.strNullTypeNm)

                        ' Numeric attributes are concatenated as text, so lengths 20 and 30 show
                        ' as 20 above 30, and the zero placeholders of a missing table show as 0
                        ' above 0.
                        objGrid(COL_LEN_STRING, intRow).Value = infMatchTable.infA.intCharacterLength & vbCrLf _
                                                                        & infMatchTable.infB.intCharacterLength
                        objGrid(COL_LEN_ALL, intRow).Value = infMatchTable.infA.intNumericPrecision & vbCrLf _
                                                                        & infMatchTable.infB.intNumericPrecision
                        objGrid(COL_LEN_SCALE, intRow).Value = infMatchTable.infA.intNumericScale & vbCrLf _
                                                                        & infMatchTable.infB.intNumericScale


                        ' Table 不一致
                        If infMatchTable.strUnMatchType = mMSG_UNMATCH_TABLE Then
                            ' テーブルは色変えしない

                            ' フィールド不一致
                        ElseIf infMatchTable.strUnMatchType = mMSG_UNMATCH_FIELD Then
                            ' フィールドは色変えしない
                        Else

                            ' For attribute mismatches each differing attribute cell is painted
                            ' LightPink and its match column gets pMSG_MARK_ON, using the same
                            ' comparisons as the attribute step, so the marks agree with the names
                            ' in the comment cell.
                            If infMatchTable.infA.strTypeNm <> infMatchTable.infB.strTypeNm Then
                                objGrid(COL_DATA_TYPE, intRow).Style.BackColor = Color.LightPink
                                objGrid(COL_DATA_TYPE_MATCH, intRow).Value = pMSG_MARK_ON
                            End If

                            If infMatchTable.infA.strNullTypeNm <> infMatchTable.infB.strNullTypeNm Then
                                objGrid(COL_NULL, intRow).Style.BackColor = Color.LightPink
                                objGrid(COL_NULL_MATCH, intRow).Value = pMSG_MARK_ON
                            End If

                            ' Data 長が異なる
                            If infMatchTable.infA.intCharacterLength <> infMatchTable.infB.intCharacterLength Then
                                objGrid(COL_LEN_STRING, intRow).Style.BackColor = Color.LightPink
                                objGrid(COL_LEN_STRING_MATCH, intRow).Value = pMSG_MARK_ON
                            End If

                            ' Data numeric が異なる
                            If infMatchTable.infA.intNumericPrecision <> infMatchTable.infB.intNumericPrecision Then
                                objGrid(COL_LEN_ALL, intRow).Style.BackColor = Color.LightPink
                                objGrid(COL_LEN_ALL_MATCH, intRow).Value = pMSG_MARK_ON
                            End If

                            ' Data Scale が異なる
                            If infMatchTable.infA.intNumericScale <> infMatchTable.infB.intNumericScale Then
                                objGrid(COL_LEN_SCALE, intRow).Style.BackColor = Color.LightPink
                                objGrid(COL_LEN_SCALE_MATCH, intRow).Value = pMSG_MARK_ON
                            End If

                        End If

                        ' Search key A joins host A, a tab, then schema, table and field with
                        ' hyphens; for host srv1, schema public, table orders and field id it
                        ' reads srv1, a tab, then public-orders-id.
                        strMsg = infMatchTable.strHostNameA
                        strMsg = strMsg & vbTab & infMatchTable.strSchemaName
                        strMsg = strMsg & "-" & infMatchTable.strTableNameA
                        strMsg = strMsg & "-" & infMatchTable.strFieldNameA

                        objGrid(COL_SEARCH_KEY_A, intRow).Value = strMsg

                        ' Search key B is the same without the field part, so every row of one
                        ' table shares it; both keys use host A, whichever side the finding
                        ' belongs to.
                        strMsg = infMatchTable.strHostNameA
                        strMsg = strMsg & vbTab & infMatchTable.strSchemaName
                        strMsg = strMsg & "-" & infMatchTable.strTableNameA
                        objGrid(COL_SEARCH_KEY_B, intRow).Value = strMsg

                    Next

                End If

                '------------------------------------------------
                ' 件数表示
                '------------------------------------------------
                txtUnMatchTable.Text = intCntMatchTable.ToString("0") & " "
                ' Counts are shown with a trailing space; a run with no server pair or no
                ' differences shows 0 in all three.
                txtUnMatchField.Text = intCntMatchField.ToString("0") & " "
                txtUnMatchDataType.Text = intCntMatchDataType.ToString("0") & " "

                ' The check is on the whole grid, so when bolClearGrid is False, rows kept from an
                ' earlier call make the result ok even if this call found nothing new; an empty
                ' grid shows the All Match message and returns failed.
                If objGrid.Rows.Count = 0 Then

                    strErrMsg = " All Match "
                    MessageBox.Show(Me, strErrMsg, "Confirm",
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)

                Else
                    '------------------------------------------------
                    ' 戻り値を設定
                    '------------------------------------------------
                    MDBMatchingList = eRetCode.ok

                End If


            Catch ex As Exception
                ' The message names the step from strFuncDiv and the exception text; the log copy
                ' has its line breaks removed so the entry is a single line.
                strErrMsg = "An error occurred in MDBGetTableInfo"
                strErrMsg = strErrMsg & vbCrLf & " " & strFuncDiv
                strErrMsg = strErrMsg & vbCrLf & " " & ex.Message
                MessageBox.Show(Me, strErrMsg, "Check", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                AddLog(strErrMsg.Replace(vbCrLf, ""), True, True, True)

            Finally
                '************************************************
                ' MDBクローズ
                '************************************************
                objCmd.Dispose()
                ' The connection opened by MDBConnect is closed and disposed here whether the
                ' queries succeed or throw, so each call must open it again through MDBConnect.
                mMDBConn.Close()
                mMDBConn.Dispose()

            End Try

        End If

        '************************************************
        ' Grid 読込モードオフ
        '************************************************
        mbolGridRead = False


    End Function


End Class
