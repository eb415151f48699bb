<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_scheFrotWindow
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
        Me.dg_scheList = New System.Windows.Forms.DataGridView()
        Me.スケジュールコード = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.実行日時 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.有効フラグ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.スケジュール名 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bt_editSche = New System.Windows.Forms.LinkLabel()
        Me.bt_delSche = New System.Windows.Forms.LinkLabel()
        Me.bt_close = New System.Windows.Forms.LinkLabel()
        Me.bt_addSche = New System.Windows.Forms.LinkLabel()
        CType(Me.dg_scheList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dg_scheList
        '
        Me.dg_scheList.AllowUserToAddRows = False
        Me.dg_scheList.AllowUserToDeleteRows = False
        Me.dg_scheList.AllowUserToResizeColumns = False
        Me.dg_scheList.AllowUserToResizeRows = False
        Me.dg_scheList.BackgroundColor = System.Drawing.Color.White
        Me.dg_scheList.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dg_scheList.ColumnHeadersVisible = False
        Me.dg_scheList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.スケジュールコード, Me.実行日時, Me.有効フラグ, Me.スケジュール名})
        Me.dg_scheList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_scheList.Location = New System.Drawing.Point(0, 0)
        Me.dg_scheList.MultiSelect = False
        Me.dg_scheList.Name = "dg_scheList"
        Me.dg_scheList.ReadOnly = True
        Me.dg_scheList.RowHeadersVisible = False
        Me.dg_scheList.RowTemplate.Height = 21
        Me.dg_scheList.ShowRowErrors = False
        Me.dg_scheList.Size = New System.Drawing.Size(380, 179)
        Me.dg_scheList.TabIndex = 0
        '
        'スケジュールコード
        '
        Me.スケジュールコード.HeaderText = "スケジュールコード"
        Me.スケジュールコード.Name = "スケジュールコード"
        Me.スケジュールコード.ReadOnly = True
        Me.スケジュールコード.Visible = False
        '
        '実行日時
        '
        Me.実行日時.HeaderText = "実行日時"
        Me.実行日時.Name = "実行日時"
        Me.実行日時.ReadOnly = True
        Me.実行日時.Visible = False
        '
        '有効フラグ
        '
        Me.有効フラグ.HeaderText = "有効フラグ"
        Me.有効フラグ.Name = "有効フラグ"
        Me.有効フラグ.ReadOnly = True
        Me.有効フラグ.Visible = False
        '
        'スケジュール名
        '
        Me.スケジュール名.HeaderText = "スケジュール名"
        Me.スケジュール名.Name = "スケジュール名"
        Me.スケジュール名.ReadOnly = True
        Me.スケジュール名.Width = 350
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "スケジュールコード"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Visible = False
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "スケジュール名"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Width = 257
        '
        'bt_editSche
        '
        Me.bt_editSche.AutoSize = True
        Me.bt_editSche.BackColor = System.Drawing.Color.Transparent
        Me.bt_editSche.Location = New System.Drawing.Point(284, 158)
        Me.bt_editSche.Name = "bt_editSche"
        Me.bt_editSche.Size = New System.Drawing.Size(29, 12)
        Me.bt_editSche.TabIndex = 1
        Me.bt_editSche.TabStop = True
        Me.bt_editSche.Text = "編集"
        '
        'bt_delSche
        '
        Me.bt_delSche.AutoSize = True
        Me.bt_delSche.BackColor = System.Drawing.Color.Transparent
        Me.bt_delSche.Location = New System.Drawing.Point(339, 158)
        Me.bt_delSche.Name = "bt_delSche"
        Me.bt_delSche.Size = New System.Drawing.Size(29, 12)
        Me.bt_delSche.TabIndex = 1
        Me.bt_delSche.TabStop = True
        Me.bt_delSche.Text = "削除"
        '
        'bt_close
        '
        Me.bt_close.AutoSize = True
        Me.bt_close.BackColor = System.Drawing.Color.Transparent
        Me.bt_close.Location = New System.Drawing.Point(339, 9)
        Me.bt_close.Name = "bt_close"
        Me.bt_close.Size = New System.Drawing.Size(35, 12)
        Me.bt_close.TabIndex = 2
        Me.bt_close.TabStop = True
        Me.bt_close.Text = "閉じる"
        '
        'bt_addSche
        '
        Me.bt_addSche.AutoSize = True
        Me.bt_addSche.BackColor = System.Drawing.Color.Transparent
        Me.bt_addSche.Location = New System.Drawing.Point(229, 158)
        Me.bt_addSche.Name = "bt_addSche"
        Me.bt_addSche.Size = New System.Drawing.Size(29, 12)
        Me.bt_addSche.TabIndex = 3
        Me.bt_addSche.TabStop = True
        Me.bt_addSche.Text = "追加"
        '
        'f_scheFrotWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(380, 179)
        Me.Controls.Add(Me.bt_addSche)
        Me.Controls.Add(Me.bt_close)
        Me.Controls.Add(Me.bt_delSche)
        Me.Controls.Add(Me.bt_editSche)
        Me.Controls.Add(Me.dg_scheList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "f_scheFrotWindow"
        Me.Opacity = 0.8R
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "f_scheFrotWindow"
        CType(Me.dg_scheList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dg_scheList As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents bt_editSche As System.Windows.Forms.LinkLabel
    Friend WithEvents bt_delSche As System.Windows.Forms.LinkLabel
    Friend WithEvents bt_close As System.Windows.Forms.LinkLabel
    Friend WithEvents bt_addSche As System.Windows.Forms.LinkLabel
    Friend WithEvents スケジュールコード As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 実行日時 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 有効フラグ As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents スケジュール名 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
