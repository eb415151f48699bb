<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_serverManag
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
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_serverManag))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.dg_serverList = New System.Windows.Forms.DataGridView()
        Me.マスタインデックス = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.種類コード = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.サーバーコード = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.フォルダコード = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.マーク = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.名称 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.bt_addDir = New System.Windows.Forms.ToolStripButton()
        Me.bt_delDir = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.bt_addNew = New System.Windows.Forms.ToolStripButton()
        Me.bt_del = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.bt_connectTest = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cb_kantanAdd = New System.Windows.Forms.ToolStripComboBox()
        Me.bt_kantanAdd = New System.Windows.Forms.ToolStripButton()
        Me.bt_autoFtpUse = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bt_setLocalDir = New System.Windows.Forms.Button()
        Me.tb_serverName = New System.Windows.Forms.TextBox()
        Me.cb_anon = New System.Windows.Forms.CheckBox()
        Me.tb_id = New System.Windows.Forms.TextBox()
        Me.cb_pasv = New System.Windows.Forms.CheckBox()
        Me.tb_stretDirLocal = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tb_port = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tb_pass = New System.Windows.Forms.TextBox()
        Me.tb_serverAddr = New System.Windows.Forms.TextBox()
        Me.tb_stretDirRim = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dg_serverList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "1352190676_folder_close.png")
        Me.ImageList1.Images.SetKeyName(1, "1352190676_folder_close.png")
        Me.ImageList1.Images.SetKeyName(2, "1352190668_folder_with_file.png")
        Me.ImageList1.Images.SetKeyName(3, "1352190668_folder_with_file.png")
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dg_serverList)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(767, 444)
        Me.SplitContainer1.SplitterDistance = 292
        Me.SplitContainer1.TabIndex = 1
        Me.SplitContainer1.TabStop = False
        '
        'dg_serverList
        '
        Me.dg_serverList.AllowUserToAddRows = False
        Me.dg_serverList.AllowUserToDeleteRows = False
        Me.dg_serverList.AllowUserToResizeColumns = False
        Me.dg_serverList.AllowUserToResizeRows = False
        Me.dg_serverList.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dg_serverList.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.RaisedHorizontal
        Me.dg_serverList.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dg_serverList.ColumnHeadersVisible = False
        Me.dg_serverList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.マスタインデックス, Me.種類コード, Me.サーバーコード, Me.フォルダコード, Me.マーク, Me.名称})
        Me.dg_serverList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_serverList.Location = New System.Drawing.Point(0, 0)
        Me.dg_serverList.MultiSelect = False
        Me.dg_serverList.Name = "dg_serverList"
        Me.dg_serverList.RowHeadersVisible = False
        Me.dg_serverList.RowTemplate.Height = 21
        Me.dg_serverList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dg_serverList.Size = New System.Drawing.Size(292, 444)
        Me.dg_serverList.TabIndex = 6
        Me.dg_serverList.TabStop = False
        '
        'マスタインデックス
        '
        Me.マスタインデックス.HeaderText = "マスタインデックス"
        Me.マスタインデックス.Name = "マスタインデックス"
        Me.マスタインデックス.Visible = False
        '
        '種類コード
        '
        Me.種類コード.HeaderText = "種類コード"
        Me.種類コード.Name = "種類コード"
        Me.種類コード.Visible = False
        '
        'サーバーコード
        '
        Me.サーバーコード.HeaderText = "サーバーコード"
        Me.サーバーコード.Name = "サーバーコード"
        Me.サーバーコード.Visible = False
        '
        'フォルダコード
        '
        Me.フォルダコード.HeaderText = "フォルダコード"
        Me.フォルダコード.Name = "フォルダコード"
        Me.フォルダコード.Visible = False
        '
        'マーク
        '
        Me.マーク.HeaderText = "マーク"
        Me.マーク.Name = "マーク"
        Me.マーク.Visible = False
        Me.マーク.Width = 20
        '
        '名称
        '
        Me.名称.HeaderText = "名称"
        Me.名称.Name = "名称"
        Me.名称.Width = 230
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.bt_addDir, Me.bt_delDir})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(292, 31)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        Me.ToolStrip2.Visible = False
        '
        'bt_addDir
        '
        Me.bt_addDir.Image = CType(resources.GetObject("bt_addDir.Image"), System.Drawing.Image)
        Me.bt_addDir.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_addDir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_addDir.Name = "bt_addDir"
        Me.bt_addDir.Size = New System.Drawing.Size(120, 28)
        Me.bt_addDir.Text = "フォルダー追加"
        '
        'bt_delDir
        '
        Me.bt_delDir.Image = CType(resources.GetObject("bt_delDir.Image"), System.Drawing.Image)
        Me.bt_delDir.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_delDir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_delDir.Name = "bt_delDir"
        Me.bt_delDir.Size = New System.Drawing.Size(120, 28)
        Me.bt_delDir.Text = "フォルダー削除"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.bt_autoFtpUse)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.bt_setLocalDir)
        Me.SplitContainer2.Panel2.Controls.Add(Me.tb_serverName)
        Me.SplitContainer2.Panel2.Controls.Add(Me.cb_anon)
        Me.SplitContainer2.Panel2.Controls.Add(Me.tb_id)
        Me.SplitContainer2.Panel2.Controls.Add(Me.cb_pasv)
        Me.SplitContainer2.Panel2.Controls.Add(Me.tb_stretDirLocal)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label5)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer2.Panel2.Controls.Add(Me.tb_port)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label6)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer2.Panel2.Controls.Add(Me.tb_pass)
        Me.SplitContainer2.Panel2.Controls.Add(Me.tb_serverAddr)
        Me.SplitContainer2.Panel2.Controls.Add(Me.tb_stretDirRim)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label7)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer2.Size = New System.Drawing.Size(471, 444)
        Me.SplitContainer2.SplitterDistance = 32
        Me.SplitContainer2.SplitterWidth = 1
        Me.SplitContainer2.TabIndex = 0
        Me.SplitContainer2.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.CanOverflow = False
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.bt_addNew, Me.bt_del, Me.ToolStripSeparator1, Me.bt_connectTest, Me.ToolStripSeparator2, Me.cb_kantanAdd, Me.ToolStripButton4, Me.ToolStripComboBox1, Me.ToolStripButton3, Me.ToolStripButton2, Me.ToolStripButton1, Me.bt_kantanAdd})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(471, 31)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'bt_addNew
        '
        Me.bt_addNew.Image = CType(resources.GetObject("bt_addNew.Image"), System.Drawing.Image)
        Me.bt_addNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_addNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_addNew.Name = "bt_addNew"
        Me.bt_addNew.Size = New System.Drawing.Size(60, 28)
        Me.bt_addNew.Text = "追加"
        '
        'bt_del
        '
        Me.bt_del.Image = CType(resources.GetObject("bt_del.Image"), System.Drawing.Image)
        Me.bt_del.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_del.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_del.Name = "bt_del"
        Me.bt_del.Size = New System.Drawing.Size(60, 28)
        Me.bt_del.Text = "削除"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'bt_connectTest
        '
        Me.bt_connectTest.Image = CType(resources.GetObject("bt_connectTest.Image"), System.Drawing.Image)
        Me.bt_connectTest.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_connectTest.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_connectTest.Name = "bt_connectTest"
        Me.bt_connectTest.Size = New System.Drawing.Size(96, 28)
        Me.bt_connectTest.Text = "接続テスト"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'cb_kantanAdd
        '
        Me.cb_kantanAdd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_kantanAdd.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cb_kantanAdd.Items.AddRange(New Object() {"楽天GOLD", "楽天一括登録"})
        Me.cb_kantanAdd.Name = "cb_kantanAdd"
        Me.cb_kantanAdd.Size = New System.Drawing.Size(121, 31)
        '
        'bt_kantanAdd
        '
        Me.bt_kantanAdd.Image = CType(resources.GetObject("bt_kantanAdd.Image"), System.Drawing.Image)
        Me.bt_kantanAdd.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_kantanAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_kantanAdd.Name = "bt_kantanAdd"
        Me.bt_kantanAdd.Size = New System.Drawing.Size(84, 28)
        Me.bt_kantanAdd.Text = "簡単入力"
        '
        'bt_autoFtpUse
        '
        Me.bt_autoFtpUse.Location = New System.Drawing.Point(346, 129)
        Me.bt_autoFtpUse.Name = "bt_autoFtpUse"
        Me.bt_autoFtpUse.Size = New System.Drawing.Size(102, 23)
        Me.bt_autoFtpUse.TabIndex = 5
        Me.bt_autoFtpUse.TabStop = False
        Me.bt_autoFtpUse.Text = "AUTOFTPで使用"
        Me.bt_autoFtpUse.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "サーバー名"
        '
        'bt_setLocalDir
        '
        Me.bt_setLocalDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_setLocalDir.Image = CType(resources.GetObject("bt_setLocalDir.Image"), System.Drawing.Image)
        Me.bt_setLocalDir.Location = New System.Drawing.Point(397, 179)
        Me.bt_setLocalDir.Name = "bt_setLocalDir"
        Me.bt_setLocalDir.Size = New System.Drawing.Size(62, 24)
        Me.bt_setLocalDir.TabIndex = 4
        Me.bt_setLocalDir.Text = "参照"
        Me.bt_setLocalDir.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bt_setLocalDir.UseVisualStyleBackColor = True
        '
        'tb_serverName
        '
        Me.tb_serverName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_serverName.Location = New System.Drawing.Point(106, 9)
        Me.tb_serverName.Name = "tb_serverName"
        Me.tb_serverName.Size = New System.Drawing.Size(353, 19)
        Me.tb_serverName.TabIndex = 0
        '
        'cb_anon
        '
        Me.cb_anon.AutoSize = True
        Me.cb_anon.Location = New System.Drawing.Point(248, 133)
        Me.cb_anon.Name = "cb_anon"
        Me.cb_anon.Size = New System.Drawing.Size(81, 16)
        Me.cb_anon.TabIndex = 6
        Me.cb_anon.Text = "anonymous"
        Me.cb_anon.UseVisualStyleBackColor = True
        '
        'tb_id
        '
        Me.tb_id.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_id.Location = New System.Drawing.Point(106, 70)
        Me.tb_id.Name = "tb_id"
        Me.tb_id.Size = New System.Drawing.Size(353, 19)
        Me.tb_id.TabIndex = 2
        '
        'cb_pasv
        '
        Me.cb_pasv.AutoSize = True
        Me.cb_pasv.Location = New System.Drawing.Point(194, 133)
        Me.cb_pasv.Name = "cb_pasv"
        Me.cb_pasv.Size = New System.Drawing.Size(48, 16)
        Me.cb_pasv.TabIndex = 5
        Me.cb_pasv.Text = "pasv"
        Me.cb_pasv.UseVisualStyleBackColor = True
        '
        'tb_stretDirLocal
        '
        Me.tb_stretDirLocal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_stretDirLocal.Location = New System.Drawing.Point(140, 182)
        Me.tb_stretDirLocal.Name = "tb_stretDirLocal"
        Me.tb_stretDirLocal.Size = New System.Drawing.Size(251, 19)
        Me.tb_stretDirLocal.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 134)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 12)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "ポート"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "ユーザー名"
        '
        'tb_port
        '
        Me.tb_port.Location = New System.Drawing.Point(106, 131)
        Me.tb_port.Name = "tb_port"
        Me.tb_port.Size = New System.Drawing.Size(64, 19)
        Me.tb_port.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 185)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(126, 12)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "ローカルの初期ディレクトリ"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 12)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "サーバーアドレス"
        '
        'tb_pass
        '
        Me.tb_pass.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_pass.Location = New System.Drawing.Point(106, 95)
        Me.tb_pass.Name = "tb_pass"
        Me.tb_pass.Size = New System.Drawing.Size(353, 19)
        Me.tb_pass.TabIndex = 3
        '
        'tb_serverAddr
        '
        Me.tb_serverAddr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_serverAddr.Location = New System.Drawing.Point(106, 45)
        Me.tb_serverAddr.Name = "tb_serverAddr"
        Me.tb_serverAddr.Size = New System.Drawing.Size(353, 19)
        Me.tb_serverAddr.TabIndex = 1
        '
        'tb_stretDirRim
        '
        Me.tb_stretDirRim.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_stretDirRim.Location = New System.Drawing.Point(140, 207)
        Me.tb_stretDirRim.Name = "tb_stretDirRim"
        Me.tb_stretDirRim.Size = New System.Drawing.Size(319, 19)
        Me.tb_stretDirRim.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 210)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(122, 12)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "リモートの初期ディレクトリ"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "パスワード"
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.AutoScroll = True
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(767, 419)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(767, 444)
        Me.ToolStripContainer1.TabIndex = 5
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(60, 28)
        Me.ToolStripButton1.Text = "追加"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(60, 28)
        Me.ToolStripButton2.Text = "削除"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(96, 28)
        Me.ToolStripButton3.Text = "接続テスト"
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox1.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.ToolStripComboBox1.Items.AddRange(New Object() {"楽天GOLD", "楽天一括登録"})
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(121, 31)
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(84, 28)
        Me.ToolStripButton4.Text = "簡単入力"
        '
        'f_serverManag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(767, 444)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "f_serverManag"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "接続設定"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dg_serverList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents bt_addNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents bt_del As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bt_connectTest As System.Windows.Forms.ToolStripButton
    Friend WithEvents cb_anon As System.Windows.Forms.CheckBox
    Friend WithEvents cb_pasv As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tb_port As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tb_serverAddr As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tb_stretDirRim As System.Windows.Forms.TextBox
    Friend WithEvents tb_pass As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tb_stretDirLocal As System.Windows.Forms.TextBox
    Friend WithEvents tb_id As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tb_serverName As System.Windows.Forms.TextBox
    Friend WithEvents bt_setLocalDir As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cb_kantanAdd As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents bt_kantanAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents bt_addDir As System.Windows.Forms.ToolStripButton
    Friend WithEvents bt_delDir As System.Windows.Forms.ToolStripButton
    Friend WithEvents dg_serverList As System.Windows.Forms.DataGridView
	Friend WithEvents bt_autoFtpUse As System.Windows.Forms.Button
	Friend WithEvents マスタインデックス As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents 種類コード As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents サーバーコード As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents フォルダコード As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents マーク As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents 名称 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
	Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton

End Class
