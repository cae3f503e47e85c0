' Handles the main form's events for comparing two database servers, A and B. Each side has host,
' port, user, password and database boxes. The connect handlers validate a side with ChkDbSetting,
' try NPGDbConnection, and on success disable that side's panel and show its label. The Check
' button appears only once both labels are visible, so both sides must connect before a check.
' Shared fields steer the handlers: mbolServerASelect says which side the DB list and connect
' helpers act on, mbolEvents blocks a second long task while one runs, and mbolNextConnect tells
' the connect-all handler whether to go on to B.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " SERVER A and B "
    Private Sub cmdCopyBtoA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyBtoA.Click
        '-------------------------------------------------------------------------------
        ' 機能      : Server A へ Server B設定をコピーする
        '-------------------------------------------------------------------------------

        Dim sMsg As String
        Dim intRetVal As MsgBoxResult = MsgBoxResult.No

        '======================================
        'メッセージ　( Server A へ Server B設定をコピーしますか? yes , No )
        sMsg = "Copy B to A"

        'メッセージ表示
        If txtNPGPortB.Text.Trim().Length = 0 Then
            ' An empty port on B skips the question and copies at once, so empty values can
            ' overwrite A without confirmation.
            intRetVal = MsgBoxResult.Yes

        Else
            ' MessageBox.Show returns a DialogResult, and it can be compared with MsgBoxResult
            ' because both enums give Yes the value 6 and No the value 7.
            intRetVal = MessageBox.Show(Me, sMsg, "confirm",
                                  MessageBoxButtons.YesNo,
                                  MessageBoxIcon.Question)
        End If

        ' Anything but No continues, which here means Yes. The host name is not copied, so each
        ' side keeps its own host and only the port, user, password and database move across.
        If intRetVal <> MsgBoxResult.No Then

            'ServerA へセット
            txtNPGPortA.Text = txtNPGPortB.Text.Trim()
            txtNPGUserNameA.Text = txtNPGUserNameB.Text.Trim()
            txtNPGPasswordA.Text = txtNPGPasswordB.Text.Trim()
            txtNPGDbNameA.Text = txtNPGDbNameB.Text.Trim()

        End If
        '======================================

        '入力モード解除
        txtNPGHostNameA.Focus()

    End Sub

    Private Sub cmdCopyAtoB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyAtoB.Click
        '-------------------------------------------------------------------------------
        ' 機能      : Server B へ Server A設定をコピーする
        '-------------------------------------------------------------------------------

        Dim sMsg As String
        Dim intRetVal As MsgBoxResult = MsgBoxResult.No

        '======================================
        'メッセージ　( Server B へ Server A設定をコピーしますか? yes , No )
        sMsg = "Copy A to B"

        'メッセージ表示
        If txtNPGUserNameA.Text.Trim().Length = 0 Then
            ' In this direction the skip test looks at A's user name instead of a port; when that
            ' is empty the copy runs without asking.
            intRetVal = MsgBoxResult.Yes

        Else
            intRetVal = MessageBox.Show(Me, sMsg, "confirm",
                                  MessageBoxButtons.YesNo,
                                  MessageBoxIcon.Question)
        End If

        ' As in the other direction, the host boxes are left alone and only the other four fields
        ' are copied.
        If intRetVal <> MsgBoxResult.No Then

            'ServerB へセット
            txtNPGPortB.Text = txtNPGPortA.Text.Trim()
            txtNPGUserNameB.Text = txtNPGUserNameA.Text.Trim()
            txtNPGPasswordB.Text = txtNPGPasswordA.Text.Trim()
            txtNPGDbNameB.Text = txtNPGDbNameA.Text.Trim()

        End If
        '======================================

        '入力モード解除
        txtNPGHostNameB.Focus()

    End Sub
#End Region

