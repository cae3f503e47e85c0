Imports valriNia.basComm
Imports valriNia.basFile
Imports valriNia.basExcel
Imports System.Data.OleDb
Imports System.ComponentModel
Imports Npgsql

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposes the designer's component container only when called with disposing True. The
        ' base Dispose sits in Finally, so it still runs if components.Dispose throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '******************************************************************************
    'Purpose: Delete Data
    '
    'Inputs:  strMatchingKey    :Matching Key
    '
    'Outputs: None
    '
    'Returns: True            : Sucessful
    '         False           : Failure
    '
    'Revisions:
    '******************************************************************************
    Private Function MDBDeleteT_TABLEINFORecord(ByVal strMatchingKey As String) As eRetCode
        ' The result starts as failed and becomes ok only after both DELETE statements have run. A
        ' failed MDBConnect leaves it failed and exits before the command is used.
        MDBDeleteT_TABLEINFORecord = eRetCode.failed
        Dim strMSG As String = ""
        Dim intCounter As Integer = 0
        Dim cmd As New OleDbCommand
        Dim strSQL As String = ""
        pRetVal = MDBConnect(mMDBConn, "")
        If pRetVal = eRetCode.failed Then Exit Function

        Try
            cmd.Connection = mMDBConn
            ' One parameter serves both statements. OleDb binds by position to the "?" marker, so
            ' the name "@matching_key" is not matched against the SQL. A Nothing key is sent as
            ' "".
            cmd.Parameters.AddWithValue("@matching_key", If(strMatchingKey, ""))

            ' Log rows are deleted first and table rows second, each by its own ExecuteNonQuery.
            ' An error in the second statement therefore leaves the log rows already deleted.
            ' "DELETE * FROM" is the Access form of DELETE.
            strSQL = "DELETE * FROM LOG_TABLEINFO"
            strSQL += " WHERE matching_key = ? "
            cmd.CommandText = strSQL
            ' ExecuteNonQuery returns the number of rows removed. It is logged with "#,0", so 1234
            ' rows log as "1,234".
            intCounter = cmd.ExecuteNonQuery()
            AddLog("Delete Matcing Log Records   : " & intCounter.ToString("#,0"), False, False, False)

            strSQL = "DELETE * FROM T_TABLEINFO"
            strSQL += " WHERE matching_key = ? "
            cmd.CommandText = strSQL
            intCounter = cmd.ExecuteNonQuery()
            AddLog("Delete Matcing Table Records : " & intCounter.ToString("#,0"), False, False, False)

            AddLog("", False, False, False)
            MDBDeleteT_TABLEINFORecord = eRetCode.ok

        Catch ex As Exception
            ' Errors are shown in a dialog and logged with the line break removed, and the
            ' function returns failed.
            strMSG = "An error occurred in MDBDeleteT_TABLEINFORecord"
            strMSG += vbNewLine & " " & ex.Message
            MessageBox.Show(Me, strMSG, "Check", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            AddLog(strMSG.Replace(vbNewLine, ""), True, True, True)
        Finally
            cmd.Dispose()
        End Try
    End Function

    '******************************************************************************
    'Purpose: Get MSACCES TableInfo
    'Inputs:  True  : Sucessful
    '         False : Failure
    'Outputs: None
    'Returns: None
    'Revisions:
    '******************************************************************************
    Private Function MDBGetTableInfo() As eRetCode
        ' Fills lstMatching with one tab-separated line per stored row, in the field order that
        ' SetListBoxToTextBoxDbSetting splits back into the connection boxes.
        MDBGetTableInfo = eRetCode.failed
        Dim strMSG As String = ""
        Dim strText As String = ""

        Dim cmd As New OleDbCommand
        Dim rdr As OleDbDataReader = Nothing
        Dim strSQL As String = ""

        pRetVal = MDBConnect(mMDBConn, "")
        ' When the connection fails, the list keeps its old entries and panMatching is still shown
        ' at the end.
        If pRetVal = eRetCode.failed Then
            '-- no action
        Else
            Me.lstMatching.Items.Clear()
            Try
                cmd.Connection = mMDBConn
                strSQL = "SELECT "
                strSQL += " * "
                strSQL += " FROM LOG_TABLEINFO"
                ' Only rows whose SERVER_KEYA is 'A' are listed, sorted by server_namea in
                ' descending order.
                strSQL += " WHERE SERVER_KEYA = 'A'"
                strSQL += " ORDER BY server_namea desc"

                cmd.CommandText = strSQL
                rdr = cmd.ExecuteReader()
                ' An empty result adds the single mMSG_NO_DATA entry instead of data lines.
                If rdr.HasRows = False Then
                    Me.lstMatching.Items.Add(mMSG_NO_DATA)

                Else
                    Do While rdr.Read()
                        ' Each line holds 11 tab-separated fields, indexes 0 to 10: key, server A,
                        ' DB A, server B, DB B, port A, user A, port B, user B, password A and
                        ' password B. SetListBoxToTextBoxDbSetting reads the same indexes, so an
                        ' order change here must be made there too.
                        strText = pIn2String(rdr("matching_key"), False, "", False)

                        ' Names are padded by pAddRightSpace to 15 or 10 characters so the list
                        ' lines up, and the reader trims the padding off again.
                        strText &= vbTab & pAddRightSpace(pIn2String(rdr("server_namea"), False, "", False), 15)
                        strText &= vbTab & pAddRightSpace(pIn2String(rdr("db_namea"), False, "", False), 10)
                        strText &= vbTab & pAddRightSpace(pIn2String(rdr("server_nameb"), False, "", False), 15)
                        strText &= vbTab & pAddRightSpace(pIn2String(rdr("db_nameb"), False, "", False), 10)
                        strText &= vbTab & pIn2String(rdr("porta"), False, "", False)
                        strText &= vbTab & pIn2String(rdr("user_namea"), False, "", False)
                        strText &= vbTab & pIn2String(rdr("portb"), False, "", False)
                        strText &= vbTab & pIn2String(rdr("user_nameb"), False, "", False)
                        ' Passwords are copied as stored. The reader passes fields 9 and 10
                        ' through pBase64Decord, so these columns are expected to hold Base64
                        ' text.
                        strText &= vbTab & pIn2String(rdr("pass_worda"), False, "", False)
                        strText &= vbTab & pIn2String(rdr("pass_wordb"), False, "", False)

                        Me.lstMatching.Items.Add(strText)
                    Loop
                End If
                ' The reader is closed only on the normal path. The Finally block closes and
                ' disposes the connection whether or not the query succeeded.
                rdr.Close()

                MDBGetTableInfo = eRetCode.ok
            Catch ex As Exception
                strMSG = "An error occurred in MDBGetTableInfo"
                strMSG += vbNewLine & " " & ex.Message
                MessageBox.Show(Me, strMSG, "Check", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                AddLog(strMSG.Replace(vbNewLine, ""), True, True, True)
            Finally
                cmd.Dispose()
                mMDBConn.Close()
                mMDBConn.Dispose()
            End Try
        End If
        ' The panel is shown on every path, including a failed connection or query.
        Me.panMatching.Visible = True
    End Function

    '******************************************************************************
    'Purpose: Output Excel File.
    'Inputs:  none
    'Returns: eRetCode.Ok     : Sucessful
    '         eRetCoode.Failed: Failure or Cancel
    'Revisions:
    '******************************************************************************
    Private Function PutExcel() As eRetCode
        ' Exports grid columns 0 to COL_LEN_SCALE to a new workbook and saves it under a dated
        ' name in the temp folder. It then moves the file to a fixed name on the Desktop. The
        ' result stays failed unless that final move returns ok.
        PutExcel = eRetCode.failed

        Dim intRow As Integer = 0
        Dim intRowX As Integer = 0
        Dim intColCnt As Integer = 0
        Dim intMaxColCnt As Integer = 0
        Dim intColX As Integer = 0
        Dim intExcelRow As Integer = 1
        Dim intExcelRowEnd As Integer = 0

        Dim strMsg As String = ""
        Dim strPathDesktop As String = pGetPath2DeskTop()
        Dim strPathTemp As String = pGetPath2Temp()

        Dim strPath_FileNameTemp As String = pAdd_PathFileNet(strPathTemp, "aldafenNPG_Matching_" & Now.ToString(pFORMAT_DATE_YMD_NUM) & ".xlsx")
        Dim strFileName As String = "aldafenNPG_Matching.xlsx"
        Dim strPath_FileNameOutput As String = pAdd_PathFileNet(strPathDesktop, strFileName)

        Dim sngColWidth As Single = 0

        Dim objCell As DataGridViewCell = Nothing
        Dim objCellColor As Color = Nothing
        Dim strValue As String = ""
        Dim objExcelArray() As Object = Nothing

        Dim bolCreateObj As Boolean = False
        Dim bolBook As Boolean = False

        Dim objExcel As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim objExcelWorkBooks As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim objExcelSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing

        Dim strLastAlpha As String = "M"

        ' Both files are removed first. If pChk_File still reports ok for the Desktop file, it is
        ' reported as in use and nothing is exported.
        pFileDelete(strPath_FileNameTemp, "")
        pFileDelete(strPath_FileNameOutput, "")

        ' mbolPutExcel stays True for the whole export and is cleared at the end on every path.
        mbolPutExcel = True

        pRetVal = pChk_File(strPath_FileNameOutput)
        If pRetVal = eRetCode.ok Then
            strMsg = "It appears that the output file is currently in use." 'パソコンでファイルを使用しています'
            strMsg &= vbNewLine & " File : " & strFileName
            MessageBox.Show(Me, strMsg, "confirm", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            Try
                objExcel = New Microsoft.Office.Interop.Excel.Application
                ' bolCreateObj and bolBook record what exists. The cleanup after the Try uses them
                ' to decide whether to close a workbook and quit Excel, even after an exception.
                bolCreateObj = True
                objExcel.Visible = False
                ' DisplayAlerts and ScreenUpdating copy Visible, so all three are False while the
                ' sheet is built.
                objExcel.DisplayAlerts = objExcel.Visible
                objExcel.ScreenUpdating = objExcel.Visible
                objExcel.Workbooks.Add()
                ' Calculation stays manual while cells are filled and is set back to automatic
                ' just before saving.
                objExcel.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationManual
                bolBook = True
                objExcelSheet = objExcel.ActiveSheet
                objExcelSheet.Name = "list.UnMatching"

                ' The array holds indexes 0 to COL_LEN_SCALE. In the grid's column order that is
                ' 13 columns, No. to SCALE Length, which are Excel columns A to M and match
                ' strLastAlpha. The match flag columns after it are not exported as cells.
                ReDim objExcelArray(COL_LEN_SCALE)
                intMaxColCnt = COL_LEN_SCALE

                Me.objProgressBar.Visible = True
                Me.objProgressBar.Minimum = 0
                ' Maximum is RowCount + 1 while Value only reaches RowCount - 1, so the bar never
                ' shows full.
                Me.objProgressBar.Maximum = Me.objGrid.RowCount + 1
                Me.objProgressBar.Value = 0
                Me.lblMessageStatus.Text = "-"
                Me.lblMessageStatus.Visible = True
                pDoevents()

                ' Grid row intRow goes to Excel row intRow + 2 because row 1 holds headers.
                ' Headers are written only while the first grid row is processed, so an empty grid
                ' gives a sheet without headers.
                For intRow = 0 To Me.objGrid.RowCount - 1
                    Me.objProgressBar.Value = intRow
                    Me.lblMessageStatus.Text = " " & pIn2String(Me.objGrid.Item(COL_NO, intRow).Value, False, "", False) & " " & pIn2String(Me.objGrid.Item(COL_SERVER, intRow).Value, False, "", False).Replace(vbNewLine, " ")
                    pDoevents()

                    '-- Column Loop
                    For intColCnt = 0 To intMaxColCnt
                        intColX = intColCnt + 1

                        If intRow = 0 Then
                            With objExcelSheet.Cells(intExcelRow, intColX)
                                .value = pIn2String(Me.objGrid.Columns.Item(intColCnt).HeaderText, False, "", False)
                            End With
                        End If

                        ' Tabs inside a value become "/", so a value with a tab between "a" and
                        ' "b" is written as "a/b".
                        strValue = pIn2String(Me.objGrid.Item(intColCnt, intRow).Value, False, "", False)
                        If strValue.Length = 0 Then
                            '-- no action
                        Else
                            If strValue.IndexOf(vbTab) <> -1 Then
                                strValue = strValue.Replace(vbTab, "/")
                            End If
                        End If
                        objExcelArray(intColCnt) = strValue

                        ' The cell's own back colour is used first, and the row default only if
                        ' the cell's colour is empty. Only a non-empty colour is painted onto the
                        ' Excel cell.
                        objCell = Me.objGrid.Rows(intRow).Cells.Item(intColCnt)
                        objCellColor = objCell.Style.BackColor
                        If objCellColor = Color.Empty Then
                            objCellColor = objCell.OwningRow.DefaultCellStyle.BackColor
                        End If
                        If objCellColor <> Color.Empty Then
                            objExcelSheet.Cells.Item(intRow + 2, intColCnt + 1).Interior.Color = ColorTranslator.ToOle(objCellColor)
                        End If
                    Next

                    intExcelRowEnd = intRow + 1 + 1
                    ' The whole row is written in one Range assignment from column 1 to
                    ' objExcelArray.Length, which is 13 cells, A to M.
                    objExcelSheet.Range(objExcelSheet.Cells(intExcelRowEnd, 1), objExcelSheet.Cells(intExcelRowEnd, objExcelArray.Length)).Value = objExcelArray

                    ' Each non-empty match flag paints the data cell it refers to. DATA_TYPE_MATCH
                    ' marks I (DATA_TYPE, index 8), NULL_MATCH marks J, LEN_STRING_MATCH K,
                    ' LEN_ALL_MATCH L and LEN_SCALE_MATCH M. The paint helper receives only the
                    ' application object, so each cell is selected first.
                    If intExcelRowEnd = 1 Then
                        Continue For

                    ElseIf pIn2String(Me.objGrid.Item(COL_DATA_TYPE_MATCH, intRow).Value, False, "", False).Length > 0 Then
                        objExcelSheet.Range("I" & intExcelRowEnd.ToString()).Select()
                        pDrawBackColorLitePink(objExcel)

                    End If
                    If pIn2String(Me.objGrid.Item(COL_NULL_MATCH, intRow).Value, False, "", False).Length > 0 Then
                        objExcelSheet.Range("J" & intExcelRowEnd.ToString()).Select()
                        pDrawBackColorLitePink(objExcel)

                    End If
                    If pIn2String(Me.objGrid.Item(COL_LEN_STRING_MATCH, intRow).Value, False, "", False).Length > 0 Then
                        objExcelSheet.Range("K" & intExcelRowEnd.ToString()).Select()
                        pDrawBackColorLitePink(objExcel)
                    End If
                    If pIn2String(Me.objGrid.Item(COL_LEN_ALL_MATCH, intRow).Value, False, "", False).Length > 0 Then
                        objExcelSheet.Range("L" & intExcelRowEnd.ToString()).Select()
                        pDrawBackColorLitePink(objExcel)
                    End If
                    If pIn2String(Me.objGrid.Item(COL_LEN_SCALE_MATCH, intRow).Value, False, "", False).Length > 0 Then
                        objExcelSheet.Range("M" & intExcelRowEnd.ToString()).Select()
                        pDrawBackColorLitePink(objExcel)

                    End If
                Next intRow
                ' The value -1 marks that every row was written, so an error message raised after
                ' this point omits the ROW line.
                intRow = -1

                '-- allcel width
                objExcel.Cells.Select()
                objExcel.Selection.Font.Size = 10
                ' intRowX, the last Excel row written, sets the lower edge of the border range
                ' drawn below.
                intRowX = intExcelRowEnd

                objExcelSheet.Columns("A:" & strLastAlpha).Select()
                ' Columns A to M are widened to 64.25 before AutoFit runs on every column.
                objExcel.Selection.ColumnWidth = 64.25
                objExcelSheet.Cells.EntireColumn.AutoFit()

                ' The loop stops at intMaxColCnt - 1, so it covers A to L. Any of these wider than
                ' 50 after AutoFit is cut to 40 with wrapping, while M keeps its AutoFit width.
                For intColCnt = 0 To intMaxColCnt - 1
                    objExcelSheet.Columns(intColCnt + 1).select()

                    objExcelSheet.Columns(intColCnt + 1).EntireColumn.AutoFit()
                    sngColWidth = objExcel.Selection.ColumnWidth
                    If sngColWidth > 50 Then
                        objExcel.Selection.ColumnWidth = 40
                        objExcel.Selection.WrapText = True
                    End If
                Next

                ' COMMENT in column B is set to 40 with wrapping, whatever its content.
                objExcelSheet.Columns("B:B").Select()
                objExcel.Selection.ColumnWidth = 40
                objExcel.Selection.WrapText = True

                ' The three length columns K to M get general horizontal alignment and centred
                ' vertical alignment.
                objExcelSheet.Columns("K:M").Select()
                With objExcel.Selection
                    .HorizontalAlignment = xlGeneral
                    .VerticalAlignment = xlCenter
                End With

                ' Borders cover A1 down to the last data row in column M.
                objExcelSheet.Range("A1:" & strLastAlpha & intRowX.ToString).Select()
                pDrawBoxLine(objExcel, True)
                objExcel.ActiveWindow.Zoom = 50

                ' The header row A1:M1 gets a grey fill, centring and an AutoFilter.
                objExcelSheet.Range("A1:" & strLastAlpha & "1").Select()
                pDrawBackColorLiteGray(objExcel)
                pSelectionCenter(objExcel)
                pSelectionAutoFilter(objExcel)
                ' Freezing at F2 keeps row 1 and columns A to E (No. to SERVER_NAM) in view when
                ' scrolling.
                pFreezePanes(objExcel, objExcelSheet, "F2")
                objExcel.ActiveWindow.Zoom = 100

                objExcelSheet.Range("B2").Select()

                '******************
                '* Page Setup
                '******************
                ' 印刷タイトル
                With objExcelSheet.PageSetup
                    ' Row 1 repeats at the top of each printed page.
                    .PrintTitleRows = "$1:$1"
                    .PrintTitleColumns = ""
                End With

                With objExcelSheet.PageSetup
                    ' ヘッダー・フッター
                    .LeftHeader = "&A"
                    .CenterHeader = ""
                    ' The right header carries the export date. The left footer shows the file
                    ' name (&F) and the centre footer shows the page number and page count (&P /
                    ' &N).
                    .RightHeader = " " & Now.ToString(pFORMAT_DATE_YMD)

                    .LeftFooter = "&F"
                    .CenterFooter = "&P / &N"
                    .RightFooter = ""
                    ' 余白
                    .LeftMargin = objExcel.Application.InchesToPoints(0.196850393700787)
                    ' The margins in inches equal 0.5 cm for left, right and footer, 1.9 cm for
                    ' top, 1.5 cm for bottom and 0.8 cm for the header.
                    .RightMargin = objExcel.Application.InchesToPoints(0.196850393700787)
                    .TopMargin = objExcel.Application.InchesToPoints(0.748031496062992)
                    .BottomMargin = objExcel.Application.InchesToPoints(0.590551181102362)
                    .HeaderMargin = objExcel.Application.InchesToPoints(0.31496062992126)
                    .FooterMargin = objExcel.Application.InchesToPoints(0.196850393700787)
                    ' セルの内容を印刷
                    .PrintHeadings = False
                    .PrintGridlines = False
                    .PrintComments = xlPrintNoComments
                    .PrintQuality = 600
                    .CenterHorizontally = False
                    .CenterVertically = False
                    ' ページの向き
                    .Orientation = xlLandscape
                    ' 用紙サイズ
                    .PaperSize = xlPaperA4
                    ' ページ番号
                    .FirstPageNumber = xlAutomatic
                    ' ページの間隔
                    .Order = xlDownThenOver
                    ' その他
                    .BlackAndWhite = False
                    ' Setting Zoom to False hands scaling to FitToPagesWide, so the sheet prints
                    ' one page wide. FitToPagesTall False lets it run to as many pages tall as
                    ' needed.
                    .Zoom = False
                    .FitToPagesWide = 1
                    .FitToPagesTall = False
                End With

                objExcel.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic
                ' The workbook is saved to the temp path first, and the move to the Desktop
                ' decides the result. bolBook is cleared after the close so the cleanup does not
                ' close it again.
                objExcel.ActiveWorkbook.SaveAs(strPath_FileNameTemp)
                objExcel.ActiveWorkbook.Close()
                bolBook = False
                PutExcel = pFileMove(strPath_FileNameTemp, strPath_FileNameOutput)

            Catch ex As Exception
                strMsg = "An error occurred in PutExcel"
                strMsg &= vbNewLine & " " & ex.Message
                ' After the row loop intRow is -1. Inside the loop, the message names the grid row
                ' that failed.
                If intRow = -1 Then
                    '-- no action
                Else
                    strMsg &= vbNewLine & " ROW : " & intRow.ToString
                End If
                MessageBox.Show(Me, strMsg, "confirm", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If

        ' This cleanup runs whenever Excel was started, whether the export succeeded, failed or
        ' threw.
        If bolCreateObj = False Then
            '-- no Action
        Else
            If bolBook = False Then
                '-- no Action
            Else
                ' Marking the workbook saved lets Close discard it without a prompt. A workbook is
                ' still open here only when an exception interrupted the export.
                objExcel.ActiveWorkbook.Saved = True
                objExcel.ActiveWorkbook.Close()
                bolBook = False
            End If
            objExcel.DisplayAlerts = True
            objExcel.ScreenUpdating = True
            objExcel.Visible = False

            ' Excel is quit before its COM references are released.
            objExcel.Quit()

            Try
                pReleaseComObject(objExcelSheet)
                pReleaseComObject(objExcelWorkBooks)
                pReleaseComObject(objExcel)
            Catch ex As Exception
                strMsg = "An error occurred in PutExcel"
                strMsg &= vbNewLine & " " & ex.Message
                If intRow = -1 Then
                    '-- no action
                Else
                    strMsg &= vbNewLine & " ROW : " & intRow.ToString
                End If
                MessageBox.Show(Me, strMsg, "confirm", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
            objExcel = Nothing

            Dim msgResultX As MsgBoxResult = MsgBoxResult.No
            strMsg = "open the output file?" 'ファイルを開きますか?'
            ' Asked only when the workbook reached the Desktop.
            If PutExcel = eRetCode.ok Then msgResultX = MessageBox.Show(Me, strMsg, "confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' Explorer opens only on Yes. When the export failed, no question is asked and
            ' msgResultX stays No.
            If msgResultX = MsgBoxResult.No Then
                '-- no Action
            Else
                pOpenExplorer(strPath_FileNameOutput)
            End If

        End If
        ' This runs on every path, including the in-use branch. It selects the first No. cell and
        ' scrolls to the top, so it needs at least one grid row.
        Me.objGrid.Item(COL_NO, 0).Selected = True
        Me.objGrid.FirstDisplayedScrollingRowIndex = 0
        mbolPutExcel = False

        objProgressBar.Visible = False
        lblMessageStatus.Visible = False
        pDoevents()

    End Function

    '******************************************************************************
    'Purpose: Set Data in Matching refer Data.
    '
    'Inputs:    strLine    : Line
    '         
    'Outputs: None
    '
    'Returns: None
    '
    'Revisions:
    '****************************************************************************** 
    Private Sub SetListBoxToTextBoxDbSetting(ByVal strLine As String)
        ' Fields are read by the indexes MDBGetTableInfo writes: 0 is the key, 1 and 2 are server
        ' and DB A, 3 and 4 are server and DB B, 5 and 7 are ports, 6 and 8 are users, and 9 and
        ' 10 are passwords.
        Dim strCols() As String = strLine.Split(vbTab)
        ' A line without all the fields, such as the "No Serach Data" line, changes nothing.
        If strCols.Length <= 10 Then Exit Sub
        ' Any exception ends the copy silently. Boxes set before the error keep their new values
        ' and the rest stay unchanged.
        Try
            ' Trim removes the padding pAddRightSpace added to the names in the list line.
            Me.txtMATCHING_KEY.Text = strCols(0).Trim
            'production
            Me.txtNPGHostNameA.Text = strCols(1).Trim
            Me.txtNPGDbNameA.Text = strCols(2).Trim
            ' Ports are not trimmed. They go through pIn2Number and back to text, so "5432" shows
            ' as "5432".
            Me.txtNPGPortA.Text = pIn2Number(strCols(5)).ToString
            Me.txtNPGUserNameA.Text = strCols(6).Trim
            ' Stored passwords are decoded from Base64 with UTF-8, the same pairing
            ' GetSaveFormSetting uses for the settings file.
            Me.txtNPGPasswordA.Text = pBase64Decord(strCols(9).Trim, "UTF-8")
            'Dev
            Me.txtNPGHostNameB.Text = strCols(3).Trim
            Me.txtNPGDbNameB.Text = strCols(4).Trim
            Me.txtNPGPortB.Text = pIn2Number(strCols(7)).ToString
            Me.txtNPGUserNameB.Text = strCols(8).Trim
            Me.txtNPGPasswordB.Text = pBase64Decord(strCols(10).Trim, "UTF-8")

        Catch ex As Exception

        End Try

    End Sub

End Class
