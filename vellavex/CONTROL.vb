' Builds a voice-selection grid and an audio-quality drop-down that a host form gets through the
' DGridView and CMBBox properties. The constructor only creates the two controls; Cre_DGridView
' must then be called with a MAIN object and two images, which adds the columns, one row per voice
' from four libraries, and marks the first row. An image column acts as a radio button:
' CHOISE_VOICE swaps the on and off images between the old and new row, and intROW remembers which
' row is on. Cell events then keep the choice, the check boxes and the device drop-downs in step
' with what the user clicks.
Imports System.Windows.Forms

''' <summary>
''' These values are written into each row's hidden LIDX cell so a row can be traced back to its
''' library.
''' </summary>
Public Enum enmLIB
    AQT = 7
    SAPI = 8
    SPC = 9
    AQT2 = 10
End Enum
''' <summary>
''' Column indices; they only hold while SET_DEVLIST adds its nine columns in exactly this order.
''' </summary>
Public Enum enmDGV
    CHEK = 0
    NAME = 1
    NIDX = 2
    HIRA = 3
    MIMI = 4
    DEVI = 5
    LIBR = 6
    LIDX = 7
    SAPI = 8
End Enum
Public Class CONTROL
    ''' <summary>
    ''' Raised only when the user enters column 0 or 1 of a row; setting ROWINDEX from code moves
    ''' the mark without raising it.
    ''' </summary>
    Public Event Voice_Change()

    Public ReadOnly Property DGridView() As System.Windows.Forms.DataGridView
        Get
            Return dgvVIC
        End Get
    End Property

    Public ReadOnly Property CMBBox() As System.Windows.Forms.ComboBox
        Get
            Return cmbQUA
        End Get
    End Property

	''' <summary>
	''' Index of the grid row whose voice is marked; this is a grid row, not the voice index stored
	''' in NIDX.
	''' </summary>
	Public Property ROWINDEX() As Integer
        Get
			Return intROW
        End Get
        Set(ByVal value As Integer)
            ' Setting the current row, or any value at or past the row count, is ignored; with 5
            ' rows, a value of 5 does nothing.
            If intROW = value Or dgvVIC.Rows.Count <= value Then Exit Property
            CHOISE_VOICE(intROW, value)
            intROW = value
			' Selection colours equal the normal colours, so the only visible sign of the choice
			' is the radio image.
			With dgvVIC.Rows(intROW)
				.Selected = True
				.Cells(enmDGV.CHEK).Selected = True
			End With
		End Set
    End Property

#Region "INTERNAL"

    Private WithEvents dgvVIC As System.Windows.Forms.DataGridView
    Private cmbQUA As ComboBox
    Private objMAIN As MAIN

    ''' <summary>
    ''' Starts at 0, matching the CHOISE_VOICE(0, 0) call in Cre_DGridView.
    ''' </summary>
    Private intROW As Int32

    ''' <summary>
    ''' Index 0 is the unselected image and 1 the selected one, as passed to Cre_DGridView.
    ''' </summary>
    Private imgRDO(1) As System.Drawing.Image
#End Region

    Public Sub New()
        Dim strQUA() As String
        Dim strWRK As String

        ' Entry 0 is automatic; the rest go by rate (8 to 48 kHz), then 8/16 bit, then
        ' mono/stereo, so index = 1 + rate*4 + bit*2 + channel, e.g. 22kHz 16Bit stereo is 1 + 4*4
        ' + 1*2 + 1 = 20, out of 37 entries.
        strQUA = New String() {"自動設定", _
                               "8kHz   8Bit   モノラル", _
                               "8kHz   8Bit   ステレオ", _
                               "8kHz   16Bit  モノラル", _
                               "8kHz   16Bit  ステレオ", _
                               "11kHz  8Bit   モノラル", _
                               "11kHz  8Bit   ステレオ", _
                               "11kHz  16Bit  モノラル", _
                               "11kHz  16Bit  ステレオ", _
                               "12kHz  8Bit   モノラル", _
                               "12kHz  8Bit   ステレオ", _
                               "12kHz  16Bit  モノラル", _
                               "12kHz  16Bit  ステレオ", _
                               "16kHz  8Bit   モノラル", _
                               "16kHz  8Bit   ステレオ", _
                               "16kHz  16Bit  モノラル", _
                               "16kHz  16Bit  ステレオ", _
                               "22kHz  8Bit   モノラル", _
                               "22kHz  8Bit   ステレオ", _
                               "22kHz  16Bit  モノラル", _
                               "22kHz  16Bit  ステレオ", _
                               "24kHz  8Bit   モノラル", _
                               "24kHz  8Bit   ステレオ", _
                               "24kHz  16Bit  モノラル", _
                               "24kHz  16Bit  ステレオ", _
                               "32kHz  8Bit   モノラル", _
                               "32kHz  8Bit   ステレオ", _
                               "32kHz  16Bit  モノラル", _
                               "32kHz  16Bit  ステレオ", _
                               "44kHz  8Bit   モノラル", _
                               "44kHz  8Bit   ステレオ", _
                               "44kHz  16Bit  モノラル", _
                               "44kHz  16Bit  ステレオ", _
                               "48kHz  8Bit   モノラル", _
                               "48kHz  8Bit   ステレオ", _
                               "48kHz  16Bit  モノラル", _
                               "48kHz  16Bit  ステレオ"}

        dgvVIC = New System.Windows.Forms.DataGridView
        With dgvVIC
            .Name = "dgv声"
            .Visible = True
            .Dock = DockStyle.Fill
            .RowHeadersVisible = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .ShowCellErrors = False
            .ShowRowErrors = False
            ' Hides the usual selection highlight so a selected row looks no different from the
            ' others.
            .DefaultCellStyle.SelectionBackColor = .DefaultCellStyle.BackColor
            .DefaultCellStyle.SelectionForeColor = .DefaultCellStyle.ForeColor
        End With

        cmbQUA = New System.Windows.Forms.ComboBox
        With cmbQUA
            .Name = "cmb音質"
            .Visible = True
            .Dock = DockStyle.Fill
            ' DropDownList keeps the user to the listed entries.
            .DropDownStyle = ComboBoxStyle.DropDownList
            For Each strWRK In strQUA
                .Items.Add(strWRK)
            Next
            .SelectedIndex = 0
        End With
    End Sub

    ''' <summary>
    ''' Must run once after New and before anything else uses the grid: SET_DEVLIST reads imgRDO and
    ''' objMAIN, which are only set here.
    ''' </summary>
    Public Sub Cre_DGridView(ByVal objSTKMAIN As MAIN, ByVal imgOF As System.Drawing.Image, ByVal imgON As System.Drawing.Image)

        objMAIN = objSTKMAIN
        imgRDO(0) = imgOF
        imgRDO(1) = imgON

		ADD_LIST(dgvVIC)

		' Marks row 0 as the chosen voice; intOLD equals intNEW, so only the on image is set.
		Call CHOISE_VOICE(0, 0)
	End Sub

    Private Sub ADD_LIST(ByVal dgvWRK As System.Windows.Forms.DataGridView)

        Call SET_DEVLIST(dgvWRK)

        ' The call order fixes the row order: AquesTalk rows first, then AquesTalk2, SAPI and
        ' Speech Platform.
        Call SET_DGVIEW(dgvWRK, "AquesTalk", enmLIB.AQT, False, objMAIN.VOICE_LIST_AQT())
        Call SET_DGVIEW(dgvWRK, "AquesTalk2", enmLIB.AQT2, False, objMAIN.VOICE_LIST_AQT2())
        Call SET_DGVIEW(dgvWRK, "SAPI", enmLIB.SAPI, True, objMAIN.VOICE_LIST_SAPI())
        Call SET_DGVIEW(dgvWRK, "Speech Platform", enmLIB.SPC, True, objMAIN.VOICE_LIST_SPEECH())

    End Sub

    Private Sub SET_DEVLIST(ByVal dgvWRK As System.Windows.Forms.DataGridView)
        Dim colCHK As System.Windows.Forms.DataGridViewCheckBoxColumn
        Dim colCMB As System.Windows.Forms.DataGridViewComboBoxColumn
        Dim colIMG As New System.Windows.Forms.DataGridViewImageColumn
        Dim colTXT As System.Windows.Forms.DataGridViewTextBoxColumn

        With colIMG
            .HeaderText = "選択"
            .Name = "選択"
            .Image = imgRDO(0)
            .Width = 40
            .Visible = True
            .ReadOnly = True
            dgvWRK.Columns.Add(colIMG)
        End With
        colTXT = New System.Windows.Forms.DataGridViewTextBoxColumn
        With colTXT
            .HeaderText = "声"
            .Name = "声"
            .Width = 334
            .Visible = True
            .ReadOnly = True
            dgvWRK.Columns.Add(colTXT)
        End With
        colTXT = New System.Windows.Forms.DataGridViewTextBoxColumn
        With colTXT
            .HeaderText = "声番号"
            .Name = "声番号"
            .Width = 100
            .Visible = False
            .ReadOnly = True
            dgvWRK.Columns.Add(colTXT)
        End With
        colCHK = New System.Windows.Forms.DataGridViewCheckBoxColumn
        With colCHK
            .HeaderText = "平仮名"
            .Name = "平仮名"
            .Width = 50
            .Visible = True
            .ToolTipText = "辞書に従い文章を平仮名に置き換えて読み上げる"
            .ReadOnly = False
            dgvWRK.Columns.Add(colCHK)
        End With
        colCHK = New System.Windows.Forms.DataGridViewCheckBoxColumn
        With colCHK
            .HeaderText = "抑揚/英語"
            .Name = "抑揚_英語"
            .Width = 70
            .Visible = True
            .ToolTipText = "抑揚をつける(AquesTalk・2用)/日本語の発音に近い英語で読み上げる（英語圏の話者用）"
            .ReadOnly = False
            dgvWRK.Columns.Add(colCHK)
        End With
        colCMB = New System.Windows.Forms.DataGridViewComboBoxColumn
        With colCMB
            Dim objDEVI As Object
            ' The first entry must match the text that SET_DGVIEW puts in each DEVI cell, because
            ' a combo box cell's value has to be one of the column's items.
            .Items.Add("標準")
            For Each objDEVI In objMAIN.DEVICE_LIST()
                .Items.Add(objDEVI)
            Next
            .HeaderText = "再生デバイス"
            .Name = "再生デバイス"
            .Width = 220
            .Visible = True
            .ReadOnly = False
            dgvWRK.Columns.Add(colCMB)
        End With
        colTXT = New System.Windows.Forms.DataGridViewTextBoxColumn
        With colTXT
            .HeaderText = "種類"
            .Name = "種類"
            .Width = 100
            .Visible = True
            .ReadOnly = True
            dgvWRK.Columns.Add(colTXT)
        End With
        colTXT = New System.Windows.Forms.DataGridViewTextBoxColumn
        With colTXT
            .HeaderText = "種類番号"
            .Name = "種類番号"
            .Width = 100
            .Visible = False
            .ReadOnly = True
            dgvWRK.Columns.Add(colTXT)
        End With
        colCHK = New System.Windows.Forms.DataGridViewCheckBoxColumn
        With colCHK
            .HeaderText = "SAPI&SPEECH"
            .Name = "SAPI_SPEECH"
            .Width = 100
            ' Hidden flag column that CellValueChanged reads to tell SAPI and Speech Platform rows
            ' apart from AquesTalk rows.
            .Visible = False
            .ReadOnly = True
            dgvWRK.Columns.Add(colCHK)
        End With
	End Sub

	Private Sub SET_DGVIEW(ByVal dgvWRK As System.Windows.Forms.DataGridView, _
							ByVal strLIB As String, _
							ByVal intLIB As enmLIB, _
							ByVal bolSAPI As Boolean, _
							ByVal colWRK As System.Collections.ArrayList)
        Dim intIDX As Int32
        ' NIDX starts again at 0 for each library; with 3 AquesTalk voices, the first AquesTalk2
        ' voice is grid row 3 but has NIDX 0, so LIDX and NIDX together name a voice.
        For intIDX = 0 To colWRK.Count - 1
            With dgvWRK
                .Rows.Add()
                With .Rows(.Rows.Count - 1)
                    .Cells(enmDGV.NAME).Value = colWRK.Item(intIDX)
                    .Cells(enmDGV.NIDX).Value = intIDX
                    ' Both check boxes start ticked for AquesTalk rows and clear for SAPI and
                    ' Speech Platform rows.
                    .Cells(enmDGV.HIRA).Value = Not bolSAPI
                    .Cells(enmDGV.MIMI).Value = Not bolSAPI
                    .Cells(enmDGV.DEVI).Value = "標準"
                    .Cells(enmDGV.LIBR).Value = strLIB
                    .Cells(enmDGV.LIDX).Value = intLIB
                    .Cells(enmDGV.SAPI).Value = bolSAPI
                End With
            End With
		Next
	End Sub

	''' <summary>
	''' 行が選択された
	''' </summary>
	Private Sub dgvVIC_RowPrePaint(ByVal sender As Object, _
								ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs) _
								Handles dgvVIC.RowPrePaint

    End Sub

	Private Sub dgvVIC_CellEnter(ByVal sender As Object, _
								ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
								Handles dgvVIC.CellEnter
		'コマンドボタンが無効なら抜ける
		If dgvVIC.Visible = False Then Exit Sub

        With dgvVIC.Columns(e.ColumnIndex)
            If TypeOf dgvVIC.Columns(e.ColumnIndex) Is DataGridViewComboBoxColumn Then
                ' Pressing F4 opens the drop-down as soon as its cell is entered, so the user
                ' needs one click instead of two.
                System.Windows.Forms.SendKeys.Send("{F4}")
                Exit Sub
            End If

            ' Only the radio image and the name columns choose a voice; entering a check box or a
            ' hidden column leaves the choice alone.
            If e.ColumnIndex >= 2 Then Exit Sub
        End With
		' The old row must be switched off before intROW is overwritten, because CHOISE_VOICE
		' needs both indices.
		Call CHOISE_VOICE(intROW, e.RowIndex)
		intROW = e.RowIndex
		RaiseEvent Voice_Change()
	End Sub

	Private Sub dgvVIC_CellValueChanged(ByVal sender As Object, _
										ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
										Handles dgvVIC.CellValueChanged
		'コマンドボタンが無効なら抜ける
		If dgvVIC.Visible = False Then Exit Sub
		'有効でないとき
		If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub

        With dgvVIC.Rows(e.RowIndex)

            ' On a SAPI or Speech Platform row, ticking the English column also ticks the hiragana
            ' column; unticking it leaves hiragana as it is.
            If (e.ColumnIndex = enmDGV.MIMI) AndAlso .Cells(enmDGV.SAPI).Value AndAlso .Cells(enmDGV.MIMI).Value Then
                .Cells(enmDGV.HIRA).Value = True
            End If

        End With


	End Sub

    Private Sub dgvVIC_CurrentCellDirtyStateChanged(ByVal sender As Object, _
                                                    ByVal e As System.EventArgs) _
                                                    Handles dgvVIC.CurrentCellDirtyStateChanged
        'コマンドボタンが無効なら抜ける
        If dgvVIC.Visible = False Then Exit Sub
        ' A check box otherwise commits only when the cell loses focus; committing at once makes
        ' CellValueChanged fire on each click, so the rule above is applied straight away.
        With dgvVIC.Rows(dgvVIC.CurrentCellAddress.Y).Cells(dgvVIC.CurrentCellAddress.X)
            If Not .ReadOnly And dgvVIC.IsCurrentCellDirty Then dgvVIC.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End With
    End Sub

    ''' <summary>
    ''' A negative index on either side changes nothing. The new row is switched on before the old
    ''' one is switched off, so when both indices are equal the row stays on.
    ''' </summary>
    Private Sub CHOISE_VOICE(ByVal intOLD As Integer, ByVal intNEW As Integer)
        'ラジオボタンイメージの変更
        If intOLD < 0 Or intNEW < 0 Then Exit Sub
        dgvVIC.Rows(intNEW).Cells(enmDGV.CHEK).Value = imgRDO(1)
        If intOLD = intNEW Then Exit Sub
        dgvVIC.Rows(intOLD).Cells(enmDGV.CHEK).Value = imgRDO(0)
    End Sub
End Class
