<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmメイン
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmメイン))
        Me.txt内容 = New System.Windows.Forms.TextBox
        Me.trk音量 = New System.Windows.Forms.TrackBar
        Me.trk速度 = New System.Windows.Forms.TrackBar
        Me.timCMD = New System.Windows.Forms.Timer(Me.components)
        Me.chk消去 = New System.Windows.Forms.CheckBox
        Me.chk録音 = New System.Windows.Forms.CheckBox
        Me.chk次行 = New System.Windows.Forms.CheckBox
        Me.chk前行 = New System.Windows.Forms.CheckBox
        Me.chk中止 = New System.Windows.Forms.CheckBox
        Me.chk停止 = New System.Windows.Forms.CheckBox
        Me.chk再生 = New System.Windows.Forms.CheckBox
        Me.pic速度 = New System.Windows.Forms.PictureBox
        Me.pic音量 = New System.Windows.Forms.PictureBox
        Me.mnuSTK = New System.Windows.Forms.MenuStrip
        Me.ファイルFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tsm開く = New System.Windows.Forms.ToolStripMenuItem
        Me.tsm保存 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsm終了 = New System.Windows.Forms.ToolStripMenuItem
        Me.オプションOToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tsm設定 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsm反復 = New System.Windows.Forms.ToolStripMenuItem
        Me.ヘルプHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tsm目次 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsm情報 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsm声 = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.trk音量, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trk速度, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic速度, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic音量, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuSTK.SuspendLayout()
        Me.SuspendLayout()
        '
        'txt内容
        '
        Me.txt内容.AllowDrop = True
        Me.txt内容.Location = New System.Drawing.Point(0, 25)
        Me.txt内容.Multiline = True
        Me.txt内容.Name = "txt内容"
        Me.txt内容.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txt内容.Size = New System.Drawing.Size(437, 200)
        Me.txt内容.TabIndex = 0
        Me.txt内容.WordWrap = False
        '
        'trk音量
        '
        Me.trk音量.AutoSize = False
        Me.trk音量.Location = New System.Drawing.Point(246, 230)
        Me.trk音量.Maximum = 100
        Me.trk音量.Name = "trk音量"
        Me.trk音量.Size = New System.Drawing.Size(76, 20)
        Me.trk音量.TabIndex = 9
        Me.trk音量.TickStyle = System.Windows.Forms.TickStyle.None
        Me.trk音量.Value = 50
        '
        'trk速度
        '
        Me.trk速度.AutoSize = False
        Me.trk速度.Location = New System.Drawing.Point(352, 230)
        Me.trk速度.Maximum = 200
        Me.trk速度.Minimum = 1
        Me.trk速度.Name = "trk速度"
        Me.trk速度.Size = New System.Drawing.Size(85, 20)
        Me.trk速度.TabIndex = 11
        Me.trk速度.TickStyle = System.Windows.Forms.TickStyle.None
        Me.trk速度.Value = 100
        '
        'timCMD
        '
        Me.timCMD.Interval = 300
        '
        'chk消去
        '
        Me.chk消去.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk消去.Image = CType(resources.GetObject("chk消去.Image"), System.Drawing.Image)
        Me.chk消去.Location = New System.Drawing.Point(160, 231)
        Me.chk消去.Name = "chk消去"
        Me.chk消去.Size = New System.Drawing.Size(29, 18)
        Me.chk消去.TabIndex = 19
        Me.chk消去.UseVisualStyleBackColor = True
        '
        'chk録音
        '
        Me.chk録音.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk録音.Image = CType(resources.GetObject("chk録音.Image"), System.Drawing.Image)
        Me.chk録音.Location = New System.Drawing.Point(189, 231)
        Me.chk録音.Name = "chk録音"
        Me.chk録音.Size = New System.Drawing.Size(29, 18)
        Me.chk録音.TabIndex = 18
        Me.chk録音.UseVisualStyleBackColor = True
        '
        'chk次行
        '
        Me.chk次行.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk次行.Image = CType(resources.GetObject("chk次行.Image"), System.Drawing.Image)
        Me.chk次行.Location = New System.Drawing.Point(125, 231)
        Me.chk次行.Name = "chk次行"
        Me.chk次行.Size = New System.Drawing.Size(29, 18)
        Me.chk次行.TabIndex = 17
        Me.chk次行.UseVisualStyleBackColor = True
        '
        'chk前行
        '
        Me.chk前行.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk前行.Image = CType(resources.GetObject("chk前行.Image"), System.Drawing.Image)
        Me.chk前行.Location = New System.Drawing.Point(97, 231)
        Me.chk前行.Name = "chk前行"
        Me.chk前行.Size = New System.Drawing.Size(29, 18)
        Me.chk前行.TabIndex = 16
        Me.chk前行.UseVisualStyleBackColor = True
        '
        'chk中止
        '
        Me.chk中止.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk中止.Image = CType(resources.GetObject("chk中止.Image"), System.Drawing.Image)
        Me.chk中止.Location = New System.Drawing.Point(62, 231)
        Me.chk中止.Name = "chk中止"
        Me.chk中止.Size = New System.Drawing.Size(29, 18)
        Me.chk中止.TabIndex = 15
        Me.chk中止.UseVisualStyleBackColor = True
        '
        'chk停止
        '
        Me.chk停止.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk停止.Image = CType(resources.GetObject("chk停止.Image"), System.Drawing.Image)
        Me.chk停止.Location = New System.Drawing.Point(33, 231)
        Me.chk停止.Name = "chk停止"
        Me.chk停止.Size = New System.Drawing.Size(29, 18)
        Me.chk停止.TabIndex = 14
        Me.chk停止.UseVisualStyleBackColor = True
        '
        'chk再生
        '
        Me.chk再生.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk再生.Image = CType(resources.GetObject("chk再生.Image"), System.Drawing.Image)
        Me.chk再生.Location = New System.Drawing.Point(4, 231)
        Me.chk再生.Name = "chk再生"
        Me.chk再生.Size = New System.Drawing.Size(29, 18)
        Me.chk再生.TabIndex = 13
        Me.chk再生.UseVisualStyleBackColor = True
        '
        'pic速度
        '
        Me.pic速度.Image = CType(resources.GetObject("pic速度.Image"), System.Drawing.Image)
        Me.pic速度.Location = New System.Drawing.Point(324, 233)
        Me.pic速度.Name = "pic速度"
        Me.pic速度.Size = New System.Drawing.Size(22, 16)
        Me.pic速度.TabIndex = 10
        Me.pic速度.TabStop = False
        '
        'pic音量
        '
        Me.pic音量.Image = CType(resources.GetObject("pic音量.Image"), System.Drawing.Image)
        Me.pic音量.Location = New System.Drawing.Point(224, 233)
        Me.pic音量.Name = "pic音量"
        Me.pic音量.Size = New System.Drawing.Size(22, 16)
        Me.pic音量.TabIndex = 12
        Me.pic音量.TabStop = False
        '
        'mnuSTK
        '
        Me.mnuSTK.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイルFToolStripMenuItem, Me.tsm声, Me.オプションOToolStripMenuItem, Me.ヘルプHToolStripMenuItem})
        Me.mnuSTK.Location = New System.Drawing.Point(0, 0)
        Me.mnuSTK.Name = "mnuSTK"
        Me.mnuSTK.Size = New System.Drawing.Size(438, 24)
        Me.mnuSTK.TabIndex = 20
        Me.mnuSTK.Text = "MenuStrip1"
        '
        'ファイルFToolStripMenuItem
        '
        Me.ファイルFToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsm開く, Me.tsm保存, Me.ToolStripSeparator1, Me.tsm終了})
        Me.ファイルFToolStripMenuItem.Name = "ファイルFToolStripMenuItem"
        Me.ファイルFToolStripMenuItem.Size = New System.Drawing.Size(66, 20)
        Me.ファイルFToolStripMenuItem.Text = "ファイル(&F)"
        '
        'tsm開く
        '
        Me.tsm開く.Name = "tsm開く"
        Me.tsm開く.Size = New System.Drawing.Size(154, 22)
        Me.tsm開く.Text = "テキストを開く(&O)"
        '
        'tsm保存
        '
        Me.tsm保存.Name = "tsm保存"
        Me.tsm保存.Size = New System.Drawing.Size(154, 22)
        Me.tsm保存.Text = "テキストに保存(&S)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(151, 6)
        '
        'tsm終了
        '
        Me.tsm終了.Name = "tsm終了"
        Me.tsm終了.Size = New System.Drawing.Size(154, 22)
        Me.tsm終了.Text = "終了(&X)"
        '
        'オプションOToolStripMenuItem
        '
        Me.オプションOToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsm設定, Me.tsm反復})
        Me.オプションOToolStripMenuItem.Name = "オプションOToolStripMenuItem"
        Me.オプションOToolStripMenuItem.Size = New System.Drawing.Size(76, 20)
        Me.オプションOToolStripMenuItem.Text = "オプション(&O)"
        '
        'tsm設定
        '
        Me.tsm設定.Name = "tsm設定"
        Me.tsm設定.Size = New System.Drawing.Size(152, 22)
        Me.tsm設定.Text = "環境設定(&S)"
        '
        'tsm反復
        '
        Me.tsm反復.Name = "tsm反復"
        Me.tsm反復.Size = New System.Drawing.Size(152, 22)
        Me.tsm反復.Text = "リピート再生"
        '
        'ヘルプHToolStripMenuItem
        '
        Me.ヘルプHToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsm目次, Me.tsm情報})
        Me.ヘルプHToolStripMenuItem.Name = "ヘルプHToolStripMenuItem"
        Me.ヘルプHToolStripMenuItem.Size = New System.Drawing.Size(62, 20)
        Me.ヘルプHToolStripMenuItem.Text = "ヘルプ(&H)"
        '
        'tsm目次
        '
        Me.tsm目次.Name = "tsm目次"
        Me.tsm目次.Size = New System.Drawing.Size(155, 22)
        Me.tsm目次.Text = "目次(&C)"
        '
        'tsm情報
        '
        Me.tsm情報.Name = "tsm情報"
        Me.tsm情報.Size = New System.Drawing.Size(155, 22)
        Me.tsm情報.Text = "バージョン情報(&A)"
        '
        'tsm声
        '
        Me.tsm声.Name = "tsm声"
        Me.tsm声.Size = New System.Drawing.Size(45, 20)
        Me.tsm声.Text = "声(&V)"
        '
        'frmメイン
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(438, 256)
        Me.Controls.Add(Me.chk消去)
        Me.Controls.Add(Me.chk録音)
        Me.Controls.Add(Me.chk次行)
        Me.Controls.Add(Me.chk前行)
        Me.Controls.Add(Me.chk中止)
        Me.Controls.Add(Me.chk停止)
        Me.Controls.Add(Me.chk再生)
        Me.Controls.Add(Me.trk速度)
        Me.Controls.Add(Me.pic速度)
        Me.Controls.Add(Me.trk音量)
        Me.Controls.Add(Me.txt内容)
        Me.Controls.Add(Me.pic音量)
        Me.Controls.Add(Me.mnuSTK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.mnuSTK
        Me.MinimumSize = New System.Drawing.Size(200, 100)
        Me.Name = "frmメイン"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SofTalk"
        CType(Me.trk音量, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trk速度, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic速度, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic音量, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuSTK.ResumeLayout(False)
        Me.mnuSTK.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt内容 As System.Windows.Forms.TextBox
    Friend WithEvents pic速度 As System.Windows.Forms.PictureBox
    Friend WithEvents trk速度 As System.Windows.Forms.TrackBar
    Friend WithEvents pic音量 As System.Windows.Forms.PictureBox
    Friend WithEvents trk音量 As System.Windows.Forms.TrackBar
    Friend WithEvents chk再生 As System.Windows.Forms.CheckBox
    Friend WithEvents chk停止 As System.Windows.Forms.CheckBox
    Friend WithEvents chk中止 As System.Windows.Forms.CheckBox
    Friend WithEvents chk前行 As System.Windows.Forms.CheckBox
    Friend WithEvents chk次行 As System.Windows.Forms.CheckBox
    Friend WithEvents chk録音 As System.Windows.Forms.CheckBox
    Friend WithEvents timCMD As System.Windows.Forms.Timer
    Friend WithEvents chk消去 As System.Windows.Forms.CheckBox
    Friend WithEvents mnuSTK As System.Windows.Forms.MenuStrip
    Friend WithEvents ファイルFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsm開く As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsm保存 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsm終了 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents オプションOToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsm設定 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ヘルプHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsm目次 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsm情報 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsm反復 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsm声 As System.Windows.Forms.ToolStripMenuItem

End Class
