' Main window that lists database fields in a grid, with columns comparing data type, nullability
' and lengths between two searches, keys A and B. Load restores the saved window settings and the
' lstDB database list, and Closing saves them again in the same order. Layout is deferred until
' the first Shown event, which sets mbolShown, runs the resize layout and initializes the grid.
' Resize then keeps the grid, log panel and right-hand buttons anchored to the client area and
' enforces a minimum size.
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports Npgsql
Imports Microsoft.VisualBasic.FileIO.FileSystem

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Stays False until the first Shown event, so Resize ignores every resize raised earlier
	''' during designer setup and Load.
	''' </summary>
	Private mbolShown As Boolean = False
	''' <summary>
	''' While True, the Close button click is ignored.
	''' </summary>
	Private mbolEvents As Boolean = False
	''' <summary>
	''' Read once in Load from basComm.pGetDebugMode.
	''' </summary>
	Private mbolDebugMode As Boolean = False
    Private mbolGridEventsIni As Boolean = False
    Private mbolPutExcel As Boolean = False
    Private mbolNextConnect As Boolean = False
    Private mbolGridRead As Boolean = False
    Private mbolGridEventsRowEnter As Boolean = False

    ''' <summary>
    ''' Minimum size: Load starts the form at these values, and Resize compares the client size
    ''' against them.
    ''' </summary>
    Private Const mFORM_MIN_W As Integer = 920
    Private Const mFORM_MIN_H As Integer = 550
    ''' <summary>
    ''' Gap in pixels between controls and the form edges.
    ''' </summary>
    Private Const mINT_INTERVAL As Integer = 5
    Private Const mFORMAT_NUM5 As String = "00000"
    Private Const mMSG_NO_DATA As String = "No Serach Data"

    Private mbolServerASelect As Boolean = False

    '----------------------------------------
    'PostgreSQL Routine.
    '----------------------------------------
    'Npg SQL Connection.
    Private mNpgSQLConn As New NpgsqlConnection
    Private mMDBConn As OleDbConnection

    Public pbolOpenFrmTableFields As Boolean = False
    Public pbolClearCombBox As Boolean = False

    Private Const mFILE_MDB As String = "postgreSQLMatching.mdb"
    Private Const mMSG_UNMATCH_TABLE As String = "Table"
    Private Const mMSG_UNMATCH_FIELD As String = "Field"
    Private Const mMSG_UNMATCH_TYPE As String = "Type"

    'Grid Column Definition.
    ''' <summary>
    ''' Column indexes into objGrid, contiguous from 0 to 19. Code that addresses cells by these
    ''' values depends on this order.
    ''' </summary>
    Private Const COL_NO As Integer = 0
    Private Const COL_COMMENT As Integer = 1
    Private Const COL_TABLE_TYPE As Integer = 2
    Private Const COL_SCHEMA As Integer = 3
    Private Const COL_SERVER As Integer = 4
    Private Const COL_DB_NAME As Integer = 5
    Private Const COL_TABLE_NAME As Integer = 6
    Private Const COL_FIELD_NAME As Integer = 7
    Private Const COL_DATA_TYPE As Integer = 8
    Private Const COL_NULL As Integer = 9
    Private Const COL_LEN_STRING As Integer = 10 '文字列の長さ
    Private Const COL_LEN_ALL As Integer = 11 '全体の長さ
    Private Const COL_LEN_SCALE As Integer = 12 '小数点より下の桁数
    Private Const COL_DATA_TYPE_MATCH As Integer = 13 'データタイプの一致
    Private Const COL_NULL_MATCH As Integer = 14 'NULLの状態の一致
    Private Const COL_LEN_STRING_MATCH As Integer = 15 '文字列の長さの一致
    Private Const COL_LEN_ALL_MATCH As Integer = 16
    Private Const COL_LEN_SCALE_MATCH As Integer = 17 '小数点より下の桁数の一致
    Private Const COL_SEARCH_KEY_A As Integer = 18 '検索キー（A）
    Private Const COL_SEARCH_KEY_B As Integer = 19 '検索キー（B）

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

#Region "コンストラクタ"
    Public Sub New()
		' この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
#End Region

#Region "フォームのタイトルバーの[閉じる]が押された時のイベント"
	''' <summary>
	''' Saves in the same sequence Load restores: generic form settings, then the lstDB database
	''' list, then this form's own settings.
	''' </summary>
	Private Sub frmMain_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		basCommForm.pGetSaveFormSetting(basComm.eGetSave.eSave, Me, False, False, True, False, False, False, False, False)

        Call basPostgreSQL.pGetSaveFormDBListPostgreSQL(basComm.eGetSave.eSave, lstDB)
        Call GetSaveFormSetting(basComm.eGetSave.eSave)
    End Sub
#End Region

#Region "フォームロード時のイベント"
	''' <summary>
	''' Besides restoring settings, this hides the message, progress and helper panels until they
	''' are needed. panLog is placed over the bottom of the grid. panMatching is placed over its
	''' top-left corner.
	''' </summary>
	Private Sub frmMain_Load(sender As Object, e As System.EventArgs) Handles Me.Load
		Me.Width = mFORM_MIN_W
		Me.Height = mFORM_MIN_H

		Me.Text &= " ver : " & basComm.pGetAppVersion(True)
		basCommForm.pGetSaveFormSetting(basComm.eGetSave.eGet, Me, True, False, True, False, False, False, False, False)

		Call basPostgreSQL.pGetSaveFormDBListPostgreSQL(basComm.eGetSave.eGet, lstDB)
		Call GetSaveFormSetting(basComm.eGetSave.eGet)

		lblMessage.Visible = False
		lblMessageStatus.Visible = False
		objProgressBar.Visible = False

        panLog.Visible = False
        panLog.Left = objGrid.Left
        ' Aligns the bottom edge of panLog with the bottom edge of the grid.
        panLog.Top = objGrid.Top + objGrid.Height - panLog.Height

        panMatching.Visible = False
        panMatching.Top = objGrid.Top
        panMatching.Left = objGrid.Left
        ' Keeps panMatching above the grid so it covers the grid when made visible.
        panMatching.BringToFront()

        panDBList.Visible = False
        lblServerA.Visible = False
        lblServerB.Visible = False
        cmdCheck.Visible = False

        mbolDebugMode = basComm.pGetDebugMode()

    End Sub
