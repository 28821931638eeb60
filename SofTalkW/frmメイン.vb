' Reads text aloud through the MAIN engine. Text comes from the text box, an opened or dropped
' file, the clipboard, or command-line and console input. 再生 splits the text into lines and hands
' them to MAIN one at a time, re-reading voice, format and replacement settings from frm設定 before
' each line. The play, pause, cancel, previous, next, record and clear checkboxes hold the
' playback state, and their CheckedChanged handlers call MAIN; hotkeys in WndProc, the timer and
' keyboard shortcuts drive the same checkboxes. Load creates objCMD, objMAIN, objHOT, tolTIP and
' colCLIP, which the other handlers use. Closing sets bol終了 so the speaking loop stops, then saves
' the settings and releases the objects.
Imports vellavex


Public Class frmメイン
    ''' <summary>
    ''' Also acts as a marker that Load has run: until it is created, the CMD setter buffers text in
    ''' strCMDW instead of passing it on.
    ''' </summary>
    Private objCMD As clsCOMMAND
    Private objMAIN As MAIN
    Private objHOT As clsHOTKEY

    Private tolTIP As ToolTip
    ''' <summary>
    ''' Queue of copied texts waiting to be read; the timer always takes item 0, so texts are read
    ''' in the order they were copied.
    ''' </summary>
    Private colCLIP As ArrayList

    ''' <summary>
    ''' Command text held until objCMD exists; Load fills it from console input if it is still
    ''' empty, then applies it through CMD.
    ''' </summary>
    Private strCMDW As String = ""
    ''' <summary>
    ''' Last clipboard text seen, so one copy is queued only once until the clipboard content
    ''' changes.
    ''' </summary>
    Private strCLIP As String = ""
    ''' <summary>
    ''' Last recording path, used as the starting location of the next WAVE save dialog.
    ''' </summary>
    Private str保存 As String = ""

    Private bolCTRL, bolCALL As Boolean
    ''' <summary>
    ''' bol終了 is set when the form starts closing and makes 再生 return at its next check; bolEND asks
    ''' the play handler to close the form once playback ends.
    ''' </summary>
    Private bol終了, bolEND As Boolean

    ''' <summary>
    ''' STK MAIN
    ''' </summary>
    Public ReadOnly Property STKMAIN() As MAIN
        Get
            Return objMAIN
        End Get
    End Property

    ''' <summary>
    ''' コマンドラインコメントプロパティ
    ''' </summary>
    Public WriteOnly Property CMD() As String
        Set(ByVal value As String)
            ' Select Case True takes the first true case: an empty value is ignored, a value
            ' arriving before Load is buffered, and otherwise it goes straight to objCMD.
            Select Case True
                Case value = ""
                Case objCMD Is Nothing
                    strCMDW = value
                Case Else
                    objCMD.COMMAND = value
            End Select
        End Set
    End Property

#Region "フォームイベント"

    ''' <summary>
    ''' キー イベント
    ''' </summary>
    Private Sub frmメイン_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyValue
            Case Keys.F1
                tsm目次_Click(Nothing, Nothing)
        End Select
    End Sub


    ''' <summary>
    ''' リサイズ
    ''' </summary>
    Private Sub frmメイン_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        '最小化時は無視
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        '位置を調整
        txt内容.Width = Me.Width - 10
        ' サイズ keeps the old height when the computed one is zero or negative, so a very small
        ' window never gives the text box a non-positive size.
        txt内容.Height = サイズ(txt内容.Height, Me.Height - chk再生.Height - txt内容.Top - 50)
        chk消去.Top = txt内容.Height + txt内容.Top + 10
        chk再生.Top = chk消去.Top
        chk停止.Top = chk消去.Top
        chk前行.Top = chk消去.Top
        chk次行.Top = chk消去.Top
        chk中止.Top = chk消去.Top
        chk録音.Top = chk消去.Top
        pic音量.Top = chk消去.Top + 2
        trk音量.Top = chk消去.Top - 1
        ' Each bar gets half of the space right of the volume icon, less 60; for example Width 600
        ' and icon Left 100 give (600-100-60)/2 = 220.
        trk音量.Width = サイズ(trk音量.Width, (Me.Width - pic音量.Left - 60) / 2)

        pic速度.Top = pic音量.Top
        pic速度.Left = trk音量.Left + trk音量.Width + 5
        trk速度.Top = trk音量.Top
        trk速度.Left = pic速度.Left + 20
        trk速度.Width = trk音量.Width
    End Sub

    ''' <summary>
    ''' Returns arg2 only when it is positive, otherwise falls back to arg1.
    ''' </summary>
    Private Function サイズ(ByVal arg1 As Integer, ByVal arg2 As Integer) As Integer
        If arg2 > 0 Then Return arg2
        Return arg1
    End Function

    ''' <summary>
    ''' スクロール 読音量
    ''' </summary>
    Private Sub trk音量_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trk音量.Scroll
        ' Also called with Nothing arguments from 音量設定, so the tooltip and MAIN are resynced after
        ' a programmatic change.
        tolTIP.SetToolTip(trk音量, trk音量.Value)
        objMAIN.VOLUME = trk音量.Value
    End Sub

    ''' <summary>
    ''' スクロール 読速度
    ''' </summary>
    Private Sub trk速度_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trk速度.Scroll
        ' Same pattern as the volume bar: the tooltip shows the number and MAIN receives it at
        ' once.
        tolTIP.SetToolTip(trk速度, trk速度.Value)
        objMAIN.SPEED = trk速度.Value
    End Sub

    ''' <summary>
    ''' テキストを開く
    ''' </summary>
    Private Sub テキストを開く()
        'ファイル名
        Dim strフィルタ As String, strファイル名 As String
        ' If the dialog is cancelled or the read fails, the method exits and the text box is left
        ' unchanged.
        Dim strTEXT As String

        '変数初期化
        strファイル名 = ""
        strTEXT = ""

        'フィルター設定
        strフィルタ = "テキスト ファイル|*.txt;*.log|すべてのファイル|*.*"

        'ダイアログ表示
        If Not FILE_DLG(strフィルタ, (True), strファイル名, "") Then Exit Sub

        'テキスト読込
        If Not テキスト読込(strファイル名, strTEXT, "Shift_JIS") Then Exit Sub

        '文字列を表示
        txt内容.Text = strTEXT
    End Sub
    ''' <summary>
    ''' テキストに保存
    ''' </summary>
    Private Sub テキストに保存()
        'ファイル名
        Dim strフィルタ As String, strファイル名 As String
        ' The text box content is captured first; a cancelled dialog or a failed write leaves
        ' nothing else changed.
        Dim strTEXT As String

        '変数初期化
        strファイル名 = ""
        strTEXT = ""

        '文字列を保存
        strTEXT = txt内容.Text

        'フィルター設定
        strフィルタ = "テキスト ファイル|*.txt;*.log|すべてのファイル|*.*"

        'ダイアログ表示
        If Not FILE_DLG(strフィルタ, (False), strファイル名, "") Then Exit Sub

        'テキスト保存
        If Not テキスト書込((strファイル名), (strTEXT), "Shift_JIS") Then Exit Sub

    End Sub
