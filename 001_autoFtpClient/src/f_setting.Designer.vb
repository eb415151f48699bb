<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_setting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_setting))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tb_setting = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cb_dispAdr = New System.Windows.Forms.CheckBox()
        Me.bt_cancel = New System.Windows.Forms.Button()
        Me.bt_ok = New System.Windows.Forms.Button()
        Me.cb_keepWarkDir = New System.Windows.Forms.CheckBox()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tb_setting.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tb_setting)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.bt_cancel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.bt_ok)
        Me.SplitContainer1.Size = New System.Drawing.Size(454, 191)
        Me.SplitContainer1.SplitterDistance = 135
        Me.SplitContainer1.TabIndex = 1
        '
        'tb_setting
        '
        Me.tb_setting.Controls.Add(Me.TabPage1)
        Me.tb_setting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tb_setting.Location = New System.Drawing.Point(0, 0)
        Me.tb_setting.Name = "tb_setting"
        Me.tb_setting.SelectedIndex = 0
        Me.tb_setting.Size = New System.Drawing.Size(454, 135)
        Me.tb_setting.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cb_keepWarkDir)
        Me.TabPage1.Controls.Add(Me.cb_dispAdr)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(446, 109)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "一般"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'cb_dispAdr
        '
        Me.cb_dispAdr.AutoSize = True
        Me.cb_dispAdr.Checked = True
        Me.cb_dispAdr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_dispAdr.Location = New System.Drawing.Point(38, 18)
        Me.cb_dispAdr.Name = "cb_dispAdr"
        Me.cb_dispAdr.Size = New System.Drawing.Size(100, 16)
        Me.cb_dispAdr.TabIndex = 0
        Me.cb_dispAdr.Text = "広告を表示する"
        Me.cb_dispAdr.UseVisualStyleBackColor = True
        '
        'bt_cancel
        '
        Me.bt_cancel.Image = CType(resources.GetObject("bt_cancel.Image"), System.Drawing.Image)
        Me.bt_cancel.Location = New System.Drawing.Point(256, 5)
        Me.bt_cancel.Name = "bt_cancel"
        Me.bt_cancel.Size = New System.Drawing.Size(90, 35)
        Me.bt_cancel.TabIndex = 0
        Me.bt_cancel.Text = "キャンセル"
        Me.bt_cancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bt_cancel.UseVisualStyleBackColor = True
        '
        'bt_ok
        '
        Me.bt_ok.Image = CType(resources.GetObject("bt_ok.Image"), System.Drawing.Image)
        Me.bt_ok.Location = New System.Drawing.Point(352, 5)
        Me.bt_ok.Name = "bt_ok"
        Me.bt_ok.Size = New System.Drawing.Size(90, 35)
        Me.bt_ok.TabIndex = 0
        Me.bt_ok.Text = "OK"
        Me.bt_ok.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bt_ok.UseVisualStyleBackColor = True
        '
        'cb_keepWarkDir
        '
        Me.cb_keepWarkDir.AutoSize = True
        Me.cb_keepWarkDir.Checked = True
        Me.cb_keepWarkDir.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_keepWarkDir.Location = New System.Drawing.Point(38, 49)
        Me.cb_keepWarkDir.Name = "cb_keepWarkDir"
        Me.cb_keepWarkDir.Size = New System.Drawing.Size(173, 16)
        Me.cb_keepWarkDir.TabIndex = 1
        Me.cb_keepWarkDir.Text = "最終作業ディレクトリを記憶する"
        Me.cb_keepWarkDir.UseVisualStyleBackColor = True
        '
        'f_setting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(454, 191)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "f_setting"
        Me.ShowInTaskbar = False
        Me.Text = "環境設定"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tb_setting.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tb_setting As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents cb_dispAdr As System.Windows.Forms.CheckBox
    Friend WithEvents bt_cancel As System.Windows.Forms.Button
    Friend WithEvents bt_ok As System.Windows.Forms.Button
    Friend WithEvents cb_keepWarkDir As System.Windows.Forms.CheckBox
End Class