#Region " SERVER A "

    Private Sub cmdNPGConnectA_Click(sender As Object, e As EventArgs) Handles cmdNPGConnectA.Click

        ' Marks A as the target for ChkDbSetting and NPGDbConnection, which both take this flag to
        ' pick which side's boxes to use.
        mbolServerASelect = True
        ' Re-enables the panel and hides the label before trying, so a failed attempt leaves A
        ' editable and shown as not connected.
        panServerA.Enabled = True
        lblServerA.Visible = Not (panServerA.Enabled)
        ' Check stays hidden while a connection is attempted; it is shown again below only if both
        ' labels end up visible.
        cmdCheck.Visible = False

        '処理中メッセージ
        Call MessageOn(True, "ServerA . Connecting...")

        'DB Setting empty Check
        pRetVal = ChkDbSetting(mbolServerASelect)
        ' A failed field check falls through with the panel still enabled, so the label stays
        ' hidden and mbolNextConnect ends up False.
        If pRetVal = eRetCode.failed Then
        Else

            'Connect DB
            pRetVal = NPGDbConnection(mbolServerASelect, True)
            If pRetVal = eRetCode.failed Then
                panServerA.Enabled = True
            Else
                ' A disabled panel is the only record of a successful connection here; the label
                ' and mbolNextConnect below are both worked out from it.
                panServerA.Enabled = False
            End If
        End If

        'Server Conecct Flag Check
        lblServerA.Visible = Not (panServerA.Enabled)
        ' cmdNPGConnectAll_Click reads this to decide whether to go on and connect B.
        mbolNextConnect = Not (panServerA.Enabled)

        'Server Conecct Flag Check
        If lblServerA.Visible And lblServerB.Visible Then
            ' Both sides connected means both labels are visible, and only then is a check
            ' allowed.
            cmdCheck.Visible = True
        Else
            cmdCheck.Visible = False
        End If

        '処理中メッセージ
        Call MessageOn(False, "ServerA . Connecting...")


    End Sub

    Private Sub cmdNPGClearA_Click(sender As Object, e As EventArgs) Handles cmdNPGClearA.Click

        Dim strMsg As String = ""
        Dim intRetclick As MsgBoxResult = MsgBoxResult.No

        ' Becomes True when there is nothing to lose (all fields empty) or when the user confirms,
        ' and only then are the boxes cleared.
        Dim bolChkSetting As Boolean = False

        '既存設定チェック

        If _
            txtNPGHostNameA.Text.Trim.Length = 0 And
            txtNPGPortA.Text.Trim.Length = 0 And
            txtNPGUserNameA.Text.Trim.Length = 0 And
            txtNPGPasswordA.Text.Trim.Length = 0 And
            txtNPGDbNameA.Text.Trim.Length = 0 Then

            ' All five fields already empty, so clearing needs no confirmation.
            bolChkSetting = True

        Else
            strMsg = "SERVER A Clear"
            intRetclick = MessageBox.Show(Me, strMsg, "confirm",
                                  MessageBoxButtons.YesNo,
                                  MessageBoxIcon.Question)

            ' Any reply other than No clears the fields; No keeps them.
            If intRetclick <> MsgBoxResult.No Then
                bolChkSetting = True
            End If

        End If
        '======================================

        If bolChkSetting = True Then
            '設定クリア
            txtNPGHostNameA.Text = ""
            txtNPGPortA.Text = ""
            txtNPGUserNameA.Text = ""
            txtNPGPasswordA.Text = ""
            txtNPGDbNameA.Text = ""
        End If

        'Prompt
        txtNPGHostNameA.Focus()

    End Sub

    Private Sub cmdNPGOpenDBlistA_Click(sender As Object, e As EventArgs) Handles cmdNPGOpenDBlistA.Click
        '-------------------------------------------------------------------------------
        ' 機能説明  : [SCB101P] DB List の表示
        '-------------------------------------------------------------------------------

        panDBList.Visible = Not (panDBList.Visible)

        ' Set before the visibility test, so even a click that hides the list still makes A the
        ' target of the next double-click.
        mbolServerASelect = True


        ' The button toggles the list, so a click while it is shown only hides it.
        If Not (panDBList.Visible) Then
            Exit Sub
        End If

        '位置セット
        panDBList.BringToFront()
        ' Lines the list up with the top of the server A panel.
        panDBList.Top = panServerA.Top
        ' The list is placed one interval to the right of the server A panel.
        panDBList.Left = panServerA.Left + panServerA.Width + mINT_INTERVAL

        'lstDB へフォーカス
        lstDB.Focus()

    End Sub

    Private Sub cmdNPGOpenDBlistB_Click(sender As Object, e As EventArgs) Handles cmdNPGOpenDBlistB.Click
        '-------------------------------------------------------------------------------
        ' 機能説明  : [SCB101P] DB List の表示
        '-------------------------------------------------------------------------------

        panDBList.Visible = Not (panDBList.Visible)

        ' Makes B the target of the DB list's double-click, which then fills and connects B's
        ' boxes.
        mbolServerASelect = False

        If Not (panDBList.Visible) Then
            Exit Sub
        End If

        '位置セット
        panDBList.BringToFront()
        panDBList.Top = panServerB.Top
        panDBList.Left = panServerB.Left + panServerB.Width + mINT_INTERVAL

        'lstDB へフォーカス
        lstDB.Focus()

    End Sub

#End Region

