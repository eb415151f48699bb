<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_udMsgbox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_udMsgbox))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bt_yes = New System.Windows.Forms.Button()
        Me.bt_no = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(223, 60)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "最新版が利用可能です。更新しますか？ " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "更新後再起動します。（ソフトウエアのみ）" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "後でヘルプメニューから更新することもで" & _
    "きます。"
        '
        'bt_yes
        '
        Me.bt_yes.Location = New System.Drawing.Point(14, 84)
        Me.bt_yes.Name = "bt_yes"
        Me.bt_yes.Size = New System.Drawing.Size(75, 35)
        Me.bt_yes.TabIndex = 1
        Me.bt_yes.Text = "YES"
        Me.bt_yes.UseVisualStyleBackColor = True
        '
        'bt_no
        '
        Me.bt_no.Location = New System.Drawing.Point(157, 84)
        Me.bt_no.Name = "bt_no"
        Me.bt_no.Size = New System.Drawing.Size(75, 35)
        Me.bt_no.TabIndex = 2
        Me.bt_no.Text = "NO"
        Me.bt_no.UseVisualStyleBackColor = True
        '
        'f_udMsgbox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(244, 131)
        Me.Controls.Add(Me.bt_no)
        Me.Controls.Add(Me.bt_yes)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "f_udMsgbox"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "autoFTP Client アップデート確認"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bt_yes As System.Windows.Forms.Button
    Friend WithEvents bt_no As System.Windows.Forms.Button
End Class
