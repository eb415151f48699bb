<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_addUseNum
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_addUseNum))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.bt_buy = New System.Windows.Forms.Button()
        Me.tb_kuponCode = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.la_plice = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.la_kuponCont = New System.Windows.Forms.Label()
        Me.tb_addNum = New System.Windows.Forms.NumericUpDown()
        Me.dg_pliceList = New System.Windows.Forms.DataGridView()
        Me.回数 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.単価 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.コンテンツ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cb_buyCount = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.tb_addNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dg_pliceList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "追加する回数"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(207, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "回"
        '
        'bt_buy
        '
        Me.bt_buy.Image = CType(resources.GetObject("bt_buy.Image"), System.Drawing.Image)
        Me.bt_buy.Location = New System.Drawing.Point(295, 433)
        Me.bt_buy.Name = "bt_buy"
        Me.bt_buy.Size = New System.Drawing.Size(75, 35)
        Me.bt_buy.TabIndex = 5
        Me.bt_buy.Text = "購入"
        Me.bt_buy.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bt_buy.UseVisualStyleBackColor = True
        '
        'tb_kuponCode
        '
        Me.tb_kuponCode.Location = New System.Drawing.Point(92, 70)
        Me.tb_kuponCode.Name = "tb_kuponCode"
        Me.tb_kuponCode.Size = New System.Drawing.Size(109, 19)
        Me.tb_kuponCode.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(248, 12)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "コード　（コードが通知されている場合は入力下さい）"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(277, 313)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 12)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "お支払い金額"
        '
        'la_plice
        '
        Me.la_plice.AutoSize = True
        Me.la_plice.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.la_plice.Location = New System.Drawing.Point(293, 332)
        Me.la_plice.Name = "la_plice"
        Me.la_plice.Size = New System.Drawing.Size(70, 12)
        Me.la_plice.TabIndex = 13
        Me.la_plice.Text = "○○○○円"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LinkLabel1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 474)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(354, 131)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "連絡・お問い合わせ先"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(127, 92)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(146, 12)
        Me.LinkLabel1.TabIndex = 1
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "http://www.sample-company.example/"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(99, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 96)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "株式会社サンプル" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "東京都千代田区1-1-1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "サンプルビル1階" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "TEL:00" & _
            "0-0000-0000" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "URL:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "MAIL:autoftp@sample-company.example"
        '
        'la_kuponCont
        '
        Me.la_kuponCont.Location = New System.Drawing.Point(12, 92)
        Me.la_kuponCont.Name = "la_kuponCont"
        Me.la_kuponCont.Size = New System.Drawing.Size(358, 38)
        Me.la_kuponCont.TabIndex = 10
        '
        'tb_addNum
        '
        Me.tb_addNum.Location = New System.Drawing.Point(92, 26)
        Me.tb_addNum.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.tb_addNum.Name = "tb_addNum"
        Me.tb_addNum.Size = New System.Drawing.Size(109, 19)
        Me.tb_addNum.TabIndex = 15
        Me.tb_addNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dg_pliceList
        '
        Me.dg_pliceList.AllowUserToAddRows = False
        Me.dg_pliceList.AllowUserToDeleteRows = False
        Me.dg_pliceList.AllowUserToResizeColumns = False
        Me.dg_pliceList.AllowUserToResizeRows = False
        Me.dg_pliceList.BackgroundColor = System.Drawing.Color.White
        Me.dg_pliceList.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dg_pliceList.ColumnHeadersVisible = False
        Me.dg_pliceList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.回数, Me.単価, Me.コンテンツ})
        Me.dg_pliceList.Location = New System.Drawing.Point(16, 155)
        Me.dg_pliceList.MultiSelect = False
        Me.dg_pliceList.Name = "dg_pliceList"
        Me.dg_pliceList.ReadOnly = True
        Me.dg_pliceList.RowHeadersVisible = False
        Me.dg_pliceList.RowTemplate.Height = 21
        Me.dg_pliceList.Size = New System.Drawing.Size(354, 129)
        Me.dg_pliceList.TabIndex = 16
        '
        '回数
        '
        Me.回数.HeaderText = "回数"
        Me.回数.Name = "回数"
        Me.回数.ReadOnly = True
        Me.回数.Visible = False
        '
        '単価
        '
        Me.単価.HeaderText = "単価"
        Me.単価.Name = "単価"
        Me.単価.ReadOnly = True
        Me.単価.Visible = False
        '
        'コンテンツ
        '
        Me.コンテンツ.HeaderText = "コンテンツ"
        Me.コンテンツ.Name = "コンテンツ"
        Me.コンテンツ.ReadOnly = True
        Me.コンテンツ.Width = 352
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(29, 138)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 12)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "料金表"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Maroon
        Me.Label4.Location = New System.Drawing.Point(14, 378)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(343, 36)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "注意" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "・入金確認後に使用回数が追加されます。お急ぎの方はご連絡下さい。"
        '
        'cb_buyCount
        '
        Me.cb_buyCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_buyCount.FormattingEnabled = True
        Me.cb_buyCount.Location = New System.Drawing.Point(92, 25)
        Me.cb_buyCount.Name = "cb_buyCount"
        Me.cb_buyCount.Size = New System.Drawing.Size(109, 20)
        Me.cb_buyCount.TabIndex = 18
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(251, 354)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(119, 12)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "※表示金額は税込です"
        '
        'f_addUseNum
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(379, 617)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cb_buyCount)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.dg_pliceList)
        Me.Controls.Add(Me.tb_addNum)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.la_plice)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.tb_kuponCode)
        Me.Controls.Add(Me.la_kuponCont)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.bt_buy)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "f_addUseNum"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "使用回数追加"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.tb_addNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dg_pliceList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents bt_buy As System.Windows.Forms.Button
    Friend WithEvents tb_kuponCode As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents la_plice As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents la_kuponCont As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tb_addNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents dg_pliceList As System.Windows.Forms.DataGridView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents 回数 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 単価 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents コンテンツ As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cb_buyCount As System.Windows.Forms.ComboBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
