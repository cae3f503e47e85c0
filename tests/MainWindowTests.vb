<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The tests share the Ui module's queues, home folder and environment variables, so the assembly
''' attribute above makes them run one at a time. Each Ui.Run call gets a new home folder unless
''' False is passed, answers message boxes from Ui.Answers (OK when the queue is empty) and records
''' their texts in Ui.Messages.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub StartShowsVersionAndCloseKeepsSettings()
        Ui.Run(Sub()
                   Dim f As frmMain = Ui.OpenMain()
                   ' The window title must end with " ver : " followed by the assembly's four-part
                   ' version.
                   Assert.EndsWith(" ver : " & GetType(frmMain).Assembly.GetName().Version.ToString, f.Text)
                   f.txtNPGHostNameA.Text = "hosta"
                   f.txtNPGPasswordA.Text = "secret"
                   f.txtNPGDbNameB.Text = "dbb"
                   f.chkViewTableInfo.Checked = True
                   ' A saved-database entry is five tab-separated fields: host, database, user,
                   ' password, port.
                   f.lstDB.Items.Add("hostx" & vbTab & "dbx" & vbTab & "u" & vbTab & "p" & vbTab & "5432")
                   f.Size = New Drawing.Size(1000, 700)
                   ' Close writes the settings file. The password is stored as Base64 of its UTF-8
                   ' bytes, so "secret" appears as "PASSWORD_A:c2VjcmV0".
                   f.cmdClose.PerformClick()
                   Assert.Contains("PASSWORD_A:" & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("secret")),
                                   IO.File.ReadAllText(IO.Path.Combine(Ui.SettingsFolder, "valriNia_frmMain_Setting.ini")))
               End Sub)
        Ui.Run(Sub()
                   Dim f As frmMain = Ui.OpenMain()
                   Assert.Equal("hosta", f.txtNPGHostNameA.Text)
                   Assert.Equal("secret", f.txtNPGPasswordA.Text)
                   Assert.Equal("dbb", f.txtNPGDbNameB.Text)
                   ' Port B was never typed in the first run, yet the reopened window is expected
                   ' to show 5432, PostgreSQL's usual port.
                   Assert.Equal("5432", f.txtNPGPortB.Text)
                   Assert.True(f.chkViewTableInfo.Checked)
                   Assert.Equal(1, f.lstDB.Items.Count)
                   ' The size set before Close must come back on the next load.
                   Assert.Equal(New Drawing.Size(1000, 700), f.Size)
               End Sub, False)
    End Sub

    <Fact>
    Public Sub ConnectNamesTheFirstEmptyFieldThenLocksBothPanels()
        Ui.Run(Sub()
                   Dim f As frmMain = Ui.OpenMain()
                   Ui.TypeServer(f, True, "postgres")
                   ' Side A is complete except for the port, so Connect must fail its empty-field
                   ' check before it tries the server.
                   f.txtNPGPortA.Text = ""
                   f.cmdNPGConnectA.PerformClick()
                   ' Exactly one message box names the first empty field, and focus moves to that
                   ' text box. The panel stays editable and the connected label stays hidden.
                   Assert.Equal("Port is Empty", Ui.Messages.Single())
                   Assert.Same(f.txtNPGPortA, f.ActiveControl)
                   Assert.True(f.panServerA.Enabled)
                   Assert.False(f.lblServerA.Visible)

                   ' Refilling side A restores the port before the real connect.
                   Ui.TypeServer(f, True, "postgres")
                   f.cmdNPGConnectA.PerformClick()
                   ' A successful connect locks that side's panel. Check stays hidden while only
                   ' one side is connected.
                   Assert.False(f.panServerA.Enabled)
                   Assert.False(f.cmdCheck.Visible)
                   Ui.TypeServer(f, False, "postgres")
                   ' Connect All connects B while A is already connected. Both connected labels
                   ' and the Check button must then show.
                   f.cmdNPGConnectAll.PerformClick()
                   Assert.False(f.panServerB.Enabled)
                   Assert.True(f.lblServerA.Visible And f.lblServerB.Visible And f.cmdCheck.Visible)
                   ' A and B were connected with the same settings in a fresh home, yet the saved
                   ' list holds one entry, so a duplicate setting is not added twice.
                   Assert.Equal(1, f.lstDB.Items.Count)
                   ' The log records the connection as a line ending in "<PGHOST> : postgres".
                   Assert.Contains(f.lstLog.Items.Cast(Of String), Function(s) s.EndsWith(Ui.Setting("PGHOST") & " : postgres"))

                   ' Disconnect unlocks both panels and hides both labels and Check.
                   f.cmdDisConnect.PerformClick()
                   Assert.True(f.panServerA.Enabled And f.panServerB.Enabled)
                   Assert.False(f.lblServerA.Visible Or f.lblServerB.Visible Or f.cmdCheck.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub WrongPasswordLeavesThePanelOpen()
        Ui.Run(Sub()
                   Dim f As frmMain = Ui.OpenMain()
                   Ui.TypeServer(f, False, "postgres", "wrong password")
                   f.cmdNPGConnectB.PerformClick()
                   ' The failed login shows a single message starting with the connection error
                   ' prefix. The panel stays unlocked and nothing is saved to the list.
                   Assert.StartsWith("pNPGDbConnection.でエラーがありました.", Ui.Messages.Single())
                   Assert.True(f.panServerB.Enabled)
                   Assert.False(f.lblServerB.Visible)
                   Assert.Equal(0, f.lstDB.Items.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub ClearAndCopyAskWhenTheSideHoldsSettings()
        Ui.Run(Sub()
                   Dim f As frmMain = Ui.OpenMain()
                   ' Only side A is filled; side B starts empty.
                   Ui.TypeServer(f, True, "dba")
                   Ui.Answers.Enqueue(DialogResult.No)
                   ' Answering No to the copy question leaves B's DB name empty.
                   f.cmdCopyAtoB.PerformClick()
                   Assert.Equal("", f.txtNPGDbNameB.Text)
                   Ui.Answers.Enqueue(DialogResult.Yes)
                   f.cmdCopyAtoB.PerformClick()
                   ' Both copy clicks asked the same "Copy A to B" question, the first answered No
                   ' and the second Yes.
                   Assert.Equal({"Copy A to B", "Copy A to B"}, Ui.Messages)
                   Assert.Equal("dba", f.txtNPGDbNameB.Text)
                   Assert.Equal(Ui.Setting("PGPASSWORD"), f.txtNPGPasswordB.Text)
                   ' The copy brings over A's DB name and password, but host B is expected to stay
                   ' empty.
                   Assert.Equal("", f.txtNPGHostNameB.Text)

                   Ui.Answers.Enqueue(DialogResult.Yes)
                   f.cmdNPGClearA.PerformClick()
                   Assert.Equal("", f.txtNPGHostNameA.Text & f.txtNPGPortA.Text & f.txtNPGUserNameA.Text & f.txtNPGPasswordA.Text & f.txtNPGDbNameA.Text)
                   ' Clearing a side that is already empty asks nothing, so the count stays at 3:
                   ' two copy questions and one clear question.
                   f.cmdNPGClearA.PerformClick()
                   Assert.Equal(3, Ui.Messages.Count)

                   f.cmdCopyBtoA.PerformClick()
                   ' Copy B to A brings "dba" back into A, which the clear had emptied.
                   Assert.Equal("dba", f.txtNPGDbNameA.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub DbListFillsTheSideItOpenedBesideAndConnects()
        Ui.Run(Sub()
                   Dim f As frmMain = Ui.OpenMain()
                   Ui.TypeServer(f, True, "postgres")
                   ' In a fresh home, connecting A saves one entry (postgres on PGHOST), so index
                   ' 0 below is that entry.
                   f.cmdNPGConnectA.PerformClick()
                   f.cmdNPGOpenDBlistB.PerformClick()
                   Assert.True(f.panDBList.Visible)
                   ' The list panel opens 5 px to the right of the side it was opened from.
                   Assert.Equal(f.panServerB.Right + 5, f.panDBList.Left)
                   f.lstDB.SelectedIndex = 0
                   ' Double-clicking the entry hides the list, fills B's DB name, password and
                   ' port from it, and connects B.
                   Ui.Raise(f.lstDB, "OnDoubleClick")
                   Assert.False(f.panDBList.Visible)
                   Assert.Equal("postgres", f.txtNPGDbNameB.Text)
                   Assert.Equal(Ui.Setting("PGPASSWORD"), f.txtNPGPasswordB.Text)
                   Assert.Equal(Ui.Setting("PGPORT"), f.txtNPGPortB.Text)
                   Assert.True(f.lblServerB.Visible)

                   f.cmdNPGOpenDBlistA.PerformClick()
                   ' Opening the list from A moves the same panel beside A.
                   Assert.Equal(f.panServerA.Right + 5, f.panDBList.Left)
                   f.objMenuDelDbInfo.PerformClick()
                   ' The delete menu removes the only entry.
                   Assert.Equal(0, f.lstDB.Items.Count)
                   f.cmdCloseDBList.PerformClick()
                   Assert.False(f.panDBList.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub PasswordLabelShowsAndMasksThePassword()
        Ui.Run(Sub()
                   Dim f As frmMain = Ui.OpenMain()
                   ' The initial mask character is kept so the toggle can be checked in both
                   ' directions.
                   Dim chrMask As Char = f.txtNPGPasswordA.PasswordChar
                   Ui.Raise(f.lblPasswordA, "OnClick")
                   Assert.NotEqual(chrMask, f.txtNPGPasswordA.PasswordChar)
                   Ui.Raise(f.lblPasswordA, "OnClick")
                   Assert.Equal(chrMask, f.txtNPGPasswordA.PasswordChar)
                   Ui.Raise(f.lblPasswordB, "OnClick")
                   ' A first click on B's label unmasks B as well, since a PasswordChar of Chr(0)
                   ' means no masking.
                   Assert.Equal(Chr(0), f.txtNPGPasswordB.PasswordChar)
               End Sub)
    End Sub

    <Fact>
    Public Sub LogButtonOpensTheLogFolder()
        Ui.Run(Sub()
                   Dim f As frmMain = Ui.OpenMain()
                   f.cmdLog.PerformClick()
                   ' Ui.LastOpened reads what the xdg-open stub received: the "Log" folder under
                   ' the settings folder.
                   Assert.Equal(IO.Path.Combine(Ui.SettingsFolder, "Log"), Ui.LastOpened())
               End Sub)
    End Sub

    <Fact>
    Public Sub MinCloseButtonsAndLayoutOnResize()
        Ui.Run(Sub()
                   Dim f As frmMain = Ui.OpenMain()
                   f.Size = New Drawing.Size(1200, 800)
                   ' At 1200×800, Close sits 5 px from the right edge of the client area, the grid
                   ' stretches to 5 px short of that edge, and Min sits 5 px left of the Excel
                   ' button.
                   Assert.Equal(f.ClientSize.Width - f.cmdClose.Width - 5, f.cmdClose.Left)
                   Assert.Equal(f.ClientSize.Width - f.objGrid.Left - 5, f.objGrid.Width)
                   Assert.Equal(f.cmdExcel.Left - f.cmdMin.Width - 5, f.cmdMin.Left)
                   f.cmdMin.PerformClick()
                   ' Min resets the window to 925×555.
                   Assert.Equal(New Drawing.Size(925, 555), f.Size)
                   f.Width = 1200
                   ' After Min, changing only the width leaves the height at 555.
                   Assert.Equal(New Drawing.Size(1200, 555), f.Size)

                   f.panLog.Visible = True
                   f.cmdCloseLog.PerformClick()
                   Assert.False(f.panLog.Visible)
                   f.cmdCheckData.PerformClick()
                   f.cmdCloseTableInfo.PerformClick()
                   ' Check Data opens panMatching, and cmdCloseTableInfo is the button expected to
                   ' hide it.
                   Assert.False(f.panMatching.Visible)
               End Sub)
    End Sub
End Class
