<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class MainWindowTests

    <Fact>
    Public Sub StartShowsVersionAndCloseKeepsSettings()
        Ui.Run(Sub()
                   Dim f As frmMain = Ui.OpenMain()
                   Assert.EndsWith(" ver : " & GetType(frmMain).Assembly.GetName().Version.ToString, f.Text)
                   f.txtNPGHostNameA.Text = "hosta"
                   f.txtNPGPasswordA.Text = "secret"
                   f.txtNPGDbNameB.Text = "dbb"
                   f.chkViewTableInfo.Checked = True
                   f.lstDB.Items.Add("hostx" & vbTab & "dbx" & vbTab & "u" & vbTab & "p" & vbTab & "5432")
                   f.Size = New Drawing.Size(1000, 700)
                   f.cmdClose.PerformClick()
                   Assert.Contains("PASSWORD_A:" & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("secret")),
                                   IO.File.ReadAllText(IO.Path.Combine(Ui.Home, "config", "Nasuby", "valriNia", "valriNia_frmMain_Setting.ini")))
               End Sub)
        Ui.Run(Sub()
                   Dim f As frmMain = Ui.OpenMain()
                   Assert.Equal("hosta", f.txtNPGHostNameA.Text)
                   Assert.Equal("secret", f.txtNPGPasswordA.Text)
                   Assert.Equal("dbb", f.txtNPGDbNameB.Text)
                   Assert.Equal("5432", f.txtNPGPortB.Text)
                   Assert.True(f.chkViewTableInfo.Checked)
                   Assert.Equal(1, f.lstDB.Items.Count)
                   Assert.Equal(New Drawing.Size(1000, 700), f.Size)
               End Sub, False)
    End Sub
End Class
