' Reads Japanese text aloud through the clsSTKWAV player. Speech first cuts the text into
' sentences at 、。？. Each sentence then goes one of two ways: straight to SpeechNormal, or through
' SpeechCONV. SpeechCONV converts the sentence with 変換 (word splitting, readings, accent marks),
' cleans the kana with 確認A and 確認B, and cuts it into short chunks. SpeechNormal plays one chunk at
' a time, polling until playback ends, and then waits for a pause that depends on the chunk's
' final punctuation. Every loop checks bol発声, so a Wait handler that calls CANCEL stops reading at
' the next check.
Imports System.IO.Directory

Public Class MAIN
#Region "  定数  "
    ''' <summary>
    ''' Punctuation and symbols. 確認A keeps these as they are, 確認B drops or trims them, and
    ''' SpeechCONV skips any chunk made only of them.
    ''' </summary>
    Private Const str確認1 As String = ",、。？'/;+"
    Private Const str確認2 As String = "ー"
    ''' <summary>
    ''' Delimiters. Speech splits sentences at these except ",", while SpeechCONV also splits at
    ''' ",".
    ''' </summary>
    Private Const str確認3 As String = ",、。？"
    Private Const str確認4 As String = ","
    '濁点、半濁点付加
    Private Const str置換 As String = "あいうえおやゆよわ"
    '自動で句読点を付ける文字数
    Private Const lng長文 As Long = 40
#End Region
#Region "  変数  "
    '音素認識
    Private str確認H() As String = {"", "", "", ""}
    ''' <summary>
    ''' Katakana copies of str確認H, built in New by the same index: 0 is full-size kana, 1 is small
    ''' kana, 2 is valid two-letter combinations and 3 is the small tsu.
    ''' </summary>
    Private str確認K() As String = {"", "", "", ""}
    ''' <summary>
    ''' Collects every chunk handed to the player since the start of the last Speech call.
    ''' </summary>
    Private strHIRA As String = ""
    Private bolタグ As Boolean = True
    ''' <summary>
    ''' True while Speech runs. CANCEL, a playback error or the end of Speech clears it, and each
    ''' read loop exits when it turns False.
    ''' </summary>
    Private bol発声 As Boolean = False
    ''' <summary>
    ''' Set by PAUSE so that SpeechNormal also pauses chunks that start after the request.
    ''' </summary>
    Private bol停止 As Boolean = False
    ''' <summary>
    ''' Enables the automatic 、 that 変換 inserts after more than lng長文 (40) characters.
    ''' </summary>
    Private bol句読点 As Boolean = True
    ''' <summary>
    ''' Turns on intonation, and English reading for SAPI/SPC voices. New sets it to True.
    ''' </summary>
    Private bol発音 As Boolean
    Private bol変換 As Boolean
    ''' <summary>
    ''' When set, receives the text of each sentence just before it is spoken.
    ''' </summary>
    Private objCTR As System.Windows.Forms.Control
    Private colWRD As ArrayList                                             ' 「また」などを分かち書きするための配列用 

    ''' <summary>
    ''' Holds each word as 変換 split it, index-aligned with colAFT, which holds its converted
    ''' reading. Speech recreates both on every call.
    ''' </summary>
    Private colBEF As ArrayList
    Private colAFT As ArrayList

    Private objENG As clsSTKENG
    Private objNUM As clsSTKNUM                                                ' 数字変換
    Private objREV As clsSTKREV
    Private objINT As clsSTKINT
    Private objJ2E As clsSTKJ2E
    Private objWAV As clsSTKWAV

    Private Structure WAVE_PROP                                             ' 透過
        Dim bolPAS As Boolean
        Dim intFMT As Integer
        Dim intSPD As Integer
        Dim intVIC As Integer
        Dim intVII As Integer
        Dim intVOL As Integer
        Dim strPAT As String
        Dim strDEV As String
        Dim bolREC As Boolean
    End Structure

#End Region
#Region "  イベント  "
    ''' <summary>
    ''' Raised inside SpeechNormal's polling loop, once per short wait, while a chunk is playing.
    ''' </summary>
    Public Event Wait() '空白時間の都度発生(実行中発声強制停止)
    ''' <summary>
    ''' Carries the pause length chosen from a chunk's final character, just before that pause is
    ''' waited out.
    ''' </summary>
    Public Event Period(ByVal intWIT As Integer)
