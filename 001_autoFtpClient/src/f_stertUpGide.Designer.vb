<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_stertUpGide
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_stertUpGide))
        Me.wb_startUpGide = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'wb_startUpGide
        '
        Me.wb_startUpGide.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wb_startUpGide.IsWebBrowserContextMenuEnabled = False
        Me.wb_startUpGide.Location = New System.Drawing.Point(0, 0)
        Me.wb_startUpGide.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wb_startUpGide.Name = "wb_startUpGide"
        Me.wb_startUpGide.ScrollBarsEnabled = False
        Me.wb_startUpGide.Size = New System.Drawing.Size(994, 172)
        Me.wb_startUpGide.TabIndex = 0
        '
        'f_stertUpGide
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(994, 172)
        Me.Controls.Add(Me.wb_startUpGide)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "f_stertUpGide"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "スタートアップガイド"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wb_startUpGide As System.Windows.Forms.WebBrowser
End Class