#End Region

#Region "フォームの表示が完了した時のイベント"
	Private Sub frmMain_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown

		' The flag makes the layout pass and GridIni run only once. The status message is still
		' hidden on every call.
		If mbolShown = False Then
			mbolShown = True
			MessageOn(True, "In Progress...")
			' Called directly because the resize events raised before mbolShown was set were all
			' skipped, so the controls have not been laid out yet.
			Call frmMain_Resize(sender, e)
			Call GridIni()
		End If
		MessageOn(False, "準備中です...")
	End Sub
#End Region

#Region "フォームのサイズが変わった時のイベント"
	Private Sub frmMain_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
		If Not mbolShown Then
			Exit Sub
		End If
		If WindowState = FormWindowState.Minimized Then
			Exit Sub
		End If

		Dim lSize As System.Drawing.Size = Me.ClientSize

		' Example: a client size of 800x600 only sets Width to 920 + 5 = 925. Height is untouched,
		' and ClientSize is read again so the layout below uses the new values.
		If lSize.Width < mFORM_MIN_W Or lSize.Height < mFORM_MIN_H Then
            '比率計算をすると「ちらつき」が発生するので、最低サイズ以下の場合は、最低サイズを表示
            ' Only the direction below its minimum is reset, so the other can still change.
            If lSize.Width < mFORM_MIN_W Then Me.Width = mFORM_MIN_W + mINT_INTERVAL
			If lSize.Height < mFORM_MIN_H Then Me.Height = mFORM_MIN_H + mINT_INTERVAL
            lSize = Me.ClientSize
        End If

        ' Keeps the log panel just above the status bar, with one interval of gap.
        panLog.Top = lSize.Height - panLog.Height - objStatus.Height - mINT_INTERVAL

        ' The grid fills the space down to the status bar and right to one interval from the edge.
        objGrid.Height = lSize.Height - objGrid.Top - objStatus.Height
		objGrid.Width = lSize.Width - objGrid.Left - mINT_INTERVAL
        ' Buttons are chained from the right edge: Close first, then Excel to its left, then Min
        ' to the left of Excel, each with a 5-pixel gap.
        cmdClose.Left = lSize.Width - cmdClose.Width - mINT_INTERVAL
        cmdExcel.Left = cmdClose.Left - cmdExcel.Width - mINT_INTERVAL
        cmdMin.Left = cmdExcel.Left - cmdMin.Width - mINT_INTERVAL

    End Sub
#End Region

#Region "閉じるボタン"
    Private Sub cmdClose_Click(sender As Object, e As System.EventArgs) Handles cmdClose.Click
        If mbolEvents Then
        Else
            Me.Close()
        End If
    End Sub
#End Region

#Region "各パネルの閉じるボタン"
    Private Sub cmdCloseDBList_Click(sender As Object, e As System.EventArgs) Handles cmdCloseDBList.Click
        panDBList.Visible = False
    End Sub

    Private Sub cmdCloseLog_Click(sender As Object, e As System.EventArgs) Handles cmdCloseLog.Click
        panLog.Visible = False
    End Sub

    Private Sub cmdCloseTableInfo_Click(sender As Object, e As System.EventArgs) Handles cmdCloseTableInfo.Click
        panMatching.Visible = False
    End Sub
#End Region

#Region "ログフォルダを開く"
    Private Sub cmdLog_Click(sender As Object, e As System.EventArgs) Handles cmdLog.Click
        ' Gets the application log folder from basFile and opens it in Explorer.
        Dim strFolder As String = basFile.pGetFolderAppLog()
        basFile.pOpenExplorer(strFolder)
    End Sub
#End Region

End Class
