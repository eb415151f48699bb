<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_scheManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_scheManager))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.dg_scheList = New System.Windows.Forms.DataGridView()
        Me.スケジュールコード = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.スケジュール名 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.実施日時 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.完了フラグ = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.事前通知フラグ = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.完了通知フラグ = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.tb_year = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tb_month = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.bt_logModeOn = New System.Windows.Forms.ToolStripButton()
        Me.bt_logModeOff = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.cb_server = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.bt_newSche = New System.Windows.Forms.ToolStripButton()
        Me.bt_delSche = New System.Windows.Forms.ToolStripButton()
        Me.dg_opeList = New System.Windows.Forms.DataGridView()
        Me.コード = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.テーブル = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ローカルファイル = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.処理 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.対象 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.内容 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.完了 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.bt_delOpe = New System.Windows.Forms.ToolStripButton()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dg_scheList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.dg_opeList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dg_scheList)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dg_opeList)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip2)
        Me.SplitContainer1.Size = New System.Drawing.Size(434, 712)
        Me.SplitContainer1.SplitterDistance = 298
        Me.SplitContainer1.TabIndex = 0
        '
        'dg_scheList
        '
        Me.dg_scheList.AllowUserToAddRows = False
        Me.dg_scheList.AllowUserToDeleteRows = False
        Me.dg_scheList.AllowUserToResizeRows = False
        Me.dg_scheList.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dg_scheList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg_scheList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.スケジュールコード, Me.スケジュール名, Me.実施日時, Me.完了フラグ, Me.事前通知フラグ, Me.完了通知フラグ})
        Me.dg_scheList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_scheList.Location = New System.Drawing.Point(0, 62)
        Me.dg_scheList.MultiSelect = False
        Me.dg_scheList.Name = "dg_scheList"
        Me.dg_scheList.ReadOnly = True
        Me.dg_scheList.RowHeadersVisible = False
        Me.dg_scheList.RowTemplate.Height = 21
        Me.dg_scheList.Size = New System.Drawing.Size(430, 232)
        Me.dg_scheList.TabIndex = 1
        '
        'スケジュールコード
        '
        Me.スケジュールコード.HeaderText = "スケジュールコード"
        Me.スケジュールコード.Name = "スケジュールコード"
        Me.スケジュールコード.ReadOnly = True
        Me.スケジュールコード.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.スケジュールコード.Visible = False
        '
        'スケジュール名
        '
        Me.スケジュール名.HeaderText = "スケジュール名"
        Me.スケジュール名.Name = "スケジュール名"
        Me.スケジュール名.ReadOnly = True
        Me.スケジュール名.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.スケジュール名.Width = 130
        '
        '実施日時
        '
        Me.実施日時.HeaderText = "実施日時"
        Me.実施日時.Name = "実施日時"
        Me.実施日時.ReadOnly = True
        Me.実施日時.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.実施日時.Width = 80
        '
        '完了フラグ
        '
        Me.完了フラグ.HeaderText = "完了"
        Me.完了フラグ.Name = "完了フラグ"
        Me.完了フラグ.ReadOnly = True
        Me.完了フラグ.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.完了フラグ.Width = 60
        '
        '事前通知フラグ
        '
        Me.事前通知フラグ.HeaderText = "事前通知"
        Me.事前通知フラグ.Name = "事前通知フラグ"
        Me.事前通知フラグ.ReadOnly = True
        Me.事前通知フラグ.Width = 60
        '
        '完了通知フラグ
        '
        Me.完了通知フラグ.HeaderText = "完了通知"
        Me.完了通知フラグ.Name = "完了通知フラグ"
        Me.完了通知フラグ.ReadOnly = True
        Me.完了通知フラグ.Width = 60
        '
        'ToolStrip3
        '
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tb_year, Me.ToolStripLabel1, Me.tb_month, Me.ToolStripLabel2, Me.bt_logModeOn, Me.bt_logModeOff})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 31)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(430, 31)
        Me.ToolStrip3.TabIndex = 2
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'tb_year
        '
        Me.tb_year.Enabled = False
        Me.tb_year.Name = "tb_year"
        Me.tb_year.Size = New System.Drawing.Size(60, 31)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(20, 28)
        Me.ToolStripLabel1.Text = "年"
        '
        'tb_month
        '
        Me.tb_month.Enabled = False
        Me.tb_month.Name = "tb_month"
        Me.tb_month.Size = New System.Drawing.Size(60, 31)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(20, 28)
        Me.ToolStripLabel2.Text = "月"
        '
        'bt_logModeOn
        '
        Me.bt_logModeOn.Image = CType(resources.GetObject("bt_logModeOn.Image"), System.Drawing.Image)
        Me.bt_logModeOn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_logModeOn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_logModeOn.Name = "bt_logModeOn"
        Me.bt_logModeOn.Size = New System.Drawing.Size(96, 28)
        Me.bt_logModeOn.Text = "ログモード"
        '
        'bt_logModeOff
        '
        Me.bt_logModeOff.Enabled = False
        Me.bt_logModeOff.Image = CType(resources.GetObject("bt_logModeOff.Image"), System.Drawing.Image)
        Me.bt_logModeOff.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_logModeOff.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_logModeOff.Name = "bt_logModeOff"
        Me.bt_logModeOff.Size = New System.Drawing.Size(96, 28)
        Me.bt_logModeOff.Text = "通常モード"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cb_server, Me.ToolStripSeparator1, Me.bt_newSche, Me.bt_delSche})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(430, 31)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'cb_server
        '
        Me.cb_server.Name = "cb_server"
        Me.cb_server.Size = New System.Drawing.Size(150, 31)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'bt_newSche
        '
        Me.bt_newSche.Image = CType(resources.GetObject("bt_newSche.Image"), System.Drawing.Image)
        Me.bt_newSche.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_newSche.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_newSche.Name = "bt_newSche"
        Me.bt_newSche.Size = New System.Drawing.Size(60, 28)
        Me.bt_newSche.Text = "追加"
        '
        'bt_delSche
        '
        Me.bt_delSche.Image = CType(resources.GetObject("bt_delSche.Image"), System.Drawing.Image)
        Me.bt_delSche.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_delSche.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_delSche.Name = "bt_delSche"
        Me.bt_delSche.Size = New System.Drawing.Size(60, 28)
        Me.bt_delSche.Text = "削除"
        '
        'dg_opeList
        '
        Me.dg_opeList.AllowUserToAddRows = False
        Me.dg_opeList.AllowUserToDeleteRows = False
        Me.dg_opeList.AllowUserToResizeRows = False
        Me.dg_opeList.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dg_opeList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg_opeList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.コード, Me.テーブル, Me.ローカルファイル, Me.処理, Me.対象, Me.内容, Me.完了})
        Me.dg_opeList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_opeList.Location = New System.Drawing.Point(0, 31)
        Me.dg_opeList.MultiSelect = False
        Me.dg_opeList.Name = "dg_opeList"
        Me.dg_opeList.RowHeadersVisible = False
        Me.dg_opeList.RowTemplate.Height = 21
        Me.dg_opeList.Size = New System.Drawing.Size(430, 375)
        Me.dg_opeList.TabIndex = 1
        '
        'コード
        '
        Me.コード.HeaderText = "コード"
        Me.コード.Name = "コード"
        Me.コード.Visible = False
        '
        'テーブル
        '
        Me.テーブル.HeaderText = "テーブル"
        Me.テーブル.Name = "テーブル"
        Me.テーブル.Visible = False
        '
        'ローカルファイル
        '
        Me.ローカルファイル.HeaderText = "ローカルファイル"
        Me.ローカルファイル.Name = "ローカルファイル"
        Me.ローカルファイル.Visible = False
        '
        '処理
        '
        Me.処理.HeaderText = "処理"
        Me.処理.Name = "処理"
        Me.処理.Width = 80
        '
        '対象
        '
        Me.対象.HeaderText = "対象"
        Me.対象.Name = "対象"
        Me.対象.Width = 150
        '
        '内容
        '
        Me.内容.HeaderText = "内容"
        Me.内容.Name = "内容"
        '
        '完了
        '
        Me.完了.HeaderText = "完了"
        Me.完了.Name = "完了"
        Me.完了.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.完了.Width = 60
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.bt_delOpe})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(430, 31)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'bt_delOpe
        '
        Me.bt_delOpe.Image = CType(resources.GetObject("bt_delOpe.Image"), System.Drawing.Image)
        Me.bt_delOpe.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_delOpe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_delOpe.Name = "bt_delOpe"
        Me.bt_delOpe.Size = New System.Drawing.Size(60, 28)
        Me.bt_delOpe.Text = "削除"
        '
        'f_scheManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(434, 712)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "f_scheManager"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "スケジュール管理"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dg_scheList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.dg_opeList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents dg_scheList As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents cb_server As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bt_newSche As System.Windows.Forms.ToolStripButton
    Friend WithEvents bt_delSche As System.Windows.Forms.ToolStripButton
    Friend WithEvents dg_opeList As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents bt_delOpe As System.Windows.Forms.ToolStripButton
    Friend WithEvents スケジュールコード As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents スケジュール名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 実施日時 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 完了フラグ As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents 事前通知フラグ As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents 完了通知フラグ As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents コード As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents テーブル As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ローカルファイル As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 処理 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 対象 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 内容 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 完了 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents tb_year As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tb_month As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents bt_logModeOn As System.Windows.Forms.ToolStripButton
    Friend WithEvents bt_logModeOff As System.Windows.Forms.ToolStripButton
End Class
