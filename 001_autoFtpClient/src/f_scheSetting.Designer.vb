<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_scheSetting
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_scheSetting))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cb_sameOpe = New System.Windows.Forms.CheckBox
        Me.bt_addSche = New System.Windows.Forms.Button
        Me.cm_sche = New System.Windows.Forms.ComboBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cb_sameOpe_newSche = New System.Windows.Forms.CheckBox
        Me.bt_newSche = New System.Windows.Forms.Button
        Me.cb_repAftreFlag = New System.Windows.Forms.CheckBox
        Me.cb_repJizenFlag = New System.Windows.Forms.CheckBox
        Me.nu_minits = New System.Windows.Forms.NumericUpDown
        Me.nu_hour = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.dp_day = New System.Windows.Forms.DateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.tb_newScheName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.la_view = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.nu_minits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nu_hour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cb_sameOpe)
        Me.GroupBox1.Controls.Add(Me.bt_addSche)
        Me.GroupBox1.Controls.Add(Me.cm_sche)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 67)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(481, 91)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "既存スケジュールに追加"
        '
        'cb_sameOpe
        '
        Me.cb_sameOpe.AutoSize = True
        Me.cb_sameOpe.Location = New System.Drawing.Point(28, 59)
        Me.cb_sameOpe.Name = "cb_sameOpe"
        Me.cb_sameOpe.Size = New System.Drawing.Size(280, 16)
        Me.cb_sameOpe.TabIndex = 2
        Me.cb_sameOpe.Text = "すべての処理を、ここで選択したスケジュールに追加する"
        Me.cb_sameOpe.UseVisualStyleBackColor = True
        '
        'bt_addSche
        '
        Me.bt_addSche.Image = CType(resources.GetObject("bt_addSche.Image"), System.Drawing.Image)
        Me.bt_addSche.Location = New System.Drawing.Point(398, 16)
        Me.bt_addSche.Name = "bt_addSche"
        Me.bt_addSche.Size = New System.Drawing.Size(75, 35)
        Me.bt_addSche.TabIndex = 1
        Me.bt_addSche.Text = "追加"
        Me.bt_addSche.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bt_addSche.UseVisualStyleBackColor = True
        '
        'cm_sche
        '
        Me.cm_sche.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cm_sche.FormattingEnabled = True
        Me.cm_sche.Location = New System.Drawing.Point(28, 24)
        Me.cm_sche.Name = "cm_sche"
        Me.cm_sche.Size = New System.Drawing.Size(364, 20)
        Me.cm_sche.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cb_sameOpe_newSche)
        Me.GroupBox2.Controls.Add(Me.bt_newSche)
        Me.GroupBox2.Controls.Add(Me.cb_repAftreFlag)
        Me.GroupBox2.Controls.Add(Me.cb_repJizenFlag)
        Me.GroupBox2.Controls.Add(Me.nu_minits)
        Me.GroupBox2.Controls.Add(Me.nu_hour)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.dp_day)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.tb_newScheName)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 164)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(481, 190)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "新規スケジュール作成"
        '
        'cb_sameOpe_newSche
        '
        Me.cb_sameOpe_newSche.AutoSize = True
        Me.cb_sameOpe_newSche.Location = New System.Drawing.Point(31, 157)
        Me.cb_sameOpe_newSche.Name = "cb_sameOpe_newSche"
        Me.cb_sameOpe_newSche.Size = New System.Drawing.Size(280, 16)
        Me.cb_sameOpe_newSche.TabIndex = 6
        Me.cb_sameOpe_newSche.Text = "すべての処理を、ここで作成したスケジュールに追加する"
        Me.cb_sameOpe_newSche.UseVisualStyleBackColor = True
        '
        'bt_newSche
        '
        Me.bt_newSche.Image = CType(resources.GetObject("bt_newSche.Image"), System.Drawing.Image)
        Me.bt_newSche.Location = New System.Drawing.Point(400, 149)
        Me.bt_newSche.Name = "bt_newSche"
        Me.bt_newSche.Size = New System.Drawing.Size(75, 35)
        Me.bt_newSche.TabIndex = 7
        Me.bt_newSche.Text = "新規"
        Me.bt_newSche.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bt_newSche.UseVisualStyleBackColor = True
        '
        'cb_repAftreFlag
        '
        Me.cb_repAftreFlag.AutoSize = True
        Me.cb_repAftreFlag.Location = New System.Drawing.Point(119, 120)
        Me.cb_repAftreFlag.Name = "cb_repAftreFlag"
        Me.cb_repAftreFlag.Size = New System.Drawing.Size(72, 16)
        Me.cb_repAftreFlag.TabIndex = 5
        Me.cb_repAftreFlag.Text = "完了通知"
        Me.cb_repAftreFlag.UseVisualStyleBackColor = True
        '
        'cb_repJizenFlag
        '
        Me.cb_repJizenFlag.AutoSize = True
        Me.cb_repJizenFlag.Location = New System.Drawing.Point(31, 120)
        Me.cb_repJizenFlag.Name = "cb_repJizenFlag"
        Me.cb_repJizenFlag.Size = New System.Drawing.Size(72, 16)
        Me.cb_repJizenFlag.TabIndex = 4
        Me.cb_repJizenFlag.Text = "事前通知"
        Me.cb_repJizenFlag.UseVisualStyleBackColor = True
        '
        'nu_minits
        '
        Me.nu_minits.Location = New System.Drawing.Point(245, 82)
        Me.nu_minits.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.nu_minits.Name = "nu_minits"
        Me.nu_minits.Size = New System.Drawing.Size(51, 19)
        Me.nu_minits.TabIndex = 3
        '
        'nu_hour
        '
        Me.nu_hour.Location = New System.Drawing.Point(165, 82)
        Me.nu_hour.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.nu_hour.Name = "nu_hour"
        Me.nu_hour.Size = New System.Drawing.Size(51, 19)
        Me.nu_hour.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(300, 87)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "分"
        '
        'dp_day
        '
        Me.dp_day.Location = New System.Drawing.Point(31, 82)
        Me.dp_day.Name = "dp_day"
        Me.dp_day.Size = New System.Drawing.Size(128, 19)
        Me.dp_day.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(220, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "時"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "実行日時"
        '
        'tb_newScheName
        '
        Me.tb_newScheName.Location = New System.Drawing.Point(31, 36)
        Me.tb_newScheName.Name = "tb_newScheName"
        Me.tb_newScheName.Size = New System.Drawing.Size(364, 19)
        Me.tb_newScheName.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "スケジュール名"
        '
        'la_view
        '
        Me.la_view.AutoEllipsis = True
        Me.la_view.Location = New System.Drawing.Point(12, 9)
        Me.la_view.Name = "la_view"
        Me.la_view.Size = New System.Drawing.Size(470, 55)
        Me.la_view.TabIndex = 2
        Me.la_view.Text = "Label5"
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(409, 360)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 35)
        Me.Button1.TabIndex = 3
        Me.Button1.TabStop = False
        Me.Button1.Text = "中止"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = True
        '
        'f_scheSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(494, 400)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.la_view)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "f_scheSetting"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "スケジュール設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.nu_minits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nu_hour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents bt_addSche As System.Windows.Forms.Button
    Friend WithEvents cm_sche As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents bt_newSche As System.Windows.Forms.Button
    Friend WithEvents cb_repAftreFlag As System.Windows.Forms.CheckBox
    Friend WithEvents cb_repJizenFlag As System.Windows.Forms.CheckBox
    Friend WithEvents nu_minits As System.Windows.Forms.NumericUpDown
    Friend WithEvents nu_hour As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dp_day As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tb_newScheName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents la_view As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cb_sameOpe As System.Windows.Forms.CheckBox
    Friend WithEvents cb_sameOpe_newSche As System.Windows.Forms.CheckBox
End Class
