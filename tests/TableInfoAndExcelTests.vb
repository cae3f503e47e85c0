Imports MiniExcelLibs

Public Class TableInfoAndExcelTests

    <Fact>
    Public Sub ReportWithViewTableInfoOpensBothSidesInStep()
        Ui.Run(Sub()
                   Dim f As frmMain = Ui.CheckStart()
                   f.chkViewTableInfo.Checked = True
                   f.cmdCheckData.PerformClick()
                   f.lstMatching.SelectedIndex = 0
                   f.cmdReport.PerformClick()
                   ' Pump lets the table-fields window load and show before it is read through its
                   ' default instance.
                   Ui.Pump()
                   Dim t As frmTableFields = valriNia.My.MyProject.Forms.frmTableFields
                   Assert.True(t.Visible)
                   ' A has 9 columns and B has 8, matching the 17 stored rows. The label shows A's
                   ' count padded to three digits.
                   Assert.Equal(9, t.objGridA.RowCount)
                   Assert.Equal(8, t.objGridB.RowCount)
                   Assert.Equal(" Server A : 009", t.lblServerA.Text)
                   ' The six columns of shared match on each side.
                   Assert.Equal(6, Comments(t.objGridA).Where(Function(s) s = "Match Field").Count())
                   Assert.Equal(6, Comments(t.objGridB).Where(Function(s) s = "Match Field").Count())
                   ' A column missing from the other side's shared table is marked "Match Table",
                   ' while a column of a table only on A gets an empty comment.
                   Assert.Equal("Match Table", Comments(t.objGridA)(Keys(t.objGridA).IndexOf("public-shared-only_a_col")))
                   Assert.Equal("Match Table", Comments(t.objGridB)(Keys(t.objGridB).IndexOf("public-shared-only_b_col")))
                   Assert.Equal("", Comments(t.objGridA)(Keys(t.objGridA).IndexOf("public-only_a-id")))
                   ' Column 7 shows length or precision: numeric(10,2) as "10 (2)", varchar(30) as
                   ' "30", and B's text-typed kind as empty.
                   Assert.Equal("10 (2)", t.objGridA(7, Keys(t.objGridA).IndexOf("public-shared-price")).Value)
                   Assert.Equal("30", t.objGridB(7, Keys(t.objGridB).IndexOf("public-shared-name")).Value)
                   Assert.Equal("", t.objGridB(7, Keys(t.objGridB).IndexOf("public-shared-kind")).Value)

                   ' Moving the current cell in A's grid selects the row with the same key in B's
                   ' grid. Picking the main grid's row for name selects that column in both grids.
                   t.objGridA.CurrentCell = t.objGridA(3, Keys(t.objGridA).IndexOf("public-shared-price"))
                   Assert.True(t.objGridB(3, Keys(t.objGridB).IndexOf("public-shared-price")).Selected)
                   Dim intRow As Integer = f.objGrid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(7).Value).StartsWith("name" & vbCrLf)).Index
                   f.objGrid.CurrentCell = f.objGrid(1, intRow)
                   Assert.True(t.objGridA(3, Keys(t.objGridA).IndexOf("public-shared-name")).Selected)
                   Assert.True(t.objGridB(3, Keys(t.objGridB).IndexOf("public-shared-name")).Selected)

                   t.cmbSchemaA.SelectedItem = "sales"
                   t.cmdGetTableInfo.PerformClick()
                   ' Choosing schema sales refetches only side A, leaving one key. B keeps its 8
                   ' rows, and "-" brings A's 9 back.
                   Assert.Equal({"sales-orders-id"}, Keys(t.objGridA))
                   Assert.Equal(8, t.objGridB.RowCount)
                   t.cmbSchemaA.SelectedItem = "-"
                   t.cmdGetTableInfo.PerformClick()
                   Assert.Equal(9, t.objGridA.RowCount)

                   t.cmdMin.PerformClick()
                   ' Min resets this window to 961×642, and a later width change keeps the height.
                   Assert.Equal(New Drawing.Size(961, 642), t.Size)
                   t.Width = 1200
                   Assert.Equal(New Drawing.Size(1200, 642), t.Size)
                   t.cmdClose.PerformClick()
                   ' Closing the window clears the main window's flag for it.
                   Assert.False(f.pbolOpenFrmTableFields)
               End Sub)
    End Sub

    <Fact>
    Public Sub ExcelButtonsLeaveTheGridsOnTheDesktop()
        Ui.Run(Sub()
                   Dim f As frmMain = Ui.CheckStart()
                   ' No answers the question shown after the export.
                   Ui.Answers.Enqueue(DialogResult.No)
                   f.cmdExcel.PerformClick()
                   Dim lstRows As List(Of IDictionary(Of String, Object)) = Sheet("aldafenNPG_Matching.xlsx", "list.UnMatching")
                   Assert.Equal(1 + f.objGrid.RowCount, lstRows.Count)
                   ' Grid columns 0 to 12 map to sheet letters A to M. Cell line breaks are
                   ' compared as LF, and grid row 4 matches sheet row 5 because row 0 is the
                   ' header.
                   For intCol As Integer = 0 To 12
                       Dim strLetter As String = ChrW(AscW("A"c) + intCol)
                       Assert.Equal(f.objGrid.Columns(intCol).HeaderText.Replace(vbCrLf, vbLf), lstRows(0)(strLetter))
                       Assert.Equal(CStr(f.objGrid(intCol, 4).Value).Replace(vbCrLf, vbLf), CStr(lstRows(5)(strLetter)))
                   Next

                   f.cmdCheckData.PerformClick()
                   f.cmdTableInfo.PerformClick()
                   Ui.Pump()
                   Dim t As frmTableFields = valriNia.My.MyProject.Forms.frmTableFields
                   Ui.Answers.Enqueue(DialogResult.No)
                   t.cmdExcel.PerformClick()
                   ' The table-fields export writes one sheet per side.
                   Assert.Equal({"Server A", "Server B"}, MiniExcel.GetSheetNames(IO.Path.Combine(Ui.Home, "Desktop", "aldafenNPG_MatchingTbInfo.xlsx")))
                   For Each objSide In {New With {.Name = "Server A", .Grid = t.objGridA}, New With {.Name = "Server B", .Grid = t.objGridB}}
                       lstRows = Sheet("aldafenNPG_MatchingTbInfo.xlsx", objSide.Name)
                       Assert.Equal(1 + objSide.Grid.RowCount, lstRows.Count)
                       Assert.Equal("TABLE_NAME", lstRows(0)("D"))
                       ' Sheet columns C, D and F joined with "-" must equal each grid's key
                       ' column, for example "public-shared-price".
                       Assert.Equal(Keys(objSide.Grid), lstRows.Skip(1).Select(Function(r) r("C") & "-" & r("D") & "-" & r("F")).ToList())
                   Next
                   ' After the first message, the rest are the English and Japanese prompts asking
                   ' whether to open the output file.
                   Assert.Equal({"open the output file?", "出力先のファイルを開きますか?"}, Ui.Messages.Skip(1))
               End Sub)
    End Sub

    ''' <summary>
    ''' Reads a Desktop workbook sheet with column letters as keys, so the header row comes back as
    ''' row 0.
    ''' </summary>
    Private Shared Function Sheet(ByVal strFile As String, ByVal strSheet As String) As List(Of IDictionary(Of String, Object))
        Return MiniExcel.Query(IO.Path.Combine(Ui.Home, "Desktop", strFile), sheetName:=strSheet).Cast(Of IDictionary(Of String, Object)).ToList()
    End Function

    Private Shared Function Comments(ByVal objGrid As DataGridView) As List(Of String)
        ' Comment column 1, with an empty cell read as "".
        Return objGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) If(CStr(r.Cells(1).Value), "")).ToList()
    End Function

    Private Shared Function Keys(ByVal objGrid As DataGridView) As List(Of String)
        ' Column 8 holds the schema-table-column key.
        Return objGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(8).Value)).ToList()
    End Function
End Class
