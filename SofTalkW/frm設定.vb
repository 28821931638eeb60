' Holds the settings form that edits the user word list (reading, word, width flag) and the regex
' replacement list (pattern, result, three flags) as tab-separated ListBox entries, and relays
' display, font, title and clipboard options straight to frmメイン. The voice grid and quality combo
' come from objCNT and are placed into panels here. The form reads its INI file in New and writes
' it back through 設定書込. The selected grid row is carried through the text of lblW行, whose
' TextChanged handler copies it into objCNT.ROWINDEX.
Imports vellavex
Imports System.Text.RegularExpressions

Public Class frm設定
    ''' <summary>
    ''' Settings format version, written into the INI header line by 設定書込 and given to VER_CHK when
    ''' loading.
    ''' </summary>
    Private Const lngVER As Long = 8
    Private int種類 As Integer
    Private obj設定 As clsSETTING
    Friend WithEvents objCNT As vellavex.CONTROL
    Private strFILE As String = "" 'INIファイル名
    Private bolWRI As Boolean = True 'INI書込み可

    Public WriteOnly Property WORD As String
        Set(ByVal Value As String)
            Dim strBEFOR() As String
            Dim Col As Integer
            ' Two commas are appended so the split yields at least three elements. For example
            ' "かな,仮名" becomes "かな,仮名,,", which splits into かな, 仮名 and two empties, so the joined
            ' entry is "かな<tab>仮名<tab><tab>".
            strBEFOR = Split(Value & New String(",", 2), ",")
            If strBEFOR(0) = "" Or strBEFOR(1) = "" Then Exit Property
            If 正規確認(strBEFOR(0), "[^ぁ-ん]", RegexOptions.None) Then Exit Property
            For Col = 0 To lst単語.Items.Count - 1
                ' Matches the word as a whole tab-delimited field after the first field, either at
                ' the end or followed by a tab. Only the first such entry is removed before the
                ' new one is put at the top.
                If 正規確認(lst単語.Items.Item(Col), vbTab & Regex.Escape(strBEFOR(1)) & "$", RegexOptions.None) OrElse 正規確認(lst単語.Items.Item(Col), vbTab & Regex.Escape(strBEFOR(1)) & vbTab, RegexOptions.None) Then
                    lst単語.Items.RemoveAt(Col)
                    Exit For
                End If
            Next
            lst単語.Items.Insert(0, Join(strBEFOR, vbTab))
        End Set
    End Property

    Public WriteOnly Property WRITE As Boolean
        Set(ByVal value As Boolean)
            bolWRI = value
        End Set
    End Property

    Public ReadOnly Property CNT As vellavex.CONTROL
        Get
            Return Me.objCNT
        End Get
    End Property

    Public Property VOICE() As Integer
        Get
            Return int種類
        End Get
        Set(value As Integer)
            Select Case value
                ' Values up to AQT store AQT and pass the value on as the grid row through lblW行.
                Case Is <= enmLIB.AQT
                    int種類 = enmLIB.AQT
                    lblW行.Text = value
                Case Else
                    int種類 = value
            End Select
        End Set
    End Property

    Public Property VOICE_INDEX() As Integer
        Get
            ' Returns LIDX of the row at objCNT.ROWINDEX, the same row that lblW行 sets.
            Return objCNT.DGridView.Rows(objCNT.ROWINDEX).Cells(enmDGV.LIDX).Value
        End Get
        Set(value As Integer)
            ' Selects the first row whose LIDX matches the current VOICE and whose NIDX
            ' matches value, so set VOICE first. If no row matches, the selection is unchanged.
            Dim I As Integer
            For I = 0 To objCNT.DGridView.Rows.Count - 1
                If objCNT.DGridView.Rows(I).Cells(enmDGV.LIDX).Value = int種類 Then
                    If objCNT.DGridView.Rows(I).Cells(enmDGV.NIDX).Value = value Then
                        lblW行.Text = I
                        Exit For
                    End If
                End If
            Next
        End Set
    End Property

    Public WriteOnly Property VOICE_CHECK() As Integer
        Set(value As Integer)
            ' Writes to whichever grid row objCNT.ROWINDEX currently points at.
            With objCNT.DGridView.Rows(objCNT.ROWINDEX)
                ' Bit 2 sets HIRA and bit 1 sets MIMI. For example, 3 sets both and 2 sets
                ' only HIRA.
                .Cells(enmDGV.HIRA).Value = (value >= 2)
                .Cells(enmDGV.MIMI).Value = (value = 1 Or value = 3)
            End With
        End Set
    End Property

    ''' <summary>
    ''' Press-and-hold repeat: the move runs again every 100 ms for as long as the box stays
    ''' checked, and chkMOV_MouseUp ends the loop by clearing Checked.
    ''' </summary>
    Private Sub chkMOV_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles chkMOV1.MouseDown, chkMOV3.MouseDown, chkMOV0.MouseDown, chkMOV2.MouseDown
        sender.checked = True
        Do While sender.checked
            Me.chkMOV_Click(sender)
            時間待機(100)
        Loop
    End Sub

    Private Sub chkMOV_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles chkMOV0.MouseUp, chkMOV1.MouseUp, chkMOV2.MouseUp, chkMOV3.MouseUp
        sender.checked = False
    End Sub

    Private Sub chkMOV_Click(ByRef chkMOV As CheckBox)
        Dim I As Integer
        Dim lst As ListBox
        Dim strTXT As String

        ' chkMOV0 and chkMOV1 move the selected lst単語 entry up and down, and the other two move
        ' the selected lst正規 entry.
        Select Case chkMOV.Name
            Case "chkMOV0", "chkMOV1"
                lst = lst単語
            Case Else
                lst = lst正規
        End Select
        I = lst.SelectedIndex
        If I = -1 Then Exit Sub
        strTXT = lst.Text

        Select Case chkMOV.Name
            Case "chkMOV0"
                ' Move up: a copy goes in at I - 1, which shifts the original to I + 1, where it
                ' is removed. For example, with I = 3 the copy lands at 2, the original at 4 is
                ' removed, and 2 is selected.
                If I = 0 Then Exit Sub
                lst単語.Items.Insert(I - 1, strTXT)
                読み削除(I + 1)
                lst単語.SetSelected(I - 1, True)
            Case "chkMOV1"
                If I = lst単語.Items.Count - 1 Then Exit Sub
                lst単語.Items.Insert(I + 2, strTXT)
                読み削除(I)
                lst単語.SetSelected(I + 1, True)
            Case "chkMOV2"
                If I = 0 Then Exit Sub
                lst正規.Items.Insert(I - 1, strTXT)
                正規削除(I + 1)
                lst正規.SetSelected(I - 1, True)
            Case "chkMOV3"
                If I = lst正規.Items.Count - 1 Then Exit Sub
                lst正規.Items.Insert(I + 2, strTXT)
                正規削除(I)
                lst正規.SetSelected(I + 1, True)
        End Select
    End Sub

    Private Sub chkTOP_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkTOP.CheckedChanged
        frmメイン.TopMost = chkTOP.Checked
        Me.TopMost = chkTOP.Checked
    End Sub

    Private Sub cmb書式_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmb書式.SelectedIndexChanged
        Try
            ' Any exception while building the font is swallowed, so the text box keeps its
            ' current font.
            frmメイン.txt内容.Font = New Font(cmb書式.Text, frmメイン.txt内容.Font.Size)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cmbサイズ_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbサイズ.SelectedIndexChanged
        frmメイン.txt内容.Font = New Font(frmメイン.txt内容.Font.Name, cmbサイズ.Text)
    End Sub

    Private Sub btn閉じる_Click(sender As System.Object, e As System.EventArgs) Handles btn閉じる.Click
        ' Hides rather than closes, so this instance and its list contents stay alive for later
        ' showing and for 設定書込.
        Me.Hide()
    End Sub

    Private Sub btn登録_Click(sender As System.Object, e As System.EventArgs) Handles btn登録.Click
        ' Items.Count is passed as the row, so the selection check always passes and only the text
        ' checks apply.
        If 入力確認(lst単語.Items.Count, False) = False Then Exit Sub
        読み追加(lst単語.Items.Count)
    End Sub

    Private Sub btn変更_Click(sender As System.Object, e As System.EventArgs) Handles btn変更.Click
        Dim I As Integer = lst単語.SelectedIndex
        If 入力確認(I, False) = False Then Exit Sub
        ' The new entry goes in above the old one, which is then at I + 1.
        読み追加(I)
        読み削除(I + 1)
    End Sub

    Private Sub btn削除_Click(sender As System.Object, e As System.EventArgs) Handles btn削除.Click
        ' With bolDEL True, 入力確認 only checks that an entry is selected.
        If 入力確認(lst単語.SelectedIndex, True) = False Then Exit Sub
        読み削除(lst単語.SelectedIndex)
        txt読み.Text = ""
        txt単語.Text = ""
    End Sub

    Private Sub btn登録2_Click(sender As System.Object, e As System.EventArgs) Handles btn登録2.Click
        正規追加(lst正規.Items.Count)
    End Sub

    Private Sub btn変更2_Click(sender As System.Object, e As System.EventArgs) Handles btn変更2.Click
        Dim I As Integer = lst正規.SelectedIndex
        If I < 0 Then Exit Sub
        正規追加(I)
        正規削除(I + 1)
    End Sub

    Private Sub btn削除2_Click(sender As System.Object, e As System.EventArgs) Handles btn削除2.Click
        正規削除(lst正規.SelectedIndex)
        txt対象.Text = ""
        txt結果.Text = ""
    End Sub

    Private Sub txt単語_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txt単語.KeyDown
        If e.KeyValue = Keys.LButton Then e.Handled = True
    End Sub

    Private Sub txt読み_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txt読み.KeyPress
        ' Rejects each typed character that よみがな確認 does not allow. Backspace is allowed, so
        ' editing still works.
        If よみがな確認(e.KeyChar) = False Then e.Handled = True
    End Sub

    Private Sub 正規追加(ByVal value As Integer)
        ' The tab is the field separator, so tabs in both texts go through 置換 with an empty
        ' replacement. The three check states are appended as Boolean text, which
        ' lst正規_SelectedIndexChanged reads back with CBoolX.
        lst正規.Items.Insert(value, 置換(txt対象.Text, vbTab, "", 1, -1, CompareMethod.Binary) & vbTab & 置換(txt結果.Text, vbTab, "", 1, -1, CompareMethod.Binary) & vbTab & chk大小.Checked & vbTab & chk単数.Checked & vbTab & chk複数.Checked)
        txt対象.Text = ""
        txt結果.Text = ""
        ' Only chk大小 is reset. chk単数 and chk複数 keep their state for the next entry.
        chk大小.Checked = False
    End Sub

    Private Sub 正規削除(ByVal value As Integer)
        If value >= 0 Then lst正規.Items.RemoveAt(value)
    End Sub

    Private Sub 読み追加(ByVal value As Integer)
        lst単語.Items.Insert(value, 置換(txt読み.Text, vbTab, "", 1, -1, CompareMethod.Binary) & vbTab & 置換(txt単語.Text, vbTab, "", 1, -1, CompareMethod.Binary) & vbTab & chk全半角.Checked)
        txt読み.Text = ""
        txt単語.Text = ""
        chk全半角.Checked = False
    End Sub

    Private Sub 読み削除(ByVal value As Integer)
        ' Unlike 正規削除 there is no guard for -1. Callers pass an index already checked by 入力確認 or
        ' computed from a valid selection.
        lst単語.Items.RemoveAt(value)
    End Sub

    Private Function よみがな確認(ByVal value As String) As Boolean
        Dim result As Boolean
        Select Case value
            ' ぁ is listed on its own because in code-point order it comes just before あ, outside
            ' the あ to ん range.
            Case "あ" To "ん", "ぁ", "ー", "、", "。",
                    "？", "！", ",", ChrX(8)
                'Backspace＝削除
                result = True
        End Select
        Return result
    End Function

    Private Function 入力確認(ByVal lngROW As Long, ByVal bolDEL As Boolean) As Boolean
        Dim STR As String = ""
        Dim I As Long
        I = 0

        With Me
            ' Select Case True takes the first true case. The empty bolDEL case keeps a delete
            ' from reaching the word and reading checks.
            Select Case True
                Case lngROW < 0
                    STR = "一覧を選択をして下さい。"
                Case bolDEL
                Case .txt単語.Text = ""
                    STR = "単語を入力して下さい。"
                Case .txt読み.Text = ""
                    STR = "よみがなを入力して下さい。"
            End Select

            ' The per-character reading check runs only when no message has been set and this is
            ' not a delete. For example, a reading of "かa" stops at "a" with the hiragana message.
            For I = 1 To Len(.txt読み.Text)
                If STR <> "" Or bolDEL Then Exit For
                If よみがな確認(Mid(.txt読み.Text, I, 1)) = False Then
                    STR = "よみがなには平仮名または句読点を入力して下さい。"
                End If
            Next
        End With

        If STR = "" Then
            Return True
        Else
            ' Any message blocks the operation and is shown modally with str名前 as the caption.
            Call MessageBox.Show(Me, STR, str名前, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
    End Function

    Private Sub lst単語_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lst単語.SelectedIndexChanged
        Dim STR As String
        Dim strBEFOR() As String
        If lst単語.SelectedIndex < 0 Then Exit Sub
        ' Two tabs are appended so the split always has three fields, even for an entry with only
        ' reading and word.
        STR = lst単語.Text & New String(vbTab, 2)
        strBEFOR = Split(STR, vbTab)
        txt読み.Text = strBEFOR(0)
        txt単語.Text = strBEFOR(1)
        chk全半角.Checked = CBoolX(strBEFOR(2))
    End Sub

    Private Sub lst正規_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lst正規.SelectedIndexChanged
        Dim STR As String
        Dim strBEFOR() As String
        If lst正規.SelectedIndex < 0 Then Exit Sub
        STR = lst正規.Text
        ' No padding here, so each entry needs at least five tab fields, as 正規追加 builds them.
        strBEFOR = Split(STR, vbTab)
        txt対象.Text = strBEFOR(0)
        txt結果.Text = strBEFOR(1)
        chk大小.Checked = CBoolX(strBEFOR(2))
        chk単数.Checked = CBoolX(strBEFOR(3))
        chk複数.Checked = CBoolX(strBEFOR(4))
    End Sub

    Sub New()
        Call InitializeComponent()
        obj設定 = New clsSETTING
        Call SetFont(strパス & "\font.ini", cmb書式)
        ' objCNT must exist before settings are loaded, because loading may set lblW行 and its
        ' TextChanged handler only forwards to objCNT when it is not Nothing.
        objCNT = New vellavex.CONTROL

        ' Setting these indices fires the font handlers, so the main text box font follows the
        ' saved defaults at once.
        cmb書式.SelectedIndex = 2
        cmbサイズ.SelectedIndex = 1

        objCNT.Cre_DGridView(frmメイン.STKMAIN, imlIMG.Images.Item(0), imlIMG.Images.Item(1))
        pnlVIC.Controls.Add(objCNT.DGridView)
        pnlQUA.Controls.Add(objCNT.CMBBox)

        Dim objVERUP As clsVERUP

        strFILE = strパス & "\" & str名前 & ".ini"
        objVERUP = New clsVERUP
        ' VER_CHK gets the form version and the INI path, and its result goes to 設定読込 together
        ' with this form.
        Call obj設定.設定読込(Me, objVERUP.VER_CHK(lngVER, strFILE))
        objVERUP = Nothing

        ' Falls back to strパス when no folder was loaded for lblWFLE01.
        If lblWFLE01.Text = "" Then lblWFLE01.Text = strパス
    End Sub

    Public Sub 設定書込()
        Dim STR As String = ""
        If bolWRI = False Then Exit Sub
        STR = str名前 & vbTab & lngVER & vbCrLf
        ' Copies the live grid row into lblW行 so it is saved along with the other controls.
        lblW行.Text = objCNT.ROWINDEX
        obj設定.UNICODE = chkUNI.Checked
        Call obj設定.設定書込(Me, strFILE, STR)
        ' Both objects are released here, so this must be the last call on the form. After it, CNT
        ' returns Nothing and lblW行 changes no longer reach a grid.
        obj設定 = Nothing
        objCNT = Nothing
    End Sub

    Private Sub chkFLAP_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkFLAP.CheckedChanged
        frmメイン.txt内容.WordWrap = chkFLAP.Checked
    End Sub

    Private Sub chkTTL_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkTTL.CheckedChanged
        If chkTTL.Checked Then
            ' Giving STKMAIN the main form when checked, and Nothing otherwise, switches that link
            ' on and off.
            frmメイン.STKMAIN.CTRL = frmメイン
        Else
            frmメイン.STKMAIN.CTRL = Nothing
        End If
    End Sub

    Private Sub chkPAS_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkPAS.CheckedChanged
        frmメイン.STKMAIN.PASS = chkPAS.Checked
    End Sub

    Private Sub chkCLIP_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkCLIP.CheckedChanged
        If chkCLIP.Checked Then
            ' Clears the clipboard only when the option is being turned on.
            Clipboard.Clear()
        End If
    End Sub

    Private Sub lblW行_TextChanged(sender As Object, e As System.EventArgs) Handles lblW行.TextChanged
        If Not objCNT Is Nothing Then
            ' Val turns the label text into the row number, and non-numeric text gives 0.
            objCNT.ROWINDEX = Val(lblW行.Text)
        End If
    End Sub

    Private Sub scr制限_ValueChanged(sender As Object, e As System.EventArgs) Handles scr制限.ValueChanged
        ' Shows the scroll value subtracted from 910. For example, a value of 10 displays 900.
        lbl制限.Text = 910 - scr制限.Value
    End Sub

    Private Sub btnFLE_Click(sender As Object, e As System.EventArgs) Handles btnFLE01.Click
        Dim result As Boolean
        Dim fbd As FolderBrowserDialog = New FolderBrowserDialog
        Dim ctrl As Label
        Dim CHK As String = ""

        If sender.Name = "" Then Exit Sub

        ' The button is paired with a label by its two-digit suffix, so btnFLE01 finds the lblWFLE
        ' control with number 1.
        ctrl = GetCTRLX("lblWFLE", sender.Name)
        CHK = Mid(ctrl.Name, Len(ctrl.Name) - 1)

        fbd.Description = "フォルダを指定して下さい"
        fbd.RootFolder = Environment.SpecialFolder.Desktop
        fbd.ShowNewFolderButton = True

        If fbd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            result = True
        End If
        fbd.Dispose()
        ' The label changes only when the dialog returned OK, and cancelling keeps the old folder.
        If result Then
            ctrl.Text = fbd.SelectedPath
        End If
    End Sub

    Private Function GetCTRLX(ByVal strCHK As String, ByVal strNAM As String) As System.Windows.Forms.Control
        ' Takes the last two characters of the name as a number. For example, "btnFLE01" gives Mid
        ' from position 7, "01", and Val turns that into 1.
        Return GetCTRL(strCHK, Val(Mid(strNAM, Len(strNAM) - 1)), Me)
    End Function

    Private Sub objCNT_Voice_Change() Handles objCNT.Voice_Change
        ' Grid changes are passed to frmメイン only while this form is shown, so changes made while
        ' it is hidden, such as during loading, are not sent.
        If Me.Visible Then
            frmメイン.VOICE = objCNT.ROWINDEX
        End If
    End Sub
End Class