#End Region
#Region "  公開プロパティー  "
    Public ReadOnly Property Hiragana() As String
        Get
            Return strHIRA
        End Get
    End Property

    Public ReadOnly Property Before() As ArrayList
        Get
            Return colBEF
        End Get
    End Property

    Public ReadOnly Property After() As ArrayList
        Get
            Return colAFT
        End Get
    End Property

    '音声透過
    Public WriteOnly Property PASS() As Boolean
        Set(ByVal Value As Boolean)
            objWAV.PASS = Value
        End Set
    End Property
    'タグ付き？
    Public WriteOnly Property TAG() As Boolean
        Set(ByVal Value As Boolean)
            bolタグ = Value
        End Set
    End Property
    '音声出力のフォーマット設定
    Public WriteOnly Property OutputFormat() As Integer
        Set(ByVal Value As Integer)
            objWAV.OutputFormat = Value
        End Set
    End Property
    '句点追加？
    Public WriteOnly Property ADD_MARK() As Boolean
        Set(ByVal Value As Boolean)
            bol句読点 = Value
        End Set
    End Property
    'エラー出力
    Public ReadOnly Property ERR() As Boolean
        Get
            Return mod標準.bolERR
        End Get
    End Property
#End Region
#Region "  公開関数  "
    '音声合成用の声のリスト取得(AQT)
    Public Function VOICE_LIST_AQT() As ArrayList
        Return objWAV.VOICE_LIST_AQT()
    End Function
    '音声合成用の声のリスト取得(SAPI)
    Public Function VOICE_LIST_SAPI() As ArrayList
        Return objWAV.VOICE_LIST_SAPI()
    End Function
    '音声合成用の声のリスト取得(SPEECH)
    Public Function VOICE_LIST_SPEECH() As ArrayList
        Return objWAV.VOICE_LIST_SPEECH()
    End Function
    '音声合成用の声のリスト取得(AQT2)
    Public Function VOICE_LIST_AQT2() As ArrayList
        Return objWAV.VOICE_LIST_AQT2()
    End Function
    'サウンドデバイスの一覧取得
    Public Function DEVICE_LIST() As ArrayList
        Return objWAV.DEVICE_LIST()
    End Function
    '発声一時停止
    Public Function PAUSE() As Boolean
        ' The flag is set before the player is paused so that chunks started later are paused too.
        bol停止 = True
        Return objWAV.PAUSE()
    End Function
    '一時停止解除
    Public Function RESTART() As Boolean
        bol停止 = False
        Return objWAV.RESTART()
    End Function
    '保存
    Public Sub SAVE()
        objWAV.SAVE()
    End Sub
