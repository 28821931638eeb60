<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm設定
    Inherits System.Windows.Forms.Form

    'このフォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします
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

    ' メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    ' 変更するには、Windows フォーム デザイナーを使用してください。  
    ' コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm設定))
        Me.btn閉じる = New System.Windows.Forms.Button()
        Me.lblW読音量 = New System.Windows.Forms.Label()
        Me.lblW読速度 = New System.Windows.Forms.Label()
        Me.lblW画面X = New System.Windows.Forms.Label()
        Me.lblW画面Y = New System.Windows.Forms.Label()
        Me.lblW画面LEFT = New System.Windows.Forms.Label()
        Me.lblW画面TOP = New System.Windows.Forms.Label()
        Me.imlIMG = New System.Windows.Forms.ImageList(Me.components)
        Me.lblW行 = New System.Windows.Forms.Label()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.scr制限 = New System.Windows.Forms.VScrollBar()
        Me.lbl制限 = New System.Windows.Forms.Label()
        Me.chk制限 = New System.Windows.Forms.CheckBox()
        Me.chkUNI = New System.Windows.Forms.CheckBox()
        Me.chkCLIP = New System.Windows.Forms.CheckBox()
        Me.chk句読点 = New System.Windows.Forms.CheckBox()
        Me.chkTTL = New System.Windows.Forms.CheckBox()
        Me.chkENT = New System.Windows.Forms.CheckBox()
        Me.chkFILE = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.btnFLE01 = New System.Windows.Forms.Button()
        Me.chk録音再生 = New System.Windows.Forms.CheckBox()
        Me.chk録音名 = New System.Windows.Forms.CheckBox()
        Me.lblWFLE01 = New System.Windows.Forms.Label()
        Me.chkPAS = New System.Windows.Forms.CheckBox()
        Me.Tab2 = New System.Windows.Forms.TabPage()
        Me.pnlQUA = New System.Windows.Forms.Panel()
        Me.pnlVIC = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Tab1 = New System.Windows.Forms.TabPage()
        Me.chkHIRA = New System.Windows.Forms.CheckBox()
        Me.chkFLAP = New System.Windows.Forms.CheckBox()
        Me.chkTOP = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbサイズ = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmb書式 = New System.Windows.Forms.ComboBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.chk複数 = New System.Windows.Forms.CheckBox()
        Me.chk単数 = New System.Windows.Forms.CheckBox()
        Me.chk大小 = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkMOV3 = New System.Windows.Forms.CheckBox()
        Me.chkMOV2 = New System.Windows.Forms.CheckBox()
        Me.lst正規 = New System.Windows.Forms.ListBox()
        Me.btn削除2 = New System.Windows.Forms.Button()
        Me.btn変更2 = New System.Windows.Forms.Button()
        Me.btn登録2 = New System.Windows.Forms.Button()
        Me.txt結果 = New System.Windows.Forms.TextBox()
        Me.txt対象 = New System.Windows.Forms.TextBox()
        Me.Tab0 = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkMOV1 = New System.Windows.Forms.CheckBox()
        Me.chkMOV0 = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lst単語 = New System.Windows.Forms.ListBox()
        Me.btn削除 = New System.Windows.Forms.Button()
        Me.btn変更 = New System.Windows.Forms.Button()
        Me.btn登録 = New System.Windows.Forms.Button()
        Me.chkWW = New System.Windows.Forms.CheckBox()
        Me.chk全半角 = New System.Windows.Forms.CheckBox()
        Me.txt単語 = New System.Windows.Forms.TextBox()
        Me.txt読み = New System.Windows.Forms.TextBox()
        Me.tab設定 = New System.Windows.Forms.TabControl()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Tab2.SuspendLayout()
        Me.Tab1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Tab0.SuspendLayout()
        Me.tab設定.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn閉じる
        '
        Me.btn閉じる.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn閉じる.Location = New System.Drawing.Point(473, 316)
        Me.btn閉じる.Name = "btn閉じる"
        Me.btn閉じる.Size = New System.Drawing.Size(88, 26)
        Me.btn閉じる.TabIndex = 1
        Me.btn閉じる.Text = "閉じる"
        Me.btn閉じる.UseVisualStyleBackColor = True
        '
        'lblW読音量
        '
        Me.lblW読音量.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblW読音量.AutoSize = True
        Me.lblW読音量.Location = New System.Drawing.Point(13, 308)
        Me.lblW読音量.Name = "lblW読音量"
        Me.lblW読音量.Size = New System.Drawing.Size(17, 12)
        Me.lblW読音量.TabIndex = 2
        Me.lblW読音量.Text = "50"
        Me.lblW読音量.Visible = False
        '
        'lblW読速度
        '
        Me.lblW読速度.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblW読速度.AutoSize = True
        Me.lblW読速度.Location = New System.Drawing.Point(36, 308)
        Me.lblW読速度.Name = "lblW読速度"
        Me.lblW読速度.Size = New System.Drawing.Size(23, 12)
        Me.lblW読速度.TabIndex = 3
        Me.lblW読速度.Text = "100"
        Me.lblW読速度.Visible = False
        '
        'lblW画面X
        '
        Me.lblW画面X.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblW画面X.AutoSize = True
        Me.lblW画面X.Location = New System.Drawing.Point(67, 308)
        Me.lblW画面X.Name = "lblW画面X"
        Me.lblW画面X.Size = New System.Drawing.Size(23, 12)
        Me.lblW画面X.TabIndex = 4
        Me.lblW画面X.Text = "420"
        Me.lblW画面X.Visible = False
        '
        'lblW画面Y
        '
        Me.lblW画面Y.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblW画面Y.AutoSize = True
        Me.lblW画面Y.Location = New System.Drawing.Point(96, 308)
        Me.lblW画面Y.Name = "lblW画面Y"
        Me.lblW画面Y.Size = New System.Drawing.Size(23, 12)
        Me.lblW画面Y.TabIndex = 5
        Me.lblW画面Y.Text = "290"
        Me.lblW画面Y.Visible = False
        '
        'lblW画面LEFT
        '
        Me.lblW画面LEFT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblW画面LEFT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblW画面LEFT.Location = New System.Drawing.Point(154, 308)
        Me.lblW画面LEFT.Name = "lblW画面LEFT"
        Me.lblW画面LEFT.Size = New System.Drawing.Size(23, 12)
        Me.lblW画面LEFT.TabIndex = 38
        Me.lblW画面LEFT.Text = "-1"
        Me.lblW画面LEFT.Visible = False
        '
        'lblW画面TOP
        '
        Me.lblW画面TOP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblW画面TOP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblW画面TOP.Location = New System.Drawing.Point(125, 307)
        Me.lblW画面TOP.Name = "lblW画面TOP"
        Me.lblW画面TOP.Size = New System.Drawing.Size(23, 12)
        Me.lblW画面TOP.TabIndex = 37
        Me.lblW画面TOP.Text = "-1"
        Me.lblW画面TOP.Visible = False
        '
        'imlIMG
        '
        Me.imlIMG.ImageStream = CType(resources.GetObject("imlIMG.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlIMG.TransparentColor = System.Drawing.Color.Transparent
        Me.imlIMG.Images.SetKeyName(0, "radio_off.bmp")
        Me.imlIMG.Images.SetKeyName(1, "radio_on.bmp")
        '
        'lblW行
        '
        Me.lblW行.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblW行.Location = New System.Drawing.Point(183, 308)
        Me.lblW行.Name = "lblW行"
        Me.lblW行.Size = New System.Drawing.Size(17, 12)
        Me.lblW行.TabIndex = 50
        Me.lblW行.Text = "0"
        Me.lblW行.Visible = False
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.HeaderText = "選択"
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        Me.DataGridViewImageColumn1.ReadOnly = True
        Me.DataGridViewImageColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewImageColumn1.Width = 40
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.scr制限)
        Me.TabPage2.Controls.Add(Me.lbl制限)
        Me.TabPage2.Controls.Add(Me.chk制限)
        Me.TabPage2.Controls.Add(Me.chkUNI)
        Me.TabPage2.Controls.Add(Me.chkCLIP)
        Me.TabPage2.Controls.Add(Me.chk句読点)
        Me.TabPage2.Controls.Add(Me.chkTTL)
        Me.TabPage2.Controls.Add(Me.chkENT)
        Me.TabPage2.Controls.Add(Me.chkFILE)
        Me.TabPage2.Location = New System.Drawing.Point(4, 21)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(554, 262)
        Me.TabPage2.TabIndex = 5
        Me.TabPage2.Text = "その他"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'scr制限
        '
        Me.scr制限.Location = New System.Drawing.Point(303, 187)
        Me.scr制限.Maximum = 909
        Me.scr制限.Minimum = 10
        Me.scr制限.Name = "scr制限"
        Me.scr制限.Size = New System.Drawing.Size(11, 16)
        Me.scr制限.SmallChange = 10
        Me.scr制限.TabIndex = 47
        Me.scr制限.Value = 610
        '
        'lbl制限
        '
        Me.lbl制限.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl制限.Location = New System.Drawing.Point(274, 187)
        Me.lbl制限.Name = "lbl制限"
        Me.lbl制限.Size = New System.Drawing.Size(29, 16)
        Me.lbl制限.TabIndex = 46
        Me.lbl制限.Text = "300"
        Me.lbl制限.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chk制限
        '
        Me.chk制限.AutoSize = True
        Me.chk制限.Location = New System.Drawing.Point(172, 188)
        Me.chk制限.Name = "chk制限"
        Me.chk制限.Size = New System.Drawing.Size(72, 16)
        Me.chk制限.TabIndex = 45
        Me.chk制限.Text = "長文制限"
        Me.chk制限.UseVisualStyleBackColor = True
        '
        'chkUNI
        '
        Me.chkUNI.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkUNI.AutoSize = True
        Me.chkUNI.Location = New System.Drawing.Point(172, 166)
        Me.chkUNI.Name = "chkUNI"
        Me.chkUNI.Size = New System.Drawing.Size(150, 16)
        Me.chkUNI.TabIndex = 17
        Me.chkUNI.Text = "設定にUnicodeを使用する"
        Me.chkUNI.UseVisualStyleBackColor = True
        '
        'chkCLIP
        '
        Me.chkCLIP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkCLIP.AutoSize = True
        Me.chkCLIP.Location = New System.Drawing.Point(172, 144)
        Me.chkCLIP.Name = "chkCLIP"
        Me.chkCLIP.Size = New System.Drawing.Size(147, 16)
        Me.chkCLIP.TabIndex = 16
        Me.chkCLIP.Text = "クリップボードを読み上げる"
        Me.chkCLIP.UseVisualStyleBackColor = True
        '
        'chk句読点
        '
        Me.chk句読点.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chk句読点.AutoSize = True
        Me.chk句読点.Checked = True
        Me.chk句読点.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk句読点.Location = New System.Drawing.Point(172, 78)
        Me.chk句読点.Name = "chk句読点"
        Me.chk句読点.Size = New System.Drawing.Size(164, 16)
        Me.chk句読点.TabIndex = 14
        Me.chk句読点.Text = "長文に自動で句読点をつける"
        Me.chk句読点.UseVisualStyleBackColor = True
        '
        'chkTTL
        '
        Me.chkTTL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkTTL.AutoSize = True
        Me.chkTTL.Location = New System.Drawing.Point(172, 122)
        Me.chkTTL.Name = "chkTTL"
        Me.chkTTL.Size = New System.Drawing.Size(170, 16)
        Me.chkTTL.TabIndex = 12
        Me.chkTTL.Text = "読み上げ内容をタイトルに表示"
        Me.chkTTL.UseVisualStyleBackColor = True
        '
        'chkENT
        '
        Me.chkENT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkENT.AutoSize = True
        Me.chkENT.Location = New System.Drawing.Point(172, 100)
        Me.chkENT.Name = "chkENT"
        Me.chkENT.Size = New System.Drawing.Size(131, 16)
        Me.chkENT.TabIndex = 11
        Me.chkENT.Text = "ENTERで再生＆クリア"
        Me.chkENT.UseVisualStyleBackColor = True
        '
        'chkFILE
        '
        Me.chkFILE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkFILE.AutoSize = True
        Me.chkFILE.Checked = True
        Me.chkFILE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFILE.Location = New System.Drawing.Point(172, 56)
        Me.chkFILE.Name = "chkFILE"
        Me.chkFILE.Size = New System.Drawing.Size(227, 16)
        Me.chkFILE.TabIndex = 10
        Me.chkFILE.Text = "引数をファイル名／オプションとして処理する"
        Me.chkFILE.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label66)
        Me.TabPage3.Controls.Add(Me.btnFLE01)
        Me.TabPage3.Controls.Add(Me.chk録音再生)
        Me.TabPage3.Controls.Add(Me.chk録音名)
        Me.TabPage3.Controls.Add(Me.lblWFLE01)
        Me.TabPage3.Controls.Add(Me.chkPAS)
        Me.TabPage3.Location = New System.Drawing.Point(4, 21)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(554, 262)
        Me.TabPage3.TabIndex = 6
        Me.TabPage3.Text = "録音"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(116, 163)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(41, 12)
        Me.Label66.TabIndex = 114
        Me.Label66.Text = "録音先"
        '
        'btnFLE01
        '
        Me.btnFLE01.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFLE01.Location = New System.Drawing.Point(444, 184)
        Me.btnFLE01.Name = "btnFLE01"
        Me.btnFLE01.Size = New System.Drawing.Size(19, 19)
        Me.btnFLE01.TabIndex = 113
        Me.btnFLE01.Text = "..."
        Me.btnFLE01.UseVisualStyleBackColor = True
        '
        'chk録音再生
        '
        Me.chk録音再生.AutoSize = True
        Me.chk録音再生.Checked = True
        Me.chk録音再生.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk録音再生.Location = New System.Drawing.Point(118, 124)
        Me.chk録音再生.Name = "chk録音再生"
        Me.chk録音再生.Size = New System.Drawing.Size(160, 16)
        Me.chk録音再生.TabIndex = 21
        Me.chk録音再生.Text = "録音開始時に自動再生する"
        Me.chk録音再生.UseVisualStyleBackColor = True
        '
        'chk録音名
        '
        Me.chk録音名.AutoSize = True
        Me.chk録音名.Location = New System.Drawing.Point(118, 90)
        Me.chk録音名.Name = "chk録音名"
        Me.chk録音名.Size = New System.Drawing.Size(273, 16)
        Me.chk録音名.TabIndex = 20
        Me.chk録音名.Text = "録音時に自動でファイル名をつける（引数指定を除く）"
        Me.chk録音名.UseVisualStyleBackColor = True
        '
        'lblWFLE01
        '
        Me.lblWFLE01.BackColor = System.Drawing.Color.Transparent
        Me.lblWFLE01.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblWFLE01.Location = New System.Drawing.Point(118, 184)
        Me.lblWFLE01.Name = "lblWFLE01"
        Me.lblWFLE01.Size = New System.Drawing.Size(320, 19)
        Me.lblWFLE01.TabIndex = 111
        Me.lblWFLE01.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkPAS
        '
        Me.chkPAS.AutoSize = True
        Me.chkPAS.Location = New System.Drawing.Point(118, 56)
        Me.chkPAS.Name = "chkPAS"
        Me.chkPAS.Size = New System.Drawing.Size(167, 16)
        Me.chkPAS.TabIndex = 19
        Me.chkPAS.Text = "録音時は読み上げを省略する"
        Me.chkPAS.UseVisualStyleBackColor = True
        '
        'Tab2
        '
        Me.Tab2.Controls.Add(Me.pnlQUA)
        Me.Tab2.Controls.Add(Me.pnlVIC)
        Me.Tab2.Controls.Add(Me.Label9)
        Me.Tab2.Location = New System.Drawing.Point(4, 21)
        Me.Tab2.Name = "Tab2"
        Me.Tab2.Size = New System.Drawing.Size(554, 262)
        Me.Tab2.TabIndex = 2
        Me.Tab2.Text = "声質"
        Me.Tab2.UseVisualStyleBackColor = True
        '
        'pnlQUA
        '
        Me.pnlQUA.Location = New System.Drawing.Point(393, 7)
        Me.pnlQUA.Name = "pnlQUA"
        Me.pnlQUA.Size = New System.Drawing.Size(154, 20)
        Me.pnlQUA.TabIndex = 45
        '
        'pnlVIC
        '
        Me.pnlVIC.Location = New System.Drawing.Point(2, 35)
        Me.pnlVIC.Name = "pnlVIC"
        Me.pnlVIC.Size = New System.Drawing.Size(545, 224)
        Me.pnlVIC.TabIndex = 16
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(227, 12)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(160, 12)
        Me.Label9.TabIndex = 44
        Me.Label9.Text = "音質 （SAPI/Speech Platform）"
        '
        'Tab1
        '
        Me.Tab1.Controls.Add(Me.chkHIRA)
        Me.Tab1.Controls.Add(Me.chkFLAP)
        Me.Tab1.Controls.Add(Me.chkTOP)
        Me.Tab1.Controls.Add(Me.Label5)
        Me.Tab1.Controls.Add(Me.cmbサイズ)
        Me.Tab1.Controls.Add(Me.Label4)
        Me.Tab1.Controls.Add(Me.cmb書式)
        Me.Tab1.Location = New System.Drawing.Point(4, 21)
        Me.Tab1.Name = "Tab1"
        Me.Tab1.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab1.Size = New System.Drawing.Size(554, 262)
        Me.Tab1.TabIndex = 1
        Me.Tab1.Text = "表示"
        Me.Tab1.UseVisualStyleBackColor = True
        '
        'chkHIRA
        '
        Me.chkHIRA.AutoSize = True
        Me.chkHIRA.Location = New System.Drawing.Point(118, 166)
        Me.chkHIRA.Name = "chkHIRA"
        Me.chkHIRA.Size = New System.Drawing.Size(86, 16)
        Me.chkHIRA.TabIndex = 7
        Me.chkHIRA.Text = "ひらがな表示"
        Me.chkHIRA.UseVisualStyleBackColor = True
        '
        'chkFLAP
        '
        Me.chkFLAP.AutoSize = True
        Me.chkFLAP.Location = New System.Drawing.Point(118, 104)
        Me.chkFLAP.Name = "chkFLAP"
        Me.chkFLAP.Size = New System.Drawing.Size(133, 16)
        Me.chkFLAP.TabIndex = 6
        Me.chkFLAP.Text = "文章を右端で折り返す"
        Me.chkFLAP.UseVisualStyleBackColor = True
        '
        'chkTOP
        '
        Me.chkTOP.AutoSize = True
        Me.chkTOP.Location = New System.Drawing.Point(118, 135)
        Me.chkTOP.Name = "chkTOP"
        Me.chkTOP.Size = New System.Drawing.Size(72, 16)
        Me.chkTOP.TabIndex = 4
        Me.chkTOP.Text = "前面表示"
        Me.chkTOP.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(360, 53)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(34, 12)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "サイズ"
        '
        'cmbサイズ
        '
        Me.cmbサイズ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbサイズ.FormattingEnabled = True
        Me.cmbサイズ.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "24"})
        Me.cmbサイズ.Location = New System.Drawing.Point(362, 68)
        Me.cmbサイズ.Name = "cmbサイズ"
        Me.cmbサイズ.Size = New System.Drawing.Size(57, 20)
        Me.cmbサイズ.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(116, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 12)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "フォント名"
        '
        'cmb書式
        '
        Me.cmb書式.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb書式.FormattingEnabled = True
        Me.cmb書式.Items.AddRange(New Object() {"ＭＳ Ｐゴシック", "ＭＳ Ｐ明朝", "ＭＳ ゴシック", "ＭＳ 明朝"})
        Me.cmb書式.Location = New System.Drawing.Point(118, 68)
        Me.cmb書式.Name = "cmb書式"
        Me.cmb書式.Size = New System.Drawing.Size(224, 20)
        Me.cmb書式.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chk複数)
        Me.TabPage1.Controls.Add(Me.chk単数)
        Me.TabPage1.Controls.Add(Me.chk大小)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.chkMOV3)
        Me.TabPage1.Controls.Add(Me.chkMOV2)
        Me.TabPage1.Controls.Add(Me.lst正規)
        Me.TabPage1.Controls.Add(Me.btn削除2)
        Me.TabPage1.Controls.Add(Me.btn変更2)
        Me.TabPage1.Controls.Add(Me.btn登録2)
        Me.TabPage1.Controls.Add(Me.txt結果)
        Me.TabPage1.Controls.Add(Me.txt対象)
        Me.TabPage1.Location = New System.Drawing.Point(4, 21)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(554, 262)
        Me.TabPage1.TabIndex = 4
        Me.TabPage1.Text = "正規表現"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'chk複数
        '
        Me.chk複数.AutoSize = True
        Me.chk複数.Location = New System.Drawing.Point(9, 154)
        Me.chk複数.Name = "chk複数"
        Me.chk複数.Size = New System.Drawing.Size(67, 16)
        Me.chk複数.TabIndex = 31
        Me.chk複数.Text = "Multiline"
        Me.chk複数.UseVisualStyleBackColor = True
        '
        'chk単数
        '
        Me.chk単数.AutoSize = True
        Me.chk単数.Location = New System.Drawing.Point(9, 132)
        Me.chk単数.Name = "chk単数"
        Me.chk単数.Size = New System.Drawing.Size(73, 16)
        Me.chk単数.TabIndex = 30
        Me.chk単数.Text = "Singleline"
        Me.chk単数.UseVisualStyleBackColor = True
        '
        'chk大小
        '
        Me.chk大小.AutoSize = True
        Me.chk大小.Location = New System.Drawing.Point(9, 110)
        Me.chk大小.Name = "chk大小"
        Me.chk大小.Size = New System.Drawing.Size(81, 16)
        Me.chk大小.TabIndex = 29
        Me.chk大小.Text = "IgnoreCase"
        Me.chk大小.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 57)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 12)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "変換結果"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(7, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(113, 12)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "変換対象（正規表現）"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(284, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(76, 12)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "登録済み一覧"
        '
        'chkMOV3
        '
        Me.chkMOV3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMOV3.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkMOV3.Image = CType(resources.GetObject("chkMOV3.Image"), System.Drawing.Image)
        Me.chkMOV3.Location = New System.Drawing.Point(515, 5)
        Me.chkMOV3.Name = "chkMOV3"
        Me.chkMOV3.Size = New System.Drawing.Size(29, 15)
        Me.chkMOV3.TabIndex = 26
        Me.chkMOV3.UseVisualStyleBackColor = True
        '
        'chkMOV2
        '
        Me.chkMOV2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMOV2.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkMOV2.Image = CType(resources.GetObject("chkMOV2.Image"), System.Drawing.Image)
        Me.chkMOV2.Location = New System.Drawing.Point(484, 5)
        Me.chkMOV2.Name = "chkMOV2"
        Me.chkMOV2.Size = New System.Drawing.Size(29, 15)
        Me.chkMOV2.TabIndex = 25
        Me.chkMOV2.UseVisualStyleBackColor = True
        '
        'lst正規
        '
        Me.lst正規.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst正規.FormattingEnabled = True
        Me.lst正規.ItemHeight = 12
        Me.lst正規.Location = New System.Drawing.Point(286, 25)
        Me.lst正規.Name = "lst正規"
        Me.lst正規.Size = New System.Drawing.Size(258, 184)
        Me.lst正規.TabIndex = 23
        '
        'btn削除2
        '
        Me.btn削除2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn削除2.Location = New System.Drawing.Point(468, 224)
        Me.btn削除2.Name = "btn削除2"
        Me.btn削除2.Size = New System.Drawing.Size(76, 25)
        Me.btn削除2.TabIndex = 22
        Me.btn削除2.Text = "削除"
        Me.btn削除2.UseVisualStyleBackColor = True
        '
        'btn変更2
        '
        Me.btn変更2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn変更2.Location = New System.Drawing.Point(239, 224)
        Me.btn変更2.Name = "btn変更2"
        Me.btn変更2.Size = New System.Drawing.Size(76, 25)
        Me.btn変更2.TabIndex = 21
        Me.btn変更2.Text = "変更"
        Me.btn変更2.UseVisualStyleBackColor = True
        '
        'btn登録2
        '
        Me.btn登録2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn登録2.Location = New System.Drawing.Point(9, 224)
        Me.btn登録2.Name = "btn登録2"
        Me.btn登録2.Size = New System.Drawing.Size(76, 25)
        Me.btn登録2.TabIndex = 20
        Me.btn登録2.Text = "登録"
        Me.btn登録2.UseVisualStyleBackColor = True
        '
        'txt結果
        '
        Me.txt結果.Location = New System.Drawing.Point(9, 72)
        Me.txt結果.Name = "txt結果"
        Me.txt結果.Size = New System.Drawing.Size(260, 19)
        Me.txt結果.TabIndex = 19
        '
        'txt対象
        '
        Me.txt対象.Location = New System.Drawing.Point(9, 25)
        Me.txt対象.Name = "txt対象"
        Me.txt対象.Size = New System.Drawing.Size(260, 19)
        Me.txt対象.TabIndex = 18
        '
        'Tab0
        '
        Me.Tab0.Controls.Add(Me.Label3)
        Me.Tab0.Controls.Add(Me.Label2)
        Me.Tab0.Controls.Add(Me.chkMOV1)
        Me.Tab0.Controls.Add(Me.chkMOV0)
        Me.Tab0.Controls.Add(Me.Label1)
        Me.Tab0.Controls.Add(Me.lst単語)
        Me.Tab0.Controls.Add(Me.btn削除)
        Me.Tab0.Controls.Add(Me.btn変更)
        Me.Tab0.Controls.Add(Me.btn登録)
        Me.Tab0.Controls.Add(Me.chkWW)
        Me.Tab0.Controls.Add(Me.chk全半角)
        Me.Tab0.Controls.Add(Me.txt単語)
        Me.Tab0.Controls.Add(Me.txt読み)
        Me.Tab0.Location = New System.Drawing.Point(4, 21)
        Me.Tab0.Name = "Tab0"
        Me.Tab0.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab0.Size = New System.Drawing.Size(554, 262)
        Me.Tab0.TabIndex = 0
        Me.Tab0.Text = "読み上げ"
        Me.Tab0.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 57)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "単語"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 12)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "よみがな"
        '
        'chkMOV1
        '
        Me.chkMOV1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMOV1.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkMOV1.Image = CType(resources.GetObject("chkMOV1.Image"), System.Drawing.Image)
        Me.chkMOV1.Location = New System.Drawing.Point(515, 5)
        Me.chkMOV1.Name = "chkMOV1"
        Me.chkMOV1.Size = New System.Drawing.Size(29, 15)
        Me.chkMOV1.TabIndex = 15
        Me.chkMOV1.UseVisualStyleBackColor = True
        '
        'chkMOV0
        '
        Me.chkMOV0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMOV0.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkMOV0.Image = CType(resources.GetObject("chkMOV0.Image"), System.Drawing.Image)
        Me.chkMOV0.Location = New System.Drawing.Point(484, 5)
        Me.chkMOV0.Name = "chkMOV0"
        Me.chkMOV0.Size = New System.Drawing.Size(29, 15)
        Me.chkMOV0.TabIndex = 14
        Me.chkMOV0.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(284, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 12)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "登録済み一覧"
        '
        'lst単語
        '
        Me.lst単語.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst単語.FormattingEnabled = True
        Me.lst単語.ItemHeight = 12
        Me.lst単語.Location = New System.Drawing.Point(286, 25)
        Me.lst単語.Name = "lst単語"
        Me.lst単語.Size = New System.Drawing.Size(258, 184)
        Me.lst単語.TabIndex = 8
        '
        'btn削除
        '
        Me.btn削除.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn削除.Location = New System.Drawing.Point(468, 224)
        Me.btn削除.Name = "btn削除"
        Me.btn削除.Size = New System.Drawing.Size(76, 25)
        Me.btn削除.TabIndex = 7
        Me.btn削除.Text = "削除"
        Me.btn削除.UseVisualStyleBackColor = True
        '
        'btn変更
        '
        Me.btn変更.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn変更.Location = New System.Drawing.Point(239, 224)
        Me.btn変更.Name = "btn変更"
        Me.btn変更.Size = New System.Drawing.Size(76, 25)
        Me.btn変更.TabIndex = 6
        Me.btn変更.Text = "変更"
        Me.btn変更.UseVisualStyleBackColor = True
        '
        'btn登録
        '
        Me.btn登録.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn登録.Location = New System.Drawing.Point(9, 224)
        Me.btn登録.Name = "btn登録"
        Me.btn登録.Size = New System.Drawing.Size(76, 25)
        Me.btn登録.TabIndex = 5
        Me.btn登録.Text = "登録"
        Me.btn登録.UseVisualStyleBackColor = True
        '
        'chkWW
        '
        Me.chkWW.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkWW.AutoSize = True
        Me.chkWW.Location = New System.Drawing.Point(9, 264)
        Me.chkWW.Name = "chkWW"
        Me.chkWW.Size = New System.Drawing.Size(96, 16)
        Me.chkWW.TabIndex = 3
        Me.chkWW.Text = "連続w→ﾜﾗﾜﾗ"
        Me.chkWW.UseVisualStyleBackColor = True
        '
        'chk全半角
        '
        Me.chk全半角.AutoSize = True
        Me.chk全半角.Location = New System.Drawing.Point(9, 110)
        Me.chk全半角.Name = "chk全半角"
        Me.chk全半角.Size = New System.Drawing.Size(99, 16)
        Me.chk全半角.TabIndex = 2
        Me.chk全半角.Text = "全/半角を区別"
        Me.chk全半角.UseVisualStyleBackColor = True
        '
        'txt単語
        '
        Me.txt単語.Location = New System.Drawing.Point(9, 72)
        Me.txt単語.Name = "txt単語"
        Me.txt単語.Size = New System.Drawing.Size(260, 19)
        Me.txt単語.TabIndex = 1
        '
        'txt読み
        '
        Me.txt読み.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txt読み.Location = New System.Drawing.Point(9, 25)
        Me.txt読み.Name = "txt読み"
        Me.txt読み.Size = New System.Drawing.Size(260, 19)
        Me.txt読み.TabIndex = 0
        '
        'tab設定
        '
        Me.tab設定.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tab設定.Controls.Add(Me.Tab0)
        Me.tab設定.Controls.Add(Me.TabPage1)
        Me.tab設定.Controls.Add(Me.Tab1)
        Me.tab設定.Controls.Add(Me.Tab2)
        Me.tab設定.Controls.Add(Me.TabPage3)
        Me.tab設定.Controls.Add(Me.TabPage2)
        Me.tab設定.Location = New System.Drawing.Point(3, 3)
        Me.tab設定.Name = "tab設定"
        Me.tab設定.SelectedIndex = 0
        Me.tab設定.Size = New System.Drawing.Size(562, 287)
        Me.tab設定.TabIndex = 0
        '
        'frm設定
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(566, 350)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblW行)
        Me.Controls.Add(Me.lblW画面LEFT)
        Me.Controls.Add(Me.lblW画面TOP)
        Me.Controls.Add(Me.lblW画面Y)
        Me.Controls.Add(Me.lblW画面X)
        Me.Controls.Add(Me.lblW読速度)
        Me.Controls.Add(Me.lblW読音量)
        Me.Controls.Add(Me.btn閉じる)
        Me.Controls.Add(Me.tab設定)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(417, 326)
        Me.Name = "frm設定"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "設定"
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.Tab2.ResumeLayout(False)
        Me.Tab2.PerformLayout()
        Me.Tab1.ResumeLayout(False)
        Me.Tab1.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Tab0.ResumeLayout(False)
        Me.Tab0.PerformLayout()
        Me.tab設定.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn閉じる As System.Windows.Forms.Button
    Friend WithEvents lblW読音量 As System.Windows.Forms.Label
    Friend WithEvents lblW読速度 As System.Windows.Forms.Label
    Friend WithEvents lblW画面X As System.Windows.Forms.Label
    Friend WithEvents lblW画面Y As System.Windows.Forms.Label
    Friend WithEvents lblW画面LEFT As System.Windows.Forms.Label
    Friend WithEvents lblW画面TOP As System.Windows.Forms.Label
    Friend WithEvents imlIMG As System.Windows.Forms.ImageList
    Friend WithEvents lblW行 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewImageColumn1 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents scr制限 As System.Windows.Forms.VScrollBar
    Friend WithEvents lbl制限 As System.Windows.Forms.Label
    Friend WithEvents chk制限 As System.Windows.Forms.CheckBox
    Friend WithEvents chkUNI As System.Windows.Forms.CheckBox
    Friend WithEvents chkCLIP As System.Windows.Forms.CheckBox
    Friend WithEvents chk句読点 As System.Windows.Forms.CheckBox
    Friend WithEvents chkTTL As System.Windows.Forms.CheckBox
    Friend WithEvents chkENT As System.Windows.Forms.CheckBox
    Friend WithEvents chkFILE As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents chk録音再生 As System.Windows.Forms.CheckBox
    Friend WithEvents chk録音名 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPAS As System.Windows.Forms.CheckBox
    Friend WithEvents Tab2 As System.Windows.Forms.TabPage
    Friend WithEvents pnlQUA As System.Windows.Forms.Panel
    Friend WithEvents pnlVIC As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Tab1 As System.Windows.Forms.TabPage
    Friend WithEvents chkHIRA As System.Windows.Forms.CheckBox
    Friend WithEvents chkFLAP As System.Windows.Forms.CheckBox
    Friend WithEvents chkTOP As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbサイズ As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmb書式 As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents chk複数 As System.Windows.Forms.CheckBox
    Friend WithEvents chk単数 As System.Windows.Forms.CheckBox
    Friend WithEvents chk大小 As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkMOV3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMOV2 As System.Windows.Forms.CheckBox
    Friend WithEvents lst正規 As System.Windows.Forms.ListBox
    Friend WithEvents btn削除2 As System.Windows.Forms.Button
    Friend WithEvents btn変更2 As System.Windows.Forms.Button
    Friend WithEvents btn登録2 As System.Windows.Forms.Button
    Friend WithEvents txt結果 As System.Windows.Forms.TextBox
    Friend WithEvents txt対象 As System.Windows.Forms.TextBox
    Friend WithEvents Tab0 As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkMOV1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMOV0 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lst単語 As System.Windows.Forms.ListBox
    Friend WithEvents btn削除 As System.Windows.Forms.Button
    Friend WithEvents btn変更 As System.Windows.Forms.Button
    Friend WithEvents btn登録 As System.Windows.Forms.Button
    Friend WithEvents chkWW As System.Windows.Forms.CheckBox
    Friend WithEvents chk全半角 As System.Windows.Forms.CheckBox
    Friend WithEvents txt単語 As System.Windows.Forms.TextBox
    Friend WithEvents txt読み As System.Windows.Forms.TextBox
    Friend WithEvents tab設定 As System.Windows.Forms.TabControl
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents btnFLE01 As Button
    Friend WithEvents lblWFLE01 As System.Windows.Forms.Label
End Class
