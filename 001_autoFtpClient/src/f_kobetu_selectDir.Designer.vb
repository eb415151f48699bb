<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_kobetu_selectDir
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_kobetu_selectDir))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.bt_update = New System.Windows.Forms.Button()
        Me.bt_cancel = New System.Windows.Forms.Button()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.bt_update)
        Me.SplitContainer1.Panel2.Controls.Add(Me.bt_cancel)
        Me.SplitContainer1.Size = New System.Drawing.Size(440, 461)
        Me.SplitContainer1.SplitterDistance = 409
        Me.SplitContainer1.TabIndex = 0
        '
        'bt_update
        '
        Me.bt_update.Image = CType(resources.GetObject("bt_update.Image"), System.Drawing.Image)
        Me.bt_update.Location = New System.Drawing.Point(359, 6)
        Me.bt_update.Name = "bt_update"
        Me.bt_update.Size = New System.Drawing.Size(75, 35)
        Me.bt_update.TabIndex = 13
        Me.bt_update.TabStop = False
        Me.bt_update.Text = "選択"
        Me.bt_update.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bt_update.UseVisualStyleBackColor = True
        '
        'bt_cancel
        '
        Me.bt_cancel.Image = CType(resources.GetObject("bt_cancel.Image"), System.Drawing.Image)
        Me.bt_cancel.Location = New System.Drawing.Point(278, 6)
        Me.bt_cancel.Name = "bt_cancel"
        Me.bt_cancel.Size = New System.Drawing.Size(75, 35)
        Me.bt_cancel.TabIndex = 12
        Me.bt_cancel.TabStop = False
        Me.bt_cancel.Text = "中止"
        Me.bt_cancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bt_cancel.UseVisualStyleBackColor = True
        '
        'f_kobetu_selectDir
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 461)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "f_kobetu_selectDir"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "リモートディレクトリの選択"
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents bt_update As System.Windows.Forms.Button
    Friend WithEvents bt_cancel As System.Windows.Forms.Button
End Class
