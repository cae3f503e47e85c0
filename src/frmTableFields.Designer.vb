<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmTableFields
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTableFields))
        Me.txtDbNmB = New System.Windows.Forms.TextBox()
        Me.txtDbNmA = New System.Windows.Forms.TextBox()
        Me.txtMATCHING_KEY = New System.Windows.Forms.TextBox()
        Me.txtServerNmB = New System.Windows.Forms.TextBox()
        Me.txtServerNmA = New System.Windows.Forms.TextBox()
        Me.cmdGetTableInfo = New System.Windows.Forms.Button()
        Me.cmdMin = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.objStatus = New System.Windows.Forms.StatusStrip()
        Me.objProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblMessageStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.objGridB = New System.Windows.Forms.DataGridView()
        Me.objGridA = New System.Windows.Forms.DataGridView()
        Me.cmdExcel = New System.Windows.Forms.Button()
        Me.lblServerA = New System.Windows.Forms.Label()
        Me.lblServerB = New System.Windows.Forms.Label()
        Me.cmbSchemaA = New System.Windows.Forms.ComboBox()
        Me.cmbSchemaB = New System.Windows.Forms.ComboBox()
        Me.lblServerBorg = New System.Windows.Forms.Label()
        Me.lblServerAorg = New System.Windows.Forms.Label()
        Me.objStatus.SuspendLayout()
        CType(Me.objGridB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.objGridA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtDbNmB
        '
        Me.txtDbNmB.BackColor = System.Drawing.Color.Navy
        Me.txtDbNmB.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDbNmB.ForeColor = System.Drawing.Color.White
        Me.txtDbNmB.Location = New System.Drawing.Point(589, 23)
        Me.txtDbNmB.Name = "txtDbNmB"
        Me.txtDbNmB.ReadOnly = True
        Me.txtDbNmB.Size = New System.Drawing.Size(167, 22)
        Me.txtDbNmB.TabIndex = 418
        Me.txtDbNmB.TabStop = False
        '
        'txtDbNmA
        '
        Me.txtDbNmA.BackColor = System.Drawing.Color.Navy
        Me.txtDbNmA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDbNmA.ForeColor = System.Drawing.Color.White
        Me.txtDbNmA.Location = New System.Drawing.Point(237, 23)
        Me.txtDbNmA.Name = "txtDbNmA"
        Me.txtDbNmA.ReadOnly = True
        Me.txtDbNmA.Size = New System.Drawing.Size(170, 22)
        Me.txtDbNmA.TabIndex = 417
        Me.txtDbNmA.TabStop = False
        '
        'txtMATCHING_KEY
        '
        Me.txtMATCHING_KEY.BackColor = System.Drawing.Color.Red
        Me.txtMATCHING_KEY.ForeColor = System.Drawing.Color.White
        Me.txtMATCHING_KEY.Location = New System.Drawing.Point(84, 216)
        Me.txtMATCHING_KEY.Name = "txtMATCHING_KEY"
        Me.txtMATCHING_KEY.ReadOnly = True
        Me.txtMATCHING_KEY.Size = New System.Drawing.Size(147, 20)
        Me.txtMATCHING_KEY.TabIndex = 416
        Me.txtMATCHING_KEY.TabStop = False
        Me.txtMATCHING_KEY.Visible = False
        '
        'txtServerNmB
        '
        Me.txtServerNmB.BackColor = System.Drawing.Color.Navy
        Me.txtServerNmB.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServerNmB.ForeColor = System.Drawing.Color.White
        Me.txtServerNmB.Location = New System.Drawing.Point(419, 23)
        Me.txtServerNmB.Name = "txtServerNmB"
        Me.txtServerNmB.ReadOnly = True
        Me.txtServerNmB.Size = New System.Drawing.Size(165, 22)
        Me.txtServerNmB.TabIndex = 415
        Me.txtServerNmB.TabStop = False
        '
        'txtServerNmA
        '
        Me.txtServerNmA.BackColor = System.Drawing.Color.Navy
        Me.txtServerNmA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServerNmA.ForeColor = System.Drawing.Color.White
        Me.txtServerNmA.Location = New System.Drawing.Point(66, 23)
        Me.txtServerNmA.Name = "txtServerNmA"
        Me.txtServerNmA.ReadOnly = True
        Me.txtServerNmA.Size = New System.Drawing.Size(165, 22)
        Me.txtServerNmA.TabIndex = 414
        Me.txtServerNmA.TabStop = False
        '
        'cmdGetTableInfo
        '
        Me.cmdGetTableInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdGetTableInfo.Location = New System.Drawing.Point(7, 4)
        Me.cmdGetTableInfo.Name = "cmdGetTableInfo"
        Me.cmdGetTableInfo.Size = New System.Drawing.Size(52, 37)
        Me.cmdGetTableInfo.TabIndex = 413
        Me.cmdGetTableInfo.TabStop = False
        Me.cmdGetTableInfo.UseVisualStyleBackColor = False
        '
        'cmdMin
        '
        Me.cmdMin.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMin.Location = New System.Drawing.Point(889, 1)
        Me.cmdMin.Name = "cmdMin"
        Me.cmdMin.Size = New System.Drawing.Size(45, 37)
        Me.cmdMin.TabIndex = 412
        Me.cmdMin.TabStop = False
        Me.cmdMin.Text = "-"
        Me.cmdMin.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(1008, 1)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(68, 37)
        Me.cmdClose.TabIndex = 410
        Me.cmdClose.TabStop = False
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(325, 232)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(461, 30)
        Me.lblMessage.TabIndex = 407
        Me.lblMessage.Text = "-"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'objStatus
        '
        Me.objStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objProgressBar, Me.lblMessageStatus})
        Me.objStatus.Location = New System.Drawing.Point(0, 665)
        Me.objStatus.Name = "objStatus"
        Me.objStatus.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.objStatus.Size = New System.Drawing.Size(1092, 24)
        Me.objStatus.TabIndex = 406
        Me.objStatus.Text = "StatusStrip1"
        '
        'objProgressBar
        '
        Me.objProgressBar.Name = "objProgressBar"
        Me.objProgressBar.Size = New System.Drawing.Size(136, 18)
        '
        'lblMessageStatus
        '
        Me.lblMessageStatus.BackColor = System.Drawing.Color.Navy
        Me.lblMessageStatus.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMessageStatus.ForeColor = System.Drawing.Color.White
        Me.lblMessageStatus.Name = "lblMessageStatus"
        Me.lblMessageStatus.Size = New System.Drawing.Size(13, 19)
        Me.lblMessageStatus.Text = "-"
        '
        'objGridB
        '
        Me.objGridB.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.objGridB.Location = New System.Drawing.Point(7, 361)
        Me.objGridB.Name = "objGridB"
        Me.objGridB.RowTemplate.Height = 21
        Me.objGridB.Size = New System.Drawing.Size(1066, 300)
        Me.objGridB.TabIndex = 409
        Me.objGridB.TabStop = False
        '
        'objGridA
        '
        Me.objGridA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.objGridA.Location = New System.Drawing.Point(7, 49)
        Me.objGridA.Name = "objGridA"
        Me.objGridA.RowTemplate.Height = 21
        Me.objGridA.Size = New System.Drawing.Size(1066, 305)
        Me.objGridA.TabIndex = 408
        Me.objGridA.TabStop = False
        '
        'cmdExcel
        '
        Me.cmdExcel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExcel.Image = CType(My.Resources.Resources.ACCICONS_33, System.Drawing.Image)
        Me.cmdExcel.Location = New System.Drawing.Point(941, 1)
        Me.cmdExcel.Name = "cmdExcel"
        Me.cmdExcel.Size = New System.Drawing.Size(59, 37)
        Me.cmdExcel.TabIndex = 411
        Me.cmdExcel.TabStop = False
        Me.cmdExcel.UseVisualStyleBackColor = False
        '
        'lblServerA
        '
        Me.lblServerA.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblServerA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblServerA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServerA.Location = New System.Drawing.Point(69, 1)
        Me.lblServerA.Name = "lblServerA"
        Me.lblServerA.Size = New System.Drawing.Size(163, 22)
        Me.lblServerA.TabIndex = 419
        Me.lblServerA.Text = "Server A"
        Me.lblServerA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblServerB
        '
        Me.lblServerB.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblServerB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblServerB.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServerB.Location = New System.Drawing.Point(420, 1)
        Me.lblServerB.Name = "lblServerB"
        Me.lblServerB.Size = New System.Drawing.Size(163, 22)
        Me.lblServerB.TabIndex = 420
        Me.lblServerB.Text = "Server B"
        Me.lblServerB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbSchemaA
        '
        Me.cmbSchemaA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSchemaA.FormattingEnabled = True
        Me.cmbSchemaA.Location = New System.Drawing.Point(239, 2)
        Me.cmbSchemaA.Name = "cmbSchemaA"
        Me.cmbSchemaA.Size = New System.Drawing.Size(165, 21)
        Me.cmbSchemaA.TabIndex = 421
        '
        'cmbSchemaB
        '
        Me.cmbSchemaB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSchemaB.FormattingEnabled = True
        Me.cmbSchemaB.Location = New System.Drawing.Point(590, 1)
        Me.cmbSchemaB.Name = "cmbSchemaB"
        Me.cmbSchemaB.Size = New System.Drawing.Size(165, 21)
        Me.cmbSchemaB.TabIndex = 422
        '
        'lblServerBorg
        '
        Me.lblServerBorg.BackColor = System.Drawing.Color.Red
        Me.lblServerBorg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblServerBorg.ForeColor = System.Drawing.Color.White
        Me.lblServerBorg.Location = New System.Drawing.Point(218, 97)
        Me.lblServerBorg.Name = "lblServerBorg"
        Me.lblServerBorg.Size = New System.Drawing.Size(77, 22)
        Me.lblServerBorg.TabIndex = 424
        Me.lblServerBorg.Text = "Server B"
        Me.lblServerBorg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblServerBorg.Visible = False
        '
        'lblServerAorg
        '
        Me.lblServerAorg.BackColor = System.Drawing.Color.Red
        Me.lblServerAorg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblServerAorg.ForeColor = System.Drawing.Color.White
        Me.lblServerAorg.Location = New System.Drawing.Point(218, 75)
        Me.lblServerAorg.Name = "lblServerAorg"
        Me.lblServerAorg.Size = New System.Drawing.Size(77, 22)
        Me.lblServerAorg.TabIndex = 423
        Me.lblServerAorg.Text = "Server A"
        Me.lblServerAorg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblServerAorg.Visible = False
        '
        'frmTableFields
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1092, 689)
        Me.Controls.Add(Me.lblServerBorg)
        Me.Controls.Add(Me.lblServerAorg)
        Me.Controls.Add(Me.cmbSchemaB)
        Me.Controls.Add(Me.cmbSchemaA)
        Me.Controls.Add(Me.lblServerB)
        Me.Controls.Add(Me.lblServerA)
        Me.Controls.Add(Me.txtDbNmB)
        Me.Controls.Add(Me.txtDbNmA)
        Me.Controls.Add(Me.txtMATCHING_KEY)
        Me.Controls.Add(Me.txtServerNmB)
        Me.Controls.Add(Me.txtServerNmA)
        Me.Controls.Add(Me.cmdGetTableInfo)
        Me.Controls.Add(Me.cmdMin)
        Me.Controls.Add(Me.cmdExcel)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.objStatus)
        Me.Controls.Add(Me.objGridB)
        Me.Controls.Add(Me.objGridA)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTableFields"
        Me.Text = "Table Info"
        Me.objStatus.ResumeLayout(False)
        Me.objStatus.PerformLayout()
        CType(Me.objGridB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.objGridA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtDbNmB As System.Windows.Forms.TextBox
    Friend WithEvents txtDbNmA As System.Windows.Forms.TextBox
    Friend WithEvents txtMATCHING_KEY As System.Windows.Forms.TextBox
    Friend WithEvents txtServerNmB As System.Windows.Forms.TextBox
    Friend WithEvents txtServerNmA As System.Windows.Forms.TextBox
    Friend WithEvents cmdGetTableInfo As System.Windows.Forms.Button
    Friend WithEvents cmdMin As System.Windows.Forms.Button
    Friend WithEvents cmdExcel As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents objStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents objProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblMessageStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents objGridB As System.Windows.Forms.DataGridView
    Friend WithEvents objGridA As System.Windows.Forms.DataGridView
    Friend WithEvents lblServerA As System.Windows.Forms.Label
    Friend WithEvents lblServerB As System.Windows.Forms.Label
    Friend WithEvents cmbSchemaA As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSchemaB As System.Windows.Forms.ComboBox
    Friend WithEvents lblServerBorg As Label
    Friend WithEvents lblServerAorg As Label
End Class
