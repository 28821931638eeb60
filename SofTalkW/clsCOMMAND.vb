''' <summary>
''' Holds a queue of command strings and passes them to the main form one at a time. The COMMAND
''' setter appends to the queue and its getter reads the head. On each CHECK call, when chkFILE is
''' checked, ExeCMD first gets a chance to act on a control command at the head or a "_now" command
''' at the tail. Otherwise, once chk再生 is unchecked, CHECK removes the head, parses it with GetCMD
''' into settings and text, puts the text in txt内容 and checks chk再生.
''' </summary>
Public Class clsCOMMAND

    Private colCMD As New ArrayList

    Public Property COMMAND As String
        Get
            If colCMD Is Nothing OrElse colCMD.Count = 0 Then Return ""

            Return CStr(colCMD(0))
        End Get
        Set(value As String)
            colCMD.Add(value)
        End Set
    End Property

    ''' <summary>
    ''' Splits at the first "/w:", ignoring case: everything after it, slashes included, is literal
    ''' text returned in strTXT with a CRLF added, and everything before it is returned in strCMD.
    ''' For example, "/s:100/w:hi" gives strCMD "/s:100" and strTXT "hi"+CRLF; strTXT is left
    ''' unchanged when nothing follows "/w:".
    ''' </summary>
    Public Sub ChkCMD(str引数 As String, ByRef strCMD As String, ByRef strTXT As String)
        Dim intPLACE As Integer

        intPLACE = InStr(str引数, "/w:", CompareMethod.Text)
        If intPLACE = 0 Then
            strCMD = str引数
        Else
            strCMD = Mid(str引数, intPLACE + 3)
            If strCMD <> "" Then strTXT = strCMD & vbCrLf
            strCMD = Mid(str引数, 1, intPLACE - 1)
        End If
        Exit Sub

    End Sub


    Private Function GetCMD(str引数 As String) As String
        Dim strRet, strKEY, strVAL As String
        Dim strCMD(), strCMD2 As String
        Dim k As Integer

        strRet = "" : strKEY = "" : strVAL = "" : strCMD2 = ""

        ChkCMD(str引数, strCMD2, strRet)

        ' Element 0 is whatever comes before the first slash and is not an option; an empty string
        ' still yields that one element, so the loop below does not run.
        strCMD = Split(strCMD2, "/")

        For k = 1 To UBound(strCMD)
            ' The key is the first two characters, lower-cased, so "/S:120" matches "s:" with
            ' value "120"; Val turns a non-numeric value into 0, and unknown keys are skipped.
            strKEY = LCase(Mid(strCMD(k), 1, 2))
            strVAL = Mid(strCMD(k), 3)

            'パラメータ
            Select Case strKEY
                Case "p:" '単語
                    frm設定.WORD = strVAL
                Case "q:" '音声
                    frm設定.VOICE_CHECK = CInt(Val(strVAL))
                Case "r:" '録音
                    frmメイン.STKMAIN.RECORD = True
                    frmメイン.STKMAIN.PATH = strVAL
                Case "s:" '速度
                    frm設定.lblW読速度.Text = CStr(Val(strVAL))
                    frmメイン.速度設定()
                Case "t:" '声質
                    frm設定.VOICE = CInt(Val(strVAL))
                Case "u:" '音声INDEX
                    frm設定.VOICE_INDEX = CInt(Val(strVAL))
                Case "v:" '音量
                    frm設定.lblW読音量.Text = CStr(Val(strVAL))
                    frmメイン.音量設定()
                Case "w:" '無視
                Case "x:" '無視
                Case "z:" '音声リスト出力
                    VOICE_LIST(strVAL)
            End Select
        Next

        ' A non-blank leading part is passed to テキスト読込 together with strRet; otherwise strRet
        ' keeps only the "/w:" text.
        If Trim(strCMD(0)) <> "" Then テキスト読込(strCMD(0), strRet, "Shift_JIS")

        Erase strCMD
        strKEY = Nothing
        strVAL = Nothing
        strCMD2 = Nothing

        Return strRet

    End Function

    ''' <summary>
    ''' Writes an XML voice list to the path in strVAL, with one library element per run of equal
    ''' LIDX and one voice element per row; rows with LIDX 0,0,1 give two libraries holding two
    ''' voices and one voice.
    ''' </summary>
    Private Sub VOICE_LIST(strVAL As String)
        Dim strText As String, TMPCODE As Integer
        Dim lngNO As Integer
        Dim dgrItem As DataGridViewRow

        TMPCODE = -1

        strText = "<?xml version=""1.0"" encoding=""Shift_JIS""?>" & vbCrLf
        strText += "<voice_list>" & vbCrLf

        With frm設定.CNT.DGridView
            For lngNO = 0 To .Rows.Count - 1
                dgrItem = .Rows(lngNO)

                ' Rows are grouped by the code in LIDX, opening a new library whenever it
                ' changes, so unsorted rows repeat a library. -1 means none open yet.
                If dgrItem.Cells(vellavex.enmDGV.LIDX).Value <> TMPCODE Then
                    If TMPCODE <> -1 Then
                        strText += "</library>" & vbCrLf
                    End If
                    TMPCODE = CInt(dgrItem.Cells(vellavex.enmDGV.LIDX).Value)
                    strText = strText & "<library opt=""/T:" & CStr(TMPCODE) & """ name=""" & dgrItem.Cells(vellavex.enmDGV.LIBR).Value & """>" & vbCrLf
                End If
                strText = strText & "<voice opt=""/U:" & dgrItem.Cells(vellavex.enmDGV.NIDX).Value & """>" & dgrItem.Cells(vellavex.enmDGV.NAME).Value & "</voice>" & vbCrLf

                dgrItem = Nothing
            Next
        End With

        strText += "</library>" & vbCrLf
        strText += "</voice_list>"

        テキスト書込(strVAL, strText, "Shift_JIS")

        strText = Nothing

    End Sub



    Private Function ExeCMD() As Boolean
        Dim Pointer As Integer
        Dim strCMD As String

        strCMD = "" : Dim strSUF As String = ""

        If colCMD.Count = 0 Then Return False

        ' Pass 0 tests the head for plain commands, and pass 1 tests the tail for the same
        ' commands with "_now" appended; when one item is queued, both passes read index 0.
        For Loop1 As Integer = 0 To 1
            If Loop1 = 0 Then Pointer = 0 Else Pointer = colCMD.Count - 1 : strSUF = "_now"
            strCMD = CStr(colCMD(Pointer))
            strCMD = Trim(LCase(strCMD))

            Select Case strCMD
                Case "/play" & strSUF
                    colCMD.RemoveAt(Pointer)
                    frmメイン.chk再生.Checked = True
                    Return True
                Case "/stop" & strSUF
                    colCMD.RemoveAt(Pointer)
                    frmメイン.chk中止.Checked = True
                    Return True
                Case "/pause" & strSUF
                    colCMD.RemoveAt(Pointer)
                    frmメイン.chk停止.Checked = True
                    Return True
                Case "/resume" & strSUF
                    colCMD.RemoveAt(Pointer)
                    frmメイン.chk停止.Checked = False
                    Return True
                Case "/next" & strSUF
                    colCMD.RemoveAt(Pointer)
                    frmメイン.chk次行.Checked = True
                    Return True
                Case "/previous" & strSUF
                    colCMD.RemoveAt(Pointer)
                    frmメイン.chk前行.Checked = True
                    Return True
                Case "/clear" & strSUF
                    ' Empties the whole queue, not just this entry.
                    colCMD.Clear()
                    Return True
                Case "/close" & strSUF, "/close2" & strSUF
                    ' At the head, a close waits until chk再生 is unchecked; a "_now" close at the
                    ' tail acts at once.
                    If Not frmメイン.chk再生.Checked Or Loop1 = 1 Then
                        colCMD.RemoveAt(Pointer)
                        frmメイン.timCMD.Enabled = False
                        ' WRITE becomes True for /close and False for /close2.
                        frm設定.WRITE = (strCMD = "/close" & strSUF)
                        frmメイン.Close()
                        Return True
                    End If
            End Select
        Next

        Return False

    End Function


    Public Sub CHECK()
        Dim strQUE As String = "", strCMD As String = ""

        ' Control commands are recognised only when chkFILE is checked; otherwise each queued
        ' string is used as plain text.
        If frm設定.chkFILE.Checked Then
            If ExeCMD() Then Exit Sub
        End If

        ' While chk再生 is checked nothing is removed from the queue, so later entries wait for the
        ' current one.
        If frmメイン.chk再生.Checked Then
            Exit Sub
        End If

        If colCMD.Count = 0 Then Exit Sub

        strQUE = CStr(colCMD(0))

        If frm設定.chkFILE.Checked Then
            strCMD = GetCMD(strQUE)
        Else
            strCMD = strQUE
        End If

        colCMD.RemoveAt(0)

        frmメイン.txt内容.Text = strCMD
        frmメイン.chk再生.Checked = True

    End Sub

End Class
