Imports System.Threading

''' <summary>
''' Runs a test's steps the way the program runs: on a UI thread of their own (so each test gets
''' new default instances of the windows), with settings, Desktop and log folders of the test's
''' own, the program's message boxes answered, and the shell handler (xdg-open) recorded.
''' </summary>
Friend Module Ui
    Friend ReadOnly Answers As New Queue(Of DialogResult)
    Friend ReadOnly Messages As New List(Of String)
    Friend Home As String
    Friend Opened As String

    Private ReadOnly mStoreCopy As String = IO.Path.GetTempFileName()

    ''' <summary>
    ''' The program's settings folder (AppData\Nasuby\valriNia) under the test's own home.
    ''' </summary>
    Friend Function SettingsFolder() As String
        Return IO.Path.Combine(Home, "config", "Nasuby", "valriNia")
    End Function

    Friend Sub Run(ByVal action As Action, Optional ByVal bolNewHome As Boolean = True)
        If bolNewHome OrElse Home Is Nothing Then
            NewHome()
        End If
        Answers.Clear()
        Messages.Clear()
        Dim objError As Exception = Nothing
        Dim objThread As New Thread(
            Sub()
                Dim objTimer As New System.Windows.Forms.Timer With {.Interval = 50}
                AddHandler objTimer.Tick, AddressOf AnswerMessageBox
                objTimer.Start()
                Try
                    action()
                Catch ex As Exception
                    objError = ex
                Finally
                    objTimer.Stop()
                    For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToList()
                        objForm.Dispose()
                    Next
                End Try
            End Sub)
        objThread.SetApartmentState(ApartmentState.STA)
        objThread.Start()
        objThread.Join()
        If objError IsNot Nothing Then
            Throw New Exception(objError.Message, objError)
        End If
    End Sub

    ''' <summary>
    ''' A new folder for the settings (AppData), the Desktop (not made: a new account may have
    ''' none) and the shell handler's record; the store file is put back beside the program, as a
    ''' new installation has it.
    ''' </summary>
    Private Sub NewHome()
        Dim strApp As String = AppDomain.CurrentDomain.BaseDirectory
        Dim strStore As String = IO.Path.Combine(strApp, "postgreSQLMatching.mdb")
        If IO.File.Exists(strStore) AndAlso New IO.FileInfo(mStoreCopy).Length = 0 Then
            IO.File.Copy(strStore, mStoreCopy, True)
        End If
        IO.File.Copy(mStoreCopy, strStore, True)

        Home = IO.Path.Combine(IO.Path.GetTempPath(), "valriNia-test-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(Home, "bin"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(Home, "config"))
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", IO.Path.Combine(Home, "Desktop"))

        Opened = IO.Path.Combine(Home, "opened.txt")
        Dim strOpener As String = IO.Path.Combine(Home, "bin", "xdg-open")
        IO.File.WriteAllText(strOpener, "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & Opened & """" & vbLf)
        Process.Start("chmod", "+x " & strOpener).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", IO.Path.Combine(Home, "bin") & ":" & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    ''' <summary>
    ''' Closes the open message box with the next queued answer (OK when none is queued) and
    ''' keeps its text.
    ''' </summary>
    Private Sub AnswerMessageBox(sender As Object, e As EventArgs)
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If objForm.GetType().Name = "MessageBoxForm" AndAlso objForm.Visible Then
                Messages.Add(CStr(objForm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(objForm)))
                objForm.DialogResult = If(Answers.Count = 0, DialogResult.OK, Answers.Dequeue())
            End If
        Next
    End Sub

    ''' <summary>
    ''' The main window as the program opens it (its default instance), loaded and shown.
    ''' </summary>
    Friend Function OpenMain() As frmMain
        Dim f As frmMain = valriNia.My.MyProject.Forms.frmMain
        f.Show()
        Pump()
        Return f
    End Function

    Friend Sub Pump()
        For i As Integer = 1 To 20
            Application.DoEvents()
            Thread.Sleep(5)
        Next
    End Sub

    ''' <summary>
    ''' Raises a control's event as a user's action does (DoubleClick, Click on a label).
    ''' </summary>
    Friend Sub Raise(ByVal objControl As Control, ByVal strOnEvent As String)
        GetType(Control).GetMethod(strOnEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(objControl, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' What the shell handler was last given (it runs beside the program, so it is waited for).
    ''' </summary>
    Friend Function LastOpened() As String
        For i As Integer = 1 To 100
            If IO.File.Exists(Opened) Then Exit For
            Thread.Sleep(50)
        Next
        Return IO.File.ReadAllLines(Opened).Last()
    End Function

    Friend Function Setting(ByVal strName As String) As String
        Dim strValue As String = Environment.GetEnvironmentVariable(strName)
        Assert.False(String.IsNullOrEmpty(strValue), strName & " must name the test PostgreSQL (see README)")
        Return strValue
    End Function

    ''' <summary>
    ''' Types a PostgreSQL setting into side A or B of the main window.
    ''' </summary>
    Friend Sub TypeServer(ByVal f As frmMain, ByVal bolA As Boolean, ByVal strDbName As String, Optional ByVal strPassword As String = Nothing)
        If bolA Then
            f.txtNPGHostNameA.Text = Setting("PGHOST")
            f.txtNPGPortA.Text = Setting("PGPORT")
            f.txtNPGUserNameA.Text = Setting("PGUSER")
            f.txtNPGPasswordA.Text = If(strPassword, Setting("PGPASSWORD"))
            f.txtNPGDbNameA.Text = strDbName
        Else
            f.txtNPGHostNameB.Text = Setting("PGHOST")
            f.txtNPGPortB.Text = Setting("PGPORT")
            f.txtNPGUserNameB.Text = Setting("PGUSER")
            f.txtNPGPasswordB.Text = If(strPassword, Setting("PGPASSWORD"))
            f.txtNPGDbNameB.Text = strDbName
        End If
    End Sub

    Private mbolDatabases As Boolean = False

    ''' <summary>
    ''' Two databases with known differences: tables only on A (only_a, sales.orders) and only
    ''' on B (only_b), a column only on either side, a column of another type, length, precision
    ''' and scale, and nullability, a view on both, and a partitioned table on A whose partition
    ''' must not be listed.
    ''' </summary>
    Friend Sub MakeDatabases()
        If mbolDatabases Then Exit Sub
        Dim strConn As String = "Host=" & Setting("PGHOST") & ";Port=" & Setting("PGPORT") & ";Username=" & Setting("PGUSER") & ";Password=" & Setting("PGPASSWORD")
        Exec(strConn & ";Database=postgres",
             "DROP DATABASE IF EXISTS valrinia_a", "DROP DATABASE IF EXISTS valrinia_b",
             "CREATE DATABASE valrinia_a TEMPLATE template0", "CREATE DATABASE valrinia_b TEMPLATE template0")
        Exec(strConn & ";Database=valrinia_a",
             "CREATE TABLE only_a (id integer)",
             "CREATE SCHEMA sales", "CREATE TABLE sales.orders (id integer)",
             "CREATE TABLE shared (id integer NOT NULL, name varchar(20), price numeric(10,2), kind integer, note text, only_a_col integer)",
             "CREATE VIEW v_shared AS SELECT id FROM shared",
             "CREATE TABLE part (id integer, d date) PARTITION BY RANGE (d)",
             "CREATE TABLE part_2020 PARTITION OF part FOR VALUES FROM ('2020-01-01') TO ('2021-01-01')")
        Exec(strConn & ";Database=valrinia_b",
             "CREATE TABLE only_b (id integer)",
             "CREATE TABLE shared (id integer, name varchar(30), price numeric(12,3), kind text, note text, only_b_col integer)",
             "CREATE VIEW v_shared AS SELECT id FROM shared")
        mbolDatabases = True
    End Sub

    Private Sub Exec(ByVal strConn As String, ByVal ParamArray strSQL() As String)
        Using objConn As New Npgsql.NpgsqlConnection(strConn)
            objConn.Open()
            For Each strOne As String In strSQL
                Using objCmd As New Npgsql.NpgsqlCommand(strOne, objConn)
                    objCmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Connects A (valrinia_a) and B (valrinia_b) and runs Check Start, going ahead at the
    ''' question about the different database names; bolDebug stands for /debug on the command line.
    ''' </summary>
    Friend Function CheckStart(Optional ByVal bolDebug As Boolean = False) As frmMain
        MakeDatabases()
        Dim f As frmMain = OpenMain()
        GetType(frmMain).GetField("mbolDebugMode", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, bolDebug)
        TypeServer(f, True, "valrinia_a")
        TypeServer(f, False, "valrinia_b")
        f.cmdNPGConnectAll.PerformClick()
        Answers.Enqueue(DialogResult.Yes)
        f.cmdCheck.PerformClick()
        Return f
    End Function

    ''' <summary>
    ''' Rows of a table of the store (the SQLite file standing in for the .mdb) under a key.
    ''' </summary>
    Friend Function StoreCount(ByVal strTable As String, ByVal strKey As String) As Long
        Using objConn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & IO.Path.Combine(SettingsFolder, "postgreSQLMatching.mdb"))
            objConn.Open()
            Using objCmd As New Mono.Data.Sqlite.SqliteCommand("SELECT COUNT(*) FROM " & strTable & " WHERE matching_key = @key", objConn)
                objCmd.Parameters.AddWithValue("@key", strKey)
                Return CLng(objCmd.ExecuteScalar())
            End Using
        End Using
    End Function
End Module