#End Region

#Region "コントロールイベント"
    ''' <summary>
    ''' 再生チェック
    ''' </summary>
    Private Sub chk再生_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk再生.CheckedChanged
        ' Disables itself while checked so playback cannot be started twice; when 再生 unchecks it,
        ' this handler runs again and re-enables it.
        chk再生.Enabled = Not chk再生.Checked
        If Not chk再生.Checked Then Exit Sub

        ' 再生 runs synchronously inside this handler and pumps messages, so recording is locked
        ' until the whole pass ends.
        chk録音.Enabled = False
        '読上開始
        再生()
        'END確認
        If bolEND Then Me.Close()
        chk録音.Enabled = True
        ' With repeat on, checking the box again re-enters this handler and starts a new pass;
        ' cancel clears repeat so that this loop can end.
        chk再生.Checked = tsm反復.Checked
    End Sub

    ''' <summary>
    ''' 停止チェック
    ''' </summary>
    Private Sub chk停止_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk停止.CheckedChanged
        ' Pause only applies while playing; unchecking here re-enters the handler, which then
        ' calls RESTART.
        If Not chk再生.Checked Then chk停止.Checked = False
        If Not chk停止.Checked Then
            objMAIN.RESTART()
        Else
            objMAIN.PAUSE()
        End If
        フォーカス(txt内容, Nothing)
    End Sub

    ''' <summary>
    ''' 消去チェック
    ''' </summary>
    Private Sub chk消去_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk消去.CheckedChanged
        ' Acts as a momentary button: it unchecks itself (the re-entry exits at the first test)
        ' and then clears the text.
        If Not chk消去.Checked Then Exit Sub
        chk消去.Checked = False
        txt内容.Text = ""
    End Sub

    ''' <summary>
    ''' 中止チェック
    ''' </summary>
    Private Sub chk中止_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk中止.CheckedChanged
        ' Cancel is rejected when nothing plays; it stays disabled while checked until 再生 resets
        ' it at the end of the pass.
        If Not chk再生.Checked Then chk中止.Checked = False
        chk中止.Enabled = Not chk中止.Checked
        If Not chk中止.Checked Then Exit Sub
        objMAIN.CANCEL()
        tsm反復.Checked = False
    End Sub

    ''' <summary>
    ''' 前行チェック
    ''' </summary>
    Private Sub chk前行_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk前行.CheckedChanged
        ' CANCEL only ends the current line; the loop in 再生 then sees this box checked and steps
        ' back through 行移動.
        chk前行.Enabled = Not chk前行.Checked
        If Not chk前行.Checked Then Exit Sub
        If chk停止.Checked Or Not chk再生.Checked Then
            chk前行.Checked = False
            Exit Sub
        End If
        objMAIN.CANCEL()
    End Sub

    ''' <summary>
    ''' 次行チェック
    ''' </summary>
    Private Sub chk次行_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk次行.CheckedChanged
        ' CANCEL ends the current line and the loop simply moves on, so no line index change is
        ' needed here; 再生 unchecks the box after each line.
        chk次行.Enabled = Not chk次行.Checked
        If Not chk次行.Checked Then Exit Sub
        If chk停止.Checked Or Not chk再生.Checked Then
            chk次行.Checked = False
            Exit Sub
        End If
        objMAIN.CANCEL()
    End Sub

    ''' <summary>
    ''' 録音チェック
    ''' </summary>
    Private Sub chk録音_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk録音.CheckedChanged
        Dim strPATH, strFILE_NAME As String
        ' MAIN's recording flag always follows the checkbox, including when the box is unchecked
        ' because of a cancelled dialog.
        objMAIN.RECORD = chk録音.Checked
        If Not chk録音.Checked Then Exit Sub
        'フォルダ名
        If パス確認(frm設定.lblWFLE01.Text, True) Then
            strPATH = frm設定.lblWFLE01.Text
        Else
            strPATH = strパス
        End If
        If str保存 = "" Then str保存 = strPATH
        'ファイル名
        strFILE_NAME = str名前 & ".wav"
        If frm設定.chk録音名.Checked Then
            ' Automatic naming joins the folder, the tick count and the adjusted first line; for
            ' example tick 123456 gives <folder>\123456_<first line>.wav.
            Dim co() As String = Split(txt内容.Text, vbCrLf)
            co(0) = ファイル名調整(co(0))
            strFILE_NAME = strPATH & "\" & CStr(Environment.TickCount) & "_" & co(0) & ".wav"
        Else
            ' Otherwise the user picks a name, starting from str名前.wav in str保存; cancelling
            ' unchecks the box, which re-entry turns into RECORD = False.
            If Not FILE_DLG(("WAVE ファイル|*.wav"), (False), strFILE_NAME, str保存) Then
                chk録音.Checked = False
                Exit Sub
            End If
        End If
        objMAIN.PATH = strFILE_NAME
        str保存 = strFILE_NAME
        ' With auto-play set, recording starts playback right away, or is dropped if there is no
        ' text to read.
        If frm設定.chk録音再生.Checked Then
            If txt内容.Text = "" Then
                chk録音.Checked = False
            Else
                chk再生.Checked = True
            End If
        End If
    End Sub

#End Region

#Region "関数"
    ''' <summary>
    ''' 再生
    ''' </summary>
    Private Sub 再生()
        ' Stays 0 unless Speech reports an error; a nonzero value stops the loop, drops recording
        ' and beeps.
        Dim lngERR As Integer
        Dim str文章(0) As String
        Dim strKANA As String = ""
        ' With the limit on, long text is cut and a closing notice is added as a last line; limit
        ' 100 on 250 characters reads the first 100 characters, then the notice.
        If Len(txt内容.Text) > CDbl(frm設定.lbl制限.Text) And frm設定.chk制限.Checked Then
            str文章(0) = Mid(txt内容.Text, 1, CInt(frm設定.lbl制限.Text)) & vbCrLf & "いか、しょうりゃく。"
        Else
            str文章(0) = txt内容.Text
        End If
        ' Each CRLF-separated line is spoken separately, so cancel, previous and next work per
        ' line.
        str文章 = Split(str文章(0), vbCrLf)
        For i As Integer = 0 To UBound(str文章)
            ' DoEvents lets buttons, hotkeys, the timer and closing run between lines, so bol終了
            ' must be checked right after it.
            My.Application.DoEvents()
            If bol終了 Then Exit Sub
            '置換
            置換実行(str文章(i), frm設定.chkWW.Checked, frm設定.lst正規, frm設定.lst単語)
            objMAIN.ADD_MARK = frm設定.chk句読点.Checked
            ' Voice settings are read again for every line, so a voice change during playback
            ' applies from the next line.
            With frm設定.CNT.DGridView.Rows(frm設定.CNT.ROWINDEX)
                objMAIN.VOICE = CInt(.Cells(enmDGV.LIDX).Value)
                objMAIN.VOICE_INDEX = CInt(.Cells(enmDGV.NIDX).Value)
                objMAIN.CONV = CBool(.Cells(enmDGV.HIRA).Value)
                objMAIN.INT = CBool(.Cells(enmDGV.MIMI).Value)
                objMAIN.DEVICE = CStr(.Cells(enmDGV.DEVI).Value)
            End With
            objMAIN.OutputFormat = frm設定.CNT.CMBBox.SelectedIndex
            '実行
            objMAIN.TAG = True
            ' TAG is set before each call, and the returned error code decides whether the loop
            ' goes on.
            lngERR = objMAIN.Speech(str文章(i))
            If bol終了 Then Exit Sub
            ' The readings of all lines are collected for the optional hiragana display after
            ' playback.
            strKANA = strKANA & objMAIN.Hiragana
            If bol終了 Then Exit Sub
            If lngERR <> 0 Then Exit For
            ' Cancel takes priority over previous. 行移動 with 2 counts the current line too, so
            ' after Next adds one, the line before the current one is replayed: i=5 becomes 3,
            ' then 4.
            Select Case True
                Case chk中止.Checked
                    Exit For
                Case chk前行.Checked
                    行移動((str文章), i, (2))
            End Select
            ' Unchecking re-enters both handlers, which re-enable the previous and next buttons
            ' for the next line.
            chk前行.Checked = False
            chk次行.Checked = False
        Next
        Erase str文章

        ' Each reset re-enters its handler; chk再生 becomes enabled again before control returns to
        ' the play handler.
        chk再生.Checked = False
        chk中止.Checked = False
        chk停止.Checked = False
        ' A failed reading turns recording off before SAVE is called.
        If lngERR <> 0 Then
            objMAIN.RECORD = False
        End If
        objMAIN.SAVE()
        objMAIN.CANCEL()
        Erase str文章

        ' Recording always ends with the pass, so each recording covers one playback.
        chk録音.Checked = False
        ' Shows the collected reading, with a line break after each 。 and 、 and with ' and /
        ' removed.
        If frm設定.chkHIRA.Checked Then
            strKANA = 置換(strKANA, "。", "。" & vbCrLf, 1, -1, CompareMethod.Binary)
            strKANA = 置換(strKANA, "、", "、" & vbCrLf, 1, -1, CompareMethod.Binary)
            strKANA = 置換(strKANA, "'", "", 1, -1, CompareMethod.Binary)
            strKANA = 置換(strKANA, "/", "", 1, -1, CompareMethod.Binary)
            txt内容.Text = 連続文字圧縮(strKANA, vbCrLf, vbCrLf)
            strKANA = Nothing
        End If
        If Me.Visible Then
            Me.Text = str名前
            If Not lngERR = 0 Then Me.Text = str名前 & " - " & エラーメッセージ(lngERR)
        End If
        ' The title shows the error text only while the form is visible, but the beep sounds
        ' either way.
        If Not lngERR = 0 Then Call Beep()
    End Sub

    ''' <summary>
    ''' 行移動　対象の行とコメント行を除く
    ''' </summary>
    Private Sub 行移動(ByVal str文章() As String, ByRef lng行 As Long, ByVal lng移動 As Long)

        Dim lng実 As Long = 0
        For lng実 = 1 To lng移動
            If lng行 = -1 Then Exit For

            Select Case True
                Case Trim(str文章(lng行)) = ""
                    lng実 = lng実 - 1
                Case Not (行確認(str文章(lng行)))
                    lng実 = lng実 - 1
            End Select
            lng行 = lng行 - 1
        Next
    End Sub

    ''' <summary>
    ''' エラーメッセージ
    ''' </summary>
    Private Function エラーメッセージ(ByVal lngERR As Long) As String
        エラーメッセージ = "読み上げエラー「" & lngERR & ":" & objMAIN.ErrMSG(lngERR) & "」"
    End Function