#Region " SERVER B "

    Private Sub cmdNPGConnectB_Click(sender As Object, e As EventArgs) Handles cmdNPGConnectB.Click

        ' Unlike the A handler, this one never sets mbolNextConnect, because connect-all does
        ' nothing after B.
        mbolServerASelect = False
        panServerB.Enabled = True
        cmdCheck.Visible = False

        '処理中メッセージ
        Call MessageOn(True, "ServerB . Connecting...")


        ' The panel was just enabled, so this hides B's label for the length of the attempt.
        lblServerB.Visible = Not (panServerB.Enabled)

        'DB Setting empty Check
        pRetVal = ChkDbSetting(mbolServerASelect)
        If pRetVal = eRetCode.failed Then
        Else

            'Connect DB
            pRetVal = NPGDbConnection(mbolServerASelect, True)
            If pRetVal = eRetCode.failed Then
                panServerB.Enabled = True
            Else
                ' Disabling the panel marks B as connected; the label below follows from it.
                panServerB.Enabled = False
            End If

        End If

        'Server Conecct Flag Check
        lblServerB.Visible = Not (panServerB.Enabled)


        'Server Conecct Flag Check
        If lblServerA.Visible And lblServerB.Visible Then
            cmdCheck.Visible = True
        Else
            cmdCheck.Visible = False
        End If

        '処理中メッセージ
        Call MessageOn(False, "Serverb. Connecting...")

    End Sub

    Private Sub cmdNPGClearB_Click(sender As Object, e As EventArgs) Handles cmdNPGClearB.Click

        Dim strMsg As String = ""
        Dim intRetclick As MsgBoxResult = MsgBoxResult.No

        Dim bolChkSetting As Boolean = False

        '既存設定チェック

        If _
            txtNPGHostNameB.Text.Trim.Length = 0 And
            txtNPGPortB.Text.Trim.Length = 0 And
            txtNPGUserNameB.Text.Trim.Length = 0 And
            txtNPGPasswordB.Text.Trim.Length = 0 And
            txtNPGDbNameB.Text.Trim.Length = 0 Then

            ' Nothing is in B's boxes, so they are cleared without asking.
            bolChkSetting = True

        Else
            strMsg = "SERVER B Clear"
            intRetclick = MessageBox.Show(Me, strMsg, "confirm",
                                  MessageBoxButtons.YesNo,
                                  MessageBoxIcon.Question)

            ' Any reply other than No clears B's five fields.
            If intRetclick <> MsgBoxResult.No Then
                bolChkSetting = True
            End If

        End If
        '======================================

        If bolChkSetting = True Then
            '設定クリア
            txtNPGHostNameB.Text = ""
            txtNPGPortB.Text = ""
            txtNPGUserNameB.Text = ""
            txtNPGPasswordB.Text = ""
            txtNPGDbNameB.Text = ""
        End If

        'Prompt
        txtNPGHostNameB.Focus()

    End Sub