#End Region
#Region "  公開フィールド  "
    '抑揚に使用するコントロール
    Public WriteOnly Property CTRL() As System.Windows.Forms.Control
        Set(ByVal Value As System.Windows.Forms.Control)
            objCTR = Value
        End Set
    End Property
    '変換設定
    Public WriteOnly Property CONV() As Boolean
        Set(ByVal Value As Boolean)
            bol変換 = Value
        End Set
    End Property
    '抑揚設定
    Public WriteOnly Property INT() As Boolean
        Set(ByVal Value As Boolean)
            bol発音 = Value
        End Set
    End Property
    'ファイル保存先設定
    Public WriteOnly Property PATH() As String
        Set(ByVal Value As String)
            objWAV.PATH = Value
        End Set
    End Property
    'ファイル保存設定
    Public WriteOnly Property RECORD() As Boolean
        Set(ByVal Value As Boolean)
            objWAV.RECORD = Value
        End Set
    End Property
    '発声速度設定
    Public Property SPEED() As Integer
        Get
            Return objWAV.SPEED
        End Get
        Set(ByVal Value As Integer)
            ' CShort throws OverflowException for values outside -32768 to 32767.
            objWAV.SPEED = CShort(Value)
        End Set
    End Property
    '発声機能設定
    Public WriteOnly Property VOICE() As enmLIB
        Set(ByVal Value As enmLIB)
            objWAV.VOICE = Value
        End Set
    End Property
    Public WriteOnly Property VOICE_INDEX() As Integer
        Set(ByVal Value As Integer)
            objWAV.VOICE_INDEX = Value
        End Set
    End Property
    '発声音量設定
    Public Property VOLUME() As Integer
        Get
            Return objWAV.VOLUME
        End Get
        Set(ByVal Value As Integer)
            objWAV.VOLUME = Value
        End Set
    End Property
    'サウンドデバイスの設定
    Public WriteOnly Property DEVICE() As String
        Set(ByVal Value As String)
            objWAV.DEVICE = Value
        End Set
    End Property
    '発声中？
    Public ReadOnly Property IsTalk() As Boolean
        Get
            Return bol発声
        End Get
    End Property