#End Region

#Region "タイマーイベント"
    ''' <summary>
    ''' コマンド常駐
    ''' </summary>
    Private Sub timCMD_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timCMD.Tick
        'CLIP
        If frm設定.chkCLIP.Checked AndAlso Clipboard.ContainsText Then
            ' Only a text that differs from the last one seen is queued.
            If Not (strCLIP = Clipboard.GetText) Then
                strCLIP = Clipboard.GetText
                Call colCLIP.Add((Clipboard.GetText))
            End If
        End If
        ' When idle, the oldest queued text is moved into the text box and played; playback runs
        ' inside this Tick, and texts copied meanwhile keep queuing.
        If colCLIP.Count > 0 And Not chk再生.Checked Then
            txt内容.Text = colCLIP.Item(0)
            colCLIP.Remove(colCLIP.Item(0))
            chk再生.Checked = True
        End If

        ' The command object is polled on every tick.
        objCMD.CHECK()
    End Sub

#End Region

#Region "スタートアップ"
    ''' <summary>
    ''' ロード
    ''' </summary>
    Private Sub frmメイン_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim lngPOS As Integer
        Dim strCMD As String = "", strCOMMENT As String = ""

        'ハンドル再作成でMonoがLoadを再び呼ぶので、二度目は抜ける
        If objCMD IsNot Nothing Then Exit Sub

        'クラス生成
        objCMD = New clsCOMMAND
        tolTIP = New ToolTip
        objHOT = New clsHOTKEY
        ' The hotkeys need the window handle; WndProc turns their messages into actions through
        ' objHOT.WndProc.
        objHOT.FORM_HANDLE = Me.Handle
        objHOT.RegistKEY(clsHOTKEY.enmキー.MOD_WIN, Keys.Delete)
        objHOT.RegistKEY(clsHOTKEY.enmキー.MOD_WIN, Keys.End)
        objHOT.RegistKEY(clsHOTKEY.enmキー.MOD_WIN, Keys.PageDown)
        objHOT.RegistKEY(clsHOTKEY.enmキー.MOD_WIN, Keys.Left)
        objHOT.RegistKEY(clsHOTKEY.enmキー.MOD_WIN, Keys.Right)
        objHOT.RegistKEY(clsHOTKEY.enmキー.MOD_WIN, Keys.Back)

        '入力がない場合
        If strCMDW = "" Then
            ' With no command text given, all of standard input is read; any text read means the
            ' form closes after speaking it.
            strCMDW = READ_LINE()
            bolEND = strCMDW <> ""
        End If

        '文字列の処理
        情報設定()
        FILE_MOVE((strパス & "\dll"), (strパス))
        objMAIN = New MAIN
        colCLIP = New ArrayList
        ' A failed engine ends the whole program at once.
        If objMAIN.ERR Then End

        With frm設定
            .Visible = False
            '表示位置指定
            Me.Width = Val(.lblW画面X.Text)
            Me.Height = Val(.lblW画面Y.Text)
            指定表示((Me), (Val(frm設定.lblW画面LEFT.Text)), (Val(frm設定.lblW画面TOP.Text)))
        End With
        音量設定()
        速度設定()
        ' objCMD exists now, so the buffered command text is passed on through the setter.
        CMD = strCMDW

        Me.Text = str名前
        Dim flgACTIVE As Boolean = False

        'コマンドライン処理
        If str名前 = "softalkw" And strCMDW <> "" Then
            bolEND = True
            flgACTIVE = True
        Else
            '/x
            If frm設定.chkFILE.Checked Then
                objCMD.ChkCMD(objCMD.COMMAND, strCMD, strCOMMENT)
                ' The option counts only at the very start; "/x:1 ..." gives InStr 1 and digit 1,
                ' so the window is hidden. lngPOS stays 0 when the setting is off.
                lngPOS = InStr(strCMD, "/x:", CompareMethod.Text)
            End If
            If lngPOS = 1 Then
                If Val(Mid(strCMD, lngPOS + 3, 1)) = 1 Then
                    flgACTIVE = True
                End If
            End If
        End If
        If flgACTIVE Then
            ShowInTaskbar = False   'タスクバーから消す
            WindowState = FormWindowState.Minimized
            Me.Hide()
        End If

        ' Started only after objCMD, colCLIP and objMAIN exist, since Tick uses all of them.
        timCMD.Enabled = True

        '声メニュー
        Dim FIN As Integer = frm設定.objCNT.DGridView.Rows.Count - 1
        ' One menu item per voice row; Tag holds the row index and the current row is checked.
        ReDim tsmVIC(FIN)
        For i As Integer = 0 To FIN
            tsmVIC(i) = New ToolStripMenuItem
            tsmVIC(i).Checked = (i = frm設定.objCNT.ROWINDEX)
            tsmVIC(i).Text = CStr(frm設定.objCNT.DGridView.Rows(i).Cells(enmDGV.NAME).Value)
            tsmVIC(i).Tag = i
            Me.tsm声.DropDownItems.Add(tsmVIC(i))
            AddHandler tsmVIC(i).Click, AddressOf VOICE_CLICK
        Next
    End Sub

    Dim tsmVIC As ToolStripMenuItem()
    ''' <summary>
    ''' Anything that is not a menu item is ignored; otherwise the item's row becomes the selected
    ''' voice and its check mark moves.
    ''' </summary>
    Private Sub VOICE_CLICK(ByVal sender As Object, ByVal e As EventArgs)
        Dim tsm As ToolStripMenuItem
        Try
            tsm = CType(sender, ToolStripMenuItem)
        Catch ex As Exception
            Return
        End Try
        Me.VOICE = CInt(tsm.Tag)
        frm設定.objCNT.ROWINDEX = CInt(tsm.Tag)
    End Sub
    ''' <summary>
    ''' Clears every check, then checks the given index; an index outside the menu throws.
    ''' </summary>
    Public WriteOnly Property VOICE() As Integer
        Set(ByVal value As Integer)
            Dim tsm As ToolStripMenuItem
            For Each tsm In tsmVIC
                tsm.Checked = False
            Next
            tsmVIC(value).Checked = True
        End Set
    End Property

    ''' <summary>
    ''' 音量設定
    ''' </summary>
    Public Sub 音量設定()
        ' The bar is set from MAIN's value, and the scroll handler then updates the tooltip and
        ' sends the value back.
        objMAIN.VOLUME = Val(frm設定.lblW読音量.Text)
        trk音量.Value = objMAIN.VOLUME
        trk音量_Scroll((Nothing), (Nothing))
    End Sub

    ''' <summary>
    ''' 速度設定
    ''' </summary>
    Public Sub 速度設定()
        ' Same sequence as 音量設定, for the reading speed.
        objMAIN.SPEED = Val(frm設定.lblW読速度.Text)
        trk速度.Value = objMAIN.SPEED
        trk速度_Scroll((Nothing), (Nothing))
    End Sub
#End Region

#Region "終了シーケンス"

    ''' <summary>
    ''' フォームクロース
    ''' </summary>
    Private Sub frmメイン_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Stops the speaking loop at its next check and stops new clipboard or command playback
        ' while closing.
        bol終了 = True
        timCMD.Enabled = False
    End Sub

    ''' <summary>
    ''' フォームクロース
    ''' </summary>
    Private Sub frmメイン_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        'クラス終了
        objCMD = Nothing
        tolTIP.Dispose()
        colCLIP = Nothing

        With frm設定
            '終了します
            .lblW読速度.Text = CStr(objMAIN.SPEED)
            .lblW読音量.Text = CStr(objMAIN.VOLUME)
            ' Geometry is saved only in the normal state, so minimized or maximized sizes are
            ' never stored.
            If Me.WindowState = FormWindowState.Normal Then
                .lblW画面TOP.Text = CStr(Me.Top)
                .lblW画面LEFT.Text = CStr(Me.Left)
                .lblW画面X.Text = CStr(Me.Width)
                .lblW画面Y.Text = CStr(Me.Height)
            End If
            .設定書込()
            .Close()
        End With
        ' Checking cancel re-enters its handler, which calls CANCEL only while playing; CANCEL is
        ' then called again directly either way.
        chk中止.Checked = True
        objMAIN.CANCEL()
        objHOT.UnRegistKEY()
        objHOT = Nothing
        objMAIN = Nothing
    End Sub
#End Region

#Region "コンソールリード"
    Private Function READ_LINE()
        Dim str入力 As String = ""
        Dim str行入力 As String = ""
        ' The condition is never true, so only end of input or a read error ends the loop.
        Do Until True = False
            Try
                str行入力 = Console.ReadLine
            Catch ex As Exception
                Exit Do
            End Try
            If str行入力 Is Nothing Then
                Exit Do
            End If
            ' Every line gets a CRLF; lines "a" and "b" give "a" CRLF "b" CRLF, and empty input
            ' gives "".
            str入力 = str入力 & str行入力 & vbCrLf
        Loop
        Return str入力
    End Function

#End Region

#Region "ホットキー"
    ''' <summary>
    ''' キーダウン
    ''' </summary>
    Private Sub txt内容_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt内容.KeyDown
        Select Case True
            ' Setting chk再生 plays the whole text synchronously, so the Enter option clears the box
            ' only after reading it.
            Case e.KeyCode = Keys.Enter And e.Shift
                chk再生.Checked = True
            Case e.KeyCode = Keys.Enter And frm設定.chkENT.Checked
                chk再生.Checked = True
                txt内容.Text = ""
            Case e.KeyCode = Keys.A And e.Control
                txt内容.SelectAll()
        End Select
    End Sub

    ''' <summary>
    ''' ウィンドウプロシージャ・オーバーライド
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Before Load and after close, objHOT is Nothing and messages pass straight through; code
        ' -1 does nothing, 0 starts playback if idle, 1 toggles pause while playing, and 2 to 5
        ' press cancel, previous, next and clear.
        If objHOT IsNot Nothing Then
            Select Case objHOT.WndProc(m)
                Case -1 '終了メッセージ
                    Exit Select
                Case 0
                    If chk再生.Checked Then
                        Exit Select
                    End If
                    chk再生.Checked = True
                Case 1
                    If Not chk再生.Checked Then Exit Select
                    chk停止.Checked = Not chk停止.Checked
                Case 2
                    chk中止.Checked = True
                Case 3
                    chk前行.Checked = True
                Case 4
                    chk次行.Checked = True
                Case 5
                    chk消去.Checked = True
            End Select
        End If

        '親処理
        MyBase.WndProc(m)
    End Sub

