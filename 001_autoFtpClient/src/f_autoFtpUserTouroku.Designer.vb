<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_autoFtpUserTouroku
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_autoFtpUserTouroku))
        Me.bt_touroku = New System.Windows.Forms.Button()
        Me.bt_kiyaku = New System.Windows.Forms.Button()
        Me.cb_doui = New System.Windows.Forms.CheckBox()
        Me.tb_mei_hurigana = New System.Windows.Forms.TextBox()
        Me.tb_mei = New System.Windows.Forms.TextBox()
        Me.tb_pass = New System.Windows.Forms.TextBox()
        Me.tb_mail = New System.Windows.Forms.TextBox()
        Me.tb_houjinmei = New System.Windows.Forms.TextBox()
        Me.tb_si_hurigana = New System.Windows.Forms.TextBox()
        Me.tb_si = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rb_houjin = New System.Windows.Forms.RadioButton()
        Me.rb_kojin = New System.Windows.Forms.RadioButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tb_zipCode = New System.Windows.Forms.TextBox()
        Me.tb_tel = New System.Windows.Forms.TextBox()
        Me.tb_renrakusakiTel = New System.Windows.Forms.TextBox()
        Me.tb_fax = New System.Windows.Forms.TextBox()
        Me.tb_jyusyo1 = New System.Windows.Forms.TextBox()
        Me.tb_jyusyo2 = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bt_touroku
        '
        Me.bt_touroku.Image = CType(resources.GetObject("bt_touroku.Image"), System.Drawing.Image)
        Me.bt_touroku.Location = New System.Drawing.Point(224, 320)
        Me.bt_touroku.Name = "bt_touroku"
        Me.bt_touroku.Size = New System.Drawing.Size(75, 35)
        Me.bt_touroku.TabIndex = 135
        Me.bt_touroku.Text = "登録"
        Me.bt_touroku.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bt_touroku.UseVisualStyleBackColor = True
        '
        'bt_kiyaku
        '
        Me.bt_kiyaku.Location = New System.Drawing.Point(354, 271)
        Me.bt_kiyaku.Name = "bt_kiyaku"
        Me.bt_kiyaku.Size = New System.Drawing.Size(86, 24)
        Me.bt_kiyaku.TabIndex = 136
        Me.bt_kiyaku.TabStop = False
        Me.bt_kiyaku.Text = "利用規約表示"
        Me.bt_kiyaku.UseVisualStyleBackColor = True
        '
        'cb_doui
        '
        Me.cb_doui.AutoSize = True
        Me.cb_doui.Location = New System.Drawing.Point(224, 276)
        Me.cb_doui.Name = "cb_doui"
        Me.cb_doui.Size = New System.Drawing.Size(124, 16)
        Me.cb_doui.TabIndex = 134
        Me.cb_doui.Text = "利用規約に同意する"
        Me.cb_doui.UseVisualStyleBackColor = True
        '
        'tb_mei_hurigana
        '
        Me.tb_mei_hurigana.Location = New System.Drawing.Point(391, 171)
        Me.tb_mei_hurigana.Name = "tb_mei_hurigana"
        Me.tb_mei_hurigana.Size = New System.Drawing.Size(122, 19)
        Me.tb_mei_hurigana.TabIndex = 124
        '
        'tb_mei
        '
        Me.tb_mei.Location = New System.Drawing.Point(391, 146)
        Me.tb_mei.Name = "tb_mei"
        Me.tb_mei.Size = New System.Drawing.Size(122, 19)
        Me.tb_mei.TabIndex = 101
        '
        'tb_pass
        '
        Me.tb_pass.Location = New System.Drawing.Point(224, 246)
        Me.tb_pass.Name = "tb_pass"
        Me.tb_pass.Size = New System.Drawing.Size(289, 19)
        Me.tb_pass.TabIndex = 133
        '
        'tb_mail
        '
        Me.tb_mail.Location = New System.Drawing.Point(224, 221)
        Me.tb_mail.Name = "tb_mail"
        Me.tb_mail.Size = New System.Drawing.Size(289, 19)
        Me.tb_mail.TabIndex = 132
        '
        'tb_houjinmei
        '
        Me.tb_houjinmei.Location = New System.Drawing.Point(224, 196)
        Me.tb_houjinmei.Name = "tb_houjinmei"
        Me.tb_houjinmei.Size = New System.Drawing.Size(289, 19)
        Me.tb_houjinmei.TabIndex = 125
        '
        'tb_si_hurigana
        '
        Me.tb_si_hurigana.Location = New System.Drawing.Point(224, 171)
        Me.tb_si_hurigana.Name = "tb_si_hurigana"
        Me.tb_si_hurigana.Size = New System.Drawing.Size(122, 19)
        Me.tb_si_hurigana.TabIndex = 119
        '
        'tb_si
        '
        Me.tb_si.Location = New System.Drawing.Point(224, 146)
        Me.tb_si.Name = "tb_si"
        Me.tb_si.Size = New System.Drawing.Size(122, 19)
        Me.tb_si.TabIndex = 100
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.Maroon
        Me.Label17.Location = New System.Drawing.Point(222, 128)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(87, 12)
        Me.Label17.TabIndex = 121
        Me.Label17.Text = "赤字は必須項目"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Maroon
        Me.Label12.Location = New System.Drawing.Point(36, 249)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(156, 12)
        Me.Label12.TabIndex = 123
        Me.Label12.Text = "パスワード(半角英数4～8文字)"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Maroon
        Me.Label11.Location = New System.Drawing.Point(116, 224)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(69, 12)
        Me.Label11.TabIndex = 120
        Me.Label11.Text = "メールアドレス"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(50, 199)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(135, 12)
        Me.Label4.TabIndex = 118
        Me.Label4.Text = "法人名（法人の場合必須）"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(368, 174)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(17, 12)
        Me.Label16.TabIndex = 117
        Me.Label16.Text = "名"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Maroon
        Me.Label3.Location = New System.Drawing.Point(142, 174)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 12)
        Me.Label3.TabIndex = 112
        Me.Label3.Text = "ふりがな"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(201, 174)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(17, 12)
        Me.Label15.TabIndex = 111
        Me.Label15.Text = "氏"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(368, 149)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(17, 12)
        Me.Label14.TabIndex = 114
        Me.Label14.Text = "名"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(201, 149)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(17, 12)
        Me.Label13.TabIndex = 113
        Me.Label13.Text = "氏"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Maroon
        Me.Label2.Location = New System.Drawing.Point(28, 149)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(157, 12)
        Me.Label2.TabIndex = 122
        Me.Label2.Text = "お名前（法人の場合担当者様）"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 12)
        Me.Label1.TabIndex = 102
        Me.Label1.Text = "ユーザー登録"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rb_houjin)
        Me.GroupBox1.Controls.Add(Me.rb_kojin)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 38)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(132, 41)
        Me.GroupBox1.TabIndex = 137
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "登録区分"
        '
        'rb_houjin
        '
        Me.rb_houjin.AutoSize = True
        Me.rb_houjin.Location = New System.Drawing.Point(73, 18)
        Me.rb_houjin.Name = "rb_houjin"
        Me.rb_houjin.Size = New System.Drawing.Size(47, 16)
        Me.rb_houjin.TabIndex = 0
        Me.rb_houjin.Text = "法人"
        Me.rb_houjin.UseVisualStyleBackColor = True
        '
        'rb_kojin
        '
        Me.rb_kojin.AutoSize = True
        Me.rb_kojin.Checked = True
        Me.rb_kojin.Location = New System.Drawing.Point(20, 18)
        Me.rb_kojin.Name = "rb_kojin"
        Me.rb_kojin.Size = New System.Drawing.Size(47, 16)
        Me.rb_kojin.TabIndex = 1
        Me.rb_kojin.TabStop = True
        Me.rb_kojin.Text = "個人"
        Me.rb_kojin.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(385, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 138
        Me.PictureBox1.TabStop = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(690, 494)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(115, 12)
        Me.Label18.TabIndex = 115
        Me.Label18.Text = "例) ○○○-○○○○"
        Me.Label18.Visible = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(690, 569)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(157, 12)
        Me.Label19.TabIndex = 116
        Me.Label19.Text = "例) ○○-○○○○-○○○○"
        Me.Label19.Visible = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(690, 594)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(157, 12)
        Me.Label20.TabIndex = 110
        Me.Label20.Text = "例) ○○-○○○○-○○○○"
        Me.Label20.Visible = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(690, 619)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(157, 12)
        Me.Label21.TabIndex = 103
        Me.Label21.Text = "例) ○○-○○○○-○○○○"
        Me.Label21.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Maroon
        Me.Label5.Location = New System.Drawing.Point(470, 494)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 105
        Me.Label5.Text = "郵便番号"
        Me.Label5.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Maroon
        Me.Label6.Location = New System.Drawing.Point(494, 519)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 104
        Me.Label6.Text = "住所"
        Me.Label6.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Maroon
        Me.Label7.Location = New System.Drawing.Point(430, 544)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(93, 12)
        Me.Label7.TabIndex = 106
        Me.Label7.Text = "住所２(番地以降)"
        Me.Label7.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Maroon
        Me.Label8.Location = New System.Drawing.Point(470, 569)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 108
        Me.Label8.Text = "電話番号"
        Me.Label8.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(434, 594)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(89, 12)
        Me.Label9.TabIndex = 107
        Me.Label9.Text = "連絡先電話番号"
        Me.Label9.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(496, 619)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(27, 12)
        Me.Label10.TabIndex = 109
        Me.Label10.Text = "FAX"
        Me.Label10.Visible = False
        '
        'tb_zipCode
        '
        Me.tb_zipCode.Location = New System.Drawing.Point(562, 491)
        Me.tb_zipCode.Name = "tb_zipCode"
        Me.tb_zipCode.Size = New System.Drawing.Size(122, 19)
        Me.tb_zipCode.TabIndex = 126
        Me.tb_zipCode.Visible = False
        '
        'tb_tel
        '
        Me.tb_tel.Location = New System.Drawing.Point(562, 566)
        Me.tb_tel.Name = "tb_tel"
        Me.tb_tel.Size = New System.Drawing.Size(122, 19)
        Me.tb_tel.TabIndex = 129
        Me.tb_tel.Visible = False
        '
        'tb_renrakusakiTel
        '
        Me.tb_renrakusakiTel.Location = New System.Drawing.Point(562, 591)
        Me.tb_renrakusakiTel.Name = "tb_renrakusakiTel"
        Me.tb_renrakusakiTel.Size = New System.Drawing.Size(122, 19)
        Me.tb_renrakusakiTel.TabIndex = 130
        Me.tb_renrakusakiTel.Visible = False
        '
        'tb_fax
        '
        Me.tb_fax.Location = New System.Drawing.Point(562, 616)
        Me.tb_fax.Name = "tb_fax"
        Me.tb_fax.Size = New System.Drawing.Size(122, 19)
        Me.tb_fax.TabIndex = 131
        Me.tb_fax.Visible = False
        '
        'tb_jyusyo1
        '
        Me.tb_jyusyo1.Location = New System.Drawing.Point(562, 516)
        Me.tb_jyusyo1.Name = "tb_jyusyo1"
        Me.tb_jyusyo1.Size = New System.Drawing.Size(289, 19)
        Me.tb_jyusyo1.TabIndex = 127
        Me.tb_jyusyo1.Visible = False
        '
        'tb_jyusyo2
        '
        Me.tb_jyusyo2.Location = New System.Drawing.Point(562, 541)
        Me.tb_jyusyo2.Name = "tb_jyusyo2"
        Me.tb_jyusyo2.Size = New System.Drawing.Size(289, 19)
        Me.tb_jyusyo2.TabIndex = 128
        Me.tb_jyusyo2.Visible = False
        '
        'f_autoFtpUserTouroku
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(526, 369)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.bt_touroku)
        Me.Controls.Add(Me.bt_kiyaku)
        Me.Controls.Add(Me.cb_doui)
        Me.Controls.Add(Me.tb_mei_hurigana)
        Me.Controls.Add(Me.tb_mei)
        Me.Controls.Add(Me.tb_pass)
        Me.Controls.Add(Me.tb_jyusyo2)
        Me.Controls.Add(Me.tb_mail)
        Me.Controls.Add(Me.tb_jyusyo1)
        Me.Controls.Add(Me.tb_fax)
        Me.Controls.Add(Me.tb_renrakusakiTel)
        Me.Controls.Add(Me.tb_tel)
        Me.Controls.Add(Me.tb_zipCode)
        Me.Controls.Add(Me.tb_houjinmei)
        Me.Controls.Add(Me.tb_si_hurigana)
        Me.Controls.Add(Me.tb_si)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "f_autoFtpUserTouroku"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "新規登録"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents bt_touroku As System.Windows.Forms.Button
    Friend WithEvents bt_kiyaku As System.Windows.Forms.Button
    Friend WithEvents cb_doui As System.Windows.Forms.CheckBox
    Friend WithEvents tb_mei_hurigana As System.Windows.Forms.TextBox
    Friend WithEvents tb_mei As System.Windows.Forms.TextBox
    Friend WithEvents tb_pass As System.Windows.Forms.TextBox
    Friend WithEvents tb_mail As System.Windows.Forms.TextBox
    Friend WithEvents tb_houjinmei As System.Windows.Forms.TextBox
    Friend WithEvents tb_si_hurigana As System.Windows.Forms.TextBox
    Friend WithEvents tb_si As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rb_houjin As System.Windows.Forms.RadioButton
    Friend WithEvents rb_kojin As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents tb_zipCode As System.Windows.Forms.TextBox
    Friend WithEvents tb_tel As System.Windows.Forms.TextBox
    Friend WithEvents tb_renrakusakiTel As System.Windows.Forms.TextBox
    Friend WithEvents tb_fax As System.Windows.Forms.TextBox
    Friend WithEvents tb_jyusyo1 As System.Windows.Forms.TextBox
    Friend WithEvents tb_jyusyo2 As System.Windows.Forms.TextBox
End Class