#End Region
#Region "  読み上げ関連メソッド  "
    'すべてキャンセル
    Public Sub CANCEL()
        ' Clearing bol発声 makes Speech, SpeechCONV and SpeechNormal return at their next check.
        ' Clearing bol停止 stops new chunks from being paused.
        objWAV.CANCEL()
        bol発声 = False
        bol停止 = False
    End Sub

    Public Function ErrMSG(ByVal intERR As Integer) As String
        Return objWAV.ErrMSG(intERR)
    End Function


    '音素変換
    Public Function Speech(ByVal strWRD As String) As Long
        Dim strCUT As String = ""
        Dim colLON As ArrayList
        Dim lngPOS, lngIDX, lngCNT, lngERR As Long
        Dim strTMP As String
        strTMP = ""
        lngCNT = 0
        lngERR = 0
        lngPOS = 0

        strHIRA = ""
        colBEF = New ArrayList
        colAFT = New ArrayList

        ' The results from the previous call are already cleared at this point, so even an empty
        ' call leaves Hiragana, Before and After empty.
        If strWRD = "" Then Return 0
        bol発声 = True

        'パラグラフ数分繰り返し
        strCUT = 句点追加(strWRD)
        '分割された文章を文や句に分割
        colLON = New ArrayList
        lngPOS = 1
        ' Each slice keeps its delimiter. For example, "今日は晴れ、明日は雨。" gives "今日は晴れ、" and "明日は雨。".
        For lngIDX = 1 To Len(strCUT)
            strTMP = Mid(strCUT, lngIDX, 1)
            If (InStr(str確認3, strTMP) > 0) And strTMP <> "," Then
                'section cut off The sentence.
                colLON.Add(Mid(strCUT, lngPOS, lngIDX - lngPOS + 1))
                lngPOS = lngIDX + 1
            End If
        Next
        '文節数分繰り返し
        For lngCNT = 0 To colLON.Count - 1
            If Not bol発声 Then Exit For
            '読み上げ
            If Not objCTR Is Nothing Then
                objCTR.Text = colLON.Item(lngCNT)
            End If
            ' Intonation is used only when INT is on and the voice is neither SAPI nor SPC.
            objINT.Intonation = bol発音 And Not TTS確認()
            If bol変換 Then
                lngERR = SpeechCONV(colLON.Item(lngCNT))
            Else
                lngERR = SpeechNormal(colLON.Item(lngCNT))
            End If
            If lngERR <> 0 Then Exit For
        Next
        bol発声 = False
        colLON = Nothing
        ' Negative codes are reported as success; positive codes are returned as they are.
        If lngERR <= 0 Then lngERR = 0
        Speech = lngERR
    End Function


    '音素変換
    Private Function SpeechCONV(ByVal strWRD As String) As Long
        Dim strCUT As String
        Dim colLON As ArrayList
        Dim lngPOS, lngIDX, lngCNT As Long
        Dim strTMP As String
        strTMP = ""
        lngCNT = 0
        lngPOS = 0
        SpeechCONV = 0

        If strWRD = "" Then Exit Function

        strCUT = 変換(strWRD)
        If TTS確認() Then
            Return SpeechNormal(strCUT)
        End If
        strCUT = 確認A(strCUT)
        strCUT = 確認B(strCUT)

        colLON = New ArrayList
        lngPOS = 1
        For lngIDX = 1 To Len(strCUT)
            strTMP = Mid(strCUT, lngIDX, 1)
            If InStr(str確認3, strTMP) > 0 Then
                長文区切(colLON, Mid(strCUT, lngPOS, lngIDX - lngPOS), strTMP)
                lngPOS = lngIDX + 1
            End If
        Next

        For lngCNT = 0 To colLON.Count - 1
            If Not bol発声 Then Return 0
            strCUT = colLON.Item(lngCNT)
            If strCUT <> "" Then
                ' The piece's final delimiter is passed to 連続文字圧縮 as both its second and third
                ' argument.
                strTMP = Microsoft.VisualBasic.Right(strCUT, 1)

                strCUT = 確認A(strCUT)
                strCUT = 確認B(strCUT)
                strCUT = mod標準.連続文字圧縮(strCUT, strTMP, strTMP)
            End If

            ' InStr finds the whole piece inside str確認1 when the piece is only punctuation, such
            ' as "、" or "、。", so that piece is skipped. A lone "," is still played.
            If strCUT <> "" And (InStr(str確認1, strCUT) = 0 Or strCUT = ",") Then
                SpeechCONV = SpeechNormal(strCUT)
                If SpeechCONV Then Exit For
            End If
        Next
        colLON = Nothing
    End Function

    '普通の音素変換
    Private Function SpeechNormal(ByVal strWRD As String) As Long
        Dim lngWIT As Integer
        Dim lngERR As Long = 0
        If strWRD = "" Then Return lngERR

        lngERR = -1
        strHIRA += strWRD
        objWAV.WORD = strWRD
        lngERR = objWAV.PLAY()
        If lngERR Then
            bol発声 = False
            Return lngERR
        End If

        ' A chunk that starts after PAUSE is paused at once, because bol停止 is still set.
        If bol停止 Then
            objWAV.PAUSE()
        End If
        ' Polls IsPlay and raises Wait between waits of 10. If CANCEL clears bol発声, it returns
        ' with 0 and skips the closing pause.
        Do
            If Not objWAV.IsPlay Then Exit Do
            If Not bol発声 Then Return lngERR
            RaiseEvent Wait()
            時間待機(10)
        Loop
        If Not bol発声 Then Return lngERR

        ' The pause follows the chunk's last character: 300 after full-width ？ or 。, 150 after 、,
        ' and 50 otherwise, including after an ASCII "?".
        Select Case Microsoft.VisualBasic.Right(strWRD, 1)
            Case "？", "。"
                lngWIT = 300
            Case "、"
                lngWIT = 150
            Case Else
                lngWIT = 50
        End Select
        RaiseEvent Period(lngWIT)
        時間待機(lngWIT)
        Return lngERR
    End Function


    ''' <summary>
    ''' Cuts a phrase into 100-character pieces and appends the delimiter to each. The bound
    ''' Len/100+1 is converted to Long, so a 150-character phrase gives 2.5, which becomes 2, and
    ''' yields two pieces. An empty phrase yields the delimiter alone.
    ''' </summary>
    Private Sub 長文区切(ByRef col分割 As ArrayList, ByVal str文節 As String, ByVal str区切 As String)
        Dim lngIDX As Long

        For lngIDX = 1 To (Microsoft.VisualBasic.Len(str文節) / 100) + 1
            col分割.Add(Mid(str文節, (lngIDX - 1) * 100 + 1, 100) + str区切)
        Next
    End Sub

    '英語発音確認
    Private Function 英語読み確認() As Boolean
        Return TTS確認() And bol発音
    End Function
    '再生機能の取得
    Private Function TTS確認() As Boolean
        Return objWAV.VOICE = enmLIB.SAPI Or objWAV.VOICE = enmLIB.SPC
    End Function


    '文章を読みに変換
    Private Function 変換(ByVal strWRD As String) As String
        Dim objSEP As New clsSTKSEP
        Dim lngIDX As Long
        Dim lng文字 As Long = 0
        Dim strBUF As String = ""

        objSEP.TTS = TTS確認()
        objSEP.単語分割(strWRD)
        ' 種類は範囲外の番号に記号を返すので、前後に単語がない時は記号になる
        For lngIDX = 0 To objSEP.単語数 - 1
            strBUF = objSEP(lngIDX)
            colBEF.Add(strBUF)
            Select Case objSEP.種類(lngIDX)
                Case clsSTKSEP.enm種類.漢字
                    objREV.元字 = strBUF
                    If objSEP.種類(lngIDX + 1) = clsSTKSEP.enm種類.平仮名 Then
                        objREV.仮名 = objSEP(lngIDX + 1)
                    Else
                        objREV.仮名 = ""
                    End If
                    objREV.直前 = objSEP(lngIDX - 1)
                    ' objREV receives the kinds of the previous, current and next words. The part
                    ' of speech is passed on only when the previous word is also kanji.
                    objREV(clsSTKREV.enm世代.前) = objSEP.種類(lngIDX - 1)
                    objREV(clsSTKREV.enm世代.現) = objSEP.種類(lngIDX)
                    objREV(clsSTKREV.enm世代.次) = objSEP.種類(lngIDX + 1)
                    If objSEP.種類(lngIDX - 1) = clsSTKSEP.enm種類.漢字 Then
                        objREV.品詞 = objSEP.品詞(lngIDX - 1)
                    Else
                        objREV.品詞 = -1
                    End If
                    objREV.RevConv()
                    strBUF = objREV.読み
                    'アクセント用
                    objSEP.発音(lngIDX) = objREV.発音
                    ' The reading and part of speech found by objREV are stored back into objSEP,
                    ' where 文章結合 uses them for accent.
                    objSEP.品詞(lngIDX) = objREV.品詞
                Case clsSTKSEP.enm種類.数字
                    strBUF = objNUM.NumConv(strBUF)
                Case clsSTKSEP.enm種類.英字
                    '英語の声はそのまま読む
                    If Not 英語読み確認() Then strBUF = objENG.EnjConv(strBUF)
            End Select
            colAFT.Add(strBUF)
            '長文に句読点追加 平仮名(送り仮名、助詞)と句読点の前には付けない
            lng文字 += Len(strBUF)
            If objSEP.種類(lngIDX) = clsSTKSEP.enm種類.句読点 Then lng文字 = 0
            If bol句読点 And lng文字 > lng長文 And lngIDX < objSEP.単語数 - 1 Then
                Select Case objSEP.種類(lngIDX + 1)
                    Case clsSTKSEP.enm種類.平仮名, clsSTKSEP.enm種類.句読点
                    Case Else
                        strBUF += "、"
                        lng文字 = 0
                End Select
            End If
            '英語の声：英字はそのまま、他の単語はローマ字にする
            If 英語読み確認() Then
                ' For an English voice, Latin words get a separating space, and every other word
                ' is romanized with objJ2E after the は-to-わ replacement.
                If objSEP.種類(lngIDX) = clsSTKSEP.enm種類.英字 Then strBUF += " " Else strBUF = objJ2E.J2EConv(平仮名置換(strBUF))
            End If
            objSEP(lngIDX) = strBUF
        Next
        変換 = 平仮名置換(文章結合(objSEP))
    End Function

    ''' <summary>
    ''' 文章のそれぞれの単語にアクセント情報を付加して再構成する
    ''' </summary>
    ''' <param name="objSEP">分割された単語</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function 文章結合(ByVal objSEP As clsSTKSEP) As String
        Dim lngIDX As Long = 0
        Dim strBUF As String = ""
        Dim bolFLG As Boolean = False

        'すでに取得可能なのか？
        objINT.分割 = objSEP
        '英文法確認
        For lngIDX = 0 To objSEP.単語数 - 1
            ' SAPI/SPC voices get the words joined with no accent marks.
            If objWAV.VOICE = enmLIB.SAPI Or objWAV.VOICE = enmLIB.SPC Then
                '英語読み上げ設定
                strBUF += objSEP.単語(lngIDX)
            Else
                'True:変化あり False:変化なし
                objINT.アクセント(lngIDX)
                ' A "/" is forced between two consecutive words that objINT reports as changed,
                ' unless one is already there.
                If bolFLG And objINT.Change Then
                    If Right(strBUF, 1) <> "/" Then
                        strBUF += "/"
                    End If
                End If
                bolFLG = objINT.Change
                strBUF += objSEP.単語(lngIDX)

                ' The cases are tested in order, so the lngIDX + 1 lookups run only when the
                ' current word is not the last one. Any matching case suppresses the "/" word
                ' boundary.
                Select Case True
                    Case lngIDX = objSEP.単語数 - 1
                    ' A non-hiragana word followed by hiragana, such as okurigana or a particle,
                    ' stays attached to that hiragana.
                    Case Not objSEP.種類(lngIDX) = clsSTKSEP.enm種類.平仮名 And objSEP.種類(lngIDX + 1) = clsSTKSEP.enm種類.平仮名
                    Case objSEP.種類(lngIDX) = clsSTKSEP.enm種類.数字
                    Case objSEP.種類(lngIDX) = clsSTKSEP.enm種類.記号
                    Case objSEP.種類(lngIDX + 1) = clsSTKSEP.enm種類.句読点
                    Case objSEP.種類(lngIDX + 1) = clsSTKSEP.enm種類.記号
                    Case objINT.特殊
                    ' A result > 1 means the text ends in 、, 。 or ？. A trailing "," is at position
                    ' 1, so it still receives a "/".
                    Case InStr(str確認3, Right(strBUF, 1)) > 1
                    Case Else
                        strBUF += "/"
                End Select
            End If
        Next
        ' Releases objSEP from objINT once the joining is finished.
        objINT.分割 = Nothing
        Return strBUF
    End Function

    ''' <summary>
    ''' Turns the particle は into わ after each registered word, for example "では" into "でわ" and "それは"
    ''' into "それわ". It stops early once no は is left.
    ''' </summary>
    Private Function 平仮名置換(ByVal strWRD As String) As String
        Dim lngIDX As Long = 0
        Dim strBEF As String = ""

        strBEF = strWRD
        For lngIDX = 0 To colWRD.Count - 1
            If InStr(strBEF, "は") = 0 Then Exit For
            'まハ まわ
            strBEF = mod標準.置換(strBEF, colWRD(lngIDX) & "は", colWRD(lngIDX) & "わ", 1, -1, CompareMethod.Binary)
        Next
        Return strBEF
    End Function


    ''' <summary>
    ''' Small kana (index 1) are kept only when the previous character and the small kana together
    ''' appear in the index 2 list, so "きゃ" stays. Otherwise the small kana becomes the full-size
    ''' vowel found at the same place in str置換. ゃ is 6th in the list, so "あゃ" becomes "あや". Katakana
    ''' small kana fall in positions 10 to 18, so the doubled str置換 maps them to the same hiragana,
    ''' and ャ (position 15) also becomes や. Any other character, such as "A", becomes 、. A preceding
    ''' symbol from str確認1 that is not a delimiter is removed first.
    ''' </summary>
    Private Function 確認A(ByVal str文章 As String) As String
        Dim lngPOS, lngIDX As Long
        Dim strTMP As String
        Dim strBEF As String

        strTMP = ""
        strBEF = ""
        確認A = ""
        lngPOS = 0
        For lngIDX = 1 To Len(str文章)
            strTMP = Mid(str文章, lngIDX, 1)
            lngPOS = InStr(str確認H(1) + str確認K(1), strTMP)
            Select Case True
                Case lngPOS > 0 'ァィゥェォ
                    If InStr(str確認H(2) + "," + str確認K(2), strBEF & strTMP) > 0 And strBEF <> "" Then
                        確認A += strTMP
                    Else
                        確認A += Mid(str置換 & str置換, lngPOS, 1)
                    End If
                Case InStr(str確認H(0) + str確認K(0) + str確認1, strTMP) > 0
                    確認A += strTMP     ' OK あ - ん

                Case Else
                    '他   ex) A
                    If InStr(str確認1, strBEF) > 0 And InStr(str確認3, strBEF) = 0 And strBEF <> "" Then
                        確認A = Mid(確認A, 1, Len(確認A) - 1)
                    End If
                    確認A += "、"
            End Select
            strBEF = strTMP
        Next
    End Function

    ''' <summary>
    ''' A delimiter is dropped when it follows another str確認1 character, so "は、、" becomes "は、". A
    ''' "," is always kept. Other symbols are kept only right after kana. っ/ッ is kept only after a
    ''' different character and before kana other than ー, so "あっっか" becomes "あっか". ー is kept only
    ''' when some ordinary character has appeared since the last delimiter.
    ''' </summary>
    Private Function 確認B(ByVal str文章 As String) As String
        Dim bolSTR As Boolean = False
        Dim lngIDX As Long
        Dim strTMP As String
        Dim strNXT As String
        Dim strBEF As String
        strNXT = ""
        strBEF = ""
        確認B = ""
        lngIDX = 0
        For lngIDX = 1 To Len(str文章)
            strTMP = Mid(str文章, lngIDX, 1)
            Select Case True
                Case InStr(str確認3, strTMP) > 0         ' Comma Check
                    If strTMP = "," Or InStr(str確認1, strBEF) = 0 Or strBEF = "" Or 確認B = "" Then
                        確認B += strTMP
                        bolSTR = False
                        strBEF = strTMP
                    End If
                Case InStr(str確認1, strTMP) > 0   'Eliminate symbol
                    If InStr(str確認H(0) + str確認H(1) + str確認K(0) + str確認K(1), strBEF) > 0 And strBEF <> "" Then
                        確認B += strTMP
                    End If
                Case strTMP = str確認H(3)                      '促音?
                    strNXT = Mid(str文章, lngIDX + 1, 1)
                    If strBEF <> "" And strBEF <> str確認H(3) Then
                        If InStr(str確認H(0) + str確認H(1), strNXT) > 0 And strNXT <> "ー" Then
                            確認B += strTMP
                        End If
                    End If
                    strBEF = strTMP
                Case strTMP = str確認K(3)                      '促音?
                    strNXT = Mid(str文章, lngIDX + 1, 1)
                    If strBEF <> "" And strBEF <> str確認K(3) Then
                        If InStr(str確認K(0) + str確認K(1), strNXT) > 0 And strNXT <> "ー" Then
                            確認B += strTMP
                        End If
                    End If
                    strBEF = strTMP
                Case strTMP = "ー"               '長音
                    If bolSTR Then
                        確認B += strTMP
                    End If
                    strBEF = strTMP
                Case Else
                    確認B += strTMP
                    bolSTR = True
                    strBEF = strTMP
            End Select
        Next
    End Function


    ''' <summary>
    ''' Ensures the text ends with 。 and turns each CRLF into 。. When CONV is on, it passes the
    ''' space, the ideographic space, ・, ･ and 。 one by one to 連続文字圧縮 with "。".
    ''' </summary>
    Private Function 句点追加(ByVal str文章 As String) As String
        Dim strTMP As String
        Dim lngIDX As Long

        句点追加 = ""
        strTMP = ""
        lngIDX = 0

        If str文章 = "" Then Return ""

        strTMP = str文章
        If Microsoft.VisualBasic.Right(strTMP, 1) <> "。" Then strTMP += "。"
        strTMP = mod標準.置換(strTMP, vbCrLf, "。", 1, -1, CompareMethod.Binary)

        If bol変換 Then
            句点追加 = " " + ChrW(&H3000) + "・･。"
            For lngIDX = 1 To Len(句点追加)
                strTMP = mod標準.連続文字圧縮(strTMP, Mid(句点追加, lngIDX, 1), "。")
            Next
        End If
        Return strTMP
    End Function
#End Region
#Region "  初期値  "
    ''' <summary>
    ''' Fills the kana tables and creates the helpers, handing objINT to objREV as its 抑揚. It also
    ''' registers the words after which は is read as わ.
    ''' </summary>
    Public Sub New()
        Dim File_Path As String

        Dim lngIDX As Long = 0
        str確認H(0) = "あいうえおかがきぎくぐけげこごさざしじすずせぜそぞただちっつてでとどなにぬねのはばぱひびぴふぶぷへべぺほぼぽまみむめもやゆよらりるれろわをんー"
        str確認H(1) = "ぁぃぅぇぉゃゅょゎ"
        str確認H(2) = "いぇきゃきゅきぇきょしゃしゅしぇしょじゃじゅじぇじょちゃちゅちぇちょにゃにゅにぇにょひゃひゅひぇひょみゃみゅみぇみょりゃりゅりぇりょぎゃぎゅぎぇぎょうぃうぇうぉつぁつぃつぇつぉふぁふぃふぇふぉびゃびゅびぇびょぴゃぴゅぴぇぴょすぃてぃずぃでぃとぅどぅでゅてゅ"
        str確認H(3) = "っ"
        For lngIDX = 0 To UBound(str確認H)
            ' StrConv turns hiragana into katakana using the locale mod標準.intLCL. "ー" is left
            ' unchanged.
            str確認K(lngIDX) = StrConv(str確認H(lngIDX), VbStrConv.Katakana, mod標準.intLCL)
        Next

        objWAV = New clsSTKWAV
        objENG = New clsSTKENG
        objNUM = New clsSTKNUM
        objREV = New clsSTKREV
        objINT = New clsSTKINT
        objJ2E = New clsSTKJ2E
        colWRD = New ArrayList
        objREV.抑揚 = objINT

        bol発音 = True                                                      '英語をカタカナ読み上げ設定
        bol変換 = True                                                      '英語をカタカナ読み上げ設定
        colBEF = New ArrayList
        colAFT = New ArrayList

        colWRD.Add("で")                                                    '分かち書きのための単語を登録
        colWRD.Add("れ")
        colWRD.Add("れら")
        colWRD.Add("また")
        colWRD.Add("こと")
        colWRD.Add("あるい")
        colWRD.Add("ついて")
        colWRD.Add("やつ")
        'AquesTalk.dll再ネーム
        If Not mod標準.パス確認(mod標準.strパス & "\dll", True) Then Exit Sub
        For Each File_Path In System.IO.Directory.GetFiles(mod標準.strパス & "\dll", "*.tmp")
            ' Each .tmp file is copied to the same name without its last four characters, ".tmp",
            ' and then the .tmp file is deleted.
            mod標準.ファイル移動(File_Path, Microsoft.VisualBasic.Mid(File_Path, 1, Len(File_Path) - 4))
            mod標準.ファイル削除(File_Path)
        Next
    End Sub
#End Region
End Class