#End Region
    ''' <summary>
    ''' 開く
    ''' </summary>
    Private Sub tsm開く_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsm開く.Click
        Call テキストを開く()
    End Sub
    ''' <summary>
    ''' 保存
    ''' </summary>
    Private Sub tsm保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsm保存.Click
        Call テキストに保存()
    End Sub
    ''' <summary>
    ''' 終了
    ''' </summary>
    Private Sub tsm終了_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsm終了.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 環境設定
    ''' </summary>
    Private Sub tsm設定_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsm設定.Click
        Call 中央表示((Me), (frm設定))
    End Sub

    ''' <summary>
    ''' ヘルプ
    ''' </summary>
    Private Sub tsm目次_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsm目次.Click
        ' The help file is looked up in the help folder under the program path.
        Help.ShowHelp(Me, strパス & "\help\help.chm", HelpNavigator.Topic)
    End Sub

    ''' <summary>
    ''' バージョン情報
    ''' </summary>
    Private Sub tsm情報_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsm情報.Click
        MessageBox.Show(Me, str情報, str名前 & " のバージョン情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' ドラッグ＆ドロップ
    ''' </summary>
    Private Sub txt内容_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txt内容.DragDrop
        'ファイル名
        Dim strFILE_IN As String = ""
        Dim strTEXT As String = ""
        ' An empty name means no usable file was dropped, so the text is kept.
        strFILE_IN = File_DragDrop(sender, e)
        If strFILE_IN = "" Then Exit Sub

        'テキスト読込
        If Not テキスト読込(strFILE_IN, strTEXT, "Shift_JIS") Then Exit Sub

        '文字列を表示
        txt内容.Text = strTEXT
    End Sub

    ''' <summary>
    ''' ドラッグ＆ドロップ
    ''' </summary>
    Private Sub txt内容_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txt内容.DragEnter
        ' The drag-enter check is left to File_DragEnter.
        File_DragEnter(sender, e, True)
    End Sub

    Private Sub tsm反復_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsm反復.Click
        ' Read by the play handler when a pass ends, to decide whether to start another one.
        tsm反復.Checked = Not tsm反復.Checked
    End Sub
End Class
