Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.cmdMin = New System.Windows.Forms.Button()
        Me.cmdLog = New System.Windows.Forms.Button()
        Me.cmdNPGConnectAll = New System.Windows.Forms.Button()
        Me.panMatching = New System.Windows.Forms.Panel()
        Me.chkViewTableInfo = New System.Windows.Forms.CheckBox()
        Me.cmdReportAll = New System.Windows.Forms.Button()
        Me.txtMATCHING_KEY = New System.Windows.Forms.TextBox()
        Me.cmdTableInfo = New System.Windows.Forms.Button()
        Me.cmdReport = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmdCloseTableInfo = New System.Windows.Forms.Button()
        Me.lstMatching = New System.Windows.Forms.ListBox()
        Me.objMenuMatch = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.objMenuDelMatching = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdCheckData = New System.Windows.Forms.Button()
        Me.cmdCheck = New System.Windows.Forms.Button()
        Me.cmdDisConnect = New System.Windows.Forms.Button()
        Me.lblServerB = New System.Windows.Forms.Label()
        Me.lblServerA = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.panDBList = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmdCloseDBList = New System.Windows.Forms.Button()
        Me.lstDB = New System.Windows.Forms.ListBox()
        Me.objMenuDB = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.objMenuDelDbInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.panLog = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmdCloseLog = New System.Windows.Forms.Button()
        Me.lstLog = New System.Windows.Forms.ListBox()
        Me.panServerB = New System.Windows.Forms.Panel()
        Me.cmdCopyBtoA = New System.Windows.Forms.Button()
        Me.txtNPGPortB = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtNPGDbNameB = New System.Windows.Forms.TextBox()
        Me.txtNPGPasswordB = New System.Windows.Forms.TextBox()
        Me.txtNPGUserNameB = New System.Windows.Forms.TextBox()
        Me.txtNPGHostNameB = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblPasswordB = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmdNPGClearB = New System.Windows.Forms.Button()
        Me.cmdNPGOpenDBlistB = New System.Windows.Forms.Button()
        Me.cmdNPGConnectB = New System.Windows.Forms.Button()
        Me.panServerA = New System.Windows.Forms.Panel()
        Me.cmdCopyAtoB = New System.Windows.Forms.Button()
        Me.txtNPGPortA = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtNPGDbNameA = New System.Windows.Forms.TextBox()
        Me.txtNPGPasswordA = New System.Windows.Forms.TextBox()
        Me.txtNPGUserNameA = New System.Windows.Forms.TextBox()
        Me.txtNPGHostNameA = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.lblPasswordA = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cmdNPGClearA = New System.Windows.Forms.Button()
        Me.cmdNPGOpenDBlistA = New System.Windows.Forms.Button()
        Me.cmdNPGConnectA = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.objStatus = New System.Windows.Forms.StatusStrip()
        Me.objProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblMessageStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.objGrid = New System.Windows.Forms.DataGridView()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtUnMatchTable = New System.Windows.Forms.TextBox()
        Me.txtUnMatchField = New System.Windows.Forms.TextBox()
        Me.txtUnMatchDataType = New System.Windows.Forms.TextBox()
        Me.cmdMDB = New System.Windows.Forms.Button()
        Me.cmdExcel = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.panMatching.SuspendLayout()
        Me.objMenuMatch.SuspendLayout()
        Me.panDBList.SuspendLayout()
        Me.objMenuDB.SuspendLayout()
        Me.panLog.SuspendLayout()
        Me.panServerB.SuspendLayout()
        Me.panServerA.SuspendLayout()
        Me.objStatus.SuspendLayout()
        CType(Me.objGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdMin
        '
        Me.cmdMin.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMin.Location = New System.Drawing.Point(734, 7)
        Me.cmdMin.Name = "cmdMin"
        Me.cmdMin.Size = New System.Drawing.Size(29, 31)
        Me.cmdMin.TabIndex = 145
        Me.cmdMin.TabStop = False
        Me.cmdMin.Text = "-"
        Me.cmdMin.UseVisualStyleBackColor = False
        '
        'cmdLog
        '
        Me.cmdLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLog.Location = New System.Drawing.Point(58, 391)
        Me.cmdLog.Name = "cmdLog"
        Me.cmdLog.Size = New System.Drawing.Size(43, 28)
        Me.cmdLog.TabIndex = 139
        Me.cmdLog.TabStop = False
        Me.cmdLog.Text = "log"
        Me.cmdLog.UseVisualStyleBackColor = False
        '
        'cmdNPGConnectAll
        '
        Me.cmdNPGConnectAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdNPGConnectAll.Location = New System.Drawing.Point(104, 391)
        Me.cmdNPGConnectAll.Name = "cmdNPGConnectAll"
        Me.cmdNPGConnectAll.Size = New System.Drawing.Size(105, 28)
        Me.cmdNPGConnectAll.TabIndex = 144
        Me.cmdNPGConnectAll.TabStop = False
        Me.cmdNPGConnectAll.Text = "Connect A/B"
        Me.cmdNPGConnectAll.UseVisualStyleBackColor = False
        '
        'panMatching
        '
        Me.panMatching.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.panMatching.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panMatching.Controls.Add(Me.chkViewTableInfo)
        Me.panMatching.Controls.Add(Me.cmdReportAll)
        Me.panMatching.Controls.Add(Me.txtMATCHING_KEY)
        Me.panMatching.Controls.Add(Me.cmdTableInfo)
        Me.panMatching.Controls.Add(Me.cmdReport)
        Me.panMatching.Controls.Add(Me.Label7)
        Me.panMatching.Controls.Add(Me.cmdCloseTableInfo)
        Me.panMatching.Controls.Add(Me.lstMatching)
        Me.panMatching.Location = New System.Drawing.Point(252, 81)
        Me.panMatching.Name = "panMatching"
        Me.panMatching.Size = New System.Drawing.Size(658, 182)
        Me.panMatching.TabIndex = 141
        '
        'chkViewTableInfo
        '
        Me.chkViewTableInfo.AutoSize = True
        Me.chkViewTableInfo.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkViewTableInfo.Location = New System.Drawing.Point(190, 34)
        Me.chkViewTableInfo.Name = "chkViewTableInfo"
        Me.chkViewTableInfo.Size = New System.Drawing.Size(113, 20)
        Me.chkViewTableInfo.TabIndex = 403
        Me.chkViewTableInfo.TabStop = False
        Me.chkViewTableInfo.Text = "View Table Info"
        Me.chkViewTableInfo.UseVisualStyleBackColor = True
        '
        'cmdReportAll
        '
        Me.cmdReportAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdReportAll.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReportAll.Location = New System.Drawing.Point(395, 5)
        Me.cmdReportAll.Name = "cmdReportAll"
        Me.cmdReportAll.Size = New System.Drawing.Size(89, 31)
        Me.cmdReportAll.TabIndex = 402
        Me.cmdReportAll.TabStop = False
        Me.cmdReportAll.Text = "Report All"
        Me.cmdReportAll.UseVisualStyleBackColor = False
        '
        'txtMATCHING_KEY
        '
        Me.txtMATCHING_KEY.BackColor = System.Drawing.Color.Navy
        Me.txtMATCHING_KEY.ForeColor = System.Drawing.Color.White
        Me.txtMATCHING_KEY.Location = New System.Drawing.Point(186, 7)
        Me.txtMATCHING_KEY.Name = "txtMATCHING_KEY"
        Me.txtMATCHING_KEY.ReadOnly = True
        Me.txtMATCHING_KEY.Size = New System.Drawing.Size(127, 20)
        Me.txtMATCHING_KEY.TabIndex = 401
        Me.txtMATCHING_KEY.TabStop = False
        '
        'cmdTableInfo
        '
        Me.cmdTableInfo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTableInfo.Image = My.Resources.Resources.odbcint_1
        Me.cmdTableInfo.Location = New System.Drawing.Point(599, 144)
        Me.cmdTableInfo.Name = "cmdTableInfo"
        Me.cmdTableInfo.Size = New System.Drawing.Size(51, 31)
        Me.cmdTableInfo.TabIndex = 127
        Me.cmdTableInfo.TabStop = False
        Me.cmdTableInfo.UseVisualStyleBackColor = False
        '
        'cmdReport
        '
        Me.cmdReport.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdReport.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReport.Location = New System.Drawing.Point(319, 5)
        Me.cmdReport.Name = "cmdReport"
        Me.cmdReport.Size = New System.Drawing.Size(70, 31)
        Me.cmdReport.TabIndex = 121
        Me.cmdReport.TabStop = False
        Me.cmdReport.Text = "Report"
        Me.cmdReport.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(6, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(174, 23)
        Me.Label7.TabIndex = 118
        Me.Label7.Text = "  Matching  Table Info"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdCloseTableInfo
        '
        Me.cmdCloseTableInfo.BackColor = System.Drawing.Color.Silver
        Me.cmdCloseTableInfo.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseTableInfo.Location = New System.Drawing.Point(599, 5)
        Me.cmdCloseTableInfo.Name = "cmdCloseTableInfo"
        Me.cmdCloseTableInfo.Size = New System.Drawing.Size(51, 31)
        Me.cmdCloseTableInfo.TabIndex = 115
        Me.cmdCloseTableInfo.TabStop = False
        Me.cmdCloseTableInfo.Text = "Close"
        Me.cmdCloseTableInfo.UseVisualStyleBackColor = False
        '
        'lstMatching
        '
        Me.lstMatching.ContextMenuStrip = Me.objMenuMatch
        Me.lstMatching.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstMatching.FormattingEnabled = True
        Me.lstMatching.Location = New System.Drawing.Point(6, 54)
        Me.lstMatching.Name = "lstMatching"
        Me.lstMatching.Size = New System.Drawing.Size(644, 121)
        Me.lstMatching.TabIndex = 114
        Me.lstMatching.TabStop = False
        '
        'objMenuMatch
        '
        Me.objMenuMatch.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuDelMatching})
        Me.objMenuMatch.Name = "objMenuMatch"
        Me.objMenuMatch.Size = New System.Drawing.Size(202, 26)
        '
        'objMenuDelMatching
        '
        Me.objMenuDelMatching.Name = "objMenuDelMatching"
        Me.objMenuDelMatching.Size = New System.Drawing.Size(201, 22)
        Me.objMenuDelMatching.Text = "Delete Matching Record"
        '
        'cmdCheckData
        '
        Me.cmdCheckData.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdCheckData.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCheckData.Location = New System.Drawing.Point(505, 7)
        Me.cmdCheckData.Name = "cmdCheckData"
        Me.cmdCheckData.Size = New System.Drawing.Size(108, 31)
        Me.cmdCheckData.TabIndex = 140
        Me.cmdCheckData.TabStop = False
        Me.cmdCheckData.Text = "Check Data"
        Me.cmdCheckData.UseVisualStyleBackColor = False
        '
        'cmdCheck
        '
        Me.cmdCheck.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdCheck.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCheck.Location = New System.Drawing.Point(391, 7)
        Me.cmdCheck.Name = "cmdCheck"
        Me.cmdCheck.Size = New System.Drawing.Size(108, 31)
        Me.cmdCheck.TabIndex = 138
        Me.cmdCheck.TabStop = False
        Me.cmdCheck.Text = "Check Start"
        Me.cmdCheck.UseVisualStyleBackColor = False
        '
        'cmdDisConnect
        '
        Me.cmdDisConnect.BackColor = System.Drawing.Color.Silver
        Me.cmdDisConnect.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDisConnect.Location = New System.Drawing.Point(619, 7)
        Me.cmdDisConnect.Name = "cmdDisConnect"
        Me.cmdDisConnect.Size = New System.Drawing.Size(94, 31)
        Me.cmdDisConnect.TabIndex = 137
        Me.cmdDisConnect.TabStop = False
        Me.cmdDisConnect.Text = "DisConnect"
        Me.cmdDisConnect.UseVisualStyleBackColor = False
        '
        'lblServerB
        '
        Me.lblServerB.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblServerB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblServerB.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServerB.Location = New System.Drawing.Point(310, 7)
        Me.lblServerB.Name = "lblServerB"
        Me.lblServerB.Size = New System.Drawing.Size(75, 23)
        Me.lblServerB.TabIndex = 136
        Me.lblServerB.Text = "Server B"
        Me.lblServerB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblServerA
        '
        Me.lblServerA.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblServerA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblServerA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServerA.Location = New System.Drawing.Point(230, 7)
        Me.lblServerA.Name = "lblServerA"
        Me.lblServerA.Size = New System.Drawing.Size(75, 23)
        Me.lblServerA.TabIndex = 135
        Me.lblServerA.Text = "Server A"
        Me.lblServerA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(195, 537)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(339, 26)
        Me.lblMessage.TabIndex = 128
        Me.lblMessage.Text = "-"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panDBList
        '
        Me.panDBList.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.panDBList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panDBList.Controls.Add(Me.Label9)
        Me.panDBList.Controls.Add(Me.cmdCloseDBList)
        Me.panDBList.Controls.Add(Me.lstDB)
        Me.panDBList.Location = New System.Drawing.Point(223, 451)
        Me.panDBList.Name = "panDBList"
        Me.panDBList.Size = New System.Drawing.Size(594, 182)
        Me.panDBList.TabIndex = 134
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(94, 9)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(174, 23)
        Me.Label9.TabIndex = 120
        Me.Label9.Text = "  Data Base List"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdCloseDBList
        '
        Me.cmdCloseDBList.BackColor = System.Drawing.Color.Silver
        Me.cmdCloseDBList.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseDBList.Location = New System.Drawing.Point(6, 5)
        Me.cmdCloseDBList.Name = "cmdCloseDBList"
        Me.cmdCloseDBList.Size = New System.Drawing.Size(58, 31)
        Me.cmdCloseDBList.TabIndex = 115
        Me.cmdCloseDBList.TabStop = False
        Me.cmdCloseDBList.Text = "Close"
        Me.cmdCloseDBList.UseVisualStyleBackColor = False
        '
        'lstDB
        '
        Me.lstDB.ContextMenuStrip = Me.objMenuDB
        Me.lstDB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstDB.FormattingEnabled = True
        Me.lstDB.Location = New System.Drawing.Point(6, 41)
        Me.lstDB.Name = "lstDB"
        Me.lstDB.Size = New System.Drawing.Size(582, 134)
        Me.lstDB.TabIndex = 114
        Me.lstDB.TabStop = False
        Me.objToolTip.SetToolTip(Me.lstDB, "HostName : dbName : UserName")
        '
        'objMenuDB
        '
        Me.objMenuDB.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuDelDbInfo})
        Me.objMenuDB.Name = "objMenuDB"
        Me.objMenuDB.Size = New System.Drawing.Size(150, 26)
        '
        'objMenuDelDbInfo
        '
        Me.objMenuDelDbInfo.Name = "objMenuDelDbInfo"
        Me.objMenuDelDbInfo.Size = New System.Drawing.Size(149, 22)
        Me.objMenuDelDbInfo.Text = "Delete Db Info"
        '
        'panLog
        '
        Me.panLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.panLog.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panLog.Controls.Add(Me.Label8)
        Me.panLog.Controls.Add(Me.cmdCloseLog)
        Me.panLog.Controls.Add(Me.lstLog)
        Me.panLog.Location = New System.Drawing.Point(252, 269)
        Me.panLog.Name = "panLog"
        Me.panLog.Size = New System.Drawing.Size(594, 182)
        Me.panLog.TabIndex = 133
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(6, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(174, 23)
        Me.Label8.TabIndex = 119
        Me.Label8.Text = "  Log"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdCloseLog
        '
        Me.cmdCloseLog.BackColor = System.Drawing.Color.Silver
        Me.cmdCloseLog.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseLog.Location = New System.Drawing.Point(490, 4)
        Me.cmdCloseLog.Name = "cmdCloseLog"
        Me.cmdCloseLog.Size = New System.Drawing.Size(98, 31)
        Me.cmdCloseLog.TabIndex = 115
        Me.cmdCloseLog.TabStop = False
        Me.cmdCloseLog.Text = "log Close"
        Me.cmdCloseLog.UseVisualStyleBackColor = False
        '
        'lstLog
        '
        Me.lstLog.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstLog.FormattingEnabled = True
        Me.lstLog.Location = New System.Drawing.Point(6, 41)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.Size = New System.Drawing.Size(582, 134)
        Me.lstLog.TabIndex = 114
        Me.lstLog.TabStop = False
        '
        'panServerB
        '
        Me.panServerB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panServerB.Controls.Add(Me.cmdCopyBtoA)
        Me.panServerB.Controls.Add(Me.txtNPGPortB)
        Me.panServerB.Controls.Add(Me.Label1)
        Me.panServerB.Controls.Add(Me.txtNPGDbNameB)
        Me.panServerB.Controls.Add(Me.txtNPGPasswordB)
        Me.panServerB.Controls.Add(Me.txtNPGUserNameB)
        Me.panServerB.Controls.Add(Me.txtNPGHostNameB)
        Me.panServerB.Controls.Add(Me.Label2)
        Me.panServerB.Controls.Add(Me.lblPasswordB)
        Me.panServerB.Controls.Add(Me.Label4)
        Me.panServerB.Controls.Add(Me.Label5)
        Me.panServerB.Controls.Add(Me.Label6)
        Me.panServerB.Controls.Add(Me.cmdNPGClearB)
        Me.panServerB.Controls.Add(Me.cmdNPGOpenDBlistB)
        Me.panServerB.Controls.Add(Me.cmdNPGConnectB)
        Me.panServerB.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panServerB.Location = New System.Drawing.Point(5, 196)
        Me.panServerB.Name = "panServerB"
        Me.panServerB.Size = New System.Drawing.Size(212, 188)
        Me.panServerB.TabIndex = 131
        '
        'cmdCopyBtoA
        '
        Me.cmdCopyBtoA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCopyBtoA.Location = New System.Drawing.Point(3, 154)
        Me.cmdCopyBtoA.Name = "cmdCopyBtoA"
        Me.cmdCopyBtoA.Size = New System.Drawing.Size(64, 26)
        Me.cmdCopyBtoA.TabIndex = 405
        Me.cmdCopyBtoA.Text = "B -> A"
        Me.cmdCopyBtoA.UseVisualStyleBackColor = True
        '
        'txtNPGPortB
        '
        Me.txtNPGPortB.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNPGPortB.Location = New System.Drawing.Point(75, 53)
        Me.txtNPGPortB.MaxLength = 6
        Me.txtNPGPortB.Name = "txtNPGPortB"
        Me.txtNPGPortB.Size = New System.Drawing.Size(68, 22)
        Me.txtNPGPortB.TabIndex = 401
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Green
        Me.Label1.Location = New System.Drawing.Point(41, 57)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 16)
        Me.Label1.TabIndex = 309
        Me.Label1.Text = "Port"
        '
        'txtNPGDbNameB
        '
        Me.txtNPGDbNameB.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNPGDbNameB.Location = New System.Drawing.Point(75, 125)
        Me.txtNPGDbNameB.Name = "txtNPGDbNameB"
        Me.txtNPGDbNameB.Size = New System.Drawing.Size(127, 22)
        Me.txtNPGDbNameB.TabIndex = 404
        '
        'txtNPGPasswordB
        '
        Me.txtNPGPasswordB.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNPGPasswordB.Location = New System.Drawing.Point(75, 101)
        Me.txtNPGPasswordB.Name = "txtNPGPasswordB"
        Me.txtNPGPasswordB.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNPGPasswordB.Size = New System.Drawing.Size(127, 22)
        Me.txtNPGPasswordB.TabIndex = 403
        '
        'txtNPGUserNameB
        '
        Me.txtNPGUserNameB.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNPGUserNameB.Location = New System.Drawing.Point(75, 77)
        Me.txtNPGUserNameB.Name = "txtNPGUserNameB"
        Me.txtNPGUserNameB.Size = New System.Drawing.Size(127, 22)
        Me.txtNPGUserNameB.TabIndex = 402
        '
        'txtNPGHostNameB
        '
        Me.txtNPGHostNameB.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNPGHostNameB.Location = New System.Drawing.Point(75, 29)
        Me.txtNPGHostNameB.Name = "txtNPGHostNameB"
        Me.txtNPGHostNameB.Size = New System.Drawing.Size(127, 22)
        Me.txtNPGHostNameB.TabIndex = 400
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Green
        Me.Label2.Location = New System.Drawing.Point(16, 129)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 308
        Me.Label2.Text = "DB Name"
        '
        'lblPasswordB
        '
        Me.lblPasswordB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPasswordB.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPasswordB.ForeColor = System.Drawing.Color.Green
        Me.lblPasswordB.Location = New System.Drawing.Point(2, 101)
        Me.lblPasswordB.Name = "lblPasswordB"
        Me.lblPasswordB.Size = New System.Drawing.Size(72, 20)
        Me.lblPasswordB.TabIndex = 307
        Me.lblPasswordB.Text = "Password"
        Me.lblPasswordB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Green
        Me.Label4.Location = New System.Drawing.Point(6, 81)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 16)
        Me.Label4.TabIndex = 306
        Me.Label4.Text = "User name"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Green
        Me.Label5.Location = New System.Drawing.Point(6, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 16)
        Me.Label5.TabIndex = 305
        Me.Label5.Text = "Host name"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(172, 23)
        Me.Label6.TabIndex = 108
        Me.Label6.Text = "Server B"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdNPGClearB
        '
        Me.cmdNPGClearB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cmdNPGClearB.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNPGClearB.Location = New System.Drawing.Point(151, 153)
        Me.cmdNPGClearB.Name = "cmdNPGClearB"
        Me.cmdNPGClearB.Size = New System.Drawing.Size(51, 28)
        Me.cmdNPGClearB.TabIndex = 105
        Me.cmdNPGClearB.TabStop = False
        Me.cmdNPGClearB.Text = "Clear"
        Me.cmdNPGClearB.UseVisualStyleBackColor = False
        '
        'cmdNPGOpenDBlistB
        '
        Me.cmdNPGOpenDBlistB.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdNPGOpenDBlistB.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdNPGOpenDBlistB.Location = New System.Drawing.Point(176, 3)
        Me.cmdNPGOpenDBlistB.Name = "cmdNPGOpenDBlistB"
        Me.cmdNPGOpenDBlistB.Size = New System.Drawing.Size(29, 23)
        Me.cmdNPGOpenDBlistB.TabIndex = 1
        Me.cmdNPGOpenDBlistB.TabStop = False
        Me.cmdNPGOpenDBlistB.Text = "⇒"
        Me.cmdNPGOpenDBlistB.UseVisualStyleBackColor = False
        '
        'cmdNPGConnectB
        '
        Me.cmdNPGConnectB.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNPGConnectB.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNPGConnectB.Location = New System.Drawing.Point(67, 153)
        Me.cmdNPGConnectB.Name = "cmdNPGConnectB"
        Me.cmdNPGConnectB.Size = New System.Drawing.Size(84, 28)
        Me.cmdNPGConnectB.TabIndex = 3
        Me.cmdNPGConnectB.TabStop = False
        Me.cmdNPGConnectB.Text = "Connect B"
        Me.cmdNPGConnectB.UseVisualStyleBackColor = False
        '
        'panServerA
        '
        Me.panServerA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panServerA.Controls.Add(Me.cmdCopyAtoB)
        Me.panServerA.Controls.Add(Me.txtNPGPortA)
        Me.panServerA.Controls.Add(Me.Label19)
        Me.panServerA.Controls.Add(Me.txtNPGDbNameA)
        Me.panServerA.Controls.Add(Me.txtNPGPasswordA)
        Me.panServerA.Controls.Add(Me.txtNPGUserNameA)
        Me.panServerA.Controls.Add(Me.txtNPGHostNameA)
        Me.panServerA.Controls.Add(Me.Label20)
        Me.panServerA.Controls.Add(Me.lblPasswordA)
        Me.panServerA.Controls.Add(Me.Label22)
        Me.panServerA.Controls.Add(Me.Label23)
        Me.panServerA.Controls.Add(Me.Label24)
        Me.panServerA.Controls.Add(Me.cmdNPGClearA)
        Me.panServerA.Controls.Add(Me.cmdNPGOpenDBlistA)
        Me.panServerA.Controls.Add(Me.cmdNPGConnectA)
        Me.panServerA.Location = New System.Drawing.Point(5, 2)
        Me.panServerA.Name = "panServerA"
        Me.panServerA.Size = New System.Drawing.Size(212, 188)
        Me.panServerA.TabIndex = 130
        '
        'cmdCopyAtoB
        '
        Me.cmdCopyAtoB.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCopyAtoB.Location = New System.Drawing.Point(3, 153)
        Me.cmdCopyAtoB.Name = "cmdCopyAtoB"
        Me.cmdCopyAtoB.Size = New System.Drawing.Size(64, 26)
        Me.cmdCopyAtoB.TabIndex = 406
        Me.cmdCopyAtoB.Text = "A -> B"
        Me.cmdCopyAtoB.UseVisualStyleBackColor = True
        '
        'txtNPGPortA
        '
        Me.txtNPGPortA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNPGPortA.Location = New System.Drawing.Point(75, 53)
        Me.txtNPGPortA.MaxLength = 6
        Me.txtNPGPortA.Name = "txtNPGPortA"
        Me.txtNPGPortA.Size = New System.Drawing.Size(68, 22)
        Me.txtNPGPortA.TabIndex = 401
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Green
        Me.Label19.Location = New System.Drawing.Point(41, 57)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(32, 16)
        Me.Label19.TabIndex = 309
        Me.Label19.Text = "Port"
        '
        'txtNPGDbNameA
        '
        Me.txtNPGDbNameA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNPGDbNameA.Location = New System.Drawing.Point(75, 125)
        Me.txtNPGDbNameA.Name = "txtNPGDbNameA"
        Me.txtNPGDbNameA.Size = New System.Drawing.Size(127, 22)
        Me.txtNPGDbNameA.TabIndex = 404
        '
        'txtNPGPasswordA
        '
        Me.txtNPGPasswordA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNPGPasswordA.Location = New System.Drawing.Point(75, 101)
        Me.txtNPGPasswordA.Name = "txtNPGPasswordA"
        Me.txtNPGPasswordA.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNPGPasswordA.Size = New System.Drawing.Size(127, 22)
        Me.txtNPGPasswordA.TabIndex = 403
        '
        'txtNPGUserNameA
        '
        Me.txtNPGUserNameA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNPGUserNameA.Location = New System.Drawing.Point(75, 77)
        Me.txtNPGUserNameA.Name = "txtNPGUserNameA"
        Me.txtNPGUserNameA.Size = New System.Drawing.Size(127, 22)
        Me.txtNPGUserNameA.TabIndex = 402
        '
        'txtNPGHostNameA
        '
        Me.txtNPGHostNameA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNPGHostNameA.Location = New System.Drawing.Point(75, 29)
        Me.txtNPGHostNameA.Name = "txtNPGHostNameA"
        Me.txtNPGHostNameA.Size = New System.Drawing.Size(127, 22)
        Me.txtNPGHostNameA.TabIndex = 400
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Green
        Me.Label20.Location = New System.Drawing.Point(16, 129)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(64, 16)
        Me.Label20.TabIndex = 308
        Me.Label20.Text = "DB Name"
        '
        'lblPasswordA
        '
        Me.lblPasswordA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPasswordA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPasswordA.ForeColor = System.Drawing.Color.Green
        Me.lblPasswordA.Location = New System.Drawing.Point(2, 102)
        Me.lblPasswordA.Name = "lblPasswordA"
        Me.lblPasswordA.Size = New System.Drawing.Size(72, 20)
        Me.lblPasswordA.TabIndex = 307
        Me.lblPasswordA.Text = "Password"
        Me.lblPasswordA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Green
        Me.Label22.Location = New System.Drawing.Point(6, 81)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(71, 16)
        Me.Label22.TabIndex = 306
        Me.Label22.Text = "User name"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Green
        Me.Label23.Location = New System.Drawing.Point(6, 32)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(71, 16)
        Me.Label23.TabIndex = 305
        Me.Label23.Text = "Host name"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label24.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(3, 3)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(172, 23)
        Me.Label24.TabIndex = 108
        Me.Label24.Text = "Server A"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdNPGClearA
        '
        Me.cmdNPGClearA.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cmdNPGClearA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNPGClearA.Location = New System.Drawing.Point(151, 153)
        Me.cmdNPGClearA.Name = "cmdNPGClearA"
        Me.cmdNPGClearA.Size = New System.Drawing.Size(51, 28)
        Me.cmdNPGClearA.TabIndex = 105
        Me.cmdNPGClearA.TabStop = False
        Me.cmdNPGClearA.Text = "Clear"
        Me.cmdNPGClearA.UseVisualStyleBackColor = False
        '
        'cmdNPGOpenDBlistA
        '
        Me.cmdNPGOpenDBlistA.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdNPGOpenDBlistA.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdNPGOpenDBlistA.Location = New System.Drawing.Point(176, 3)
        Me.cmdNPGOpenDBlistA.Name = "cmdNPGOpenDBlistA"
        Me.cmdNPGOpenDBlistA.Size = New System.Drawing.Size(29, 23)
        Me.cmdNPGOpenDBlistA.TabIndex = 1
        Me.cmdNPGOpenDBlistA.TabStop = False
        Me.cmdNPGOpenDBlistA.Text = "⇒"
        Me.cmdNPGOpenDBlistA.UseVisualStyleBackColor = False
        '
        'cmdNPGConnectA
        '
        Me.cmdNPGConnectA.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNPGConnectA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNPGConnectA.Location = New System.Drawing.Point(67, 153)
        Me.cmdNPGConnectA.Name = "cmdNPGConnectA"
        Me.cmdNPGConnectA.Size = New System.Drawing.Size(84, 28)
        Me.cmdNPGConnectA.TabIndex = 3
        Me.cmdNPGConnectA.TabStop = False
        Me.cmdNPGConnectA.Text = "Connect A"
        Me.cmdNPGConnectA.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(821, 7)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(63, 31)
        Me.cmdClose.TabIndex = 129
        Me.cmdClose.TabStop = False
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'objStatus
        '
        Me.objStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objProgressBar, Me.lblMessageStatus})
        Me.objStatus.Location = New System.Drawing.Point(0, 645)
        Me.objStatus.Name = "objStatus"
        Me.objStatus.Size = New System.Drawing.Size(947, 22)
        Me.objStatus.TabIndex = 127
        Me.objStatus.Text = "StatusStrip1"
        '
        'objProgressBar
        '
        Me.objProgressBar.Name = "objProgressBar"
        Me.objProgressBar.Size = New System.Drawing.Size(100, 16)
        '
        'lblMessageStatus
        '
        Me.lblMessageStatus.BackColor = System.Drawing.Color.Navy
        Me.lblMessageStatus.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMessageStatus.ForeColor = System.Drawing.Color.White
        Me.lblMessageStatus.Name = "lblMessageStatus"
        Me.lblMessageStatus.Size = New System.Drawing.Size(118, 17)
        Me.lblMessageStatus.Text = "-"
        '
        'objGrid
        '
        Me.objGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.objGrid.Location = New System.Drawing.Point(223, 61)
        Me.objGrid.Name = "objGrid"
        Me.objGrid.RowTemplate.Height = 21
        Me.objGrid.Size = New System.Drawing.Size(659, 358)
        Me.objGrid.TabIndex = 132
        Me.objGrid.TabStop = False
        '
        'txtUnMatchTable
        '
        Me.txtUnMatchTable.BackColor = System.Drawing.Color.Navy
        Me.txtUnMatchTable.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUnMatchTable.ForeColor = System.Drawing.Color.White
        Me.txtUnMatchTable.Location = New System.Drawing.Point(310, 37)
        Me.txtUnMatchTable.Name = "txtUnMatchTable"
        Me.txtUnMatchTable.ReadOnly = True
        Me.txtUnMatchTable.Size = New System.Drawing.Size(75, 22)
        Me.txtUnMatchTable.TabIndex = 402
        Me.txtUnMatchTable.TabStop = False
        Me.txtUnMatchTable.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.objToolTip.SetToolTip(Me.txtUnMatchTable, "UnMatch Table")
        '
        'txtUnMatchField
        '
        Me.txtUnMatchField.BackColor = System.Drawing.Color.Navy
        Me.txtUnMatchField.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUnMatchField.ForeColor = System.Drawing.Color.White
        Me.txtUnMatchField.Location = New System.Drawing.Point(391, 37)
        Me.txtUnMatchField.Name = "txtUnMatchField"
        Me.txtUnMatchField.ReadOnly = True
        Me.txtUnMatchField.Size = New System.Drawing.Size(75, 22)
        Me.txtUnMatchField.TabIndex = 403
        Me.txtUnMatchField.TabStop = False
        Me.txtUnMatchField.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.objToolTip.SetToolTip(Me.txtUnMatchField, "UnMatch Field")
        '
        'txtUnMatchDataType
        '
        Me.txtUnMatchDataType.BackColor = System.Drawing.Color.Navy
        Me.txtUnMatchDataType.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUnMatchDataType.ForeColor = System.Drawing.Color.White
        Me.txtUnMatchDataType.Location = New System.Drawing.Point(472, 37)
        Me.txtUnMatchDataType.Name = "txtUnMatchDataType"
        Me.txtUnMatchDataType.ReadOnly = True
        Me.txtUnMatchDataType.Size = New System.Drawing.Size(75, 22)
        Me.txtUnMatchDataType.TabIndex = 404
        Me.txtUnMatchDataType.TabStop = False
        Me.txtUnMatchDataType.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.objToolTip.SetToolTip(Me.txtUnMatchDataType, "UnMatch Field Data Type")
        '
        'cmdMDB
        '
        Me.cmdMDB.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMDB.Image = My.Resources.Resources.MSACCESS_0
        Me.cmdMDB.Location = New System.Drawing.Point(5, 384)
        Me.cmdMDB.Name = "cmdMDB"
        Me.cmdMDB.Size = New System.Drawing.Size(50, 35)
        Me.cmdMDB.TabIndex = 143
        Me.cmdMDB.TabStop = False
        Me.cmdMDB.UseVisualStyleBackColor = False
        '
        'cmdExcel
        '
        Me.cmdExcel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExcel.Image = My.Resources.Resources.ACCICONS_33
        Me.cmdExcel.Location = New System.Drawing.Point(768, 7)
        Me.cmdExcel.Name = "cmdExcel"
        Me.cmdExcel.Size = New System.Drawing.Size(51, 31)
        Me.cmdExcel.TabIndex = 142
        Me.cmdExcel.TabStop = False
        Me.cmdExcel.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Green
        Me.Label3.Location = New System.Drawing.Point(227, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 16)
        Me.Label3.TabIndex = 401
        Me.Label3.Text = "UnMatch"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(947, 667)
        Me.Controls.Add(Me.txtUnMatchDataType)
        Me.Controls.Add(Me.txtUnMatchField)
        Me.Controls.Add(Me.txtUnMatchTable)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdMin)
        Me.Controls.Add(Me.cmdLog)
        Me.Controls.Add(Me.cmdNPGConnectAll)
        Me.Controls.Add(Me.cmdMDB)
        Me.Controls.Add(Me.cmdExcel)
        Me.Controls.Add(Me.panMatching)
        Me.Controls.Add(Me.cmdCheckData)
        Me.Controls.Add(Me.cmdCheck)
        Me.Controls.Add(Me.cmdDisConnect)
        Me.Controls.Add(Me.lblServerB)
        Me.Controls.Add(Me.lblServerA)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.panDBList)
        Me.Controls.Add(Me.panLog)
        Me.Controls.Add(Me.panServerB)
        Me.Controls.Add(Me.panServerA)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.objStatus)
        Me.Controls.Add(Me.objGrid)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.Text = "aldafenPostgreSQL Matching"
        Me.panMatching.ResumeLayout(False)
        Me.panMatching.PerformLayout()
        Me.objMenuMatch.ResumeLayout(False)
        Me.panDBList.ResumeLayout(False)
        Me.objMenuDB.ResumeLayout(False)
        Me.panLog.ResumeLayout(False)
        Me.panServerB.ResumeLayout(False)
        Me.panServerB.PerformLayout()
        Me.panServerA.ResumeLayout(False)
        Me.panServerA.PerformLayout()
        Me.objStatus.ResumeLayout(False)
        Me.objStatus.PerformLayout()
        CType(Me.objGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
