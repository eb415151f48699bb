<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_login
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_login))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tb_mailAdrr = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tb_pass = New System.Windows.Forms.TextBox()
        Me.cb_isKeepLogin = New System.Windows.Forms.CheckBox()
        Me.bt_login = New System.Windows.Forms.Button()
        Me.cb_isSaveLogin = New System.Windows.Forms.CheckBox()
        Me.bt_addNewUser = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ログインID（メールアドレス）"
        '
        'tb_mailAdrr
        '
        Me.tb_mailAdrr.Location = New System.Drawing.Point(28, 24)
        Me.tb_mailAdrr.Name = "tb_mailAdrr"
        Me.tb_mailAdrr.Size = New System.Drawing.Size(296, 19)
        Me.tb_mailAdrr.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "パスワード"
        '
        'tb_pass
        '
        Me.tb_pass.Location = New System.Drawing.Point(28, 67)
        Me.tb_pass.Name = "tb_pass"
        Me.tb_pass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tb_pass.Size = New System.Drawing.Size(296, 19)
        Me.tb_pass.TabIndex = 1
        '
        'cb_isKeepLogin
        '
        Me.cb_isKeepLogin.AutoSize = True
        Me.cb_isKeepLogin.Location = New System.Drawing.Point(188, 92)
        Me.cb_isKeepLogin.Name = "cb_isKeepLogin"
        Me.cb_isKeepLogin.Size = New System.Drawing.Size(136, 16)
        Me.cb_isKeepLogin.TabIndex = 3
        Me.cb_isKeepLogin.Text = "ログイン状態を維持する"
        Me.cb_isKeepLogin.UseVisualStyleBackColor = True
        '
        'bt_login
        '
        Me.bt_login.Image = CType(resources.GetObject("bt_login.Image"), System.Drawing.Image)
        Me.bt_login.Location = New System.Drawing.Point(249, 114)
        Me.bt_login.Name = "bt_login"
        Me.bt_login.Size = New System.Drawing.Size(75, 35)
        Me.bt_login.TabIndex = 5
        Me.bt_login.Text = "ログイン"
        Me.bt_login.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bt_login.UseVisualStyleBackColor = True
        '
        'cb_isSaveLogin
        '
        Me.cb_isSaveLogin.AutoSize = True
        Me.cb_isSaveLogin.Location = New System.Drawing.Point(59, 92)
        Me.cb_isSaveLogin.Name = "cb_isSaveLogin"
        Me.cb_isSaveLogin.Size = New System.Drawing.Size(123, 16)
        Me.cb_isSaveLogin.TabIndex = 2
        Me.cb_isSaveLogin.Text = "ログインIDを保存する"
        Me.cb_isSaveLogin.UseVisualStyleBackColor = True
        '
        'bt_addNewUser
        '
        Me.bt_addNewUser.Image = CType(resources.GetObject("bt_addNewUser.Image"), System.Drawing.Image)
        Me.bt_addNewUser.Location = New System.Drawing.Point(12, 114)
        Me.bt_addNewUser.Name = "bt_addNewUser"
        Me.bt_addNewUser.Size = New System.Drawing.Size(96, 35)
        Me.bt_addNewUser.TabIndex = 4
        Me.bt_addNewUser.Text = "新規登録"
        Me.bt_addNewUser.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bt_addNewUser.UseVisualStyleBackColor = True
        '
        'f_login
        '
        Me.AcceptButton = Me.bt_login
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(333, 154)
        Me.Controls.Add(Me.bt_addNewUser)
        Me.Controls.Add(Me.cb_isSaveLogin)
        Me.Controls.Add(Me.bt_login)
        Me.Controls.Add(Me.cb_isKeepLogin)
        Me.Controls.Add(Me.tb_pass)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tb_mailAdrr)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "f_login"
        Me.ShowInTaskbar = False
        Me.Text = "AUTOFTPログイン"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tb_mailAdrr As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tb_pass As System.Windows.Forms.TextBox
    Friend WithEvents cb_isKeepLogin As System.Windows.Forms.CheckBox
    Friend WithEvents bt_login As System.Windows.Forms.Button
    Friend WithEvents cb_isSaveLogin As System.Windows.Forms.CheckBox
    Friend WithEvents bt_addNewUser As System.Windows.Forms.Button
End Class
