''' <summary>
''' Builds a reading for a run of source characters and their trailing kana by looking up the
''' longest matching prefix in a dictionary, which is loaded from a space-separated file when the
''' object is constructed. RevConv walks the string, and on each dictionary hit 読み判定 chooses one of
''' the entry's comma-separated candidate readings. The choice depends on the entry's part-of-speech
''' codes, the neighbouring characters, the character types set through 種類, and the part of speech
''' left in 品詞 by the previous choice. 判定結果 stores the chosen part of speech and has the 抑揚 object
''' update 発音. Set 抑揚, 元字, 仮名, 直前 and 種類 before calling RevConv, then read 読み, 発音 and 品詞.
''' </summary>
Friend Class clsSTKREV
    '変換対象
    Private str元字 As String = ""      '変換される文字
    Private str仮名 As String = ""      '変換する文字
    Private str直前 As String = ""      '設定しない場合には""を指定
    ''' <summary>
    ''' Holds the part of speech of the last chosen candidate; RevConv never resets it, so it
    ''' carries over into the next match and into the next call, where 読み判定 tests it.
    ''' </summary>
    Private lng品詞 As enmPT = enmPT.記号_外国
    WriteOnly Property 元字() As String
        Set(ByVal strVAL As String)
            Me.str元字 = strVAL
        End Set
    End Property
    WriteOnly Property 直前() As String
        Set(ByVal strVAL As String)
            ' Only the last character of the preceding text is kept, and RevConv compares it for
            ' the first match only.
            Me.str直前 = Right(strVAL, 1)
        End Set
    End Property
    WriteOnly Property 仮名() As String
        Set(ByVal strVAL As String)
            ' At most two kana are kept; their count decides when RevConv stops and how much of
            ' the reading it trims.
            Me.str仮名 = Left(strVAL, 2)
        End Set
    End Property
    '変換対象

    '文字列に対する設定
    Private lng種類() As clsSTKSEP.enm種類 = {clsSTKSEP.enm種類.記号, clsSTKSEP.enm種類.記号, clsSTKSEP.enm種類.記号}
    ''' <summary>
    ''' The array has three slots, 0 to 2, the same range as enm世代, and 読み判定 reads slots 0 and 2;
    ''' any other index throws.
    ''' </summary>
    Default WriteOnly Property 種類(ByVal lngTYP As Long) As clsSTKSEP.enm種類
        Set(ByVal VAL As clsSTKSEP.enm種類)
            Me.lng種類(lngTYP) = VAL
        End Set
    End Property
    Public Enum enm世代
        前 = 0
        現 = 1
        次 = 2
    End Enum
    '文字列に対する設定

    '辞書ファイル
    Private str読み As String = ""
    Private str発音 As String = ""
    ''' <summary>
    ''' The four lists are filled together from each dictionary line, so one index gives the key,
    ''' readings, codes and pronunciation of one entry; lookup uses IndexOf on the keys, so with
    ''' duplicate keys only the first entry is ever reached.
    ''' </summary>
    Private col読み As New ArrayList
    Private col品詞 As New ArrayList
    Private col番号 As New ArrayList
    Private col発音 As New ArrayList
    '辞書ファイル

    '抑揚オブジェクト
    Private objINT As clsSTKINT
    ''' <summary>
    ''' 判定結果 calls this object on every dictionary hit, so it must be set before RevConv runs with a
    ''' non-empty dictionary.
    ''' </summary>
    WriteOnly Property 抑揚() As clsSTKINT
        Set(ByVal objVAL As clsSTKINT)
            Me.objINT = objVAL
        End Set
    End Property
    '抑揚オブジェクト

    '戻り値
    Property 品詞() As enmPT
        Get
            Return Me.lng品詞
        End Get
        Set(ByVal enmVAL As enmPT)
            Me.lng品詞 = enmVAL
        End Set
    End Property
    ReadOnly Property 読み() As String
        Get
            Return Me.str読み
        End Get
    End Property
    ReadOnly Property 発音() As String
        Get
            Return Me.str発音
        End Get
    End Property
    '戻り値

    Public Enum enmPT
        記号_外国 = 0

        カ行五段
        ガ行五段
        サ行_する
        ザ行_ずる
        サ行_する_名詞
        サ行五段
        タ行五段
        ナ行五段
        バ行五段
        マ行五段
        ラ行五段
        ワ行五段

        一段
        一段_名詞
        一動幹
        形容詞
        形容動詞
        形容動詞_名詞
        形容動詞_たる

        形容動詞化接尾語
        固有名詞
        人名
        数詞
        接続詞_感動詞
        接頭語_名詞
        単漢字
        地名
        副詞
        名詞
        連体詞
        人名_地名

        接尾語_名詞
        接尾語_する
        接尾辞A
        接尾辞B
        接尾辞C
        その他 = 99

    End Enum

    ''' <summary>
    ''' Repeatedly takes the longest prefix of 元字 &amp; 仮名 that is a dictionary key, appends the
    ''' chosen reading, and drops the prefix, until no more characters remain than there are kana.
    ''' </summary>
    Public Sub RevConv()
        Dim lngLEN As Long = 0      '変換する文字列内の要素数
        Dim lngLEN_K As Long = 0    '仮名の文字数
        Dim lngLEN_ID As Long = 0   '変換する文字列ＩＤの文字数
        Dim lngPT As Long = 0       '変換する文字列の個数
        Dim lngHIT As Long = 0  '変換する文字列ＩＤの位置(要素番号)
        Dim lngIDX As Long = 0      '辞書内の要素番号
        Dim str変換 As String = ""  '変換する文字列
        Dim str変換Z As String = ""  '変換した読み
        Dim str比較() As String = {"", ""}      '変換する文字列ＩＤの前後の文字比較用
        Dim bol接頭(1) As Boolean '前や後ろに記号があった場合の判定に使用する
        Dim HIT(1) As Boolean   '前や後ろに動詞があり判定できなかった場合の判定に使用する

        Me.str読み = ""
        Me.str発音 = ""

        str変換 = Me.str元字 & Me.str仮名

        'バフォームのマス目に収り切らない場合に後ろから読み取るため
        lngLEN_K = Len(Me.str仮名)
        lngLEN_ID = Len(Me.str元字)
        '名詞等の前に記号(外国語)が存在する場合の処理に使用
        bol接頭(0) = Len(Me.str元字) > 1

        ' True only when the whole input is a single character; 読み判定 uses it to prefer a
        ' prefix-noun candidate.
        bol接頭(1) = Len(str変換) = 1
        str比較(1) = Me.str直前

        Do
            lngLEN = Len(str変換)
            If lngLEN <= lngLEN_K Then Exit Do
            lngPT += 1
            lngHIT = lngLEN   '1 2 3 4 5
            Do While lngHIT >= 1 '5 4 3 2 1
                ' Prefixes are tried from longest to shortest, so "ABC" is preferred over "AB" and
                ' "A" whenever it is a key.
                lngIDX = col番号.IndexOf(Left(str変換, lngHIT))
                Select Case True
                    Case lngIDX >= 0
                        HIT(0) = lngHIT = 1 And lngLEN_ID = 1
                        HIT(1) = lngHIT = 1 And lngLEN_ID > 1 And lngPT > 1
                        bol接頭(0) = bol接頭(0) And lngHIT = 1
                        ' Takes the character just after the match only when the match reaches the
                        ' kana part; for 元字 "書" with 仮名 "か", matching "書" gives 2 > 2 - 1, so "か"
                        ' is compared.
                        If lngHIT + 1 > lngLEN - lngLEN_K Then
                            str比較(0) = Mid(str変換, lngHIT + 1, 1)
                        Else
                            str比較(0) = ""
                        End If

                        str変換Z = str変換Z & Me.読み判定(lngIDX, str比較, bol接頭, HIT)
                        ' bol接頭(0) can be true only for the first match.
                        bol接頭(0) = False
                        Exit Do
                    ' A character with no entry, even on its own, is copied unchanged and consumes
                    ' exactly one character.
                    Case lngHIT = 1
                        str変換Z = str変換Z & Left(str変換, 1)
                        HIT(0) = False
                        Exit Do
                End Select
                lngHIT -= 1
            Loop

            ' lngHIT holds the match length, or 1 for a copied character, so exactly the consumed
            ' prefix is removed.
            str変換 = Mid(str変換, lngHIT + 1)
            str比較(1) = ""
        Loop

        ' Counts the kana swallowed by dictionary matches and cuts that many characters off the
        ' reading; if "行く" matched to "いく" with 仮名 "く", 1 - 0 = 1 and the reading becomes "い".
        lngLEN = lngLEN_K - lngLEN
        If lngLEN > 0 Then
            lngHIT = Len(str変換Z) - lngLEN
            str変換Z = Mid(str変換Z, 1, lngHIT)
        End If
        Me.str読み = str変換Z

    End Sub

    ''' <summary>
    ''' Tries its rules in a fixed order and returns the first candidate that one of them selects,
    ''' falling back to candidate 0.
    ''' </summary>
    Private Function 読み判定(ByVal lngPOS As Long, ByVal str比較() As String, ByVal bol接頭() As Boolean, ByVal bol接尾() As Boolean) As String

        Dim bol一致 As Boolean = False       '動詞に使用される接尾辞AｏｒＢの判定フラグ

        Dim lngPT As Long = 0          '個数
        Dim lngTYP() As enmPT        '種類
        ' Codes and readings are parallel comma lists, so index n in each describes the same
        ' candidate.
        Dim str品詞() As String = Split(col品詞(lngPOS), ",")
        Dim str読み() As String = Split(col読み(lngPOS), ",")


        '品詞の種類を返す
        ReDim lngTYP(UBound(str品詞))
        For lngPT = 0 To UBound(str品詞)
            lngTYP(lngPT) = Val(str品詞(lngPT))
            ' After this step, str品詞 holds each candidate's list of following kana instead of its
            ' code.
            str品詞(lngPT) = Me.活用(lngTYP(lngPT))
        Next

        ' When there is only one reading, no rule is needed.
        If InStr(col読み(lngPOS), ",") = 0 Then Return 判定結果(0, str読み, lngTYP, lngPOS, str品詞)

        bol一致 = False
        ' A single-character match whose current-slot text is digits, katakana or letters, with 品詞
        ' equal to -1, takes a noun suffix, or takes a numeral only when that slot is digits.
        If bol接尾(0) And Me.lng品詞 = CType(-1, enmPT) And (Me.lng種類(0) = clsSTKSEP.enm種類.数字 Or Me.lng種類(0) = clsSTKSEP.enm種類.片仮名 Or Me.lng種類(0) = clsSTKSEP.enm種類.英字) Then
            For lngPT = 0 To UBound(str品詞)
                Select Case lngTYP(lngPT)
                    Case enmPT.接尾語_名詞
                        bol一致 = True
                    Case enmPT.数詞
                        bol一致 = (Me.lng種類(0) = clsSTKSEP.enm種類.数字)
                End Select
                If bol一致 Then Return 判定結果(lngPT, str読み, lngTYP, lngPOS, str品詞)
            Next
        End If

        ' A lone character followed by katakana takes a prefix-noun candidate.
        If bol接頭(1) And Me.lng種類(2) = clsSTKSEP.enm種類.片仮名 Then
            For lngPT = 0 To UBound(str品詞)
                If lngTYP(lngPT) = enmPT.接頭語_名詞 Then
                    Return 判定結果(lngPT, str読み, lngTYP, lngPOS, str品詞)
                End If
            Next
        End If
        ' When the first match is a single character of a longer 元字, a prefix-noun candidate wins;
        ' otherwise the loop ends at once.
        For lngPT = 0 To UBound(str品詞)
            If bol接頭(0) Then
                If lngTYP(lngPT) = enmPT.接頭語_名詞 Then
                    Return 判定結果(lngPT, str読み, lngTYP, lngPOS, str品詞)
                End If
            Else
                Exit For
            End If
        Next

        ' After an adjective-like word, a type-A suffix candidate is preferred.
        Select Case Me.lng品詞
            Case enmPT.形容詞, enmPT.形容動詞, enmPT.形容動詞_名詞, enmPT.形容動詞_たる, enmPT.連体詞
                For lngPT = 0 To UBound(str品詞)
                    If lngTYP(lngPT) = enmPT.接尾辞A Then Exit For
                Next lngPT
                If lngPT <= UBound(str品詞) Then Return 判定結果(lngPT, str読み, lngTYP, lngPOS, str品詞)

        End Select

        ' With no preceding character, a type-B suffix follows a サ/ザ-row verb; otherwise the
        ' type-B candidate whose ending list contains the preceding character is chosen.
        If str比較(1) = "" Then
            Select Case Me.lng品詞
                Case enmPT.サ行_する, enmPT.ザ行_ずる, enmPT.サ行_する_名詞
                    For lngPT = 0 To UBound(str品詞)
                        If lngTYP(lngPT) = enmPT.接尾辞B Then Exit For
                    Next lngPT
                    If lngPT <= UBound(str品詞) Then Return 判定結果(lngPT, str読み, lngTYP, lngPOS, str品詞)

                Case Else
            End Select
        Else
            For lngPT = 0 To UBound(str品詞)
                If lngTYP(lngPT) = enmPT.接尾辞B And InStr(str品詞(lngPT), str比較(1)) > 0 Then
                    Exit For
                End If
            Next lngPT
            If lngPT <= UBound(str品詞) Then Return 判定結果(lngPT, str読み, lngTYP, lngPOS, str品詞)
        End If

        If str比較(1) <> "" Then
            For lngPT = 0 To UBound(str品詞)
                If lngTYP(lngPT) = enmPT.接尾辞A And InStr(str品詞(lngPT), str比較(1)) > 0 Then
                    Exit For
                End If
            Next
            If lngPT <= UBound(str品詞) Then Return 判定結果(lngPT, str読み, lngTYP, lngPOS, str品詞)
        End If

        ' After a place name or noun, a type-C suffix is preferred.
        Select Case Me.lng品詞
            Case enmPT.地名, enmPT.名詞, enmPT.人名_地名
                For lngPT = 0 To UBound(str品詞)
                    If lngTYP(lngPT) = enmPT.接尾辞C Then Exit For
                Next lngPT
                If lngPT <= UBound(str品詞) Then Return 判定結果(lngPT, str読み, lngTYP, lngPOS, str品詞)

        End Select

        ' Picks the first non-suffix candidate whose ending list contains the next character; with
        ' candidates カ行五段 and 名詞 and next "か", カ行五段 wins, because types without endings have ""
        ' and never match.
        If str比較(0) <> "" Then
            For lngPT = 0 To UBound(str品詞)
                If lngTYP(lngPT) <> enmPT.接尾辞A And _
                    lngTYP(lngPT) <> enmPT.接尾辞B And _
                    InStr(str品詞(lngPT), str比較(0)) > 0 Then Exit For
            Next lngPT
            If lngPT <= UBound(str品詞) Then Return 判定結果(lngPT, str読み, lngTYP, lngPOS, str品詞)
        End If

        ' After a place name, another place-name candidate is preferred.
        bol一致 = False
        For lngPT = 0 To UBound(str品詞)
            Select Case Me.lng品詞
                Case enmPT.地名, enmPT.人名_地名
                    bol一致 = (lngTYP(lngPT) = enmPT.地名 Or lngTYP(lngPT) = enmPT.人名_地名)
                Case Else

            End Select
            If bol一致 Then Return 判定結果(lngPT, str読み, lngTYP, lngPOS, str品詞)
        Next

        ' For a later single-character match in a multi-character 元字, a する suffix is tried before
        ' a noun suffix.
        If bol接尾(1) Then
            For lngPT = 0 To UBound(str品詞)
                Select Case lngTYP(lngPT)
                    Case enmPT.接尾語_する
                        Return 判定結果(lngPT, str読み, lngTYP, lngPOS, str品詞)
                End Select
            Next

            For lngPT = 0 To UBound(str品詞)
                Select Case lngTYP(lngPT)
                    Case enmPT.接尾語_名詞
                        Return 判定結果(lngPT, str読み, lngTYP, lngPOS, str品詞)
                End Select
            Next
        End If

        ' Otherwise the first noun-like candidate is taken.
        For lngPT = 0 To UBound(str品詞)
            Select Case lngTYP(lngPT)
                Case enmPT.サ行_する_名詞, enmPT.一動幹, enmPT.形容動詞_名詞, _
                    enmPT.形容動詞化接尾語, enmPT.固有名詞, _
                    enmPT.数詞, enmPT.接続詞_感動詞, enmPT.単漢字, _
                    enmPT.副詞, enmPT.名詞, enmPT.連体詞

                    Return 判定結果(lngPT, str読み, lngTYP, lngPOS, str品詞)
            End Select
        Next

        '候補なし
        Return 判定結果(0, str読み, lngTYP, lngPOS, str品詞)

    End Function

    ''' <summary>
    ''' Commits the choice: saves the previous part of speech into the 抑揚 object, replaces 品詞, and
    ''' passes the current 発音 to 発音判定 to get the new one.
    ''' </summary>
    Private Function 判定結果(ByVal lngHIT As Long, ByRef strRET() As String, ByRef lngPRT() As enmPT, ByVal lngPOS As Long, ByRef str活用() As String) As String
        Dim str変換 As String
        Me.objINT.旧品詞 = Me.lng品詞
        Me.lng品詞 = lngPRT(lngHIT)
        Me.str発音 = Me.objINT.発音判定(Me.str発音, strRET(lngHIT), col発音(lngPOS), lngHIT, Me.lng品詞)
        str変換 = strRET(lngHIT)
        strRET = Nothing
        lngPRT = Nothing
        str活用 = Nothing
        Return str変換
    End Function

    ''' <summary>
    ''' Comma-separated kana that may follow a word of the given type; each InStr test uses one
    ''' kana, so it works as a membership test, and "" matches nothing.
    ''' </summary>
    Private ReadOnly Property 活用(ByVal lngTYP As enmPT) As String
        Get
            Select Case lngTYP
                Case enmPT.カ行五段
                    Return "か,き,く,け,こ,い,っ"
                Case enmPT.ガ行五段
                    Return "が,ぎ,ぐ,げ,ご,い"
                Case enmPT.サ行_する, enmPT.サ行_する_名詞, enmPT.サ行五段
                    Return "さ,し,す,せ,そ"
                Case enmPT.ザ行_ずる
                    Return "ざ,じ,ず,ぜ,ぞ"
                Case enmPT.タ行五段
                    Return "た,ち,つ,て,と,っ"
                Case enmPT.ナ行五段
                    Return "な,に,ぬ,ね,の,ん"
                Case enmPT.バ行五段
                    Return "ば,び,ぶ,べ,ぼ,ん"
                Case enmPT.マ行五段
                    Return "ま,み,む,め,も,ん"
                Case enmPT.ラ行五段
                    Return "ら,り,る,れ,ろ,っ"
                Case enmPT.ワ行五段
                    Return "わ,い,う,え,お,っ"

                Case enmPT.一段, enmPT.一段_名詞
                    Return "た,て,な,に,ぬ,ね,よ,ら,る,れ,ろ,ず,ち"
                Case enmPT.形容詞
                    Return "か,く,き,け,い,う,し,が,さ,そ,め"
                Case enmPT.形容動詞, enmPT.形容動詞_名詞, enmPT.形容動詞_たる
                    Return "た,だ,で,と,な,る,に,が"

                Case enmPT.接尾辞A
                    Return "た,だ,う,く,す,る,の"
                Case enmPT.接尾辞B
                    Return "り,み,に,い,き,し,え,れ,め"

                Case Else
                    Return ""
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Reads the dictionary file; each line gives key, readings, codes and pronunciation separated
    ''' by single spaces.
    ''' </summary>
    Public Sub New()
        Dim strLINE As String = ""
        Dim sr As System.IO.StreamReader
        Dim base() As String
        Dim strPT As String = "" '辞書フォルダ


        '辞書をコレクションに読み込む

        strPT = strパス & "\dll\dic.stk"
        ' If the file is missing, the lists stay empty and RevConv returns 元字 unchanged, since
        ' each character is copied and none are trimmed.
        If パス確認(strPT, False) = False Then
            メッセージ("辞書ファイルがありません。")
            Return
        End If

        Try
            ' Encoding.Default reads the file in the system's ANSI code page.
            sr = New System.IO.StreamReader(strPT, System.Text.Encoding.Default)
            While (sr.Peek() <> -1)
                strLINE = sr.ReadLine()
                ' The added space lets a 3-field line work: "a b c" becomes 4 fields, with base(3)
                ' = "". A line with fewer fields makes base(3) out of range before any list takes
                ' it, and the Catch reports that line. Loading stops there, and entries read so far
                ' are kept.
                base = Split(strLINE & " ", " ")
                col発音.Add(base(3))
                col番号.Add(base(0))
                col読み.Add(base(1))
                col品詞.Add(base(2))
            End While
            sr.Close()
            base = Nothing
        Catch ex As System.Exception
            If Not sr Is Nothing Then sr.Close()
            メッセージ(ex.Message & vbCrLf & "辞書ファイルの以下の行でエラーが発生しました。" & vbCrLf & vbCrLf & strLINE)
        End Try
    End Sub

End Class
