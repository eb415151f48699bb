<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_authUp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_authUp))
        Me.la_view = New System.Windows.Forms.Label()
        Me.cb_canCangeAuth = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.bt_buy = New System.Windows.Forms.Button()
        Me.tb_kuponCode = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.la_plice = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.la_pliceTable = New System.Windows.Forms.LinkLabel()
        Me.la_kuponCont = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'la_view
        '
        Me.la_view.AutoSize = True
        Me.la_view.Location = New System.Drawing.Point(12, 9)
        Me.la_view.Name = "la_view"
        Me.la_view.Size = New System.Drawing.Size(113, 12)
        Me.la_view.TabIndex = 1
        Me.la_view.Text = "現在のアカウント：●●" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'cb_canCangeAuth
        '
        Me.cb_canCangeAuth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_canCangeAuth.FormattingEnabled = True
        Me.cb_canCangeAuth.Location = New System.Drawing.Point(44, 68)
        Me.cb_canCangeAuth.Name = "cb_canCangeAuth"
        Me.cb_canCangeAuth.Size = New System.Drawing.Size(167, 20)
        Me.cb_canCangeAuth.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(30, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 12)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "変更後のライセンス"
        '
        'bt_buy
        '
        Me.bt_buy.Image = CType(resources.GetObject("bt_buy.Image"), System.Drawing.Image)
        Me.bt_buy.Location = New System.Drawing.Point(194, 357)
        Me.bt_buy.Name = "bt_buy"
        Me.bt_buy.Size = New System.Drawing.Size(106, 35)
        Me.bt_buy.TabIndex = 8
        Me.bt_buy.Text = "アカウント変更"
        Me.bt_buy.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bt_buy.UseVisualStyleBackColor = True
        '
        'tb_kuponCode
        '
        Me.tb_kuponCode.Location = New System.Drawing.Point(44, 115)
        Me.tb_kuponCode.Name = "tb_kuponCode"
        Me.tb_kuponCode.Size = New System.Drawing.Size(167, 19)
        Me.tb_kuponCode.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(30, 100)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(248, 12)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "コード　（コードが通知されている場合は入力下さい）"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Maroon
        Me.Label6.Location = New System.Drawing.Point(10, 252)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(266, 96)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "注意" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "ライセンスを変更した場合、変更後のライセンス料と" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "現在のライセンス料の使用していない期間分の料金との" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "差額をお支払い下さい。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "詳細は購入処理後に送られる案内メールを" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ご確認下さい。"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 398)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(288, 131)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "連絡・お問い合わせ先"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(59, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(170, 96)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "株式会社Ryuki Design" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "東京都千代田区見本町1-2-3" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "見本ビル5階" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "TEL:000-0000-0000" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "URL:http://www.rendarix-de" & _
            "sign.example/" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "MAIL:autoftp@rendarix-design.example"
        '
        'la_plice
        '
        Me.la_plice.AutoSize = True
        Me.la_plice.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.la_plice.Location = New System.Drawing.Point(58, 214)
        Me.la_plice.Name = "la_plice"
        Me.la_plice.Size = New System.Drawing.Size(70, 12)
        Me.la_plice.TabIndex = 17
        Me.la_plice.Text = "○○○○円"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(42, 189)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(243, 12)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "お支払い金額(支払いは1年分の一括前払いです)"
        '
        'la_pliceTable
        '
        Me.la_pliceTable.AutoSize = True
        Me.la_pliceTable.Location = New System.Drawing.Point(226, 71)
        Me.la_pliceTable.Name = "la_pliceTable"
        Me.la_pliceTable.Size = New System.Drawing.Size(41, 12)
        Me.la_pliceTable.TabIndex = 18
        Me.la_pliceTable.TabStop = True
        Me.la_pliceTable.Text = "料金表"
        '
        'la_kuponCont
        '
        Me.la_kuponCont.Location = New System.Drawing.Point(12, 140)
        Me.la_kuponCont.Name = "la_kuponCont"
        Me.la_kuponCont.Size = New System.Drawing.Size(269, 38)
        Me.la_kuponCont.TabIndex = 19
        '
        'f_authUp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(315, 541)
        Me.Controls.Add(Me.la_kuponCont)
        Me.Controls.Add(Me.la_pliceTable)
        Me.Controls.Add(Me.la_plice)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.tb_kuponCode)
        Me.Controls.Add(Me.bt_buy)
        Me.Controls.Add(Me.cb_canCangeAuth)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.la_view)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "f_authUp"
        Me.ShowInTaskbar = False
        Me.Text = "ライセンス変更"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents la_view As System.Windows.Forms.Label
    Friend WithEvents cb_canCangeAuth As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents bt_buy As System.Windows.Forms.Button
    Friend WithEvents tb_kuponCode As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents la_plice As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents la_pliceTable As System.Windows.Forms.LinkLabel
    Friend WithEvents la_kuponCont As System.Windows.Forms.Label
End Class
