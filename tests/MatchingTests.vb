''' <summary>
''' Builds two PostgreSQL databases with known differences through Ui.MakeDatabases, runs Check
''' Start on them and checks the difference grid, the three counters, the store rows written under
''' the matching key and the Log folder. Ui.CheckStart connects both sides and queues Yes for the
''' question about the different database names before clicking Check. Later tests reopen the stored
''' result through the matching list, report from it, delete it, and compact the store. Each reads
''' the store's tables directly through Ui.StoreCount.
''' </summary>
Public Class MatchingTests

    <Fact>
    Public Sub CheckStartListsEveryDifferenceWithItsCount()
        Ui.Run(Sub()
                   Dim strOld As String = IO.Path.Combine(Ui.SettingsFolder, "Log", "old.log")
                   IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(strOld))
                   IO.File.WriteAllText(strOld, "")
                   ' A log file dated 100 days back is planted before the check, which is expected
                   ' to delete it.
                   IO.File.SetLastWriteTime(strOld, Now.AddDays(-100))

                   ' Passing True sets mbolDebugMode, under which the sql_*.txt dumps asserted
                   ' below must appear in the Log folder.
                   Dim f As frmMain = Ui.CheckStart(True)
                   Dim lstComments As List(Of String) = f.objGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)).ToList()
                   ' Columns 6 and 7 hold the table and field, each with its name on the first
                   ' line, and are joined here with "|" for matching.
                   Dim lstTables As List(Of String) = f.objGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(6).Value) & "|" & CStr(r.Cells(7).Value)).ToList()

                   ' The counters carry a trailing space. Tables: only_a, sales.orders and only_b
                   ' make 3. Fields: only_a_col and only_b_col make 2. Attributes: 4, from kind's
                   ' type, name's length, price's precision and scale, and id's nullability. These
                   ' add up to the 9 grid rows.
                   Assert.Equal("3 ", f.txtUnMatchTable.Text)
                   Assert.Equal("2 ", f.txtUnMatchField.Text)
                   Assert.Equal("4 ", f.txtUnMatchDataType.Text)
                   Assert.Equal(9, f.objGrid.RowCount)
                   Assert.Contains(lstTables, Function(s) s.StartsWith("only_a" & vbCrLf & "-|"))
                   Assert.Contains(lstTables, Function(s) s.StartsWith("orders" & vbCrLf & "-|"))
                   Assert.Contains(lstTables, Function(s) s.StartsWith("only_b" & vbCrLf & "-|"))
                   Assert.Contains(lstTables, Function(s) s.EndsWith("|only_a_col" & vbCrLf & "-"))
                   Assert.Contains(lstTables, Function(s) s.EndsWith("|only_b_col" & vbCrLf & "-"))
                   ' part exists only on A, yet no row starts with "part", so both the partitioned
                   ' table and its partition are left out.
                   Assert.DoesNotContain(lstTables, Function(s) s.StartsWith("part"))
                   ' A table-only row says which side has the table and names A's host on its
                   ' second line.
                   Assert.Contains("Table : A=Yes / B=No." & vbCrLf & " A = " & Ui.Setting("PGHOST"), lstComments)
                   Assert.Contains("Field : Attribute Mismatch [ Data_type / NumericPrecision] ", lstComments)
                   Assert.Contains("Field : Attribute Mismatch [ CharacterLength] ", lstComments)
                   Assert.Contains("Field : Attribute Mismatch [ NumericPrecision / NumericScale] ", lstComments)
                   Assert.Contains("Field : Attribute Mismatch [ NullType] ", lstComments)

                   Dim strKey As String = f.txtMATCHING_KEY.Text
                   ' The matching key is 14 digits.
                   Assert.Matches("^\d{14}$", strKey)
                   Assert.Equal(2, Ui.StoreCount("LOG_TABLEINFO", strKey))
                   ' The 17 rows are A's 9 columns (only_a.id, sales.orders.id, shared's six,
                   ' v_shared.id) plus B's 8 (only_b.id, shared's six, v_shared.id), with the
                   ' partitioned table not counted.
                   Assert.Equal(17, Ui.StoreCount("T_TABLEINFO", strKey))
                   Dim strLogs As String = IO.Path.GetDirectoryName(strOld)
                   Assert.False(IO.File.Exists(strOld))
                   Assert.NotEmpty(IO.Directory.GetFiles(strLogs, "sql_NPGTableInfo_*.txt"))
                   Assert.NotEmpty(IO.Directory.GetFiles(strLogs, "sql_MDBGetTableInfo_01_*.txt"))
                   ' Exactly one valriNia_*.log exists, and it records opening the store.
                   Assert.Contains(" Open MDB File", IO.File.ReadAllText(IO.Directory.GetFiles(strLogs, "valriNia_*.log").Single()))
               End Sub)
    End Sub

    <Fact>
    Public Sub CheckStartRefusesTwoEqualSettings()
        Ui.Run(Sub()
                   Dim f As frmMain = Ui.OpenMain()
                   Ui.TypeServer(f, True, "postgres")
                   Ui.TypeServer(f, False, "postgres")
                   ' Host B differs from host A only in letter case, and the check still refuses
                   ' it as the same setting, leaving no key and an empty grid.
                   f.txtNPGHostNameB.Text = Ui.Setting("PGHOST").ToUpper
                   f.cmdNPGConnectAll.PerformClick()
                   f.cmdCheck.PerformClick()
                   Assert.Equal("Same Db Setting", Ui.Messages.Last())
                   Assert.Equal("", f.txtMATCHING_KEY.Text)
                   Assert.Equal(0, f.objGrid.RowCount)
               End Sub)
    End Sub

    <Fact>
    Public Sub CheckDataReportsDeletesAndOpensTheStore()
        Ui.Run(Sub()
                   Dim f As frmMain = Ui.CheckStart()
                   Dim strKey As String = f.txtMATCHING_KEY.Text
                   f.cmdNPGClearA.PerformClick()
                   ' In a fresh home, the matching list holds only the result just made.
                   f.cmdCheckData.PerformClick()
                   Assert.True(f.panMatching.Visible)
                   Assert.Equal(1, f.lstMatching.Items.Count)
                   ' Selecting the stored result sets its key and refills A's DB name and
                   ' password, and port B, even though side A was just cleared.
                   f.lstMatching.SelectedIndex = 0
                   Assert.Equal(strKey, f.txtMATCHING_KEY.Text)
                   Assert.Equal("valrinia_a", f.txtNPGDbNameA.Text)
                   Assert.Equal(Ui.Setting("PGPASSWORD"), f.txtNPGPasswordA.Text)
                   Assert.Equal(Ui.Setting("PGPORT"), f.txtNPGPortB.Text)

                   f.cmdDisConnect.PerformClick()
                   ' Disconnect empties the grid. Double-clicking the stored result reloads its 9
                   ' rows and hides the list.
                   Assert.Equal(0, f.objGrid.RowCount)
                   Ui.Raise(f.lstMatching, "OnDoubleClick")
                   Assert.Equal(9, f.objGrid.RowCount)
                   Assert.False(f.panMatching.Visible)
                   f.cmdCheckData.PerformClick()
                   f.cmdReportAll.PerformClick()
                   ' Report All leaves 18 rows in the grid.
                   Assert.Equal(18, f.objGrid.RowCount)

                   f.cmdCheckData.PerformClick()
                   f.cmdCheckData.PerformClick()
                   f.cmdMDB.PerformClick()
                   ' The MDB button hands the store's path in the settings folder to the shell
                   ' handler.
                   Assert.Equal(IO.Path.Combine(Ui.SettingsFolder, "postgreSQLMatching.mdb"), Ui.LastOpened())
                   f.lstMatching.SelectedIndex = 0
                   ' Yes to the delete question removes the list entry and every row under the key
                   ' in both store tables.
                   Ui.Answers.Enqueue(DialogResult.Yes)
                   f.objMenuDelMatching.PerformClick()
                   Assert.Equal(0, f.lstMatching.Items.Count)
                   Assert.Equal(0, Ui.StoreCount("T_TABLEINFO", strKey))
                   Assert.Equal(0, Ui.StoreCount("LOG_TABLEINFO", strKey))
                   f.cmdCheckData.PerformClick()
                   f.cmdCheckData.PerformClick()
                   ' With nothing stored, the list shows the single placeholder "No Serach Data",
                   ' spelled as the program writes it.
                   Assert.Equal("No Serach Data", f.lstMatching.Items(0))
               End Sub)
    End Sub

    <Fact>
    Public Sub CompactionBacksTheStoreUpInTheBackupFolderAndOldBackupsGo()
        Ui.Run(Sub()
                   Dim f As frmMain = Ui.CheckStart()
                   Dim strStore As String = IO.Path.Combine(Ui.SettingsFolder, "postgreSQLMatching.mdb")
                   Dim strBackup As String = IO.Path.Combine(Ui.SettingsFolder, "BackUp_MDB", "postgreSQLMatching.mdb.backup")
                   ' Compacting must return ok, leave a .backup copy in BackUp_MDB and keep all 17
                   ' rows under the key.
                   Assert.Equal(eRetCode.ok, pCompactDatabase40(strStore, False, False, "", True))
                   Assert.True(IO.File.Exists(strBackup))
                   Assert.Equal(17, Ui.StoreCount("T_TABLEINFO", f.txtMATCHING_KEY.Text))
                   ' Called with -1, it is expected to remove the backup just made.
                   pDelMDBBackUpFolderMDBFiles(-1)
                   Assert.False(IO.File.Exists(strBackup))
               End Sub)
    End Sub
End Class
