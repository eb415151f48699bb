<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_bookMark
    Inherits System.Windows.Forms.Form

    'Form1 がコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_bookMark))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.bt_addNewRim = New System.Windows.Forms.ToolStripButton()
        Me.bt_addNewLocal = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.bt_del = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ls_local = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ls_rim = New System.Windows.Forms.ListBox()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.bt_addNewLocal, Me.bt_addNewRim, Me.ToolStripSeparator1, Me.bt_del})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(568, 31)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'bt_addNewRim
        '
        Me.bt_addNewRim.Image = CType(resources.GetObject("bt_addNewRim.Image"), System.Drawing.Image)
        Me.bt_addNewRim.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_addNewRim.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_addNewRim.Name = "bt_addNewRim"
        Me.bt_addNewRim.Size = New System.Drawing.Size(113, 28)
        Me.bt_addNewRim.Text = "追加-リモート"
        '
        'bt_addNewLocal
        '
        Me.bt_addNewLocal.Image = CType(resources.GetObject("bt_addNewLocal.Image"), System.Drawing.Image)
        Me.bt_addNewLocal.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_addNewLocal.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_addNewLocal.Name = "bt_addNewLocal"
        Me.bt_addNewLocal.Size = New System.Drawing.Size(113, 28)
        Me.bt_addNewLocal.Text = "追加-ローカル"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'bt_del
        '
        Me.bt_del.Image = CType(resources.GetObject("bt_del.Image"), System.Drawing.Image)
        Me.bt_del.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bt_del.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bt_del.Name = "bt_del"
        Me.bt_del.Size = New System.Drawing.Size(60, 28)
        Me.bt_del.Text = "削除"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 31)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ls_local)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ls_rim)
        Me.SplitContainer1.Size = New System.Drawing.Size(568, 546)
        Me.SplitContainer1.SplitterDistance = 284
        Me.SplitContainer1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "ローカル"
        '
        'ls_local
        '
        Me.ls_local.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ls_local.FormattingEnabled = True
        Me.ls_local.ItemHeight = 12
        Me.ls_local.Location = New System.Drawing.Point(0, 14)
        Me.ls_local.Name = "ls_local"
        Me.ls_local.Size = New System.Drawing.Size(284, 532)
        Me.ls_local.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "リモート"
        '
        'ls_rim
        '
        Me.ls_rim.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ls_rim.FormattingEnabled = True
        Me.ls_rim.ItemHeight = 12
        Me.ls_rim.Location = New System.Drawing.Point(0, 14)
        Me.ls_rim.Name = "ls_rim"
        Me.ls_rim.Size = New System.Drawing.Size(280, 532)
        Me.ls_rim.TabIndex = 1
        '
        'f_bookMark
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(568, 577)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "f_bookMark"
        Me.Text = "ブックマーク管理"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ls_rim As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ls_local As System.Windows.Forms.ListBox
    Friend WithEvents bt_addNewRim As System.Windows.Forms.ToolStripButton
    Friend WithEvents bt_del As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bt_addNewLocal As System.Windows.Forms.ToolStripButton
End Class
