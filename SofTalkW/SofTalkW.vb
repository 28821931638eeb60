' Saves and restores the state of a form's controls as tab-separated "name TAB value" lines, and
' brings older settings text up to the current format. clsSETTING walks every nested control and
' picks what to write from the first three letters of each control's name. It reads the same lines
' back into the same controls. clsVERUP reads a settings file, checks its header line of name and
' version, and runs the older-format changes in order before handing back the text without the
' header. The reading side takes that header-free text, while the writing side adds whatever
' prefix text the caller passes in.
Option Strict Off
Option Explicit On

Public Class clsSETTING
	
    ''' <summary>
    ''' Can only be set through UNICODE; while it stays False, 設定書込 writes Shift_JIS.
    ''' </summary>
    Private bolUNI As Boolean
	
	Public WriteOnly Property UNICODE() As Boolean
		Set(ByVal Value As Boolean)
            bolUNI = Value
		End Set
    End Property

    ''' <summary>
    ''' Builds a flat list depth-first, with each parent placed before its own children, so controls
    ''' inside panels or group boxes are included.
    ''' </summary>
    Private Function GetCTRLS(ByVal objTOP As System.Windows.Forms.Control) As System.Windows.Forms.Control()
        Dim objLST As New ArrayList                 'コレクション
        Dim objCHD As System.Windows.Forms.Control  '子コントロール

        '子コントロールへ
        For Each objCHD In objTOP.Controls
            objLST.Add(objCHD)                      'リストへ追加
            objLST.AddRange(GetCTRLS(objCHD))       '配下のコントロールも追加
        Next

        Return objLST.ToArray(GetType(Control))     'リストを配列へ変換
    End Function

    ''' <summary>
    ''' Splits strBUF on CRLF and applies each line to the control whose name is the text before the
    ''' first tab. A bad line only shows a message and the loop moves on to the next line.
    ''' </summary>
    Public Sub 設定読込(ByRef objFRM As System.Windows.Forms.Form, ByVal strBUF As String)
        Dim i As Integer
        Dim k As Integer = 0

        i = -1
        Dim c() As System.Windows.Forms.Control
        Dim strLINE As String = ""
        Dim strCTRL() As String
        Dim strVal() As String = New String() {"", ""}
        Dim bolCHK As Boolean
        Dim objDGV As DataGridView
        Dim objDGC As DataGridViewComboBoxColumn

        Do
            ' k starts at 1 and then moves to two past the last CR, skipping the CRLF. For "txtA
            ' TAB x CRLF", i is 7 and the line is Mid(1, 6).
            k = (i + 2)
            i = InStr(k, strBUF, vbNewLine)
            ' The loop only ends when no CRLF is left, so a last line with no line break is never
            ' applied.
            If i = 0 Then Exit Do
            strLINE = Mid(strBUF, k, (i - k))

            Try
                ' The limit of 2 keeps any later tabs inside strVal(1), which dgv lines need. A
                ' line with no tab makes strVal(1) fail and is reported by the Catch.
                strVal = Split(strLINE, vbTab, 2)
                ' Searches nested controls too, and only the first match is used.
                c = objFRM.Controls.Find(strVal(0), True)

                If c.Length > 0 Then
                    Select Case Mid(strVal(0), 1, 3)
                        Case "lst"
                            ' Items are appended and never cleared here, so loading into a filled
                            ' list adds duplicates.
                            CType(c(0), System.Windows.Forms.ListBox).Items.Add(strVal(1))
                        Case "trk"
                            CType(c(0), System.Windows.Forms.TrackBar).Value = CInt(strVal(1))
                        Case "rdo"
                            CType(c(0), System.Windows.Forms.RadioButton).Checked = CBool(strVal(1))
                        Case "chk"
                            CType(c(0), System.Windows.Forms.CheckBox).Checked = CBool(strVal(1))
                        Case "cmb"
                            CType(c(0), System.Windows.Forms.ComboBox).SelectedIndex = CInt(strVal(1))
                        Case "txt"
                            CType(c(0), System.Windows.Forms.TextBox).Text = strVal(1)
                        Case "lbl"
                            CType(c(0), System.Windows.Forms.Label).Text = strVal(1)
                        Case "scr"
                            CType(c(0), System.Windows.Forms.ScrollBar).Value = CInt(strVal(1))
                        Case "dgv"
                            objDGV = CType(c(0), System.Windows.Forms.DataGridView)
                            ' Value holds row TAB column TAB cell, the same order that 設定書込
                            ' writes.
                            strCTRL = Split(strVal(1), vbTab)
                            ' Rows beyond the grid's current rows are skipped silently rather than
                            ' added.
                            If (objDGV.Rows.Count > CInt(strCTRL(0))) Then
                                If TypeOf (objDGV.Columns.Item(CInt(strCTRL(1)))) Is System.Windows.Forms.DataGridViewComboBoxColumn Then
                                    objDGC = CType(objDGV.Columns(CInt(strCTRL(1))), System.Windows.Forms.DataGridViewComboBoxColumn)
                                    ' A combo cell is only set when the saved text is one of the
                                    ' column's items.
                                    bolCHK = objDGC.Items.Contains(strCTRL(2))
                                Else
                                    bolCHK = True
                                End If

                                If bolCHK Then
                                    ' チェックボックスの列は Boolean で持つ（文字列では未チェックと表示される）
                                    If TypeOf objDGV.Columns(CInt(strCTRL(1))) Is System.Windows.Forms.DataGridViewCheckBoxColumn Then
                                        objDGV.Rows(CInt(strCTRL(0))).Cells(CInt(strCTRL(1))).Value = CBool(strCTRL(2))
                                    Else
                                        objDGV.Rows(CInt(strCTRL(0))).Cells(CInt(strCTRL(1))).Value = strCTRL(2)
                                    End If
                                End If                                
                            End If
                    End Select

                End If
            Catch ex As Exception
                メッセージ(ex.Message, Nothing, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        Loop

        strCTRL = Nothing
        c = Nothing
    End Sub

    ''' <summary>
    ''' Writes strBUF first, then one line for each control whose prefix is known, in GetCTRLS
    ''' order.
    ''' </summary>
    Public Sub 設定書込(ByVal objFRM As System.Windows.Forms.Form, ByVal strFILE As String, ByVal strBUF As String)
        Dim lp As Integer = 0
        Dim lp2 As Integer = 0

        Dim c() As System.Windows.Forms.Control
        Dim str As String = ""
        Dim strTMP As String
        Dim strVAL As String = ""
        strTMP = ""
        Dim bolCHK As Boolean = False

        'コントロール取得
        c = GetCTRLS(objFRM)
        strTMP = strBUF
        For Each ctl As System.Windows.Forms.Control In c
            bolCHK = True
            str = ctl.Name
            Select Case Mid(str, 1, 3)
                Case "lst"
                    With CType(ctl, System.Windows.Forms.ListBox)
                        For lp2 = 0 To (.Items.Count - 1)
                            ' Writes one line per item, and ListBox lines are read back by
                            ' appending in the same order.
                            strTMP = strTMP & str & vbTab & .Items.Item(lp2) & vbNewLine
                        Next
                        bolCHK = False
                    End With
                Case "dgv"
                    With CType(ctl, System.Windows.Forms.DataGridView)
                        For lp = 0 To (.Columns.Count - 1)
                            If Not (.Columns.Item(lp).ReadOnly) Then        'データグリッドビューデータの設定
                                For lp2 = 0 To (.Rows.Count - 1)
                                    ' Writes every cell of each column that is not read-only, row
                                    ' by row, as row TAB column TAB value.
                                    strTMP = strTMP & str & vbTab & lp2 & vbTab & lp & vbTab & .Rows(lp2).Cells(lp).Value & vbNewLine
                                Next
                            End If
                        Next
                    End With
                    bolCHK = False
                Case "trk"
                    ' Option Strict Off turns the number or Boolean into text such as "5" or
                    ' "True", which CInt and CBool in 設定読込 accept.
                    strVAL = CType(ctl, System.Windows.Forms.TrackBar).Value
                Case "rdo"
                    strVAL = CType(ctl, System.Windows.Forms.RadioButton).Checked
                Case "chk"
                    strVAL = CType(ctl, System.Windows.Forms.CheckBox).Checked
                Case "cmb"
                    strVAL = CType(ctl, System.Windows.Forms.ComboBox).SelectedIndex
                Case "txt"
                    strVAL = ctl.Text
                Case "lbl"
                    strVAL = ctl.Text
                    ' Only labels whose names start with lblW are saved, and other labels are
                    ' skipped.
                    bolCHK = (Mid(str, 1, 4) = "lblW")
                Case "scr"
                    strVAL = CType(ctl, System.Windows.Forms.ScrollBar).Value
                Case Else
                    bolCHK = False
            End Select

            If bolCHK Then
                strTMP = strTMP & str & vbTab & strVAL & vbNewLine
            End If
        Next

        ' The encoding name passed to テキスト書込 comes from UNICODE, which defaults to Shift_JIS.
        If bolUNI Then
            テキスト書込(strFILE, strTMP, "Unicode")
        Else
            テキスト書込(strFILE, strTMP, "Shift_JIS")
        End If

        c = Nothing
    End Sub

End Class

Public Class clsVERUP
    '設定情報バージョンアップ

    Private strBUF As String

    Public Sub New()
        strBUF = ""
    End Sub

    ''' <summary>
    ''' Returns the settings text without its header line after any changes, or "" when テキスト読込
    ''' fails. The header is name TAB version CRLF.
    ''' </summary>
    Public Function VER_CHK(ByVal lngVER As Long, ByVal strFLE As String) As String
        Dim lngPOS As Long
        Dim lngPOS2 As Long
        Dim str設定VER As String = ""

        '初期化
        lngPOS2 = 0
        lngPOS = 0

        If Not テキスト読込(strFLE, strBUF, "Shift_JIS") Then Return ""

        '名前・バージョンの取得
        lngPOS2 = InStr(strBUF, vbTab)
        ' A header name other than str名前, compared without regard to case, is treated as version
        ' 0, so every change step runs.
        If LCase(Mid(strBUF, 1, (lngPOS2 - 1))) <> LCase(str名前) Then
            VER_UP(lngVER, "0")
        End If
        ' VER_UP may have rewritten the header, so the tab is looked up again.
        lngPOS2 = InStr(strBUF, vbTab)

        lngPOS = InStr(strBUF, vbNewLine)
        ' The slice starts at the tab. For "Name TAB 7 CRLF", lngPOS2 is 5 and lngPOS is 7, which
        ' gives tab plus "7" for CLng.
        str設定VER = Mid(strBUF, lngPOS2, (lngPOS - lngPOS2))
        ' After a name mismatch the header was rebuilt with lngVER, so this test fails and the
        ' steps don't run a second time.
        If CLng(str設定VER) < lngVER Then
            VER_UP(lngVER, str設定VER)
        End If

        '先頭1行削除
        lngPOS = InStr(strBUF, vbNewLine)
        VER_CHK = Mid(strBUF, (lngPOS + 2))
    End Function

    ''' <summary>
    ''' Each If block below runs for every older version under its limit, so the steps add up in
    ''' order. Each step blanks the lines it drops, including the header line, and the end of the
    ''' method rebuilds the header.
    ''' </summary>
    Private Sub VER_UP(ByVal lngVER As Long, ByVal strOLD As String)
        Dim lp As Integer
        Dim lp2 As Integer
        Dim lp3 As Integer

        Dim str検物 As String = ""
        Dim strBUF2 As String
        Dim strTMP As String
        Dim stt() As String

        strTMP = ""
        strBUF2 = ""

        strBUF2 = strBUF
        stt = Split(strBUF2, vbNewLine)

        'ver0.1→ver0.2
        If Val(strOLD) < 1 Then
            str検物 = "1" & vbTab
            lp2 = Len(str検物)

            For lp = 0 To UBound(stt)
                ' Only lines that start with "1" TAB survive this step, and all other lines are
                ' blanked.
                If Mid(stt(lp), 1, lp2) = str検物 Then
                    lp3 = InStr(stt(lp), vbTab)
                    ' For example, "1 TAB abc" becomes "lst単語 TAB TAB abc".
                    stt(lp) = "lst単語" & vbTab & vbTab & Mid(stt(lp), (lp3 + 1))
                Else
                    stt(lp) = ""
                End If
            Next
        End If

        'ver0.5→ver0.6
        If Val(strOLD) < 4 Then
            For lp = 0 To UBound(stt)
                str検物 = "lst単語" & vbTab
                lp2 = Len(str検物)
                If (Mid(stt(lp), 1, lp2) = str検物) Then
                    ' Passes 置換 the prefix followed by two tabs and the prefix alone, limited to
                    ' one change from the first position.
                    stt(lp) = 置換(stt(lp), str検物 & vbTab, str検物, 1, 1, CompareMethod.Binary)
                    lp3 = InStr((lp2 + 1), stt(lp), vbTab)
                    If lp3 > 0 Then
                        lp3 = InStr((lp3 + 1), stt(lp), vbTab)
                        ' An entry with just one tab after the prefix gets a third field, False.
                        If lp3 = 0 Then stt(lp) = stt(lp) & vbTab & "False"
                    End If
                Else
                    str検物 = "chkFILE" & vbTab
                    lp2 = Len(str検物)
                    If Mid(stt(lp), 1, lp2) = str検物 Then
                        ' Looks at the second character after the tab, so only a 1 there makes the
                        ' new value True.
                        If Mid(stt(lp), (lp2 + 2), 1) = "1" Then
                            stt(lp) = str検物 & "True"
                        Else
                            stt(lp) = str検物 & "False"
                        End If
                    Else
                        stt(lp) = ""
                    End If
                End If
            Next
        End If

        '追加・廃止された情報の削除
        If Val(strOLD) < 6 Then
            ' The match is a substring search of this list, so any name found inside the list
            ' text, even part of a listed name, is blanked.
            str検物 = "cmbAQT,cmbSAPI,cmbSPC,chkAQT,chkAQT2,chkSAPI,chkSAPI2,chkSPC,chkSPC2,rdo声色0,rdo声色1,rdo声色2"
            For lp = 0 To UBound(stt)
                lp2 = InStr(stt(lp), vbTab)
                If (lp2 > 0) Then
                    If InStr(str検物, Mid(stt(lp), 1, (lp2 - 1))) > 0 Then stt(lp) = ""
                End If
            Next
        End If

        If Val(strOLD) < 7 Then
            str検物 = "dgv声,lblW読音量,lblW読速度"
            For lp = 0 To UBound(stt)
                lp2 = InStr(stt(lp), vbTab)
                If (lp2 > 0) Then
                    If InStr(str検物, Mid(stt(lp), 1, (lp2 - 1))) > 0 Then stt(lp) = ""
                End If
            Next
        End If

        If Val(strOLD) < 8 Then
            str検物 = "dgv声,lblW行"
            For lp = 0 To UBound(stt)
                lp2 = InStr(stt(lp), vbTab)
                If (lp2 > 0) Then
                    If InStr(str検物, Mid(stt(lp), 1, (lp2 - 1))) > 0 Then stt(lp) = ""
                End If
            Next
        End If

        strTMP = Join(stt, vbNewLine)

        ' The new header always carries lngVER, whatever version was read.
        strTMP = str名前 & vbTab & lngVER & vbNewLine & strTMP

        '連続してる改行から空行削除
        strTMP = 連続文字圧縮(strTMP, vbNewLine, vbNewLine)

        ' Replaces the class buffer, so VER_CHK's later searches see the changed text.
        strBUF = strTMP    
    End Sub
End Class