#End Region


    ''' <summary>
    ''' Connects A and then B through their own click handlers, stopping after A if A fails.
    ''' </summary>
    Private Sub cmdNPGConnectAll_Click(sender As Object, e As EventArgs) Handles cmdNPGConnectAll.Click
        '--------------------------------------------------------------------------------
        ' 機能      : Server A & B Connect
        '--------------------------------------------------------------------------------

        mbolNextConnect = True

        'DBlist Hidden
        panDBList.Visible = False
        ' Hides the overlay panels so they do not cover the server panels while connecting.
        panLog.Visible = False
        panMatching.Visible = False

        'Server A 
        cmdNPGConnectA_Click(sender, e)

        ' The A handler set mbolNextConnect False when A is still enabled, meaning not connected,
        ' so B is not attempted.
        If mbolNextConnect = False Then Exit Sub

        'Server B 
        cmdNPGConnectB_Click(sender, e)

        ' Resets the flag so it carries no value into a later run.
        mbolNextConnect = False

    End Sub

    Private Sub cmdCheck_Click(sender As Object, e As EventArgs) Handles cmdCheck.Click
        '--------------------------------------------------------------------------------
        ' 機能      : Start Check
        '--------------------------------------------------------------------------------

        If mbolEvents Then Exit Sub
        ' Held until the end of the handler, so Check, Check Data, Excel, Report and Table Info
        ' clicks made meanwhile are ignored.
        mbolEvents = True

        '処理中メッセージ
        Call MessageOn(True, "Checking ...")

        ' Clears the result grid first, so results from an earlier check do not stay on screen if
        ' this run stops early.
        Call GridIni()

        panDBList.Visible = False
        panMatching.Visible = False

        Dim strMsgTitle As String
        Dim intRetVal As MsgBoxResult

        'DB setting Check
        pRetVal = ChkDbSettingSame()
        ' ChkDbSettingSame fails when A and B hold the same settings, and in that case nothing is
        ' checked.
        If pRetVal <> eRetCode.failed Then

            Dim strDbA As String
            Dim strDbB As String
            ' Database names are compared in lower case, so "Sales" and "sales" count as the same
            ' and get the plain confirmation.
            strDbA = txtNPGDbNameA.Text.Trim.ToLower
            strDbB = txtNPGDbNameB.Text.Trim.ToLower

            'DB 比較チェック
            strMsgTitle = ""
            intRetVal = MsgBoxResult.No

            Dim strMatchingKey As String = ""

            '同一チェック
            If strDbA = strDbB Then
                '同一の場合

                strMsgTitle = "Check Start"

                'メッセージ表示 Y N
                intRetVal = MessageBox.Show(Me, strMsgTitle, "confirm",
                                          MessageBoxButtons.YesNo,
                                          MessageBoxIcon.Question)
            Else
                '異なる場合

                strMsgTitle = "UnMacth DbName A / B"

                ' Different database names are still allowed; the user only gets a warning in the
                ' confirmation text.
                strMsgTitle = strMsgTitle & vbCrLf & "- Ready to Start?"

                'メッセージ表示 Y N
                intRetVal = MessageBox.Show(Me, strMsgTitle, "confirm",
                                          MessageBoxButtons.YesNo,
                                          MessageBoxIcon.Question)
            End If
            ' Any reply other than No starts the check.
            If intRetVal <> MsgBoxResult.No Then

                'キー情報取得　メッセージ
                MessageOn(True, "Get Table Info ...")

                ' Closes any open table-fields window before the new key is made, so it does not
                ' keep showing tables for an older key; any error while closing is ignored.
                Try
                    Dim bolF_Form As Boolean = False
                    Dim objFrm As Form = Nothing

                    ' Forms are found by name, compared in lower case.
                    For Each f As Form In Application.OpenForms
                        If f.Name.ToLower = "frmtablefields" Then
                            bolF_Form = True
                            objFrm = f
                            Exit For
                        End If
                    Next
                    If bolF_Form = True Then
                        objFrm.Close()
                        objFrm.Dispose()
                    End If
                Catch ex As Exception

                End Try

                ' NPGTableInfo sets the new matching key, which MDBMatchingList then lists.
                pRetVal = NPGTableInfo(strMatchingKey)

                ' The matching list and log clean-up run only when table info was read without
                ' failure.
                If pRetVal <> eRetCode.failed Then

                    'チェック中
                    Call MessageOn(True, "Check Matching ...")

                    ' Lists the matches for the key NPGTableInfo just produced; the second
                    ' argument is True here and False in cmdReportAll_Click.
                    pRetVal = MDBMatchingList(strMatchingKey, True)

                    'チェック中
                    Call MessageOn(True, "Delete Log File ...")

                    'Del Log Info
                    Call basComm.pDelFileLog("", "", -90)

                End If
            End If
        End If

        '処理中メッセージ
        Call MessageOn(False, "Serverb. Connecting...")

        mbolEvents = False

    End Sub

    Private Sub cmdCheckData_Click(sender As Object, e As EventArgs) Handles cmdCheckData.Click

        If mbolEvents Then
            Exit Sub
        End If
        ' Guarded like cmdCheck_Click, so this handler does not run while another long task holds
        ' the flag.
        mbolEvents = True

        panDBList.Visible = False
        panLog.Visible = False

        'PANEL VISIBLE
        panMatching.Visible = Not (panMatching.Visible)
        Call pDoevents()

        ' The button toggles the matching panel, and table info is loaded only when the click
        ' makes the panel visible.
        If panMatching.Visible Then

            'キー情報取得　メッセージ
            MessageOn(True, "Get Table Info ...")

            ' The result is stored in pRetVal but not checked here.
            pRetVal = MDBGetTableInfo()

        End If

        '処理中メッセージ
        Call MessageOn(False, "Serverb. Connecting...")

        mbolEvents = False

    End Sub

    Private Sub cmdMDB_Click(sender As Object, e As EventArgs) Handles cmdMDB.Click

        'MDB File 啓開
        Dim strPath As String
        strPath = basFile.pGetPathAppSetting()
        ' The file name mFILE_MDB is joined to the folder returned by the application-settings
        ' path helper.
        Dim strFULLPATH As String = basFile.pAdd_PathFileNet(strPath, mFILE_MDB)

        pRetVal = basFile.pChk_File(strFULLPATH)
        ' If pChk_File reports failure the handler just returns, with no message from this code.
        If pRetVal = basComm.eRetCode.failed Then Exit Sub

        Call basFile.pOpenExplorer(strFULLPATH)

    End Sub

    Private Sub cmdTableInfo_Click(sender As Object, e As EventArgs) Handles cmdTableInfo.Click

        If mbolEvents Then
            Exit Sub
        End If
        mbolEvents = True

        ' Without a matching key there is nothing to show, so the flag is cleared again before
        ' leaving.
        If txtMATCHING_KEY.Text.Trim.Length = 0 Then
            mbolEvents = False
            Exit Sub
        End If

        Dim objFrm As frmTableFields
        Dim bolF_Form As Boolean = False

        ' Only notes whether a table-fields window is already open; the instance itself comes from
        ' My.Forms below.
        For Each f As Form In Application.OpenForms
            If f.Name.ToLower = "frmtablefields" Then
                bolF_Form = True
                Exit For
            End If
        Next

        ' My.Forms gives the default instance, creating a new one if none exists, so objFrm is set
        ' in both cases.
        objFrm = My.Forms.frmTableFields
        ' Flags read by the table-fields side; pbolOpenFrmTableFields also lets objGrid_RowEnter
        ' select rows in that window.
        pbolOpenFrmTableFields = True
        pbolClearCombBox = True
        ' The server and database names are shown with one leading space, for example host "db1"
        ' appears as " db1".
        objFrm.txtServerNmA.Text = " " & txtNPGHostNameA.Text
        objFrm.txtServerNmB.Text = " " & txtNPGHostNameB.Text
        objFrm.txtDbNmA.Text = " " & txtNPGDbNameA.Text
        objFrm.txtDbNmB.Text = " " & txtNPGDbNameB.Text
        objFrm.txtMATCHING_KEY.Text = txtMATCHING_KEY.Text.Trim

        '画面開く
        If bolF_Form = False Then
            ' A new window loads its data as it opens; a window already open is refreshed through
            ' pCmdGetTableInfo_Click instead.
            objFrm.Show()
        Else
            objFrm.pCmdGetTableInfo_Click(sender, e)
        End If

        objFrm.Focus()

        mbolEvents = False

    End Sub

    Private Sub cmdDisConnect_Click(sender As Object, e As EventArgs) Handles cmdDisConnect.Click

        ' Hiding both labels takes the form back to the not-connected state, and Check is hidden
        ' with them; the text boxes keep their values.
        lblServerA.Visible = False
        lblServerB.Visible = False
        cmdCheck.Visible = False
        panDBList.Visible = False

        panLog.Visible = False
        panMatching.Visible = False

        ' Both panels become editable again, so either side can be changed and reconnected.
        panServerA.Enabled = True
        panServerB.Enabled = True

        'Grid初期化
        Call GridIni()

        txtNPGDbNameA.Focus()

    End Sub

    Private Sub cmdExcel_Click(sender As Object, e As EventArgs) Handles cmdExcel.Click

        If mbolEvents Then Exit Sub
        mbolEvents = True

        ' Export runs only when the grid has rows; with none, the handler only clears the message.
        If objGrid.RowCount <> 0 Then
            'キー情報取得　メッセージ
            MessageOn(True, "Put Excel ...")
            pRetVal = PutExcel()
        End If

        '処理中メッセージ
        Call MessageOn(False, "Serverb. Connecting...")

        mbolEvents = False
    End Sub

    Private Sub cmdMin_Click(sender As Object, e As EventArgs) Handles cmdMin.Click
        ' The compact size is the one Resize falls back to below the minimum.
        Me.Width = mFORM_MIN_W + mINT_INTERVAL
        ' Each dimension is its minimum plus one interval.
        Me.Height = mFORM_MIN_H + mINT_INTERVAL
    End Sub

    Private Sub chkViewTableInfo_CheckedChanged(sender As Object, e As EventArgs) Handles chkViewTableInfo.CheckedChanged
        If chkViewTableInfo.Checked Then
            chkViewTableInfo.BackColor = Color.LightGreen
        Else
            ' Unchecked, the box takes the matching panel's background colour so it blends in
            ' again.
            chkViewTableInfo.BackColor = panMatching.BackColor
        End If
    End Sub

    Private Sub cmdReport_Click(sender As Object, e As EventArgs) Handles cmdReport.Click

        If mbolEvents Then
            Exit Sub
        End If

        ' The flag is set only when there is a key, so an empty key exits without ever setting it.
        If txtMATCHING_KEY.Text.Trim.Length <> 0 Then
            mbolEvents = True

            '処理中メッセージ
            Call MessageOn(True, "Check Matching ...")

            pRetVal = MDBMatchingList(txtMATCHING_KEY.Text.Trim, True)
            ' On success the matching panel is hidden, so the grid results can be seen.
            If pRetVal <> eRetCode.failed Then

                panMatching.Visible = False

                If chkViewTableInfo.Checked = True Then
                    'Table Fields
                    mbolEvents = False
                    ' The flag was just cleared because cmdTableInfo_Click exits when it is set;
                    ' it is set again right after so the rest of this handler stays guarded.
                    cmdTableInfo_Click(sender, e)
                    mbolEvents = True
                End If

            End If
        End If

        '処理中メッセージ
        Call MessageOn(False, "Serverb. Connecting...")

        mbolEvents = False
    End Sub

    Private Sub cmdReportAll_Click(sender As Object, e As EventArgs) Handles cmdReportAll.Click

        If mbolEvents Then
            Exit Sub
        End If

        ' Runs a report for every entry in the matching list; an empty list does nothing.
        If lstMatching.Items.Count <> 0 Then

            Dim I As Integer = 0
            Dim arrStr As String() = Nothing
            mbolEvents = True

            '処理中メッセージ
            Call MessageOn(True, "Check Matching ...")

            For I = 0 To lstMatching.Items.Count - 1
                ' Each entry is tab-separated and its first field is the key; for example
                ' "K1<Tab>info" runs with "K1".
                arrStr = lstMatching.Items(I).ToString.Split(ControlChars.Tab)

                '処理中メッセージ
                Call MessageOn(True, "Check Matching ..." & arrStr(0).Trim)

                ' The False argument differs from the True that cmdCheck_Click and cmdReport_Click
                ' pass for a single key.
                pRetVal = MDBMatchingList(arrStr(0), False)
                ' Only an exact ok result moves on to the next key.
                If pRetVal = eRetCode.ok Then
                    Continue For
                End If

                ' Any other result stops the loop, so the keys after the first one that does not
                ' succeed are not run.
                Exit For

            Next I

            panMatching.Visible = False

        End If

        '処理中メッセージ
        Call MessageOn(False, "Serverb. Connecting...")

        mbolEvents = False

    End Sub

    Private Sub lstDB_DoubleClick(sender As Object, e As EventArgs) Handles lstDB.DoubleClick
        '-------------------------------------------------------------------------------
        ' 機能説明  : [SCB101P] DB List の値
        ' 備考      : 写す    
        '-------------------------------------------------------------------------------

        If mbolShown = False Then
            ' Double-clicks are ignored while mbolShown is False.
            Exit Sub
        End If

        ' Both tests are needed: an empty list and a list with no selected item can each reach
        ' this point.
        If lstDB.Items.Count = 0 Then Exit Sub
        If lstDB.SelectedIndex = -1 Then Exit Sub

        Dim strData As String
        Dim strArray As String()


        strData = lstDB.Text
        ' The selected row must split into exactly five tab-separated fields, matching the five
        ' boxes filled below.
        strArray = strData.Split(ControlChars.Tab)


        'ValueChk
        If strArray.Length <> 5 Then
            ' A row that does not split into five fields only closes the list.
            GoTo DoubleClickEnd
        End If

        ' Which side gets the values depends on which open-list button was clicked last.
        If mbolServerASelect Then

            ' Fills A's five boxes from the selected row, then connects A straight away.
            basPostgreSQL.pGetDbListBoxSelect(
                                          lstDB,
                                          txtNPGHostNameA,
                                          txtNPGDbNameA,
                                          txtNPGUserNameA,
                                          txtNPGPasswordA,
                                          txtNPGPortA)

            'フォーカスセット
            txtNPGHostNameA.Focus()

            'Connect DB
            cmdNPGConnectA_Click(sender, e)
        Else

            ' Same as for A, but fills B's boxes and connects B.
            basPostgreSQL.pGetDbListBoxSelect(
                                          lstDB,
                                          txtNPGHostNameB,
                                          txtNPGDbNameB,
                                          txtNPGUserNameB,
                                          txtNPGPasswordB,
                                          txtNPGPortB)

            'フォーカスセット
            txtNPGHostNameB.Focus()

            'Connect DB
            cmdNPGConnectB_Click(sender, e)

        End If

' Reached on every path after the guards at the top, so the list always closes after a
' double-click that gets this far.
DoubleClickEnd:
        panDBList.Visible = False


    End Sub

    Private Sub lstMatching_DoubleClick(sender As Object, e As EventArgs) Handles lstMatching.DoubleClick

        If lstMatching.Items.Count = 0 Then
            Exit Sub
        End If

        If lstMatching.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' cmdReport_Click takes its key from txtMATCHING_KEY, not from the list item itself.
        cmdReport_Click(sender, e)


    End Sub

    Private Sub lstMatching_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstMatching.SelectedIndexChanged

        If lstMatching.Items.Count = 0 Then
            Exit Sub
        End If

        If lstMatching.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' Runs on every new selection, including the one set in objMenuDelMatching_Click after a
        ' removal.
        Call SetListBoxToTextBoxDbSetting(lstMatching.Text)

    End Sub

    Private Sub lblPasswordA_Click(sender As Object, e As EventArgs) Handles lblPasswordA.Click

        ' PasswordChar is read as text through pIn2String, so an empty result or NUL both count as
        ' unmasked.
        Dim strChk As String = pIn2String(txtNPGPasswordA.PasswordChar, False, "", False)
        If strChk.Length = 0 Then
            ' Unmasked becomes masked with "*".
            txtNPGPasswordA.PasswordChar = "*"c
        ElseIf strChk = Chr(0) Then
            txtNPGPasswordA.PasswordChar = "*"c
        Else
            ' Chr(0) as PasswordChar turns masking off in WinForms, so each click swaps between
            ' "*" and plain text.
            txtNPGPasswordA.PasswordChar = Chr(0)
        End If

    End Sub

    Private Sub lblPasswordB_Click(sender As Object, e As EventArgs) Handles lblPasswordB.Click

        Dim strChk As String = pIn2String(txtNPGPasswordB.PasswordChar, False, "", False)
        If strChk.Length = 0 Then
            txtNPGPasswordB.PasswordChar = "*"c
        ElseIf strChk = Chr(0) Then
            txtNPGPasswordB.PasswordChar = "*"c
        Else
            txtNPGPasswordB.PasswordChar = Chr(0)
        End If

    End Sub

    Private Sub objMenuDelDbInfo_Click(sender As Object, e As EventArgs) Handles objMenuDelDbInfo.Click

        If lstDB.Items.Count = 0 Then
            Exit Sub
        End If

        If lstDB.SelectedIndex = -1 Then
            Exit Sub
        End If

        Dim intIdx As Integer = lstDB.SelectedIndex
        Try

            ' Removes the entry from the list only; nothing else is deleted here. Any exception in
            ' this block is ignored.
            lstDB.Items.RemoveAt(intIdx)

            If lstDB.Items.Count = 0 Then
                Exit Sub
            End If
            ' Selects the first remaining entry so there is still a selection after the removal.
            lstDB.SelectedIndex = 0

        Catch ex As Exception

        End Try


    End Sub

    Private Sub objMenuDelMatching_Click(sender As Object, e As EventArgs) Handles objMenuDelMatching.Click

        If lstMatching.Items.Count = 0 Then
            Exit Sub
        End If

        If lstMatching.SelectedIndex = -1 Then
            Exit Sub
        End If

        Dim intIdx As Integer = lstMatching.SelectedIndex
        Dim strMsg As String
        Dim intRetclick As MsgBoxResult = MsgBoxResult.No

        strMsg = "Delete Matching Records"
        intRetclick = MessageBox.Show(Me, strMsg, "confirm",
                              MessageBoxButtons.YesNo,
                              MessageBoxIcon.Question)

        If intRetclick = MsgBoxResult.No Then
            Exit Sub
        End If


        Try

            ' The records deleted are the ones for the key in txtMATCHING_KEY, not the text of the
            ' selected list item.
            pRetVal = MDBDeleteT_TABLEINFORecord(txtMATCHING_KEY.Text.Trim)
            If pRetVal <> eRetCode.failed Then

                ' The list entry is removed only when the delete did not fail, and the first
                ' remaining entry is then selected.
                lstMatching.Items.RemoveAt(intIdx)

                If lstMatching.Items.Count <> 0 Then
                    lstMatching.SelectedIndex = 0
                End If

            End If
            lstMatching.Focus()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub objGrid_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles objGrid.RowEnter
        '--------------------------------------------------------------------------------
        ' 機能      : オブジェクトにフォーカスする前に正しい値を表示します。
        '--------------------------------------------------------------------------------

        If mbolGridEventsRowEnter = True Then
            ' Blocks re-entry while the handler is still running, for example if pDoevents below
            ' lets another RowEnter fire.
            GoTo RowEnterEnd
        End If

        ' The handler does nothing while mbolGridRead is set.
        If mbolGridRead = True Then
            GoTo RowEnterEnd
        End If

        ' Set here and cleared at RowEnterEnd, the label every path reaches.
        mbolGridEventsRowEnter = True

        ' Rows are synced only when the table-fields window has been opened through
        ' cmdTableInfo_Click.
        If pbolOpenFrmTableFields = True Then

            ' Both key columns hold tab-separated text, and the second field is used as the key to
            ' find rows in the other window.
            Dim strCol1 As String = pIn2String(objGrid(COL_SEARCH_KEY_A, e.RowIndex).Value(), False, "", False)
            Dim strCol2 As String = pIn2String(objGrid(COL_SEARCH_KEY_B, e.RowIndex).Value(), False, "", False)


            ' When both sides agree, B's text supplies the key and the last argument is False;
            ' when they differ, A's text is used with True.
            If strCol1 = strCol2 Then

                '同一レコードの場合
                Dim arrStr As String() = Nothing
                ' For example "t1<Tab>col_a" gives "col_a", which is then searched for in both
                ' grids.
                arrStr = strCol2.Split(ControlChars.Tab)
                Call frmTableFields.pSelectGridRow(arrStr(1).Trim, frmTableFields.objGridA, False)
                Call frmTableFields.pSelectGridRow(arrStr(1).Trim, frmTableFields.objGridB, False)

            Else
                'A,Bレコード不一致の場合
                Dim arrStr As String() = Nothing
                ' Uses A's value even though the two sides differ, so both grids are searched for
                ' A's key.
                arrStr = strCol1.Split(ControlChars.Tab)
                Call frmTableFields.pSelectGridRow(arrStr(1).Trim, frmTableFields.objGridA, True)
                Call frmTableFields.pSelectGridRow(arrStr(1).Trim, frmTableFields.objGridB, True)

            End If

        End If

        Call pDoevents()

' Clears the re-entry flag on every path, including the early exits above.
RowEnterEnd:
        mbolGridEventsRowEnter = False
    End Sub

    Private Sub AddLog(ByVal strMsg As String, ByVal bolDateSet As Boolean, Optional ByVal bolErr As Boolean = False, Optional ByVal bolSpace As Boolean = True)
        '--------------------------------------------------------------------------------
        ' 機能      : ログリストへ追加
        '--------------------------------------------------------------------------------

        Dim strErr As String = ""
        ' The time stamp is taken for every call but used only when bolDateSet is True.
        Dim strDate As String = Now.ToString("yyyy/MM/dd HH:mm:ss")

        If bolErr Then
            strErr = "[ERROR] : "
        End If

        ' Without a date, bolSpace adds five spaces in front; for example an error "x" becomes "
        ' [ERROR] : x".
        If bolDateSet = False Then
            If bolSpace = False Then
                lstLog.Items.Add(strErr & strMsg)
            Else
                lstLog.Items.Add(Space(5) & strErr & strMsg)
            End If
        Else
            ' With a date the line reads like "2001/02/03 04:05:06 : [ERROR] : x"; bolSpace has no
            ' effect here.
            lstLog.Items.Add(strDate & " : " & strErr & strMsg)
        End If

        ' Selects the new last line so the list scrolls to the latest entry.
        lstLog.SelectedIndex = lstLog.Items.Count - 1

    End Sub

    Private Function ChkDbSetting(ByVal bolA As Boolean) As basComm.eRetCode
        '--------------------------------------------------------------------------------
        ' 機能      : DB 設定の未入力チェック
        '--------------------------------------------------------------------------------

        Dim intRetVal As basComm.eRetCode = basComm.eRetCode.ok
        Dim strMsg As String = ""
        Dim bolErr As Boolean = False
        Dim strHostName As String = ""
        Dim intPort As Integer = 0
        Dim strUserName As String = ""
        Dim strPassword As String = ""
        Dim strDbName As String = ""
        ' The box references start on A and are switched to B's below, so the focus calls always
        ' land on the checked side.
        Dim txtHostName As TextBox = txtNPGHostNameA
        Dim txtPort As TextBox = txtNPGPortA
        Dim txtUserName As TextBox = txtNPGUserNameA
        Dim txtPassword As TextBox = txtNPGPasswordA
        Dim txtDbName As TextBox = txtNPGDbNameA

        panDBList.Visible = False

        If bolA Then
            strHostName = pIn2String(txtNPGHostNameA.Text.Trim, False, "", False)
            ' The port counts as empty when its numeric value is 0.
            intPort = CInt(pIn2Number(txtNPGPortA.Text.Trim))
            strUserName = pIn2String(txtNPGUserNameA.Text.Trim, False, "", False)
            strPassword = pIn2String(txtNPGPasswordA.Text.Trim, False, "", False)
            strDbName = pIn2String(txtNPGDbNameA.Text.Trim, False, "", False)
        Else
            strHostName = pIn2String(txtNPGHostNameB.Text.Trim, False, "", False)
            intPort = CInt(pIn2Number(txtNPGPortB.Text.Trim))
            strUserName = pIn2String(txtNPGUserNameB.Text.Trim, False, "", False)
            strPassword = pIn2String(txtNPGPasswordB.Text.Trim, False, "", False)
            strDbName = pIn2String(txtNPGDbNameB.Text.Trim, False, "", False)
            txtHostName = txtNPGHostNameB
            txtPort = txtNPGPortB
            txtUserName = txtNPGUserNameB
            txtPassword = txtNPGPasswordB
            txtDbName = txtNPGDbNameB
        End If

        ' Fields are checked in order host, port, user, password, database, and only the first
        ' empty one is reported and focused.
        Try
            If strHostName.Length = 0 Then
                strMsg = "HostName is Empty"
                txtHostName.Focus()
            ElseIf intPort = 0 Then
                strMsg = "Port is Empty"
                txtPort.Focus()
            ElseIf strUserName.Length = 0 Then
                strMsg = "User Name is Empty"
                txtUserName.Focus()
            ElseIf strPassword.Length = 0 Then
                strMsg = "Password is Empty"
                txtPassword.Focus()
            ElseIf strDbName.Length = 0 Then
                strMsg = "DB Name is Empty"
                txtDbName.Focus()
            End If

        Catch ex As Exception
            bolErr = True
            strMsg = "An error occurred in "
            strMsg = strMsg & vbCrLf & " " & ex.Message
        End Try

        ' Any message means failure, and both branches show it the same way.
        If strMsg.Length <> 0 Then
            If bolErr Then
                MessageBox.Show(Me, strMsg, "Check", MessageBoxButtons.OK, MessageBoxIcon.Error)
                intRetVal = basComm.eRetCode.failed
            Else
                MessageBox.Show(Me, strMsg, "Check", MessageBoxButtons.OK, MessageBoxIcon.Error)
                intRetVal = basComm.eRetCode.failed
            End If
        End If

        Return intRetVal

    End Function

    Private Function ChkDbSettingSame() As basComm.eRetCode
        '--------------------------------------------------------------------------------
        ' 機能      : Server A / B の同一設定チェック
        '--------------------------------------------------------------------------------

        Dim intRetVal As basComm.eRetCode = basComm.eRetCode.ok
        Dim strMsg As String = ""

        Try
            ' Host, user, password and database are compared trimmed and in upper case, and the
            ' ports by numeric value; only when all five match does this count as the same
            ' setting.
            If txtNPGHostNameA.Text.Trim.ToUpper = txtNPGHostNameB.Text.Trim.ToUpper And
                pIn2Number(txtNPGPortA.Text.Trim) = pIn2Number(txtNPGPortB.Text.Trim) And
                txtNPGUserNameA.Text.Trim.ToUpper = txtNPGUserNameB.Text.Trim.ToUpper And
                txtNPGPasswordA.Text.Trim.ToUpper = txtNPGPasswordB.Text.Trim.ToUpper And
                txtNPGDbNameA.Text.Trim.ToUpper = txtNPGDbNameB.Text.Trim.ToUpper Then

                strMsg = "Same Db Setting"
                MessageBox.Show(Me, strMsg, "Check", MessageBoxButtons.OK, MessageBoxIcon.Error)
                intRetVal = basComm.eRetCode.failed

            End If

        Catch ex As Exception

        End Try

        ' An exception inside the comparison is swallowed and the result stays ok.
        Return intRetVal

    End Function

End Class
