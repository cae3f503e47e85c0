''' <summary>
''' Shows the field lists of two database sides, A and B, in two grids and marks the fields and
''' tables that appear on both sides; the lists are read from table T_TABLEINFO for one matching
''' key. On the first Shown the layout is applied and the load runs, and the Get button runs the
''' load again. GridIni rebuilds both grids, then MDBGetTableInfo fills each grid and a parallel
''' list of minfRows per side, pairs the rows by search key and writes Match Field or Match Table
''' into the COMMENT column. Entering a row in either grid finds and selects the row with the same
''' schema-table-field key in the other grid. The Excel button copies the visible columns of both
''' grids into a two-sheet workbook on the Desktop, while Boolean flags held by the form keep the
''' handlers from overlapping and keep RowEnter quiet during loads.
''' </summary>
Public Class frmTableFields

    ''' <summary>
    ''' Public so other code can read it; Resize does nothing until it is True, and Shown sets it so
    ''' the first layout and data load run only once.
    ''' </summary>
    Public pbolShown As Boolean = False     'フォームが初めて表示されたか否か

    ''' <summary>
    ''' Busy flag shared by the Excel and Get buttons: while either handler runs, a click on either
    ''' one returns at once.
    ''' </summary>
    Private mbolEvents As Boolean = False
    ''' <summary>
    ''' Set while GridIni rebuilds a grid; a GridIni call arriving in that time returns without
    ''' doing anything.
    ''' </summary>
    Private mbolGridEventsIni As Boolean = False         'Gridの初期化イベント制御
    ''' <summary>
    ''' Set while one grid's RowEnter handler selects the matching row in the other grid, so a
    ''' RowEnter raised by that selection does not search back.
    ''' </summary>
    Private mbolGridEventsRowEnter As Boolean = False    'GridのRowEnter時イベント制御
    ''' <summary>
    ''' True from the start of MDBGetTableInfo to its end, so the rows added to the grids do not
    ''' trigger the cross-grid selection.
    ''' </summary>
    Private mbolGridRead As Boolean = False         'GridのRead制御
    Private mbolPutExcel As Boolean = False         'PutExcel制御

    ''' <summary>
    ''' Minimum client size kept by Resize; Load also starts the form at this outer size.
    ''' </summary>
    Private Const mFORM_MIN_W As Integer = 956      'フォームの最小Width
    Private Const mFORM_MIN_H As Integer = 637      'フォームの最小Height
    ''' <summary>
    ''' Gap in pixels between controls in the layout, also added to the minimum when Resize forces
    ''' the form back up.
    ''' </summary>
    Private Const mINT_INTERVAL As Integer = 5      'コントロール間のインターバル

    ''' <summary>
    ''' Format for the placeholder text of a new grid row, e.g. 3 gives ROW_00003.
    ''' </summary>
    Private Const mFORMAT_NUM5 As String = "00000"

    ''' <summary>
    ''' Connection obtained through frmMain.pMDBConnect for each load; the Finally block of
    ''' MDBGetTableInfo closes and disposes it.
    ''' </summary>
    Private mMDBConn As System.Data.OleDb.OleDbConnection

    'コメント
    Private Const mMSG_MATCH_FIELD As String = "Match Field"
    ''' <summary>
    ''' Texts written to the COMMENT column: a field match when schema, table and field agree, a
    ''' table match when only schema and table agree.
    ''' </summary>
    Private Const mMSG_MATCH_TABLE As String = "Match Table"

    'カラムNo *********************************************************
    Private Const COL_NO As Integer = 0       'のNo
    Private Const COL_COMMENT As Integer = 1       'のコメント
    Private Const COL_SCHEMA_NAME As Integer = 2       'のスキーマ名
    Private Const COL_TABLE_NAME As Integer = 3       'のテーブル名
    Private Const COL_FIELD_NUM As Integer = 4       'のフィールド番号
    Private Const COL_FIELD_NAME As Integer = 5       'のフィールド名
    Private Const COL_FIELD_TYPE As Integer = 6       'のフィールドタイプ
    Private Const COL_FIELD_LENGTH As Integer = 7       'のフィールド長さ
    Private Const COL_SEARCH_KEY_A As Integer = 8       'のサーチキー
    Private Const COL_SEARCH_KEY_B As Integer = 9       'のサーチキー


    '****************************************************************************************************
    ' * 処理概要  : フォーム終了イベント
    ' * 処理      : フォームの情報を保存する
    ' * 戻り値    : 
    ' * 備考      : 
    '****************************************************************************************************
    Private Sub frmTableFields_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close of the form, including the Close button, which calls Close.
        Call pGetSaveFormSetting(eGetSave.eSave, Me, False, False, True, False, False, False, False, False)       'フォーム情報を保存する
        ' Clears the frmMain flag that marks this form as open.
        frmMain.pbolOpenFrmTableFields = False
    End Sub

    '****************************************************************************************************
    ' * 処理概要  : フォームロードイベント
    ' * 処理      : フォームの情報を読み込む
    ' * 戻り値    : 
    ' * 備考      : 
    '****************************************************************************************************
    Private Sub frmTableFields_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '----------------------------------------------------------------------------
        '　フォームサイズの初期化
        '----------------------------------------------------------------------------
        Me.Width = mFORM_MIN_W
        Me.Height = mFORM_MIN_H

        ' The minimum size set above stays the starting size unless the settings read here change
        ' it.
        Call pGetSaveFormSetting(eGetSave.eGet, Me, True, False, True, False, False, False, False, False)       'フォーム情報を読み込む

        ' All status displays start hidden; MessageOn and PutExcel show them only while work runs.
        lblMessage.Visible = False              'メッセージ表示初期化
        lblMessageStatus.Visible = False        'ステータスメッセージ表示初期化
        objProgressBar.Visible = False          'プログレスバー表示初期化

        ' The org labels stay hidden; their Text is read as the plain server caption for the count
        ' labels and as the Excel sheet names.
        lblServerAorg.Visible = False           'サーバー名A
        lblServerBorg.Visible = False           'サーバー名B

    End Sub

    '****************************************************************************************************
    ' * 処理概要  : 表示終了イベント
    ' * 処理      : フォーム初期化処理など。
    ' * 戻り値    : 
    ' * 備考      : 
    '****************************************************************************************************
    Private Sub frmTableFields_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ' The flag limits the layout and the data load to the first run of this handler.
        If (Me.pbolShown = False) Then

            pbolShown = True
            ' Called directly because Resize ignored every size change made before pbolShown was
            ' set.
            Call frmTableFields_Resize(sender, e)

            ' Loads both grids at startup through the same handler as the Get button, so the busy
            ' flag and the messages behave the same way.
            Call pCmdGetTableInfo_Click(sender, e)      'テーブル情報作成

        End If
    End Sub

    '****************************************************************************************************
    '* 処理概要  : サイズ変更終了イベント
    '* 処理      : 子コントロールのsize以下にならないように制御
    '*           : 
    '* 戻り値    : 
    '* 備考      : 
    '****************************************************************************************************
    Private Sub frmTableFields_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Returns until the first Shown, so the sizing done in Load does not lay out the controls.
        If pbolShown = False Then Exit Sub
        ' A minimized form reports a tiny client size, and without this exit the minimum check
        ' would act on it.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        Dim objSize As System.Drawing.Size
        With Me
            objSize = .ClientSize            'フォーム内部のクライアントサイズをオブジェクト変数へコピー

            ' ClientSize is compared with the minimums but the outer size is reset, with 5 added,
            ' only in the direction that is below its minimum, so the other can still change.
            ' ClientSize is read again so the layout below uses the size that was applied.
            If objSize.Width < mFORM_MIN_W Or objSize.Height < mFORM_MIN_H Then      'フォームの最小サイズ以下になった場合
                ' Each direction is corrected on its own; e.g. a client area 900 wide and 700 high
                ' resets only Width, to 961.
                If objSize.Width < mFORM_MIN_W Then .Width = mFORM_MIN_W + mINT_INTERVAL
                If objSize.Height < mFORM_MIN_H Then .Height = mFORM_MIN_H + mINT_INTERVAL
                objSize = .ClientSize            'フォーム内部のクライアントサイズをオブジェクト変数へコピー
            End If

            'objGridの高さを見直す。
            objGridA.Height = ((objSize.Height - objGridA.Top - objStatus.Height) / 2) - (mINT_INTERVAL * 2)
            ' For the Height set above, each grid takes half the height below objGridA.Top and
            ' above the status strip, less two gaps; e.g. client height 700, Top 40 and status 22
            ' give (700 - 40 - 22) / 2 - 10 = 309, and the Double from / is converted to the
            ' Integer Height. The width leaves equal margins on both sides.
            objGridA.Width = objSize.Width - (objGridA.Left * 2)

            ' Grid B sits one gap below A and has the same size; e.g. Top 40 and Height 309 put it
            ' at 354.
            objGridB.Top = objGridA.Top + objGridA.Height + mINT_INTERVAL
            objGridB.Height = objGridA.Height
            objGridB.Width = objGridA.Width


            '右よせ
            cmdClose.Left = objSize.Width - cmdClose.Width - mINT_INTERVAL
            ' The buttons are placed right to left from cmdClose's position set just above, one
            ' gap apart; e.g. a client width of 960 with 80-wide buttons puts Close at 875, Excel
            ' at 790 and Min at 705.
            cmdExcel.Left = cmdClose.Left - cmdExcel.Width - mINT_INTERVAL
            cmdMin.Left = cmdExcel.Left - cmdMin.Width - mINT_INTERVAL

        End With

    End Sub

    '****************************************************************************************************
    ' * 処理概要  : 最小化ボタンイベント
    ' * 処理      : 
    ' * 戻り値    : 
    ' * 備考      : 
    '****************************************************************************************************
    Private Sub cmdMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMin.Click
        ' The compact size is the one Resize falls back to below the minimum.
        Me.Width = mFORM_MIN_W + mINT_INTERVAL
        Me.Height = mFORM_MIN_H + mINT_INTERVAL
    End Sub

    '****************************************************************************************************
    ' * 処理概要  : Close ボタンイベント
    ' * 処理      : フォームを閉じる
    ' * 戻り値    : なし
    ' * 備考      : 
    '****************************************************************************************************
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Call Close()
    End Sub
    '****************************************************************************************************
    ' * 処理概要  : Excel ボタンイベント
    ' * 処理      : Exsel表示
    ' * 戻り値    : なし
    ' * 備考      : 
    '****************************************************************************************************
    Private Sub cmdExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExcel.Click

        ' Leaves while the Get handler or an earlier Excel click is still running.
        If Me.mbolEvents = True Then Exit Sub
        mbolEvents = True

        ' With grid A empty nothing is exported, but the jump still runs the message reset and
        ' clears the busy flag below.
        If objGridA.RowCount = 0 Then
            GoTo PUT_EXCEL_EXIT
        End If


        Call MessageOn(True, "Put Excel ...")

        ' PutExcel's result goes to the shared pRetVal; this handler does not act on it.
        pRetVal = PutExcel()

PUT_EXCEL_EXIT:
        ' Runs on both paths to undo MessageOn(True) and to restore the grid cursors.
        Call MessageOn(False, "Serverb. Connecting...")

        Me.mbolEvents = False
    End Sub

    '****************************************************************************************************
    ' * 処理概要  : 検索ボタンイベント
    ' * 処理      : フォーム初期化処理など。
    ' * 戻り値    : なし
    ' * 備考      : 
    '****************************************************************************************************
    Public Sub pCmdGetTableInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGetTableInfo.Click

        ' Same busy flag as the Excel button, so a load and an export never overlap.
        If Me.mbolEvents = True Then Exit Sub
        mbolEvents = True

        'メッセージ表示
        Call MessageOn(True, "Serach Table Info.")

        ' Rebuilds both grids and the matching; the return value is dropped here because any error
        ' has already been shown in a message box.
        Call MDBGetTableInfo(txtMATCHING_KEY.Text.Trim())

        'メッセージ表示
        Call MessageOn(False, "Serach Table Info.")

        objGridA.Focus()

        Me.mbolEvents = False

    End Sub

    '****************************************************************************************************
    ' * 処理概要  : テーブルグリッドセル選択時イベント
    ' * 処理      : 他のGridの同じ項目を選択する
    ' * 戻り値    : なし
    ' * 備考      : 
    '****************************************************************************************************
    Private Sub objGridA_RowEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles objGridA.RowEnter
        Dim strSearchKey As String = ""

        ' Skips while the other grid's handler is selecting in this grid, or while a load is
        ' adding rows.
        If Me.mbolGridEventsRowEnter = True Then GoTo EXIT_PROC
        If Me.mbolGridRead = True Then GoTo EXIT_PROC

        mbolGridEventsRowEnter = True

        ' Uses the full schema-table-field key of the row being entered, taken from e.RowIndex.
        strSearchKey = pIn2String(objGridA(COL_SEARCH_KEY_A, e.RowIndex).Value, False, "", False)

        ' True makes pSelectGridRow compare against grid B's field key column.
        Call pSelectGridRow(strSearchKey, Me.objGridB, True)

EXIT_PROC:
        Me.mbolGridEventsRowEnter = False

    End Sub

    '****************************************************************************************************
    ' * 処理概要  : テーブルグリッドセル選択時イベント
    ' * 処理      : 他のGridの同じ項目を選択する
    ' * 戻り値    : なし
    ' * 備考      : 
    '****************************************************************************************************
    Private Sub objGridB_RowEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles objGridB.RowEnter
        Dim strSearchKey As String = ""


        If Me.mbolGridEventsRowEnter = True Then GoTo EXIT_PROC
        If Me.mbolGridRead = True Then GoTo EXIT_PROC

        mbolGridEventsRowEnter = True

        ' Grid B is read by the same key A column, so both directions match on schema, table and
        ' field.
        strSearchKey = pIn2String(objGridB(COL_SEARCH_KEY_A, e.RowIndex).Value, False, "", False)

        Call pSelectGridRow(strSearchKey, Me.objGridA, True)

EXIT_PROC:
        Me.mbolGridEventsRowEnter = False

    End Sub


    ''' <summary>
    ''' One grid row of either side, copied out of the cells so the matching works on lists and not
    ''' on cells; because it is a Structure, an item read from a List is a copy, so the matching
    ''' writes each changed item back.
    ''' </summary>
    Private Structure minfRows          '明細レイアウト
        Public intColNo As Integer            'NO
        Public strComment As String             'コメント
        Public strSchema_Name As String         'テーブルスキーマ名
        Public strTable_Name As String          'テーブル名
        Public intFieldNum As Integer          '項目No.
        Public strField_Name As String          '項目名
        Public strField_Type As String          '項目タイプ
        ''' <summary>
        ''' Display text built from the three length columns of the query, not a number.
        ''' </summary>
        Public strField_Length As String        '項目-Length
        ''' <summary>
        ''' Schema-table-field key; equal values on both sides mean a field match.
        ''' </summary>
        Public strSeachKeyA As String           'Seach Key
        ''' <summary>
        ''' Schema-table key, used for the table match.
        ''' </summary>
        Public strSeachKeyB As String           'Seach Key
        ''' <summary>
        ''' Index of the grid row the item came from, used to write the match text back into that
        ''' row.
        ''' </summary>
        Public intRowNo As Integer
        ''' <summary>
        ''' Set on a B item when an A item claims it as a field match; the matching skips claimed B
        ''' items.
        ''' </summary>
        Public bolMatch As Boolean              'マッチングフラグ
    End Structure

    '****************************************************************************************************
    ' * 処理概要  : Grigの初期化処理
    ' * 処理      : Gridの初期化処理
    ' * 戻り値    : なし
    ' * 備考      : 
    '****************************************************************************************************
    Private Sub GridIni(ByVal objGrid As System.Windows.Forms.DataGridView)
        ' A single letter whose measured width sets the unit for every column width below.
        Dim strColNm As String = "A"
        Dim gra As System.Drawing.Graphics
        Dim intFontSize As Integer = 10

        If intFontSize = 0 Then intFontSize = 9

        '-------------------------------------------------------------------------------
        ' 変数の初期化
        '-------------------------------------------------------------------------------
        If mbolGridEventsIni = True Then Exit Sub

        ' Provides MeasureString for the widths; it is disposed at the end of this method.
        gra = Me.CreateGraphics     'これが無いとダメ

        mbolGridEventsIni = True
        Call pDoevents()

        '-------------------------------------------------------------------------------
        ' グリッドの定義 
        '-------------------------------------------------------------------------------
        objGrid.Rows.Clear()                    '行の初期化
        objGrid.Columns.Clear()                '列の初期化

        objGrid.AllowUserToAddRows = False   '行の追加を許可しない
        objGrid.Rows.Clear()                '行の初期化
        objGrid.Columns.Clear()             '列の初期化
        ' Edit mode allows editing, but every column is made ReadOnly below, so cells can be
        ' entered but not changed.
        objGrid.EditMode = DataGridViewEditMode.EditOnEnter     '編集可能にする
        ' Rows are at least 25 pixels tall; every row added while loading uses this template.
        objGrid.RowTemplate.Height = 25             '行の高さ
        objGrid.RowTemplate.MinimumHeight = 25      '行の高さ（最低） 
        objGrid.RowHeadersWidth = 20
        objGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        objGrid.ColumnHeadersHeight = 31        'ヘッダーの高さ
        objGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter     'ヘッダー中央文字寄せ

        objGrid.RowCount = 0                    '行数をクリア
        objGrid.MultiSelect = False         '複数行選択は不可
        objGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect     '行単位で選択
        ' The cell font uses lblServerA's font family at 10 points, regular style.
        objGrid.DefaultCellStyle.Font = New System.Drawing.Font(lblServerA.Font.FontFamily, CSng(intFontSize), System.Drawing.FontStyle.Regular)
        objGrid.EnableHeadersVisualStyles = False       'ヘッダーのデザインを読み込まない
        objGrid.ColumnHeadersDefaultCellStyle.BackColor = Me.BackColor          'Headerのテキストボックス領域の色
        objGrid.RowHeadersDefaultCellStyle.BackColor = Me.BackColor          'Rowのテキストボックス領域の色

        ' Columns are added in the order of the COL_ constants, so each constant is also the index
        ' of its column; every cell access by constant depends on this order.
        objGrid.Columns.Add("COL_" & COL_NO.ToString, "No.")
        objGrid.Columns.Add("COL_" & COL_COMMENT.ToString, "COMMENT")           'コメントが入る
        objGrid.Columns.Add("COL_" & COL_SCHEMA_NAME.ToString, "SCHEMA" & vbCrLf & "NAME")              'スキーマ名
        objGrid.Columns.Add("COL_" & COL_TABLE_NAME.ToString, "TABLE_NAME")               'テーブル名
        objGrid.Columns.Add("COL_" & COL_FIELD_NUM.ToString, "FIELD" & vbCrLf & "NUM")               '項目No.
        objGrid.Columns.Add("COL_" & COL_FIELD_NAME.ToString, "FIELD_NAME")               '項目名
        objGrid.Columns.Add("COL_" & COL_FIELD_TYPE.ToString, "FIELD_TYPE")               'タイプ
        objGrid.Columns.Add("COL_" & COL_FIELD_LENGTH.ToString, "LENGTH")             '長さ
        objGrid.Columns.Add("COL_" & COL_SEARCH_KEY_A.ToString, "SERCH_KEY_A")               'サーチキー
        objGrid.Columns.Add("COL_" & COL_SEARCH_KEY_B.ToString, "SERCH_KEY_B")               'サーチキー

        Dim column As DataGridViewColumn
        ' Every column is first made read-only and not sortable; the Select Case then sets width
        ' and alignment per column and turns sorting back on for No., COMMENT and LENGTH. Sorting
        ' does not disturb the row search, which finds rows by key and not by position.
        For Each column In objGrid.Columns
            objGrid.Columns(column.Index).ReadOnly = True
            'テーブルの幅を設定
            column.SortMode = DataGridViewColumnSortMode.NotSortable            'ソート不可
            objGrid.Columns(column.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft   'アライメント

            Select Case column.Index
                Case COL_NO          'NO.
                    ' Widths are multiples of the width of A in the form font; e.g. if A measures
                    ' 9 pixels, No. gets 45, table and field name 180, type and the keys 135, with
                    ' the Single product converted to the Integer Width.
                    column.Width = gra.MeasureString(strColNm, Me.Font).Width * 5
                    column.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    column.SortMode = DataGridViewColumnSortMode.Automatic

                Case COL_COMMENT          'Comment
                    column.Width = gra.MeasureString(strColNm, Me.Font).Width * 7
                    column.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    column.SortMode = DataGridViewColumnSortMode.Automatic

                Case COL_SCHEMA_NAME          'SCHEMA NAME
                    column.Width = gra.MeasureString(strColNm, Me.Font).Width * 7
                    column.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft

                Case COL_TABLE_NAME, COL_FIELD_NAME          'テーブル名
                    column.Width = gra.MeasureString(strColNm, Me.Font).Width * 20
                    column.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft

                Case COL_FIELD_NUM          '項目Num
                    column.Width = gra.MeasureString(strColNm, Me.Font).Width * 5
                    column.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight

                Case COL_FIELD_TYPE          'タイプ
                    column.Width = gra.MeasureString(strColNm, Me.Font).Width * 15
                    column.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ' Wrapping lets long type names run onto more lines within a cell.
                    column.CellTemplate.Style.WrapMode = DataGridViewTriState.True          '自動改行

                Case COL_FIELD_LENGTH          'Length
                    column.Width = gra.MeasureString(strColNm, Me.Font).Width * 7
                    column.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    column.SortMode = DataGridViewColumnSortMode.Automatic

                Case COL_SEARCH_KEY_A, COL_SEARCH_KEY_B          'サーチキーA
                    column.Width = gra.MeasureString(strColNm, Me.Font).Width * 15
                    column.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ' The key columns serve only the matching and the row search, so they stay
                    ' hidden.
                    column.Visible = False

            End Select

        Next

        ' In a DataGridView, freezing a column also freezes every column to its left, so No.
        ' through FIELD_NAME stay in view when scrolling sideways.
        objGrid.Columns(COL_FIELD_NAME).Frozen = True                '項目名の列をフリーズする

        gra.Dispose()
        Call pDoevents()
        mbolGridEventsIni = False

    End Sub
    '****************************************************************************************************
    ' * 処理概要  : テーブル情報の取得（外部呼び出し用）
    ' * 処理      : rtn = MDBGetTableInfo(strMatchKey)
    ' * パラメタ  : 
    ' * 戻り値    : 
    ' * 備考      : 
    '****************************************************************************************************
    Public Sub pMDBGetTableInfo(ByVal strMatchKey As String)

        ' Runs the load for callers outside this form and keeps the result in the shared pRetVal.
        pRetVal = MDBGetTableInfo(strMatchKey)

    End Sub

    '****************************************************************************************************
    ' * 処理概要  : テーブル情報の取得
    ' * 処理      : rtn = MDBGetTableInfo(strMatchKey)
    ' * パラメタ  : 
    ' * 戻り値    : 
    ' * 備考      : 【SQL】 delete T_MATCHING where ISNO = '*********';　←DELETE可能
    '****************************************************************************************************
    Private Function MDBGetTableInfo(ByVal strMatchKey As String) As eRetCode
        Dim rtn As eRetCode = eRetCode.failed
        Dim strMsg As String = ""
        Dim inii As Integer = 0
        Dim intDataRowCnt As Integer = 0

        Dim objGrid As DataGridView = Nothing        '比較対象のGrid
        Dim objCmbSchema As System.Windows.Forms.ComboBox = Nothing        'スキーマの選択肢
        Dim objLabel As Label = Nothing

        Dim strOrg As String = ""
        Dim strSchema_Key As String = ""        'スキーマのキー A or B
        Dim strServerName As String = ""        'サーバー名
        Dim strDbName As String = ""        'データベース名

        Dim int_Len_string As Integer = 0
        Dim int_Len_all As Integer = 0
        Dim int_Len_scale As Integer = 0
        Dim strWkField As String = ""

        ' The message text before the load, put back once both sides and the matching finish
        ' without an error.
        Dim strWkMessage As String = lblMessage.Text.Trim
        ' One list per side, filled in grid row order while reading and then walked by the
        ' matching.
        Dim OrgArrA As New List(Of minfRows)
        Dim OrgArrB As New List(Of minfRows)

        Dim arInfA = New minfRows
        Dim arInfB = New minfRows

        Dim objCom As New System.Data.OleDb.OleDbCommand
        Dim objDataReader As System.Data.OleDb.OleDbDataReader = Nothing

        Dim strSQL As String = ""

        ' Both grids are rebuilt empty before connecting, so a failed connection leaves them with
        ' headers and no rows.
        Call GridIni(objGridA)                       '初期化
        Call GridIni(objGridB)                       '初期化
        mbolGridRead = True             'グリッド読み込み中

        '-----------------------------------------------------------------------------------------
        ' DB接続
        '-----------------------------------------------------------------------------------------
        Call frmMain.pMDBConnect(mMDBConn)
        ' On failed, the queries and the Finally are skipped and the method returns failed.
        If pRetVal = eRetCode.failed Then GoTo EXIT_PROC

        ' Redraw stays off while rows are added and is turned back on at EXIT_PROC, which every
        ' path reaches.
        Call pControlRedrawOff(objGridA)
        Call pControlRedrawOff(objGridB)

        Try
            'コネクションの設定
            objCom.Connection = mMDBConn

            '--------------------------------------------
            '明細 Read
            '--------------------------------------------
            For inii = 0 To 1
                ' Pass 0 reads side A into objGridA and pass 1 reads side B into objGridB; the
                ' lines below point the shared variables at that side's controls and inputs.
                intDataRowCnt = 0

                If inii = 0 Then
                    objGrid = Me.objGridA
                    objCmbSchema = Me.cmbSchemaA
                    objLabel = Me.lblServerA
                    strOrg = Me.lblServerAorg.Text
                    ' The server_key value, A or B, selects this side's rows in T_TABLEINFO.
                    strSchema_Key = "A"
                    strServerName = txtServerNmA.Text.Trim
                    strDbName = txtDbNmA.Text.Trim
                Else
                    objGrid = Me.objGridB
                    objCmbSchema = Me.cmbSchemaB
                    objLabel = Me.lblServerB
                    strOrg = Me.lblServerBorg.Text
                    strSchema_Key = "B"
                    strServerName = txtServerNmB.Text.Trim
                    strDbName = txtDbNmB.Text.Trim
                End If

                lblMessage.Text = "Get " & strServerName & " Table Info..."
                Call pDoevents()

                '------------------------------------------------
                ' スキーマ 選択肢(コンボボックス)
                ' 未設定時のみ読み込み
                '------------------------------------------------
                If objCmbSchema.Items.Count > 0 And frmMain.pbolClearCombBox = False Then
                Else
                    ' The schema list is reloaded only when it is empty or
                    ' frmMain.pbolClearCombBox is set; otherwise the current choice is kept for
                    ' the query below.
                    objCmbSchema.Items.Clear()
                    ' pMSG_DATA_NON is put first, ahead of the schema names read next.
                    objCmbSchema.Items.Add(pMSG_DATA_NON)

                    strSQL = "SELECT "
                    strSQL = strSQL & " a.schema_name "
                    strSQL = strSQL & " FROM T_TABLEINFO as a"
                    strSQL = strSQL & " WHERE a.matching_key = ? "
                    strSQL = strSQL & " AND   a.server_key   = ? "
                    strSQL = strSQL & " AND   a.server_name  = ? "
                    strSQL = strSQL & " AND   a.db_name      = ? "
                    ' GROUP BY returns each schema name once.
                    strSQL = strSQL & " GROUP BY a.schema_name"

                    objCom.CommandText = strSQL.Replace(vbCrLf, " ")
                    ' OleDb binds ? placeholders by position, not by parameter name, so the values
                    ' are added in the order of the conditions.
                    objCom.Parameters.Clear()
                    objCom.Parameters.AddWithValue("matching_key", txtMATCHING_KEY.Text.Trim)
                    objCom.Parameters.AddWithValue("server_key", strSchema_Key)
                    objCom.Parameters.AddWithValue("server_name", strServerName)
                    objCom.Parameters.AddWithValue("db_name", strDbName)
                    objDataReader = objCom.ExecuteReader

                    If objDataReader.HasRows = False Then
                    Else
                        Do While objDataReader.Read
                            objCmbSchema.Items.Add(objDataReader("schema_name"))
                        Loop
                    End If
                    ' Closed before the next ExecuteReader on the same command and connection.
                    objDataReader.Close()
                End If

                '------------------------------------------------
                'グリッド設定
                '------------------------------------------------
                strSQL = "SELECT "
                strSQL = strSQL & " a.* "
                strSQL = strSQL & " FROM T_TABLEINFO as a"
                strSQL = strSQL & " WHERE a.matching_key = ? "
                strSQL = strSQL & " AND   a.server_key   = ? "
                strSQL = strSQL & " AND   a.server_name  = ? "
                strSQL = strSQL & " AND   a.db_name      = ? "
                ' A choice of - or an empty text reads every schema of the side; any other choice
                ' adds a fifth condition.
                If objCmbSchema.Text.Trim = "-" Or objCmbSchema.Text.Trim = "" Then
                Else
                    strSQL = strSQL & " AND   a.schema_name  = ? "
                End If
                ' The fields of each table come together in column order, and the grid rows and
                ' the Excel sheet keep that order.
                strSQL = strSQL & " ORDER BY a.schema_name , a.table_name ,a.ordinal_position "

                objCom.CommandText = strSQL.Replace(vbCrLf, " ")
                objCom.Parameters.Clear()
                objCom.Parameters.AddWithValue("matching_key", txtMATCHING_KEY.Text.Trim)
                objCom.Parameters.AddWithValue("server_key", strSchema_Key)
                objCom.Parameters.AddWithValue("server_name", strServerName)
                objCom.Parameters.AddWithValue("db_name", strDbName)
                ' Same test as for the SQL text, so the placeholders and the parameters always
                ' agree in number and order.
                If objCmbSchema.Text.Trim = "-" Or objCmbSchema.Text.Trim = "" Then
                Else
                    ' The untrimmed combo text is passed, while the test above trims it.
                    objCom.Parameters.AddWithValue("schema_name", objCmbSchema.Text)
                End If
                objDataReader = objCom.ExecuteReader

                ' With no rows the count label keeps its previous text, and the reader is closed
                ' at NEXT_1.
                If objDataReader.HasRows = False Then
                    GoTo NEXT_1
                End If

                Do While objDataReader.Read

                    ' The new row's first cell gets placeholder text that the No. value replaces;
                    ' the row index is then taken from RowCount.
                    objGrid.Rows.Add("ROW_" & Format(intDataRowCnt, mFORMAT_NUM5))      '初期行追加
                    intDataRowCnt = objGrid.RowCount - 1                '追加された行番号をセット

                    ' No. is the row index plus one in at least three digits, e.g. index 0 gives
                    ' 001 and 1234 gives 1235; the cell takes the color of the side's server
                    ' label.
                    objGrid(COL_NO, intDataRowCnt).Value = (intDataRowCnt + 1).ToString("000")            'No.
                    If inii = 0 Then
                        objGrid(COL_NO, intDataRowCnt).Style.BackColor = lblServerA.BackColor    '適合色
                    Else
                        objGrid(COL_NO, intDataRowCnt).Style.BackColor = lblServerB.BackColor    '適合色
                    End If
                    objGrid(COL_SCHEMA_NAME, intDataRowCnt).Value = pIn2String(objDataReader("schema_name"), False, "", False)         'スキーマ名
                    objGrid(COL_TABLE_NAME, intDataRowCnt).Value = pIn2String(objDataReader("table_name"), False, "", False)         'テーブル名
                    objGrid(COL_FIELD_NUM, intDataRowCnt).Value = pIn2Number(objDataReader("ordinal_position")).ToString("000")          'Column No.
                    objGrid(COL_FIELD_NAME, intDataRowCnt).Value = pIn2String(objDataReader("column_name"), False, "", False)         '項目名
                    objGrid(COL_FIELD_TYPE, intDataRowCnt).Value = pIn2String(objDataReader("data_type"), False, "", False)         '項目タイプ
                    ' Length text: a nonzero string length is shown alone; otherwise len_all is
                    ' shown, with len_scale in brackets when that is not zero. E.g. 0, 10, 2 gives
                    ' 10 (2); 0, 18, 0 gives 18; 50 with any others gives 50; all zero gives an
                    ' empty text.
                    int_Len_string = pIn2Number(objDataReader("len_string"))
                    int_Len_all = pIn2Number(objDataReader("len_all"))
                    int_Len_scale = pIn2Number(objDataReader("len_scale"))
                    If int_Len_string = 0 Then
                        If int_Len_all = 0 And int_Len_scale = 0 Then
                            strWkField = ""
                        Else
                            If int_Len_scale = 0 Then
                                strWkField = pIn2Number(objDataReader("len_all")).ToString
                            Else
                                strWkField = pIn2Number(objDataReader("len_all")).ToString & " (" & pIn2Number(objDataReader("len_scale")).ToString & ")"
                            End If
                        End If
                    Else
                        strWkField = int_Len_string.ToString
                    End If
                    objGrid(COL_FIELD_LENGTH, intDataRowCnt).Value = strWkField         '項目長さ
                    'サーチキーA  *******************************************
                    strWkField = pIn2String(objGrid(COL_SCHEMA_NAME, intDataRowCnt).Value, False, "", False)      'スキーマ名
                    ' Key A joins schema, table and field with hyphens, e.g. dbo, ORDERS and ID
                    ' give dbo-ORDERS-ID; key B below stops after the table and gives dbo-ORDERS.
                    strWkField = strWkField & "-" & pIn2String(objGrid(COL_TABLE_NAME, intDataRowCnt).Value, False, "", False)         'テーブル名
                    strWkField = strWkField & "-" & pIn2String(objGrid(COL_FIELD_NAME, intDataRowCnt).Value, False, "", False)         '項目名
                    objGrid(COL_SEARCH_KEY_A, intDataRowCnt).Value = strWkField

                    'サーチキーB  *******************************************
                    strWkField = pIn2String(objGrid(COL_SCHEMA_NAME, intDataRowCnt).Value, False, "", False)      'スキーマ名
                    strWkField = strWkField & "-" & pIn2String(objGrid(COL_TABLE_NAME, intDataRowCnt).Value, False, "", False)         'テーブル名
                    objGrid(COL_SEARCH_KEY_B, intDataRowCnt).Value = strWkField

                    ' The list item is read back from the cells just written, so the list and the
                    ' grid hold the same texts; the three-digit No. is converted back to a number.
                    arInfA.intColNo = pIn2Number(objGrid(COL_NO, intDataRowCnt).Value)         'NO
                    ' Each item's comment starts as - in the list only; grid rows that never match
                    ' keep an empty COMMENT cell.
                    arInfA.strComment = "-"        'メッセージ
                    arInfA.strSchema_Name = pIn2String(objGrid(COL_SCHEMA_NAME, intDataRowCnt).Value, False, "", False)     'スキーマ名 
                    arInfA.strTable_Name = pIn2String(objGrid(COL_TABLE_NAME, intDataRowCnt).Value, False, "", False)     'テーブル名 
                    arInfA.intFieldNum = pIn2Number(objGrid(COL_FIELD_NUM, intDataRowCnt).Value)           'Field Num
                    arInfA.strField_Name = pIn2String(objGrid(COL_FIELD_NAME, intDataRowCnt).Value, False, "", False)     'Field Name
                    arInfA.strField_Type = pIn2String(objGrid(COL_FIELD_TYPE, intDataRowCnt).Value, False, "", False)     'Field Type
                    arInfA.strField_Length = pIn2String(objGrid(COL_FIELD_LENGTH, intDataRowCnt).Value, False, "", False)     'Field Length
                    arInfA.strSeachKeyA = pIn2String(objGrid(COL_SEARCH_KEY_A, intDataRowCnt).Value, False, "", False)     'Seach Key A
                    arInfA.strSeachKeyB = pIn2String(objGrid(COL_SEARCH_KEY_B, intDataRowCnt).Value, False, "", False)     'Seach Key B
                    ' Links the item to its grid row so the matching can write COMMENT into that
                    ' row.
                    arInfA.intRowNo = intDataRowCnt
                    If inii = 0 Then
                        OrgArrA.Add(arInfA)      'リストに項目を追加する。
                    Else
                        OrgArrB.Add(arInfA)      'リストに項目を追加する。
                    End If

                Loop
                ' The side label shows the hidden org caption and the row count in format #,000,
                ' e.g. 5 rows give 005 and 1234 give 1,234.
                objLabel.Text = " " & strOrg & " : " & objGrid.Rows.Count.ToString("#,000")

NEXT_1:
                '--------------------------------------------------------------------------------
                objDataReader.Close()
            Next
            ' Reset once both sides have reloaded their schema lists.
            frmMain.pbolClearCombBox = False

            '***************************************************************************************************
            'マッチングをとる
            '***************************************************************************************************
            Dim inAA As Integer = 0
            Dim inAB As Integer = 0
            ' Each A item is compared with the B items in list order; when either list is empty
            ' nothing is marked.
            For inAA = 0 To OrgArrA.Count - 1       '左側
                ' Items are Structures, so these reads are copies; a change lasts only after it is
                ' written back into the list by index.
                arInfA = OrgArrA(inAA)
                For inAB = 0 To OrgArrB.Count - 1       '右側
                    arInfB = OrgArrB(inAB)
                    ' Field matching is one to one: each A row takes the first B row with the same
                    ' field key that no earlier A row has claimed. A field key that appears twice in
                    ' A and once in B gives Match Field to the first A row only. The cost grows with
                    ' the row count of A times that of B.
                    If arInfB.bolMatch = True Then                                      'マッチ済の行はスキップ
                        Continue For
                    ElseIf arInfA.strSeachKeyA = arInfB.strSeachKeyA Then
                        arInfA.strComment = mMSG_MATCH_FIELD
                        arInfB.strComment = mMSG_MATCH_FIELD
                        arInfA.bolMatch = True
                        arInfB.bolMatch = True
                        OrgArrA(inAA) = arInfA
                        OrgArrB(inAB) = arInfB
                        'Grid
                        objGridA(COL_COMMENT, arInfA.intRowNo).Value = mMSG_MATCH_FIELD
                        objGridB(COL_COMMENT, arInfB.intRowNo).Value = mMSG_MATCH_FIELD
                        ' Ends the search for this A item at its first field match.
                        Exit For
                    ElseIf arInfA.strSeachKeyB = arInfB.strSeachKeyB Then
                        ' Same schema and table only: the B row is not claimed and the search goes
                        ' on, so a later B row with the same field still gets its Match Field.
                        arInfA.strComment = mMSG_MATCH_TABLE
                        arInfB.strComment = mMSG_MATCH_TABLE
                        arInfA.bolMatch = True
                        OrgArrA(inAA) = arInfA
                        OrgArrB(inAB) = arInfB
                        'Grid
                        objGridA(COL_COMMENT, arInfA.intRowNo).Value = mMSG_MATCH_TABLE
                        ' A B row marked Match Table can later be claimed by another A row's field
                        ' match, which replaces its COMMENT with Match Field.
                        objGridB(COL_COMMENT, arInfB.intRowNo).Value = mMSG_MATCH_TABLE
                    End If
                Next
            Next
            ' Restores the message text saved at the start; an error skips this line.
            lblMessage.Text = strWkMessage
            rtn = eRetCode.ok


        Catch ex As Exception
            ' An exception in the reads or the matching shows one message and leaves the result
            ' failed; rows already read stay in the grids.
            strMsg = "MDBGetTableInfo.Error"
            strMsg = strMsg & vbCrLf & " " & ex.Message
            MessageBox.Show(Me, strMsg, "Check", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Finally
            ' The connection is closed and disposed whether the load ends normally or through the
            ' Catch.
            mMDBConn.Close()
            mMDBConn.Dispose()

        End Try

EXIT_PROC:
        Call pControlRedrawOn(objGridA)
        Call pControlRedrawOn(objGridB)

        mbolGridRead = False             'グリッド読み込み中

        Call pDoevents()

        ' ok only when both sides were read and matched without an exception.
        Return rtn

    End Function

    '****************************************************************************************************
    ' * 処理概要  : メッセージON/OFF
    ' * 処理      : メッセージラベルのON/OFF
    ' * パラメタ  : bolOn:trueの場合メッセージをON　false：OFF
    ' *           : strMessage: メッセージを出力する場合のメッセージ
    ' *           : 
    ' * 戻り値    : なし
    ' * 備考      : 
    '****************************************************************************************************
    Private Sub MessageOn(ByVal bolOn As Boolean, ByVal strMessage As String)
        ' The command buttons get the opposite of bolOn as their enabled state, so they are off
        ' while a message is shown.
        Call pEnabledCommandBoutton(Me, Not bolOn, False, True)
        Call pShowMessageLabel(Me, lblMessage, bolOn, strMessage, 3)
        If bolOn = True Then
            '何もしない
        Else          '↓メッセージが消えたら以下
            ' Once the message is off, the grids take the form's cursor again.
            objGridA.Cursor = Me.Cursor
            objGridB.Cursor = Me.Cursor
        End If

    End Sub

    '****************************************************************************************************
    ' * 処理概要  : グリッドの指定行選択
    ' * 処理      : pSelectGridRow(strSeachKey, objGridB, True)
    ' * パラメタ  : strSeachKey：検索キー
    ' *           : ByRef objGridTo：検索先GRID
    ' *           : bolSeachField：TRUE: フィールド名　FALSE:SENDER
    ' * 戻り値    : なし
    ' * 備考      : 
    '****************************************************************************************************
    Public Sub pSelectGridRow(ByVal strSeachKey As String, ByVal objGridTo As System.Windows.Forms.DataGridView, ByVal bolSeachField As Boolean)

        Dim strKey As String = ""
        Dim inii As Integer = 0                     'ループカウンタ
        Dim bolMatchFind As Boolean = False

        ' The status label is hidden before the search and shown again only when no row matches.
        lblMessageStatus.Visible = False      'Off

        ' Linear search that stops at the first row with an equal key; with duplicate keys only
        ' the first row is selected.
        For inii = 0 To objGridTo.Rows.Count - 1

            ' False compares the schema-table key and True the full key that includes the field
            ' name.
            If bolSeachField = False Then
                strKey = pIn2String(objGridTo(COL_SEARCH_KEY_B, inii).Value, False, "", False)
            Else
                strKey = pIn2String(objGridTo(COL_SEARCH_KEY_A, inii).Value, False, "", False)
            End If

            If strSeachKey = strKey Then
                ' Only the cell's Selected state is set here; the current cell and the scroll
                ' position are not changed.
                objGridTo(COL_TABLE_NAME, inii).Selected = True
                bolMatchFind = True
                Exit For
            End If

        Next

        If bolMatchFind = False Then        '発見しなかった場合
            lblMessageStatus.Text = " UnMatch Field..."
            lblMessageStatus.Visible = True      'メッセージ表示
        Else
            lblMessageStatus.Visible = False      'Off
        End If

        Call pDoevents()

    End Sub
    '****************************************************************************************************
    ' * 処理概要  : PutExcel
    ' * 処理      : pRetVal = PutExcel()
    ' * パラメタ  : 
    ' * 戻り値    : 
    ' * 備考      : 
    '****************************************************************************************************
    Private Function PutExcel() As eRetCode
        Dim rtn As eRetCode = eRetCode.failed

        Dim intRow As Integer = 0           'ループカウンタ
        Dim intRowWK As Integer = 0           'シートの行位置
        Dim intRowEnd As Integer = 0           'シートの最終行
        Dim intCol As Integer = 0           'ループカウンタ
        Dim intColWK As Integer = 0           'シートの列位置
        Dim intRowStt As Integer = 1           'ヘッダーの行位置
        Dim intColEnd As Integer = 0           '最終列
        Dim strErrInfo As String = ""

        ' The target is the Desktop; the workbook is first saved in the temp folder under a name
        ' that carries today's date, then moved there.
        Dim strPath_target As String = pGetPath2DeskTop()

        Dim strOutFile_No As String = pGetPath2Temp()     '一時ファイル格納場所
        Dim strFileTemp As String = pAdd_PathFileNet(strOutFile_No, "temp_aldafenNPG_Matching_" & Now.ToString(pFORMAT_DATE_YMD_NUM) & ".xlsx")

        Dim strPath_Excel As String = "aldafenNPG_MatchingTbInfo.xlsx"        '出力ファイル名
        Dim strPath_target_File As String = pAdd_PathFileNet(strPath_target, strPath_Excel)           'ファイルの移動コピー先 ファイル名

        Dim fltColMoto As Single = 0

        Dim strWk As String = ""
        Dim objSheets() As Object = Nothing          '1行分の値

        Dim bolXlsStarte As Boolean = False     'Excel Start flg
        Dim bolXlsNewBook As Boolean = False     'Excel NewBook flg

        Dim objXls As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim objXlsBook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim objXlsSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing

        Dim objGrid As New DataGridView        '比較対象のGrid

        Dim strSheetsNm As String = ""
        Dim strCol As String = "H"

        ' Old copies are removed first, so a leftover temp file or an earlier export does not
        ' block the save or the move.
        Call pFileDelete(strFileTemp, "")        '旧ファイル削除
        Call pFileDelete(strPath_target_File, "")        '旧ファイル削除

        mbolPutExcel = True               'グリッド書き込み中

        ' An ok result from pChk_File is treated as the target still existing and in use after the
        ' delete above, so the export stops before Excel starts.
        pRetVal = pChk_File(strPath_target_File)
        If pRetVal = eRetCode.ok Then
            strErrInfo = "出力先のファイルが使用中のようです."
            strErrInfo = strErrInfo & vbCrLf & " File : " & strPath_Excel
            MessageBox.Show(Me, strErrInfo, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo EXIT_PROC
        End If

        '****************************************************************
        'EXCEL出力
        '****************************************************************
        Try
            '------------------------------------------------------------------------
            'EXCEL定義
            '------------------------------------------------------------------------
            objXls = New Microsoft.Office.Interop.Excel.Application     'Excel作成
            ' Tells the cleanup at EXIT_PROC that Excel must be quit and released.
            bolXlsStarte = True             'Excel Start flg

            objXls.Visible = False                  'for Debug
            ' Alerts and screen updating follow Visible, so both are off while Excel runs hidden
            ' for the export.
            objXls.DisplayAlerts = objXls.Visible
            objXls.ScreenUpdating = objXls.Visible

            '------------------------------------------------------------------------
            'WorkBook 追加
            '------------------------------------------------------------------------
            objXls.Workbooks.Add()                                  'Excel WorkBook 追加
            ' Recalculation is manual while cells are written and is set back to automatic before
            ' the save.
            objXls.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationManual       '再計算：手動

            ' Tells the cleanup that a workbook is open and must be closed without saving if the
            ' export fails.
            bolXlsNewBook = True            'NewBook flg

            objXlsSheet = objXls.ActiveSheet

            ' One slot per exported column, 0 to COL_FIELD_LENGTH, which gives eight values from
            ' No. to LENGTH and leaves out the hidden key columns.
            ReDim objSheets(COL_FIELD_LENGTH)              '表のカラム エクセルの項目の数

            'Sheet分ループ
            intColEnd = COL_FIELD_LENGTH
            ' Grid B goes onto the workbook's first sheet; for grid A, Sheets.Add inserts a new
            ' sheet before the active one, so A's sheet comes first in the tab order.
            For inii As Integer = 0 To 1
                If inii = 0 Then
                    objGrid = Me.objGridB
                    strSheetsNm = lblServerBorg.Text.Trim
                Else
                    objGrid = Me.objGridA
                    strSheetsNm = lblServerAorg.Text.Trim
                    objXls.Sheets.Add()
                    objXlsSheet = objXls.ActiveSheet
                End If

                lblMessageStatus.Text = " " & strSheetsNm
                lblMessage.Text = " Put Excel [ " & strSheetsNm & " ]"
                ' The progress bar and the status label restart for each sheet.
                objProgressBar.Visible = True                            'プログレスバー表示
                objProgressBar.Minimum = 0
                ' Maximum is RowCount + 1 while Value runs from 0 to RowCount - 1, so it never
                ' goes past the maximum.
                objProgressBar.Maximum = objGrid.RowCount + 1
                objProgressBar.Value = 0
                lblMessageStatus.Text = "-"                               'ステータスメッセージ表示初期化
                lblMessageStatus.Visible = True                               'メッセージ表示初期化
                Call pDoevents()

                'データ行のループ
                For intRow = 0 To objGrid.RowCount - 1                          '実データ行数でループ

                    objProgressBar.Value = intRow                                       'プログレスバーのカウンタ

                    lblMessageStatus.Text = pIn2String(objGrid(COL_SCHEMA_NAME, intRow).Value, False, "", False) & " - " & pIn2String(objGrid(COL_TABLE_NAME, intRow).Value, False, "", False)
                    Call pDoevents()
                    ' Grid項目の数だけセル作成
                    For intCol = 0 To intColEnd
                        ' Sheet columns are 1-based, so grid column 0 goes to column 1.
                        intColWK = intCol + 1
                        'ヘッダーの項目名コピー
                        If intRow = 0 Then      '初回のみ
                            ' The header row is written during the first data row only, so a grid
                            ' with no rows leaves its sheet without headers.
                            objXlsSheet.Cells(intRowStt, intColWK).value = pIn2String(objGrid.Columns(intCol).HeaderText, False, "", False)         'Gridのヘッダー
                        End If
                        'データの取り出し
                        strWk = pIn2String(objGrid(intCol, intRow).Value, False, "", False)       'Gridのセルの値
                        ' Tab characters are replaced by /, e.g. two words separated by a tab are
                        ' written with / between them; empty values are left as they are.
                        If strWk.Length = 0 Then
                        ElseIf strWk.IndexOf(vbTab) > -1 Then             'Tabコードが含まれていれば/に置き換え
                            strWk = strWk.Replace(vbTab, "/")
                        End If
                        'データのコピー
                        objSheets(intCol) = strWk
                    Next

                    'シートへ値を渡す
                    intRowWK = intRow + 1 + 1           '実データ行数に合わせた行番号を作成(シートの行位置)
                    ' Row 1 holds the headers, so grid row n goes to sheet row n + 2, e.g. grid
                    ' row 0 to row 2; the eight values go into that row from column A to H in one
                    ' call.
                    objXlsSheet.Range(objXlsSheet.Cells(intRowWK, 1), objXlsSheet.Cells(intRowWK, objSheets.Length)).Value = objSheets            '基本情報に範囲を指定して記入

                Next

                ' -1 marks that the data loop is done, so an error raised after this point is
                ' reported without a row number.
                intRow = -1

                objXls.Cells.Select()
                objXls.Selection.Font.Size = 10

                ' The last sheet row written, used for the border range.
                intRowEnd = intRowWK

                objXlsSheet.Columns("A:" & strCol).Select()
                objXls.Selection.ColumnWidth = 64.25         'MAX 255

                'セル結合された箇所のカラムサイズ調整
                objXlsSheet.Cells.EntireColumn.AutoFit()

                '列ごとにAutoFitし、幅が広すぎる列は折り返す
                For intCol = 0 To intColEnd - 1
                    ' Columns A to G are fitted one at a time; a column wider than 50 after
                    ' AutoFit is set to 40 with wrapping, e.g. 62 becomes 40 wrapped while 30
                    ' stays 30, and column H is sized separately below.
                    objXlsSheet.Columns(intCol + 1).select()
                    objXlsSheet.Columns(intCol + 1).EntireColumn.AutoFit()        ' < --ココがミソ!
                    ' The width is read from Selection, which the Select two lines above set to
                    ' this column.
                    fltColMoto = objXls.Selection.ColumnWidth

                    '次にこのColumn幅が50以上の場合言う風に割り当てる。
                    If fltColMoto > 50 Then
                        objXls.Selection.ColumnWidth = 40 '列の幅をセットする
                        objXls.Selection.WrapText = True        '自動折り返し
                    End If

                Next

                'H列
                objXlsSheet.Columns("H:H").Select()             'Column
                ' Column H holds LENGTH and gets a fixed width of 10, right aligned.
                With objXls.Selection
                    .ColumnWidth = 10
                    .HorizontalAlignment = basExcel.xlRight     '水平位置：右寄せ
                    .VerticalAlignment = basExcel.xlCenter      '垂直位置：中央揃え
                End With

                '全体にボーダー ************************************************************************
                objXlsSheet.Range("A1:" & strCol & intRowEnd.ToString).Select()
                Call pDrawBoxLine(objXls, True)                 '罫線
                objXls.ActiveWindow.Zoom = 50

                '1行の色を薄緑に **********************************************************************
                objXlsSheet.Range("A1:" & strCol & "1").Select()
                Call pDrawBackTitleColorLiteGreen(objXls)         '背景色
                Call pSelectionCenter(objXls)           '中央
                Call pSelectionAutoFilter(objXls)       'フィルター
                Call pFreezePanes(objXls, objXlsSheet, "F2")        '列・行固定

                objXls.ActiveWindow.Zoom = 100
                objXlsSheet.Range("B2").Select()

                '------------------------------------------------------------------------
                'シート名・印刷設定
                '------------------------------------------------------------------------
                objXlsSheet.Name = strSheetsNm

                'プレビュー設定
                With objXlsSheet.PageSetup
                    .PrintTitleRows = "$1:$1"          ' 先頭行をすべてのページに印刷
                    .PrintTitleColumns = ""
                End With

                '見出し設定
                With objXlsSheet.PageSetup
                    ' Header and footer codes: &A gives the sheet name, &F the file name and &P /
                    ' &N the page of pages; the right header gets today's date.
                    .LeftHeader = "&A"
                    .CenterHeader = ""
                    .RightHeader = " " & Now.ToString(pFORMAT_DATE_YMD)
                    .LeftFooter = "&F"
                    .CenterFooter = "&P / &N"
                    .RightFooter = ""

                    .LeftMargin = objXls.Application.InchesToPoints(0.196850393700787)           'ページ余白
                    .RightMargin = objXls.Application.InchesToPoints(0.196850393700787)
                    .TopMargin = objXls.Application.InchesToPoints(0.748031496062992)
                    .BottomMargin = objXls.Application.InchesToPoints(0.590551181102362)
                    .HeaderMargin = objXls.Application.InchesToPoints(0.31496062992126)
                    .FooterMargin = objXls.Application.InchesToPoints(0.196850393700787)

                    .PrintHeadings = False                                                      '行と列見出しを印刷  = No
                    .PrintGridlines = False         ' ワークシートの目盛線を印刷  = No
                    .PrintComments = basExcel.xlPrintNoComments         ' セルのコメントを印刷  = No
                    .PrintQuality = 600         ' 印刷品質
                    .CenterHorizontally = False         ' ページに合わせる:水平
                    .CenterVertically = False         ' ページに合わせる:垂直
                    .Orientation = basExcel.xlLandscape         ' 印刷の向き   ページ設定：横

                    .PaperSize = basExcel.xlPaperA4         '用紙サイズ
                    .FirstPageNumber = basExcel.xlAutomatic        ' 開始页番号.
                    .Order = basExcel.xlDownThenOver        '印刷順序
                    .BlackAndWhite = False         ' モノクロ印刷 しない
                    'ページ数指定モード
                    .Zoom = False        ' 拡大/縮小印刷を無効にする
                    ' With Zoom off, printing fits one page wide and as many pages tall as needed.
                    .FitToPagesWide = 1         'ページ指定:1ページ  横/縦
                    .FitToPagesTall = False

                End With

            Next

            objXls.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic    '再計算：自動 
            objXls.ActiveWorkbook.SaveAs(strFileTemp)           '一旦同一のフォルダ
            objXls.ActiveWorkbook.Close()     'クローズ
            ' The workbook is closed after the save, so the cleanup does not close it again.
            bolXlsNewBook = False                               'xlsBookクローズフラグ

            ' The export's result is the result of the move; only ok leads to the offer to open
            ' the file.
            rtn = pFileMove(strFileTemp, strPath_target_File)        '一度Local 転送後、ファイルを移動する(ファイルのロック回避)

        Catch ex As Exception
            strErrInfo = "PutExcel.でエラーがありました."
            strErrInfo = strErrInfo & vbCrLf & " " & ex.Message
            ' A row number is added only for errors raised in the data loop, where intRow is a
            ' valid index.
            If intRow = -1 Then
            Else
                strErrInfo = strErrInfo & vbCrLf & " ROW : " & intRow.ToString
            End If
            MessageBox.Show(Me, strErrInfo, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

EXIT_PROC:
        '---------------------------------------------------------------------------
        'EXCEL終了処理
        '---------------------------------------------------------------------------
        If bolXlsStarte = False Then
        Else
            ' Still set when the export stopped with the workbook open; Saved = True lets Close
            ' discard the workbook without asking.
            If bolXlsNewBook = True Then
                objXls.ActiveWorkbook.Saved = True
                objXls.ActiveWorkbook.Close()     'クローズ
                bolXlsNewBook = False
            End If

            '--------------------------------------------------------------------------------------
            '後処理
            '--------------------------------------------------------------------------------------
            'Application終了処理
            objXls.DisplayAlerts = True                 'Excelの警告メッセージを表示しない ON = TRUE
            objXls.ScreenUpdating = True               '画面表示の更新を停止:OFF = FALSE
            objXls.Visible = False                  'Excelを表示しない = FALSE
            ' Quit ends the Excel instance started above, and the COM references held here are
            ' released next.
            objXls.Quit()                           'Worksheetをクローズする

            Dim mBtn As MsgBoxResult
            Try
                ' Errors while releasing are shown but do not stop the rest of the cleanup.
                Call pReleaseComObject(objXlsSheet)
                Call pReleaseComObject(objXlsBook)
                Call pReleaseComObject(objXls)
            Catch ex As Exception
                strErrInfo = "PutExcel.でエラーがありました."
                strErrInfo = strErrInfo & vbCrLf & " " & ex.Message
                If intRow = -1 Then
                Else
                    strErrInfo = strErrInfo & vbCrLf & " ROW : " & intRow.ToString
                End If
                MessageBox.Show(Me, strErrInfo, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
            objXls = Nothing                                'Excel Release

            ' The question is asked only when the workbook reached the Desktop.
            mBtn = MsgBoxResult.No
            strErrInfo = "出力先のファイルを開きますか?"
            If rtn = eRetCode.ok Then mBtn = MessageBox.Show(Me, strErrInfo, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If mBtn = MsgBoxResult.No Then
            Else
                Call pOpenExplorer(strPath_target_File)
            End If
        End If

        '最初のセルに合わせる
        If objGrid.RowCount > 0 Then
            ' objGrid is the grid exported last, which is A after a full run, or the new empty
            ' grid when the export stopped before the sheet loop, in which case this block is
            ' skipped.
            objGrid(COL_NO, 0).Selected = True               '一先ずスキップコントロールを選択
            objGrid.FirstDisplayedScrollingRowIndex = 0
        End If

        mbolPutExcel = False             'グリッド書き込み中
        objProgressBar.Visible = False                            'プログレスバー表示
        lblMessageStatus.Visible = False                               'メッセージ表示初期化
        Call pDoevents()

        ' ok only after the workbook was saved and moved to the Desktop.
        Return rtn
    End Function
End Class
