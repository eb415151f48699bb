<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_aboutBox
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.la_product = New System.Windows.Forms.Label()
        Me.la_version = New System.Windows.Forms.Label()
        Me.bt_ok = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'la_product
        '
        Me.la_product.AutoSize = True
        Me.la_product.Location = New System.Drawing.Point(20, 20)
        Me.la_product.Name = "la_product"
        Me.la_product.TabIndex = 0
        '
        'la_version
        '
        Me.la_version.AutoSize = True
        Me.la_version.Location = New System.Drawing.Point(20, 45)
        Me.la_version.Name = "la_version"
        Me.la_version.TabIndex = 1
        '
        'bt_ok
        '
        Me.bt_ok.Location = New System.Drawing.Point(180, 80)
        Me.bt_ok.Name = "bt_ok"
        Me.bt_ok.Size = New System.Drawing.Size(90, 30)
        Me.bt_ok.TabIndex = 2
        Me.bt_ok.Text = "OK"
        Me.bt_ok.UseVisualStyleBackColor = True
        '
        'f_aboutBox
        '
        Me.AcceptButton = Me.bt_ok
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(290, 125)
        Me.Controls.Add(Me.la_product)
        Me.Controls.Add(Me.la_version)
        Me.Controls.Add(Me.bt_ok)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "f_aboutBox"
        Me.ShowInTaskbar = False
        Me.Text = "AUTOFTP CLIENTについて"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents la_product As System.Windows.Forms.Label
    Friend WithEvents la_version As System.Windows.Forms.Label
    Friend WithEvents bt_ok As System.Windows.Forms.Button
End Class
