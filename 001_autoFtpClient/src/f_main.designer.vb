Partial Class f_main
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_main))
        Me.tsc_main = New System.Windows.Forms.ToolStripContainer()
        Me.ts_bookmark = New System.Windows.Forms.ToolStrip()
        Me.ts_bookmark_addLocal = New System.Windows.Forms.ToolStripButton()
        Me.ts_bookmark_addRem = New System.Windows.Forms.ToolStripButton()
        Me.ts_bookmark_addDubl = New System.Windows.Forms.ToolStripButton()
        Me.ts_bookmark_manag = New System.Windows.Forms.ToolStripButton()
        Me.ts_opre = New System.Windows.Forms.ToolStrip()
        Me.ts_opre_creDir = New System.Windows.Forms.ToolStripButton()
        Me.ts_opre_del = New System.Windows.Forms.ToolStripButton()
        Me.ts_trf = New System.Windows.Forms.ToolStrip()
        Me.ts_trf_auto = New System.Windows.Forms.ToolStripButton()
        Me.ts_trf_bynary = New System.Windows.Forms.ToolStripButton()
        Me.ts_trf_ascii = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.tb_localDir = New System.Windows.Forms.TextBox()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ts_local_modoru = New System.Windows.Forms.ToolStripButton()
        Me.ts_local_dispIcon = New System.Windows.Forms.ToolStripButton()
        Me.ts_local_dispLisp = New System.Windows.Forms.ToolStripButton()
        Me.cb_loclBookMark = New System.Windows.Forms.ComboBox()
        Me.lv_local = New System.Windows.Forms.ListView()
        Me.rem_name = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.rem_day = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.rem_size = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.rem_type = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cm_list_rClick = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cm_del = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_cre = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_copyFullPath = New System.Windows.Forms.ToolStripMenuItem()
        Me.il_dirAndFileLarge = New System.Windows.Forms.ImageList(Me.components)
        Me.il_dirAndFileSmorle = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.dtp_ditDay = New System.Windows.Forms.DateTimePicker()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.bt_decrDay = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.bt_incrDay = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.bt_today = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.bt_disp_oneDayry = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.bt_disp_weekry = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.bt_monthry = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.tb_remDir = New System.Windows.Forms.TextBox()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ts_rem_modoru = New System.Windows.Forms.ToolStripButton()
        Me.ts_rem_dispIcon = New System.Windows.Forms.ToolStripButton()
        Me.ts_rem_dispList = New System.Windows.Forms.ToolStripButton()
        Me.cb_remBookMark = New System.Windows.Forms.ComboBox()
        Me.lv_rem = New System.Windows.Forms.ListView()
        Me.local_name = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.local_day = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.local_size = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.local_type = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ts_autoftp = New System.Windows.Forms.ToolStrip()
        Me.ts_autoftp_login = New System.Windows.Forms.ToolStripButton()
        Me.ts_autoftp_logout = New System.Windows.Forms.ToolStripButton()
        Me.ts_autoftp_manag = New System.Windows.Forms.ToolStripButton()
        Me.ts_autoftp_manag_cale = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ts_autoftp_info = New System.Windows.Forms.ToolStripButton()
        Me.ts_autoftp_accUp = New System.Windows.Forms.ToolStripButton()
        Me.ts_autoftp_addNum = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ts_autoftp_autoftpMode = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ts_autoftp_la_num = New System.Windows.Forms.ToolStripLabel()
        Me.ts_autoftp_la_indNum = New System.Windows.Forms.ToolStripLabel()
        Me.ts_con = New System.Windows.Forms.ToolStrip()
        Me.ts_connect_cbServer = New System.Windows.Forms.ToolStripComboBox()
        Me.ts_connect_cnn = New System.Windows.Forms.ToolStripButton()
        Me.ts_connect_cut = New System.Windows.Forms.ToolStripButton()
        Me.ts_connect_manag = New System.Windows.Forms.ToolStripButton()
        Me.ss_mainStatus = New System.Windows.Forms.StatusStrip()
        Me.ss_text = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ss_progBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.tsm_kihon = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_kihon_close = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_disp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_disp_con = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_disp_opr = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_disp_bookmaerk = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_disp_trf = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_disp_autoftp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_con = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_con_connect = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_con_unconnect = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_con_servSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_opr = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_opr_maekDir = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_opr_del = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_bookmaerk = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_bookmaerk_addLocal = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_bookmaerk_addRim = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_bookmaerk_addDuble = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_bookmaerk_manag = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_trf = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_trf_auto = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_trf_bynary = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_trf_ascii = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_autoftp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_autoftp_login = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_autoftp_logout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_autoftp_scheManag = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_autoftp_calrederManag = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsm_autoftp_accDate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_autoftp_accCheang = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_autoftp_addIndNum = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsm_autoftp_autoftpMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_setting = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_setting_setting = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_help = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_help_manual = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsm_help_verChack = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_help_about = New System.Windows.Forms.ToolStripMenuItem()
        Me.bt_stratUpGide = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.wb_ad = New System.Windows.Forms.WebBrowser()
        Me.tsc_main.BottomToolStripPanel.SuspendLayout()
        Me.tsc_main.ContentPanel.SuspendLayout()
        Me.tsc_main.TopToolStripPanel.SuspendLayout()
        Me.tsc_main.SuspendLayout()
        Me.ts_bookmark.SuspendLayout()
        Me.ts_opre.SuspendLayout()
        Me.ts_trf.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.cm_list_rClick.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.ts_autoftp.SuspendLayout()
        Me.ts_con.SuspendLayout()
        Me.ss_mainStatus.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsc_main
        '
        '
        'tsc_main.BottomToolStripPanel
        '
        Me.tsc_main.BottomToolStripPanel.Controls.Add(Me.ts_bookmark)
        Me.tsc_main.BottomToolStripPanel.Controls.Add(Me.ts_opre)
        Me.tsc_main.BottomToolStripPanel.Controls.Add(Me.ts_trf)
        '
        'tsc_main.ContentPanel
        '
        Me.tsc_main.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.tsc_main.ContentPanel.Size = New System.Drawing.Size(754, 478)
        Me.tsc_main.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tsc_main.LeftToolStripPanelVisible = False
        Me.tsc_main.Location = New System.Drawing.Point(0, 26)
        Me.tsc_main.Name = "tsc_main"
        Me.tsc_main.RightToolStripPanelVisible = False
        Me.tsc_main.Size = New System.Drawing.Size(754, 616)
        Me.tsc_main.TabIndex = 0
        Me.tsc_main.Text = "ToolStripContainer1"
        '
        'tsc_main.TopToolStripPanel
        '
        Me.tsc_main.TopToolStripPanel.Controls.Add(Me.ts_autoftp)
        Me.tsc_main.TopToolStripPanel.Controls.Add(Me.ts_con)
        '
        'ts_bookmark
        '
        Me.ts_bookmark.Dock = System.Windows.Forms.DockStyle.None
        Me.ts_bookmark.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_bookmark_addLocal, Me.ts_bookmark_addRem, Me.ts_bookmark_addDubl, Me.ts_bookmark_manag})
        Me.ts_bookmark.Location = New System.Drawing.Point(3, 0)
        Me.ts_bookmark.Name = "ts_bookmark"
        Me.ts_bookmark.Size = New System.Drawing.Size(248, 46)
        Me.ts_bookmark.TabIndex = 3
        '
        'ts_bookmark_addLocal
        '
        Me.ts_bookmark_addLocal.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_bookmark_addLocal.Image = CType(resources.GetObject("ts_bookmark_addLocal.Image"), System.Drawing.Image)
        Me.ts_bookmark_addLocal.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_bookmark_addLocal.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_bookmark_addLocal.Name = "ts_bookmark_addLocal"
        Me.ts_bookmark_addLocal.Size = New System.Drawing.Size(75, 43)
        Me.ts_bookmark_addLocal.Text = "追加-ローカル"
        Me.ts_bookmark_addLocal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ts_bookmark_addRem
        '
        Me.ts_bookmark_addRem.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_bookmark_addRem.Image = CType(resources.GetObject("ts_bookmark_addRem.Image"), System.Drawing.Image)
        Me.ts_bookmark_addRem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_bookmark_addRem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_bookmark_addRem.Name = "ts_bookmark_addRem"
        Me.ts_bookmark_addRem.Size = New System.Drawing.Size(75, 43)
        Me.ts_bookmark_addRem.Text = "追加-リモート"
        Me.ts_bookmark_addRem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ts_bookmark_addDubl
        '
        Me.ts_bookmark_addDubl.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_bookmark_addDubl.Image = CType(resources.GetObject("ts_bookmark_addDubl.Image"), System.Drawing.Image)
        Me.ts_bookmark_addDubl.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_bookmark_addDubl.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_bookmark_addDubl.Name = "ts_bookmark_addDubl"
        Me.ts_bookmark_addDubl.Size = New System.Drawing.Size(55, 43)
        Me.ts_bookmark_addDubl.Text = "追加-両方"
        Me.ts_bookmark_addDubl.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ts_bookmark_manag
        '
        Me.ts_bookmark_manag.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_bookmark_manag.Image = CType(resources.GetObject("ts_bookmark_manag.Image"), System.Drawing.Image)
        Me.ts_bookmark_manag.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_bookmark_manag.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_bookmark_manag.Name = "ts_bookmark_manag"
        Me.ts_bookmark_manag.Size = New System.Drawing.Size(31, 43)
        Me.ts_bookmark_manag.Text = "管理"
        Me.ts_bookmark_manag.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ts_opre
        '
        Me.ts_opre.Dock = System.Windows.Forms.DockStyle.None
        Me.ts_opre.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_opre_creDir, Me.ts_opre_del})
        Me.ts_opre.Location = New System.Drawing.Point(251, 0)
        Me.ts_opre.Name = "ts_opre"
        Me.ts_opre.Size = New System.Drawing.Size(74, 46)
        Me.ts_opre.TabIndex = 1
        '
        'ts_opre_creDir
        '
        Me.ts_opre_creDir.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_opre_creDir.Image = CType(resources.GetObject("ts_opre_creDir.Image"), System.Drawing.Image)
        Me.ts_opre_creDir.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_opre_creDir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_opre_creDir.Name = "ts_opre_creDir"
        Me.ts_opre_creDir.Size = New System.Drawing.Size(31, 43)
        Me.ts_opre_creDir.Text = "作成"
        Me.ts_opre_creDir.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ts_opre_del
        '
        Me.ts_opre_del.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_opre_del.Image = CType(resources.GetObject("ts_opre_del.Image"), System.Drawing.Image)
        Me.ts_opre_del.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ts_opre_del.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_opre_del.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_opre_del.Name = "ts_opre_del"
        Me.ts_opre_del.Size = New System.Drawing.Size(31, 43)
        Me.ts_opre_del.Text = "削除"
        Me.ts_opre_del.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ts_trf
        '
        Me.ts_trf.AllowItemReorder = True
        Me.ts_trf.Dock = System.Windows.Forms.DockStyle.None
        Me.ts_trf.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_trf_auto, Me.ts_trf_bynary, Me.ts_trf_ascii})
        Me.ts_trf.Location = New System.Drawing.Point(328, 0)
        Me.ts_trf.Name = "ts_trf"
        Me.ts_trf.Size = New System.Drawing.Size(225, 46)
        Me.ts_trf.TabIndex = 4
        '
        'ts_trf_auto
        '
        Me.ts_trf_auto.BackColor = System.Drawing.SystemColors.Control
        Me.ts_trf_auto.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_trf_auto.Image = CType(resources.GetObject("ts_trf_auto.Image"), System.Drawing.Image)
        Me.ts_trf_auto.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_trf_auto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_trf_auto.Name = "ts_trf_auto"
        Me.ts_trf_auto.Size = New System.Drawing.Size(51, 43)
        Me.ts_trf_auto.Text = "自動選択"
        Me.ts_trf_auto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ts_trf_bynary
        '
        Me.ts_trf_bynary.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_trf_bynary.Image = CType(resources.GetObject("ts_trf_bynary.Image"), System.Drawing.Image)
        Me.ts_trf_bynary.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_trf_bynary.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_trf_bynary.Name = "ts_trf_bynary"
        Me.ts_trf_bynary.Size = New System.Drawing.Size(81, 43)
        Me.ts_trf_bynary.Text = "バイナリモード"
        Me.ts_trf_bynary.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ts_trf_ascii
        '
        Me.ts_trf_ascii.BackColor = System.Drawing.SystemColors.Control
        Me.ts_trf_ascii.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_trf_ascii.Image = CType(resources.GetObject("ts_trf_ascii.Image"), System.Drawing.Image)
        Me.ts_trf_ascii.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_trf_ascii.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_trf_ascii.Name = "ts_trf_ascii"
        Me.ts_trf_ascii.Size = New System.Drawing.Size(81, 43)
        Me.ts_trf_ascii.Text = "アスキーモード"
        Me.ts_trf_ascii.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer1.Size = New System.Drawing.Size(754, 478)
        Me.SplitContainer1.SplitterDistance = 372
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 0
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.IsSplitterFixed = True
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.tb_localDir)
        Me.SplitContainer3.Panel1.Controls.Add(Me.ToolStrip3)
        Me.SplitContainer3.Panel1.Controls.Add(Me.cb_loclBookMark)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.lv_local)
        Me.SplitContainer3.Size = New System.Drawing.Size(368, 474)
        Me.SplitContainer3.SplitterDistance = 25
        Me.SplitContainer3.TabIndex = 0
        '
        'tb_localDir
        '
        Me.tb_localDir.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_localDir.BackColor = System.Drawing.SystemColors.Window
        Me.tb_localDir.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tb_localDir.Location = New System.Drawing.Point(88, 6)
        Me.tb_localDir.Multiline = True
        Me.tb_localDir.Name = "tb_localDir"
        Me.tb_localDir.ReadOnly = True
        Me.tb_localDir.Size = New System.Drawing.Size(258, 16)
        Me.tb_localDir.TabIndex = 10
        Me.tb_localDir.WordWrap = False
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_local_modoru, Me.ts_local_dispIcon, Me.ts_local_dispLisp})
        Me.ToolStrip3.Location = New System.Drawing.Point(1, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(72, 25)
        Me.ToolStrip3.TabIndex = 4
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'ts_local_modoru
        '
        Me.ts_local_modoru.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ts_local_modoru.Image = CType(resources.GetObject("ts_local_modoru.Image"), System.Drawing.Image)
        Me.ts_local_modoru.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_local_modoru.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_local_modoru.Name = "ts_local_modoru"
        Me.ts_local_modoru.Size = New System.Drawing.Size(23, 22)
        Me.ts_local_modoru.Text = "戻る"
        '
        'ts_local_dispIcon
        '
        Me.ts_local_dispIcon.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ts_local_dispIcon.Image = CType(resources.GetObject("ts_local_dispIcon.Image"), System.Drawing.Image)
        Me.ts_local_dispIcon.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_local_dispIcon.Name = "ts_local_dispIcon"
        Me.ts_local_dispIcon.Size = New System.Drawing.Size(23, 22)
        Me.ts_local_dispIcon.Text = "アイコン"
        '
        'ts_local_dispLisp
        '
        Me.ts_local_dispLisp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ts_local_dispLisp.Image = CType(resources.GetObject("ts_local_dispLisp.Image"), System.Drawing.Image)
        Me.ts_local_dispLisp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_local_dispLisp.Name = "ts_local_dispLisp"
        Me.ts_local_dispLisp.Size = New System.Drawing.Size(23, 22)
        Me.ts_local_dispLisp.Text = "リスト"
        '
        'cb_loclBookMark
        '
        Me.cb_loclBookMark.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_loclBookMark.FormattingEnabled = True
        Me.cb_loclBookMark.Location = New System.Drawing.Point(86, 3)
        Me.cb_loclBookMark.Name = "cb_loclBookMark"
        Me.cb_loclBookMark.Size = New System.Drawing.Size(279, 20)
        Me.cb_loclBookMark.TabIndex = 3
        '
        'lv_local
        '
        Me.lv_local.AllowDrop = True
        Me.lv_local.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.rem_name, Me.rem_day, Me.rem_size, Me.rem_type})
        Me.lv_local.ContextMenuStrip = Me.cm_list_rClick
        Me.lv_local.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv_local.LabelEdit = True
        Me.lv_local.LargeImageList = Me.il_dirAndFileLarge
        Me.lv_local.Location = New System.Drawing.Point(0, 0)
        Me.lv_local.Name = "lv_local"
        Me.lv_local.ShowItemToolTips = True
        Me.lv_local.Size = New System.Drawing.Size(368, 445)
        Me.lv_local.SmallImageList = Me.il_dirAndFileSmorle
        Me.lv_local.TabIndex = 0
        Me.lv_local.UseCompatibleStateImageBehavior = False
        '
        'rem_name
        '
        Me.rem_name.Text = "名前"
        '
        'rem_day
        '
        Me.rem_day.Text = "日付"
        '
        'rem_size
        '
        Me.rem_size.Text = "サイズ"
        '
        'rem_type
        '
        Me.rem_type.Text = "種類"
        '
        'cm_list_rClick
        '
        Me.cm_list_rClick.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cm_del, Me.cm_cre, Me.cm_copyFullPath})
        Me.cm_list_rClick.Name = "cm_list_rClick"
        Me.cm_list_rClick.ShowImageMargin = False
        Me.cm_list_rClick.Size = New System.Drawing.Size(220, 70)
        '
        'cm_del
        '
        Me.cm_del.Name = "cm_del"
        Me.cm_del.Size = New System.Drawing.Size(219, 22)
        Me.cm_del.Text = "削除"
        '
        'cm_cre
        '
        Me.cm_cre.Name = "cm_cre"
        Me.cm_cre.Size = New System.Drawing.Size(219, 22)
        Me.cm_cre.Text = "ディレクトリ作成"
        '
        'cm_copyFullPath
        '
        Me.cm_copyFullPath.Name = "cm_copyFullPath"
        Me.cm_copyFullPath.Size = New System.Drawing.Size(219, 22)
        Me.cm_copyFullPath.Text = "パスをクリップボードにコピー"
        '
        'il_dirAndFileLarge
        '
        Me.il_dirAndFileLarge.ImageStream = CType(resources.GetObject("il_dirAndFileLarge.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il_dirAndFileLarge.TransparentColor = System.Drawing.Color.Transparent
        Me.il_dirAndFileLarge.Images.SetKeyName(0, "0folder_with_file.png")
        Me.il_dirAndFileLarge.Images.SetKeyName(1, "1Folder.png")
        Me.il_dirAndFileLarge.Images.SetKeyName(2, "2document.png")
        Me.il_dirAndFileLarge.Images.SetKeyName(3, "3file_document_paper_blue_g38942.png")
        '
        'il_dirAndFileSmorle
        '
        Me.il_dirAndFileSmorle.ImageStream = CType(resources.GetObject("il_dirAndFileSmorle.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il_dirAndFileSmorle.TransparentColor = System.Drawing.Color.Transparent
        Me.il_dirAndFileSmorle.Images.SetKeyName(0, "0folder_with_file.png")
        Me.il_dirAndFileSmorle.Images.SetKeyName(1, "1Folder.png")
        Me.il_dirAndFileSmorle.Images.SetKeyName(2, "2document.png")
        Me.il_dirAndFileSmorle.Images.SetKeyName(3, "3file_document_paper_blue_g38942.png")
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer4.Panel1.Controls.Add(Me.SplitContainer5)
        Me.SplitContainer4.Panel1Collapsed = True
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer4.Size = New System.Drawing.Size(377, 474)
        Me.SplitContainer4.SplitterDistance = 259
        Me.SplitContainer4.TabIndex = 1
        '
        'SplitContainer5
        '
        Me.SplitContainer5.BackColor = System.Drawing.SystemColors.Window
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer5.IsSplitterFixed = True
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer5.Panel1.Controls.Add(Me.dtp_ditDay)
        Me.SplitContainer5.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer5.Size = New System.Drawing.Size(150, 259)
        Me.SplitContainer5.SplitterDistance = 25
        Me.SplitContainer5.TabIndex = 0
        '
        'dtp_ditDay
        '
        Me.dtp_ditDay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtp_ditDay.Location = New System.Drawing.Point(30, 4)
        Me.dtp_ditDay.Name = "dtp_ditDay"
        Me.dtp_ditDay.Size = New System.Drawing.Size(130, 19)
        Me.dtp_ditDay.TabIndex = 2
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.GripMargin = New System.Windows.Forms.Padding(5)
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.bt_decrDay, Me.ToolStripButton6, Me.bt_incrDay, Me.ToolStripSeparator1, Me.bt_today, Me.ToolStripSeparator2, Me.bt_disp_oneDayry, Me.ToolStripSeparator3, Me.bt_disp_weekry, Me.ToolStripSeparator10, Me.bt_monthry})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStrip1.Size = New System.Drawing.Size(150, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'bt_decrDay
        '
        Me.bt_decrDay.AutoSize = False
        Me.bt_decrDay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bt_decrDay.Image = CType(resources.GetObject("bt_decrDay.Image"), System.Drawing.Image)
        Me.bt_decrDay.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_decrDay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_decrDay.Name = "bt_decrDay"
        Me.bt_decrDay.Size = New System.Drawing.Size(28, 32)
        Me.bt_decrDay.Text = "ToolStripButton4"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.AutoSize = False
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Padding = New System.Windows.Forms.Padding(130, 0, 0, 0)
        Me.ToolStripButton6.Size = New System.Drawing.Size(134, 32)
        Me.ToolStripButton6.Text = "ToolStripButton6"
        '
        'bt_incrDay
        '
        Me.bt_incrDay.AutoSize = False
        Me.bt_incrDay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bt_incrDay.Image = CType(resources.GetObject("bt_incrDay.Image"), System.Drawing.Image)
        Me.bt_incrDay.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_incrDay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_incrDay.Name = "bt_incrDay"
        Me.bt_incrDay.Size = New System.Drawing.Size(28, 32)
        Me.bt_incrDay.Text = "ToolStripButton5"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AutoSize = False
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 35)
        '
        'bt_today
        '
        Me.bt_today.AutoSize = False
        Me.bt_today.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bt_today.Image = CType(resources.GetObject("bt_today.Image"), System.Drawing.Image)
        Me.bt_today.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_today.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_today.Name = "bt_today"
        Me.bt_today.Size = New System.Drawing.Size(28, 32)
        Me.bt_today.Text = "ToolStripButton3"
        Me.bt_today.ToolTipText = "本日"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.AutoSize = False
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Padding = New System.Windows.Forms.Padding(5)
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 35)
        '
        'bt_disp_oneDayry
        '
        Me.bt_disp_oneDayry.AutoSize = False
        Me.bt_disp_oneDayry.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bt_disp_oneDayry.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_disp_oneDayry.Image = CType(resources.GetObject("bt_disp_oneDayry.Image"), System.Drawing.Image)
        Me.bt_disp_oneDayry.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_disp_oneDayry.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_disp_oneDayry.Name = "bt_disp_oneDayry"
        Me.bt_disp_oneDayry.Padding = New System.Windows.Forms.Padding(5)
        Me.bt_disp_oneDayry.Size = New System.Drawing.Size(34, 32)
        Me.bt_disp_oneDayry.Text = "一日表示"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.AutoSize = False
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Padding = New System.Windows.Forms.Padding(5)
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 35)
        '
        'bt_disp_weekry
        '
        Me.bt_disp_weekry.AutoSize = False
        Me.bt_disp_weekry.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bt_disp_weekry.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_disp_weekry.Image = CType(resources.GetObject("bt_disp_weekry.Image"), System.Drawing.Image)
        Me.bt_disp_weekry.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_disp_weekry.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_disp_weekry.Name = "bt_disp_weekry"
        Me.bt_disp_weekry.Padding = New System.Windows.Forms.Padding(5)
        Me.bt_disp_weekry.Size = New System.Drawing.Size(34, 32)
        Me.bt_disp_weekry.Text = "週表示"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.AutoSize = False
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Padding = New System.Windows.Forms.Padding(5)
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 35)
        '
        'bt_monthry
        '
        Me.bt_monthry.AutoSize = False
        Me.bt_monthry.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bt_monthry.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_monthry.Image = CType(resources.GetObject("bt_monthry.Image"), System.Drawing.Image)
        Me.bt_monthry.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_monthry.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_monthry.Name = "bt_monthry"
        Me.bt_monthry.Padding = New System.Windows.Forms.Padding(5)
        Me.bt_monthry.Size = New System.Drawing.Size(34, 32)
        Me.bt_monthry.Text = "月表示"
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
        Me.SplitContainer2.Panel1.Controls.Add(Me.tb_remDir)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolStrip2)
        Me.SplitContainer2.Panel1.Controls.Add(Me.cb_remBookMark)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.lv_rem)
        Me.SplitContainer2.Size = New System.Drawing.Size(377, 474)
        Me.SplitContainer2.SplitterDistance = 25
        Me.SplitContainer2.TabIndex = 0
        '
        'tb_remDir
        '
        Me.tb_remDir.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_remDir.BackColor = System.Drawing.SystemColors.Window
        Me.tb_remDir.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tb_remDir.Location = New System.Drawing.Point(88, 6)
        Me.tb_remDir.Multiline = True
        Me.tb_remDir.Name = "tb_remDir"
        Me.tb_remDir.ReadOnly = True
        Me.tb_remDir.Size = New System.Drawing.Size(269, 16)
        Me.tb_remDir.TabIndex = 1
        Me.tb_remDir.WordWrap = False
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_rem_modoru, Me.ts_rem_dispIcon, Me.ts_rem_dispList})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(72, 25)
        Me.ToolStrip2.TabIndex = 2
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ts_rem_modoru
        '
        Me.ts_rem_modoru.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ts_rem_modoru.Image = CType(resources.GetObject("ts_rem_modoru.Image"), System.Drawing.Image)
        Me.ts_rem_modoru.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_rem_modoru.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_rem_modoru.Name = "ts_rem_modoru"
        Me.ts_rem_modoru.Size = New System.Drawing.Size(23, 22)
        Me.ts_rem_modoru.Text = "戻る"
        '
        'ts_rem_dispIcon
        '
        Me.ts_rem_dispIcon.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ts_rem_dispIcon.Image = CType(resources.GetObject("ts_rem_dispIcon.Image"), System.Drawing.Image)
        Me.ts_rem_dispIcon.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_rem_dispIcon.Name = "ts_rem_dispIcon"
        Me.ts_rem_dispIcon.Size = New System.Drawing.Size(23, 22)
        Me.ts_rem_dispIcon.Text = "アイコン"
        '
        'ts_rem_dispList
        '
        Me.ts_rem_dispList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ts_rem_dispList.Image = CType(resources.GetObject("ts_rem_dispList.Image"), System.Drawing.Image)
        Me.ts_rem_dispList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_rem_dispList.Name = "ts_rem_dispList"
        Me.ts_rem_dispList.Size = New System.Drawing.Size(23, 22)
        Me.ts_rem_dispList.Text = "リスト"
        '
        'cb_remBookMark
        '
        Me.cb_remBookMark.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_remBookMark.FormattingEnabled = True
        Me.cb_remBookMark.Location = New System.Drawing.Point(85, 3)
        Me.cb_remBookMark.Name = "cb_remBookMark"
        Me.cb_remBookMark.Size = New System.Drawing.Size(289, 20)
        Me.cb_remBookMark.TabIndex = 1
        '
        'lv_rem
        '
        Me.lv_rem.AllowDrop = True
        Me.lv_rem.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.local_name, Me.local_day, Me.local_size, Me.local_type})
        Me.lv_rem.ContextMenuStrip = Me.cm_list_rClick
        Me.lv_rem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv_rem.LabelEdit = True
        Me.lv_rem.LargeImageList = Me.il_dirAndFileLarge
        Me.lv_rem.Location = New System.Drawing.Point(0, 0)
        Me.lv_rem.Name = "lv_rem"
        Me.lv_rem.ShowItemToolTips = True
        Me.lv_rem.Size = New System.Drawing.Size(377, 445)
        Me.lv_rem.SmallImageList = Me.il_dirAndFileSmorle
        Me.lv_rem.TabIndex = 0
        Me.lv_rem.UseCompatibleStateImageBehavior = False
        '
        'local_name
        '
        Me.local_name.Text = "名前"
        '
        'local_day
        '
        Me.local_day.Text = "日付"
        '
        'local_size
        '
        Me.local_size.Text = "サイズ"
        '
        'local_type
        '
        Me.local_type.Text = "種類"
        '
        'ts_autoftp
        '
        Me.ts_autoftp.Dock = System.Windows.Forms.DockStyle.None
        Me.ts_autoftp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_autoftp_login, Me.ts_autoftp_logout, Me.ts_autoftp_manag, Me.ts_autoftp_manag_cale, Me.ToolStripSeparator7, Me.ts_autoftp_info, Me.ts_autoftp_accUp, Me.ts_autoftp_addNum, Me.ToolStripSeparator5, Me.ts_autoftp_autoftpMode, Me.ToolStripSeparator9, Me.ts_autoftp_la_num, Me.ts_autoftp_la_indNum})
        Me.ts_autoftp.Location = New System.Drawing.Point(3, 0)
        Me.ts_autoftp.Name = "ts_autoftp"
        Me.ts_autoftp.Size = New System.Drawing.Size(547, 46)
        Me.ts_autoftp.TabIndex = 5
        '
        'ts_autoftp_login
        '
        Me.ts_autoftp_login.Font = New System.Drawing.Font("メイリオ", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ts_autoftp_login.Image = CType(resources.GetObject("ts_autoftp_login.Image"), System.Drawing.Image)
        Me.ts_autoftp_login.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_autoftp_login.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_autoftp_login.Name = "ts_autoftp_login"
        Me.ts_autoftp_login.Size = New System.Drawing.Size(47, 43)
        Me.ts_autoftp_login.Text = "ログイン"
        Me.ts_autoftp_login.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ts_autoftp_logout
        '
        Me.ts_autoftp_logout.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_autoftp_logout.Image = CType(resources.GetObject("ts_autoftp_logout.Image"), System.Drawing.Image)
        Me.ts_autoftp_logout.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_autoftp_logout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_autoftp_logout.Name = "ts_autoftp_logout"
        Me.ts_autoftp_logout.Size = New System.Drawing.Size(61, 43)
        Me.ts_autoftp_logout.Text = "ログアウト"
        Me.ts_autoftp_logout.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ts_autoftp_manag
        '
        Me.ts_autoftp_manag.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_autoftp_manag.Image = CType(resources.GetObject("ts_autoftp_manag.Image"), System.Drawing.Image)
        Me.ts_autoftp_manag.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_autoftp_manag.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_autoftp_manag.Name = "ts_autoftp_manag"
        Me.ts_autoftp_manag.Size = New System.Drawing.Size(91, 43)
        Me.ts_autoftp_manag.Text = "スケジュール管理"
        Me.ts_autoftp_manag.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ts_autoftp_manag_cale
        '
        Me.ts_autoftp_manag_cale.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_autoftp_manag_cale.Image = CType(resources.GetObject("ts_autoftp_manag_cale.Image"), System.Drawing.Image)
        Me.ts_autoftp_manag_cale.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_autoftp_manag_cale.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_autoftp_manag_cale.Name = "ts_autoftp_manag_cale"
        Me.ts_autoftp_manag_cale.Size = New System.Drawing.Size(61, 43)
        Me.ts_autoftp_manag_cale.Text = "カレンダー"
        Me.ts_autoftp_manag_cale.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 46)
        '
        'ts_autoftp_info
        '
        Me.ts_autoftp_info.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_autoftp_info.Image = CType(resources.GetObject("ts_autoftp_info.Image"), System.Drawing.Image)
        Me.ts_autoftp_info.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_autoftp_info.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_autoftp_info.Name = "ts_autoftp_info"
        Me.ts_autoftp_info.Size = New System.Drawing.Size(51, 43)
        Me.ts_autoftp_info.Text = "契約情報"
        Me.ts_autoftp_info.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ts_autoftp_accUp
        '
        Me.ts_autoftp_accUp.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_autoftp_accUp.Image = CType(resources.GetObject("ts_autoftp_accUp.Image"), System.Drawing.Image)
        Me.ts_autoftp_accUp.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_autoftp_accUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_autoftp_accUp.Name = "ts_autoftp_accUp"
        Me.ts_autoftp_accUp.Size = New System.Drawing.Size(81, 43)
        Me.ts_autoftp_accUp.Text = "アカウント変更"
        Me.ts_autoftp_accUp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ts_autoftp_accUp.Visible = False
        '
        'ts_autoftp_addNum
        '
        Me.ts_autoftp_addNum.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_autoftp_addNum.Image = CType(resources.GetObject("ts_autoftp_addNum.Image"), System.Drawing.Image)
        Me.ts_autoftp_addNum.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_autoftp_addNum.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_autoftp_addNum.Name = "ts_autoftp_addNum"
        Me.ts_autoftp_addNum.Size = New System.Drawing.Size(51, 43)
        Me.ts_autoftp_addNum.Text = "回数追加"
        Me.ts_autoftp_addNum.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 46)
        '
        'ts_autoftp_autoftpMode
        '
        Me.ts_autoftp_autoftpMode.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_autoftp_autoftpMode.Image = CType(resources.GetObject("ts_autoftp_autoftpMode.Image"), System.Drawing.Image)
        Me.ts_autoftp_autoftpMode.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_autoftp_autoftpMode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_autoftp_autoftpMode.Name = "ts_autoftp_autoftpMode"
        Me.ts_autoftp_autoftpMode.Size = New System.Drawing.Size(81, 43)
        Me.ts_autoftp_autoftpMode.Text = "autoFTPモード"
        Me.ts_autoftp_autoftpMode.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ts_autoftp_autoftpMode.ToolTipText = "autoFTPモード"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 46)
        '
        'ts_autoftp_la_num
        '
        Me.ts_autoftp_la_num.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_autoftp_la_num.Name = "ts_autoftp_la_num"
        Me.ts_autoftp_la_num.Size = New System.Drawing.Size(79, 43)
        Me.ts_autoftp_la_num.Text = "当月使用:21/50"
        Me.ts_autoftp_la_num.Visible = False
        '
        'ts_autoftp_la_indNum
        '
        Me.ts_autoftp_la_indNum.Font = New System.Drawing.Font("メイリオ", 8.0!)
        Me.ts_autoftp_la_indNum.Name = "ts_autoftp_la_indNum"
        Me.ts_autoftp_la_indNum.Size = New System.Drawing.Size(74, 43)
        Me.ts_autoftp_la_indNum.Text = "個別回数●回"
        '
        'ts_con
        '
        Me.ts_con.Dock = System.Windows.Forms.DockStyle.None
        Me.ts_con.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_connect_cbServer, Me.ts_connect_cnn, Me.ts_connect_cut, Me.ts_connect_manag})
        Me.ts_con.Location = New System.Drawing.Point(3, 46)
        Me.ts_con.Name = "ts_con"
        Me.ts_con.Size = New System.Drawing.Size(307, 46)
        Me.ts_con.TabIndex = 6
        '
        'ts_connect_cbServer
        '
        Me.ts_connect_cbServer.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ts_connect_cbServer.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ts_connect_cbServer.AutoSize = False
        Me.ts_connect_cbServer.DropDownWidth = 170
        Me.ts_connect_cbServer.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.ts_connect_cbServer.Font = New System.Drawing.Font("メイリオ", 8.0!)
        Me.ts_connect_cbServer.Name = "ts_connect_cbServer"
        Me.ts_connect_cbServer.Size = New System.Drawing.Size(170, 25)
        '
        'ts_connect_cnn
        '
        Me.ts_connect_cnn.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_connect_cnn.Image = CType(resources.GetObject("ts_connect_cnn.Image"), System.Drawing.Image)
        Me.ts_connect_cnn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_connect_cnn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_connect_cnn.Name = "ts_connect_cnn"
        Me.ts_connect_cnn.Size = New System.Drawing.Size(31, 43)
        Me.ts_connect_cnn.Text = "接続"
        Me.ts_connect_cnn.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ts_connect_cut
        '
        Me.ts_connect_cut.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_connect_cut.Image = CType(resources.GetObject("ts_connect_cut.Image"), System.Drawing.Image)
        Me.ts_connect_cut.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_connect_cut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_connect_cut.Name = "ts_connect_cut"
        Me.ts_connect_cut.Size = New System.Drawing.Size(31, 43)
        Me.ts_connect_cut.Text = "切断"
        Me.ts_connect_cut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ts_connect_manag
        '
        Me.ts_connect_manag.Font = New System.Drawing.Font("メイリオ", 7.0!)
        Me.ts_connect_manag.Image = CType(resources.GetObject("ts_connect_manag.Image"), System.Drawing.Image)
        Me.ts_connect_manag.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_connect_manag.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_connect_manag.Name = "ts_connect_manag"
        Me.ts_connect_manag.Size = New System.Drawing.Size(61, 43)
        Me.ts_connect_manag.Text = "接続先設定"
        Me.ts_connect_manag.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ss_mainStatus
        '
        Me.ss_mainStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ss_text, Me.ss_progBar})
        Me.ss_mainStatus.Location = New System.Drawing.Point(0, 689)
        Me.ss_mainStatus.Name = "ss_mainStatus"
        Me.ss_mainStatus.Size = New System.Drawing.Size(754, 23)
        Me.ss_mainStatus.TabIndex = 1
        Me.ss_mainStatus.Text = "StatusStrip1"
        Me.ss_mainStatus.Visible = False
        '
        'ss_text
        '
        Me.ss_text.Name = "ss_text"
        Me.ss_text.Size = New System.Drawing.Size(136, 18)
        Me.ss_text.Text = "ToolStripStatusLabel1"
        '
        'ss_progBar
        '
        Me.ss_progBar.Name = "ss_progBar"
        Me.ss_progBar.Size = New System.Drawing.Size(150, 17)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsm_kihon, Me.tsm_disp, Me.tsm_con, Me.tsm_opr, Me.tsm_bookmaerk, Me.tsm_trf, Me.tsm_autoftp, Me.tsm_setting, Me.tsm_help, Me.bt_stratUpGide})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(754, 26)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'tsm_kihon
        '
        Me.tsm_kihon.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsm_kihon_close})
        Me.tsm_kihon.Name = "tsm_kihon"
        Me.tsm_kihon.Size = New System.Drawing.Size(44, 22)
        Me.tsm_kihon.Text = "基本"
        '
        'tsm_kihon_close
        '
        Me.tsm_kihon_close.Name = "tsm_kihon_close"
        Me.tsm_kihon_close.Size = New System.Drawing.Size(100, 22)
        Me.tsm_kihon_close.Text = "終了"
        '
        'tsm_disp
        '
        Me.tsm_disp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsm_disp_con, Me.tsm_disp_opr, Me.tsm_disp_bookmaerk, Me.tsm_disp_trf, Me.tsm_disp_autoftp})
        Me.tsm_disp.Name = "tsm_disp"
        Me.tsm_disp.Size = New System.Drawing.Size(44, 22)
        Me.tsm_disp.Text = "表示"
        '
        'tsm_disp_con
        '
        Me.tsm_disp_con.CheckOnClick = True
        Me.tsm_disp_con.Name = "tsm_disp_con"
        Me.tsm_disp_con.Size = New System.Drawing.Size(184, 22)
        Me.tsm_disp_con.Text = "接続ツール"
        '
        'tsm_disp_opr
        '
        Me.tsm_disp_opr.CheckOnClick = True
        Me.tsm_disp_opr.Name = "tsm_disp_opr"
        Me.tsm_disp_opr.Size = New System.Drawing.Size(184, 22)
        Me.tsm_disp_opr.Text = "操作ツール"
        '
        'tsm_disp_bookmaerk
        '
        Me.tsm_disp_bookmaerk.CheckOnClick = True
        Me.tsm_disp_bookmaerk.Name = "tsm_disp_bookmaerk"
        Me.tsm_disp_bookmaerk.Size = New System.Drawing.Size(184, 22)
        Me.tsm_disp_bookmaerk.Text = "ブックマークツール"
        '
        'tsm_disp_trf
        '
        Me.tsm_disp_trf.CheckOnClick = True
        Me.tsm_disp_trf.Name = "tsm_disp_trf"
        Me.tsm_disp_trf.Size = New System.Drawing.Size(184, 22)
        Me.tsm_disp_trf.Text = "転送モードツール"
        '
        'tsm_disp_autoftp
        '
        Me.tsm_disp_autoftp.CheckOnClick = True
        Me.tsm_disp_autoftp.Name = "tsm_disp_autoftp"
        Me.tsm_disp_autoftp.Size = New System.Drawing.Size(184, 22)
        Me.tsm_disp_autoftp.Text = "AUTOFTPツール"
        '
        'tsm_con
        '
        Me.tsm_con.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsm_con_connect, Me.tsm_con_unconnect, Me.tsm_con_servSetting})
        Me.tsm_con.Name = "tsm_con"
        Me.tsm_con.Size = New System.Drawing.Size(44, 22)
        Me.tsm_con.Text = "接続"
        '
        'tsm_con_connect
        '
        Me.tsm_con_connect.Name = "tsm_con_connect"
        Me.tsm_con_connect.Size = New System.Drawing.Size(100, 22)
        Me.tsm_con_connect.Text = "接続"
        '
        'tsm_con_unconnect
        '
        Me.tsm_con_unconnect.Name = "tsm_con_unconnect"
        Me.tsm_con_unconnect.Size = New System.Drawing.Size(100, 22)
        Me.tsm_con_unconnect.Text = "切断"
        '
        'tsm_con_servSetting
        '
        Me.tsm_con_servSetting.Name = "tsm_con_servSetting"
        Me.tsm_con_servSetting.Size = New System.Drawing.Size(100, 22)
        Me.tsm_con_servSetting.Text = "設定"
        '
        'tsm_opr
        '
        Me.tsm_opr.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsm_opr_maekDir, Me.tsm_opr_del})
        Me.tsm_opr.Name = "tsm_opr"
        Me.tsm_opr.Size = New System.Drawing.Size(44, 22)
        Me.tsm_opr.Text = "操作"
        '
        'tsm_opr_maekDir
        '
        Me.tsm_opr_maekDir.Name = "tsm_opr_maekDir"
        Me.tsm_opr_maekDir.Size = New System.Drawing.Size(172, 22)
        Me.tsm_opr_maekDir.Text = "ディレクトリ作成"
        '
        'tsm_opr_del
        '
        Me.tsm_opr_del.Name = "tsm_opr_del"
        Me.tsm_opr_del.Size = New System.Drawing.Size(172, 22)
        Me.tsm_opr_del.Text = "削除"
        '
        'tsm_bookmaerk
        '
        Me.tsm_bookmaerk.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsm_bookmaerk_addLocal, Me.tsm_bookmaerk_addRim, Me.tsm_bookmaerk_addDuble, Me.tsm_bookmaerk_manag})
        Me.tsm_bookmaerk.Name = "tsm_bookmaerk"
        Me.tsm_bookmaerk.Size = New System.Drawing.Size(92, 22)
        Me.tsm_bookmaerk.Text = "ブックマーク"
        '
        'tsm_bookmaerk_addLocal
        '
        Me.tsm_bookmaerk_addLocal.Name = "tsm_bookmaerk_addLocal"
        Me.tsm_bookmaerk_addLocal.Size = New System.Drawing.Size(237, 22)
        Me.tsm_bookmaerk_addLocal.Text = "ブックマーク追加-ローカル側"
        '
        'tsm_bookmaerk_addRim
        '
        Me.tsm_bookmaerk_addRim.Name = "tsm_bookmaerk_addRim"
        Me.tsm_bookmaerk_addRim.Size = New System.Drawing.Size(237, 22)
        Me.tsm_bookmaerk_addRim.Text = "ブックマーク追加-リモート側"
        '
        'tsm_bookmaerk_addDuble
        '
        Me.tsm_bookmaerk_addDuble.Name = "tsm_bookmaerk_addDuble"
        Me.tsm_bookmaerk_addDuble.Size = New System.Drawing.Size(237, 22)
        Me.tsm_bookmaerk_addDuble.Text = "ブックマーク追加-両方"
        '
        'tsm_bookmaerk_manag
        '
        Me.tsm_bookmaerk_manag.Name = "tsm_bookmaerk_manag"
        Me.tsm_bookmaerk_manag.Size = New System.Drawing.Size(237, 22)
        Me.tsm_bookmaerk_manag.Text = "ブックマーク管理"
        '
        'tsm_trf
        '
        Me.tsm_trf.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsm_trf_auto, Me.tsm_trf_bynary, Me.tsm_trf_ascii})
        Me.tsm_trf.Name = "tsm_trf"
        Me.tsm_trf.Size = New System.Drawing.Size(80, 22)
        Me.tsm_trf.Text = "転送モード"
        '
        'tsm_trf_auto
        '
        Me.tsm_trf_auto.Name = "tsm_trf_auto"
        Me.tsm_trf_auto.Size = New System.Drawing.Size(184, 22)
        Me.tsm_trf_auto.Text = "転送モード自動選択"
        '
        'tsm_trf_bynary
        '
        Me.tsm_trf_bynary.Name = "tsm_trf_bynary"
        Me.tsm_trf_bynary.Size = New System.Drawing.Size(184, 22)
        Me.tsm_trf_bynary.Text = "バイナリモード転送"
        '
        'tsm_trf_ascii
        '
        Me.tsm_trf_ascii.Name = "tsm_trf_ascii"
        Me.tsm_trf_ascii.Size = New System.Drawing.Size(184, 22)
        Me.tsm_trf_ascii.Text = "アスキーモード転送"
        '
        'tsm_autoftp
        '
        Me.tsm_autoftp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsm_autoftp_login, Me.tsm_autoftp_logout, Me.tsm_autoftp_scheManag, Me.tsm_autoftp_calrederManag, Me.ToolStripSeparator6, Me.tsm_autoftp_accDate, Me.tsm_autoftp_accCheang, Me.tsm_autoftp_addIndNum, Me.ToolStripSeparator8, Me.tsm_autoftp_autoftpMode})
        Me.tsm_autoftp.Name = "tsm_autoftp"
        Me.tsm_autoftp.Size = New System.Drawing.Size(68, 22)
        Me.tsm_autoftp.Text = "autoFTP"
        '
        'tsm_autoftp_login
        '
        Me.tsm_autoftp_login.Name = "tsm_autoftp_login"
        Me.tsm_autoftp_login.Size = New System.Drawing.Size(194, 22)
        Me.tsm_autoftp_login.Text = "ログイン"
        '
        'tsm_autoftp_logout
        '
        Me.tsm_autoftp_logout.Name = "tsm_autoftp_logout"
        Me.tsm_autoftp_logout.Size = New System.Drawing.Size(194, 22)
        Me.tsm_autoftp_logout.Text = "ログアウト"
        '
        'tsm_autoftp_scheManag
        '
        Me.tsm_autoftp_scheManag.Name = "tsm_autoftp_scheManag"
        Me.tsm_autoftp_scheManag.Size = New System.Drawing.Size(194, 22)
        Me.tsm_autoftp_scheManag.Text = "スケジュール管理"
        '
        'tsm_autoftp_calrederManag
        '
        Me.tsm_autoftp_calrederManag.Name = "tsm_autoftp_calrederManag"
        Me.tsm_autoftp_calrederManag.Size = New System.Drawing.Size(194, 22)
        Me.tsm_autoftp_calrederManag.Text = "カレンダー・FTP切替"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(191, 6)
        '
        'tsm_autoftp_accDate
        '
        Me.tsm_autoftp_accDate.Name = "tsm_autoftp_accDate"
        Me.tsm_autoftp_accDate.Size = New System.Drawing.Size(194, 22)
        Me.tsm_autoftp_accDate.Text = "契約情報"
        '
        'tsm_autoftp_accCheang
        '
        Me.tsm_autoftp_accCheang.Name = "tsm_autoftp_accCheang"
        Me.tsm_autoftp_accCheang.Size = New System.Drawing.Size(194, 22)
        Me.tsm_autoftp_accCheang.Text = "契約変更"
        Me.tsm_autoftp_accCheang.Visible = False
        '
        'tsm_autoftp_addIndNum
        '
        Me.tsm_autoftp_addIndNum.Name = "tsm_autoftp_addIndNum"
        Me.tsm_autoftp_addIndNum.Size = New System.Drawing.Size(194, 22)
        Me.tsm_autoftp_addIndNum.Text = "使用回数追加"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(191, 6)
        '
        'tsm_autoftp_autoftpMode
        '
        Me.tsm_autoftp_autoftpMode.CheckOnClick = True
        Me.tsm_autoftp_autoftpMode.Name = "tsm_autoftp_autoftpMode"
        Me.tsm_autoftp_autoftpMode.Size = New System.Drawing.Size(194, 22)
        Me.tsm_autoftp_autoftpMode.Text = "autoFTPモード"
        '
        'tsm_setting
        '
        Me.tsm_setting.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsm_setting_setting})
        Me.tsm_setting.Name = "tsm_setting"
        Me.tsm_setting.Size = New System.Drawing.Size(44, 22)
        Me.tsm_setting.Text = "設定"
        '
        'tsm_setting_setting
        '
        Me.tsm_setting_setting.Name = "tsm_setting_setting"
        Me.tsm_setting_setting.Size = New System.Drawing.Size(124, 22)
        Me.tsm_setting_setting.Text = "環境設定"
        '
        'tsm_help
        '
        Me.tsm_help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsm_help_manual, Me.ToolStripSeparator4, Me.tsm_help_verChack, Me.tsm_help_about})
        Me.tsm_help.Name = "tsm_help"
        Me.tsm_help.Size = New System.Drawing.Size(56, 22)
        Me.tsm_help.Text = "ヘルプ"
        '
        'tsm_help_manual
        '
        Me.tsm_help_manual.Name = "tsm_help_manual"
        Me.tsm_help_manual.Size = New System.Drawing.Size(228, 22)
        Me.tsm_help_manual.Text = "マニュアル"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(225, 6)
        '
        'tsm_help_verChack
        '
        Me.tsm_help_verChack.Name = "tsm_help_verChack"
        Me.tsm_help_verChack.Size = New System.Drawing.Size(228, 22)
        Me.tsm_help_verChack.Text = "最新版を確認する"
        '
        'tsm_help_about
        '
        Me.tsm_help_about.Name = "tsm_help_about"
        Me.tsm_help_about.Size = New System.Drawing.Size(228, 22)
        Me.tsm_help_about.Text = "AUTOFTP CLIENTについて"
        '
        'bt_stratUpGide
        '
        Me.bt_stratUpGide.Image = CType(resources.GetObject("bt_stratUpGide.Image"), System.Drawing.Image)
        Me.bt_stratUpGide.Name = "bt_stratUpGide"
        Me.bt_stratUpGide.Size = New System.Drawing.Size(156, 22)
        Me.bt_stratUpGide.Text = "スタートアップガイド"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Login.png")
        Me.ImageList1.Images.SetKeyName(1, "system-config-root.png")
        '
        'wb_ad
        '
        Me.wb_ad.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.wb_ad.IsWebBrowserContextMenuEnabled = False
        Me.wb_ad.Location = New System.Drawing.Point(0, 642)
        Me.wb_ad.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wb_ad.Name = "wb_ad"
        Me.wb_ad.ScrollBarsEnabled = False
        Me.wb_ad.Size = New System.Drawing.Size(754, 70)
        Me.wb_ad.TabIndex = 1
        Me.wb_ad.TabStop = False
        '
        'f_main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(754, 712)
        Me.Controls.Add(Me.tsc_main)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.wb_ad)
        Me.Controls.Add(Me.ss_mainStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "f_main"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "メインメニュー"
        Me.tsc_main.BottomToolStripPanel.ResumeLayout(False)
        Me.tsc_main.BottomToolStripPanel.PerformLayout()
        Me.tsc_main.ContentPanel.ResumeLayout(False)
        Me.tsc_main.TopToolStripPanel.ResumeLayout(False)
        Me.tsc_main.TopToolStripPanel.PerformLayout()
        Me.tsc_main.ResumeLayout(False)
        Me.tsc_main.PerformLayout()
        Me.ts_bookmark.ResumeLayout(False)
        Me.ts_bookmark.PerformLayout()
        Me.ts_opre.ResumeLayout(False)
        Me.ts_opre.PerformLayout()
        Me.ts_trf.ResumeLayout(False)
        Me.ts_trf.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.cm_list_rClick.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ts_autoftp.ResumeLayout(False)
        Me.ts_autoftp.PerformLayout()
        Me.ts_con.ResumeLayout(False)
        Me.ts_con.PerformLayout()
        Me.ss_mainStatus.ResumeLayout(False)
        Me.ss_mainStatus.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
