<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_scheDit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_scheDit))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.tb_scheName = New System.Windows.Forms.TextBox
        Me.dg_opretList = New System.Windows.Forms.DataGridView
        Me.コード = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ファイルフラグ = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.操作フラグ = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.内容 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.nu_minits = New System.Windows.Forms.NumericUpDown
        Me.nu_hour = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.dp_day = New System.Windows.Forms.DateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.bt_cancel = New System.Windows.Forms.Button
        Me.bt_update = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.bt_addOpre = New System.Windows.Forms.Button
        Me.bt_delOpre = New System.Windows.Forms.Button
        CType(Me.dg_opretList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nu_minits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nu_hour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "実施日時"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "スケジュール名"
        '
        'tb_scheName
        '
        Me.tb_scheName.Location = New System.Drawing.Point(88, 22)
        Me.tb_scheName.Name = "tb_scheName"
        Me.tb_scheName.Size = New System.Drawing.Size(340, 19)
        Me.tb_scheName.TabIndex = 3
        '
        'dg_opretList
        '
        Me.dg_opretList.AllowUserToAddRows = False
        Me.dg_opretList.AllowUserToDeleteRows = False
        Me.dg_opretList.AllowUserToResizeColumns = False
        Me.dg_opretList.AllowUserToResizeRows = False
        Me.dg_opretList.BackgroundColor = System.Drawing.Color.White
        Me.dg_opretList.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dg_opretList.ColumnHeadersVisible = False
        Me.dg_opretList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.コード, Me.ファイルフラグ, Me.操作フラグ, Me.内容})
        Me.dg_opretList.Location = New System.Drawing.Point(6, 54)
        Me.dg_opretList.MultiSelect = False
        Me.dg_opretList.Name = "dg_opretList"
        Me.dg_opretList.ReadOnly = True
        Me.dg_opretList.RowHeadersVisible = False
        Me.dg_opretList.RowTemplate.Height = 21
        Me.dg_opretList.Size = New System.Drawing.Size(534, 347)
        Me.dg_opretList.TabIndex = 4
        '
        'コード
        '
        Me.コード.HeaderText = "コード"
        Me.コード.Name = "コード"
        Me.コード.ReadOnly = True
        Me.コード.Visible = False
        '
        'ファイルフラグ
        '
        Me.ファイルフラグ.HeaderText = "ファイルフラグ"
        Me.ファイルフラグ.Name = "ファイルフラグ"
        Me.ファイルフラグ.ReadOnly = True
        Me.ファイルフラグ.Visible = False
        '
        '操作フラグ
        '
        Me.操作フラグ.HeaderText = "操作フラグ"
        Me.操作フラグ.Name = "操作フラグ"
        Me.操作フラグ.ReadOnly = True
        Me.操作フラグ.Visible = False
        '
        '内容
        '
        Me.内容.HeaderText = "内容"
        Me.内容.Name = "内容"
        Me.内容.ReadOnly = True
        Me.内容.Width = 507
        '
        'nu_minits
        '
        Me.nu_minits.Location = New System.Drawing.Point(302, 56)
        Me.nu_minits.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.nu_minits.Name = "nu_minits"
        Me.nu_minits.Size = New System.Drawing.Size(51, 19)
        Me.nu_minits.TabIndex = 9
        '
        'nu_hour
        '
        Me.nu_hour.Location = New System.Drawing.Point(222, 56)
        Me.nu_hour.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.nu_hour.Name = "nu_hour"
        Me.nu_hour.Size = New System.Drawing.Size(51, 19)
        Me.nu_hour.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(357, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "分"
        '
        'dp_day
        '
        Me.dp_day.Location = New System.Drawing.Point(88, 56)
        Me.dp_day.Name = "dp_day"
        Me.dp_day.Size = New System.Drawing.Size(128, 19)
        Me.dp_day.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(277, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "時"
        '
        'bt_cancel
        '
        Me.bt_cancel.Image = CType(resources.GetObject("bt_cancel.Image"), System.Drawing.Image)
        Me.bt_cancel.Location = New System.Drawing.Point(402, 494)
        Me.bt_cancel.Name = "bt_cancel"
        Me.bt_cancel.Size = New System.Drawing.Size(75, 35)
        Me.bt_cancel.TabIndex = 10
        Me.bt_cancel.TabStop = False
        Me.bt_cancel.Text = "中止"
        Me.bt_cancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bt_cancel.UseVisualStyleBackColor = True
        '
        'bt_update
        '
        Me.bt_update.Image = CType(resources.GetObject("bt_update.Image"), System.Drawing.Image)
        Me.bt_update.Location = New System.Drawing.Point(483, 494)
        Me.bt_update.Name = "bt_update"
        Me.bt_update.Size = New System.Drawing.Size(75, 35)
        Me.bt_update.TabIndex = 11
        Me.bt_update.TabStop = False
        Me.bt_update.Text = "更新"
        Me.bt_update.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bt_update.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.bt_addOpre)
        Me.GroupBox1.Controls.Add(Me.bt_delOpre)
        Me.GroupBox1.Controls.Add(Me.dg_opretList)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 81)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(547, 407)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "処理"
        '
        'bt_addOpre
        '
        Me.bt_addOpre.Image = CType(resources.GetObject("bt_addOpre.Image"), System.Drawing.Image)
        Me.bt_addOpre.Location = New System.Drawing.Point(6, 13)
        Me.bt_addOpre.Name = "bt_addOpre"
        Me.bt_addOpre.Size = New System.Drawing.Size(75, 35)
        Me.bt_addOpre.TabIndex = 12
        Me.bt_addOpre.TabStop = False
        Me.bt_addOpre.Text = "追加"
        Me.bt_addOpre.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bt_addOpre.UseVisualStyleBackColor = True
        '
        'bt_delOpre
        '
        Me.bt_delOpre.Image = CType(resources.GetObject("bt_delOpre.Image"), System.Drawing.Image)
        Me.bt_delOpre.Location = New System.Drawing.Point(87, 13)
        Me.bt_delOpre.Name = "bt_delOpre"
        Me.bt_delOpre.Size = New System.Drawing.Size(75, 35)
        Me.bt_delOpre.TabIndex = 11
        Me.bt_delOpre.TabStop = False
        Me.bt_delOpre.Text = "削除"
        Me.bt_delOpre.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bt_delOpre.UseVisualStyleBackColor = True
        '
        'f_scheDit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(570, 538)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.bt_update)
        Me.Controls.Add(Me.bt_cancel)
        Me.Controls.Add(Me.nu_minits)
        Me.Controls.Add(Me.nu_hour)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.dp_day)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.tb_scheName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "f_scheDit"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "スケジュール詳細"
        CType(Me.dg_opretList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nu_minits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nu_hour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tb_scheName As System.Windows.Forms.TextBox
    Friend WithEvents dg_opretList As System.Windows.Forms.DataGridView
    Friend WithEvents nu_minits As System.Windows.Forms.NumericUpDown
    Friend WithEvents nu_hour As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dp_day As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents bt_cancel As System.Windows.Forms.Button
    Friend WithEvents bt_update As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents bt_delOpre As System.Windows.Forms.Button
    Friend WithEvents コード As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ファイルフラグ As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 操作フラグ As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 内容 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents bt_addOpre As System.Windows.Forms.Button
End Class
