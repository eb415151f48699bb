<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_errDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_errDialog))
        Me.tb_msg = New System.Windows.Forms.TextBox()
        Me.bt_send = New System.Windows.Forms.Button()
        Me.bt_nonSend = New System.Windows.Forms.Button()
        Me.la_errTex = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'tb_msg
        '
        Me.tb_msg.Location = New System.Drawing.Point(12, 162)
        Me.tb_msg.Multiline = True
        Me.tb_msg.Name = "tb_msg"
        Me.tb_msg.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tb_msg.Size = New System.Drawing.Size(644, 150)
        Me.tb_msg.TabIndex = 0
        Me.tb_msg.Text = "ご迷惑をお掛けして申し訳ありません。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ここに不具合発生時の状況等、記入して頂けると迅速な不具合の修正" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "が可能になりますので、お忙し" & _
            "い中、大変恐縮ですが、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ご協力よろしくお願い致します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ご連" & _
            "絡先をご記入頂きますと、不具合の原因を特定してご連絡させて頂きます。"
        '
        'bt_send
        '
        Me.bt_send.Location = New System.Drawing.Point(581, 318)
        Me.bt_send.Name = "bt_send"
        Me.bt_send.Size = New System.Drawing.Size(75, 23)
        Me.bt_send.TabIndex = 1
        Me.bt_send.Text = "送信する"
        Me.bt_send.UseVisualStyleBackColor = True
        '
        'bt_nonSend
        '
        Me.bt_nonSend.Location = New System.Drawing.Point(500, 318)
        Me.bt_nonSend.Name = "bt_nonSend"
        Me.bt_nonSend.Size = New System.Drawing.Size(75, 23)
        Me.bt_nonSend.TabIndex = 2
        Me.bt_nonSend.Text = "送信しない"
        Me.bt_nonSend.UseVisualStyleBackColor = True
        '
        'la_errTex
        '
        Me.la_errTex.AutoSize = True
        Me.la_errTex.Location = New System.Drawing.Point(12, 9)
        Me.la_errTex.Name = "la_errTex"
        Me.la_errTex.Size = New System.Drawing.Size(38, 12)
        Me.la_errTex.TabIndex = 3
        Me.la_errTex.Text = "Label1"
        '
        'f_errDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(668, 353)
        Me.Controls.Add(Me.la_errTex)
        Me.Controls.Add(Me.bt_nonSend)
        Me.Controls.Add(Me.bt_send)
        Me.Controls.Add(Me.tb_msg)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "f_errDialog"
        Me.Text = "予期しないエラーの発生"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tb_msg As System.Windows.Forms.TextBox
    Friend WithEvents bt_send As System.Windows.Forms.Button
    Friend WithEvents bt_nonSend As System.Windows.Forms.Button
    Friend WithEvents la_errTex As System.Windows.Forms.Label
End Class
