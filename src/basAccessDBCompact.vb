''' <summary>
''' Compacts an Access MDB file through the JRO Jet engine, keeping a copy in a BackUp_MDB folder
''' under the application settings path, and prunes old copies from that folder. pGetPathBackUpMDB
''' supplies that folder, creating it if needed, to both the compaction and the cleanup routine.
''' pCompactDatabase40 copies the source there, compacts into a temporary file beside the source,
''' checks that the result holds tables, then swaps it in for the source.
''' pDelMDBBackUpFolderMDBFiles deletes backups created before a day-count cutoff.
''' </summary>
Module basAccessDBCompact
    '圧縮用バックアップフォルダの取得
    Public Function pGetPathBackUpMDB() As String
        Dim strRet As String = ""
        strRet = pAdd_PathFileNet(pGetPathAppSetting(), "BackUp_MDB")
        ' Creating the folder on every call lets callers write into the returned path straight
        ' away.
        pCreateFolder(strRet)
        Return strRet
    End Function
    'pCompactDatabase40でファイルを最適化する処理
    '   Microsoft Jet Engine Object(MSJET.OCX)を使用するので
    '   Microsoft Jet Engine Object(MSJET.OCX)を設定した場所にコピーする必要があります.
    '引数　strFileMDB:MDBファイルパス
    '引数　bolBackYMD：ファイル最適化時にバックアップファイルに日付を付与する
    '作成日 2005/07/14
    Public Function pCompactDatabase40( _
                           ByVal strFileMDB As String, _
                           Optional ByVal bolBackYMD As Boolean = False, _
                           Optional ByVal bolMsg As Boolean = True, _
                           Optional ByRef rMsgErr As String = "" _
                           ,
                           Optional ByVal bolBackUpFile As Boolean = False _
                           ) As eRetCode
        Dim objDB As New JRO.JetEngine
        Dim pSource, pTemp, pBackup As String
        Dim pConnectionObj As System.Data.OleDb.OleDbConnection = Nothing
        Dim pTables As DataTable = Nothing
        Dim intTableCount As Integer = 0
        Dim bolExistsData As Boolean = False

        ' The result stays failed unless the full replace sequence reaches the assignment to ok,
        ' so every early exit reports failure.
        pCompactDatabase40 = eRetCode.failed

        pSource = strFileMDB
        ' The work file sits in the source's own directory, named as the full source path plus
        ' ".temp." plus whatever pGetFileName2ExtendName returns for that path.
        pTemp = pSource & ".temp." & pGetFileName2ExtendName(pSource) ' 作業用
        pBackup = pAdd_PathFileNet(pGetPathBackUpMDB(), System.IO.Path.GetFileName(pSource) & ".backup")
        ' もしPCにtempファイルあればエラーになるので一度強制的に削除
        pFileDelete(pBackup, "")
        pFileDelete(pTemp, "")

        pDoevents()
        rMsgErr = ""

        'MDBファイルの最適化を実行
        '1.バックアップファイルをバックアップディレクトリ下に複写
        '2.複写元ファイル（バックアップ元ファイル）と同じディレクトリに一時ファイルを作成
        '3.一時ファイルのRelick処理
        '4.複写元ファイル（バックアップ元ファイル）を削除
        '5.一時ファイルのファイル名をバックアップ元ファイル名に変更


        'バックアップファイル作成
        If bolBackYMD = False Then
            '変更なし（一つ前のバックアップファイルは強制的に上書きされる）
        Else
            ' For example, data.mdb gives data.mdb.backup_yyyyMMdd, so each day keeps its own
            ' copy.
            pBackup = pBackup & "_" & Now.ToString("yyyyMMdd")
        End If

        ' An existing backup is reused rather than copied again, which only happens for a dated
        ' name already made earlier the same day.
        pRetVal = pChk_File(pBackup)
        If pRetVal = eRetCode.ok Then
        Else
            pRetVal = pFileCopy(pSource, pBackup, True)
        End If

        If pRetVal = eRetCode.failed Then
            rMsgErr = "ファイル最適化に失敗しました."
            rMsgErr = rMsgErr & vbCrLf & "ファイルバックアップできませんでした."
            If bolMsg = True Then
                MsgBox(rMsgErr, MsgBoxStyle.Critical, "確認")
            End If
            Exit Function
        End If

        Try
            '最適化処理の実行
            objDB.CompactDatabase( _
             "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFileMDB, _
             "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & pTemp)

            ' Relick処理
            pRetVal = pChk_File(pTemp)
            If pRetVal = eRetCode.failed Then
                rMsgErr = "ファイル最適化に失敗しました."
                rMsgErr = rMsgErr & vbCrLf & "作業用MDBファイルが作成できませんでした."
                If bolMsg = True Then
                    MsgBox(rMsgErr, MsgBoxStyle.Critical, "確認")
                End If
            Else

                ' The compacted file is opened over OLE DB only to check that it still holds data
                ' before it replaces the source.
                pRetVal = pOLEDBConnectDB(pTemp, pConnectionObj, "", "", True, "")
                If pRetVal = eRetCode.failed Then
                    GoTo pExit
                End If

                Try
                    ' The restriction array limits the schema rows to user tables, excluding
                    ' system tables and views.
                    pTables = pConnectionObj.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
                    intTableCount = pTables.Rows.Count
                    If intTableCount > 0 Then bolExistsData = True
                Catch ex As Exception
                    rMsgErr = "ファイル最適化に失敗しました."
                    rMsgErr = rMsgErr & vbCrLf & " " & ex.Message()
                    rMsgErr = rMsgErr & vbCrLf & "のエラーがありました."
                    If bolMsg = True Then
                        MsgBox(rMsgErr, MsgBoxStyle.Critical, "確認")
                    End If
                Finally
                    If pTables IsNot Nothing Then
                        pTables.Dispose()
                    End If
                End Try

                ' The connection is closed before the file operations below, which need the work
                ' file released.
                pRetVal = pOLEDBDisConnectDB(pConnectionObj)

                ' When no user table was found, the source is left untouched and the result
                ' remains failed.
                If bolExistsData = True Then
                    '削除処理
                    pRetVal = pFileDelete(pSource, "")
                    If pRetVal = eRetCode.failed Then
                        rMsgErr = "ファイル最適化に失敗しました."
                        rMsgErr = rMsgErr & vbCrLf & "最適化ファイルを削除できませんでした."
                        If bolMsg = True Then
                            MsgBox(rMsgErr, MsgBoxStyle.Critical, "確認")
                        End If
                        Exit Function
                    End If
                    '作業用ファイル複写
                    pRetVal = pFileCopy(pTemp, pSource, True)
                    If pRetVal = eRetCode.failed Then
                        rMsgErr = "ファイル最適化に失敗しました."
                        rMsgErr = rMsgErr & vbCrLf & "作業用ファイルの複写に失敗しました."
                        If bolMsg = True Then
                            MsgBox(rMsgErr, MsgBoxStyle.Critical, "確認")
                        End If
                        Exit Function
                    End If
                    '作業用ファイルの削除
                    pRetVal = pFileDelete(pTemp, "")
                    ' With bolBackUpFile True the backup stays in the backup folder; otherwise it
                    ' is removed once the source has been replaced.
                    If bolBackUpFile = True Then
                    Else
                        pRetVal = pFileDelete(pBackup, "")
                    End If
                    pCompactDatabase40 = eRetCode.ok

                End If


            End If

        Catch ex As Exception
            rMsgErr = "ファイル最適化に失敗しました."
            rMsgErr = rMsgErr & vbCrLf & " " & ex.Message()
            rMsgErr = rMsgErr & vbCrLf & "のエラーがありました."
            If bolMsg = True Then
                MsgBox(rMsgErr, MsgBoxStyle.Critical, "確認")
            End If
            pCompactDatabase40 = eRetCode.failed
        Finally
            objDB = Nothing
        End Try
pExit:
    End Function
    '指定日以前のファイルを削除
    '既定90日
    Public Sub pDelMDBBackUpFolderMDBFiles(Optional ByVal intDayNum As Integer = 0)
        Dim pFolder As String = pGetPathBackUpMDB()
        Dim pFiles1() As String = Nothing
        Dim pinfFile1 As pinfFile = Nothing
        Dim i As Integer = 0
        ' Zero, the default, means 90 days; intDayNum 30 sets the cutoff to 30 days before now.
        If intDayNum = 0 Then
            intDayNum = 90
        End If
        Dim dateCreate As Date = DateAdd(DateInterval.Day, intDayNum * -1, Now)

        pCreateFolder(pFolder)
        Try
            ' pCompactDatabase40 names its backups (file name).backup, with _yyyyMMdd after it when dated.
            pFiles1 = System.IO.Directory.GetFiles(pFolder, "*.backup*", System.IO.SearchOption.TopDirectoryOnly)
            ' An empty folder leaves the Try block without looping.
            If pFiles1.Length = 0 Then Exit Try
            For i = 0 To pFiles1.Length - 1
                pinfFile1 = pGetFileInfo(pFiles1(i), False, False)
                ' Files created after the cutoff are kept; those created at or before it are
                ' deleted.
                If pinfFile1.DateCreate > dateCreate Then Continue For
                pFileDelete(pFiles1(i), "")
            Next
        Catch ex As Exception

        End Try
    End Sub

End Module
