' Splits a text string into words by the type of each character, and keeps each word's text, type,
' part of speech and pronunciation in four parallel lists. The constructor loads two replacement
' tables and a set of join rules. The tables hold built-in currency readings plus the lines of
' dll\mrk.stk, and the join rules come from dll\join.stk. 単語分割 runs the pipeline in order: general
' replacements over the raw text, then a three-character sliding scan in 種類分け, then 特殊置換. The scan
' types each character, resolves repeat marks, applies join rules and cuts where the type changes.
' 特殊置換 spells out currency symbols, passes katakana words through 片仮名変換 and regroups neighbours of
' equal type. Results are read back through the indexed properties, and Dispose releases every
' list.
Imports System.Text.RegularExpressions

Friend Class clsSTKSEP
    Implements IDisposable
    '------------------------------------------------------------------------------------------------------------
    'clsSTKSEP.vb
    'STK全部のベースになっている文字列分割クラス(2.0)
    '2.0
    '　内部処理
    '　コレクション→ArrayList
    '　分割後の文字列の表記に関する修正
    '　新しい置き換えシステムへの対応
    '------------------------------------------------------------------------------------------------------------
    '
    '変数宣言-------------------------------------------------------------------------------------------
    '結合ルールのArrayList
    Private col結合種(2) As ArrayList
    ''' <summary>
    ''' Join rules, one entry per line of join.stk, stored in three columns. 結合種(i) holds the
    ''' one-character type digit of field i. 結合単(i) holds the rest of that field: a comma-led list
    ''' of allowed characters, or empty to accept any character of that type.
    ''' </summary>
    Private col結合単(2) As ArrayList
    '文字置換ルール
    Private col元字(1) As ArrayList
    ''' <summary>
    ''' Replacement tables, where index 0 holds the currency symbols used by the currency checks and
    ''' index 1 holds the general replacements applied by 文字置換. 元字 and 読み entries pair up by
    ''' position.
    ''' </summary>
    Private col読み(1) As ArrayList
    '単語分割後の内容
    Private col単語 As ArrayList
    ''' <summary>
    ''' Parallel result lists in which entry n of each list describes word n, so every add pushes to
    ''' all four. 品詞 entries start as -1 and 発音 entries start empty.
    ''' </summary>
    Private col種類 As ArrayList
    Private col品詞 As ArrayList
    Private col発音 As ArrayList
    '通貨単位
    Private Const str通貨単位 As String = "\$￡￠"
    '設定項目
    Private bolTTS As Boolean
    '連字分割
    Enum enm世代
        前 = 0
        現
        次
    End Enum
    ''' <summary>
    ''' When set, characters from a '&lt;' through the next '&gt;' are typed as 記号 during 種類分け, so a
    ''' markup tag forms its own 記号 word instead of merging with letters.
    ''' </summary>
    Public WriteOnly Property TTS() As Boolean
        Set(ByVal Value As Boolean)
            Me.bolTTS = Value
        End Set
    End Property
    '
    '文字の種類-----------------------------------------------------------------------------------------
    Enum enm種類
        記号
        外国
        数字
        英字
        平仮名
        片仮名
        共通
        句読点
        漢字
    End Enum
    '
    'プロパティ-----------------------------------------------------------------------------------------
    '単語数
    Public ReadOnly Property 単語数() As Long
        Get
            Return Me.col単語.Count
        End Get
    End Property
    '単語
    Default Public Property 単語(ByVal intIDX As Integer) As String
        Get
            Return GET文字(col単語, intIDX)
        End Get
        Set(ByVal Value As String)
            SET文字(col単語, intIDX, Value)
        End Set
    End Property
    '発音
    Public Property 発音(ByVal intIDX As Integer) As String
        Get
            Return GET文字(col発音, intIDX)
        End Get
        Set(ByVal strVAL As String)
            SET文字(col発音, intIDX, strVAL)
        End Set
    End Property
    '種類
    Public Property 種類(ByVal intIDX As Integer) As enm種類
        Get
            Return GET数字(col種類, intIDX)
        End Get
        Set(ByVal lngVAL As enm種類)
            SET数字(col種類, intIDX, lngVAL)
        End Set
    End Property
    '品詞
    Public Property 品詞(ByVal intIDX As Integer) As clsSTKREV.enmPT
        Get
            Return GET数字(col品詞, intIDX)
        End Get
        Set(ByVal lngVAL As clsSTKREV.enmPT)
            SET数字(col品詞, intIDX, lngVAL)
        End Set
    End Property
    '
    'Publicメソッド-------------------------------------------------------------------------------------
    '自動分割
    Public Sub 単語分割(ByVal strWRD As String)
        '初期設定
        Dim strWK As String = ""
        '単語分割
        Me.col単語 = New ArrayList
        ' Each call starts fresh and discards the previous split.
        Me.col種類 = New ArrayList
        Me.col品詞 = New ArrayList
        Me.col発音 = New ArrayList
        strWK = strWRD '変換用の変数にセット
        ' General replacements run on the whole text before typing, so their output is split by
        ' the types of the replacement characters.
        strWK = Me.文字置換(strWK)
        Me.種類分け(strWK)
        '特殊置換
        Me.特殊置換()
    End Sub
    ''' <summary>
    ''' Types the characters of strWRD and appends one word per run of equal type, without clearing
    ''' the result lists first. A three-slot window (前, 現, 次) slides along the text: 現 is the
    ''' character being placed, 前 the one before it, and 次 a one-character lookahead used by join
    ''' rules and tag masking. Empty input yields a single empty 記号 word.
    ''' </summary>
    Public Sub 種類分け(ByVal strWRD As String)
        '初期設定
        Dim bolTAG As Boolean
        Dim lng As Long
        Dim lng世代 As enm世代 = enm世代.前
        Dim lng文字() As enm種類 = {enm種類.記号, enm種類.記号, enm種類.記号}
        Dim strWS() As String = {"", "", ""}
        Dim strWK As String = ""
        lng = 0
        '最初の文字を判定
        strWS(enm世代.次) = Left(strWRD, 1)
        lng文字(enm世代.次) = Me.種類判定(strWS(enm世代.次))
        ' Seeding 現 with the first character's type gives 前 and 現 the same type on the first pass,
        ' so no empty word is cut before the first character.
        lng文字(enm世代.現) = lng文字(enm世代.次)
        '種類分け
        For lng = 1 To Len(strWRD)
            '前判定要素をシフト
            For lng世代 = enm世代.前 To enm世代.現
                strWS(lng世代) = strWS(lng世代 + 1)
                lng文字(lng世代) = lng文字(lng世代 + 1)
            Next
            '現在の判定要素を生成
            strWS(enm世代.次) = Mid(strWRD, lng + 1, 1)
            lng文字(enm世代.次) = Me.種類判定(strWS(enm世代.次))
            '
            'TTS読み上げ用にタグを判定
            If Me.bolTTS Then
                ' After the shift loop, lng世代 is left at 次, so these tests look at the lookahead
                ' character. Characters from '<' through '>' are forced to 記号, and that type moves
                ' into 現 on the next pass.
                If strWS(lng世代) = "<" Then bolTAG = True 'タグ開始
                If bolTAG Then lng文字(lng世代) = enm種類.記号
                If strWS(lng世代) = ">" Then bolTAG = False 'タグ終了
            End If
            '繰り返し記号を判定
            If (lng文字(0) = enm種類.漢字 Or lng文字(0) = enm種類.平仮名 Or lng文字(0) = enm種類.片仮名) And InStr("ヽヾゝゞ〃", strWS(1)) > 0 Then
                Select Case True
                    '漢字の繰り返し
                    Case lng文字(0) = enm種類.漢字
                        strWS(1) = "々"
                    '仮名の濁点付き繰り返し
                    Case strWS(1) = "ヾ" Or strWS(1) = "ゞ"
                        strWS(1) = Me.濁点追加(lng文字(0), strWS(0))
                    '通常の仮名の繰り返し
                    Case Else
                        strWS(1) = strWS(0)
                End Select
                ' The repeated character takes the type of the one it repeats, so it joins its word.
                lng文字(1) = lng文字(0)
            Else
                '種類の結合
                Me.種類結合(lng文字, strWS)
            End If
            '区切り判定
            If Me.区切判定(lng文字(0), lng文字(1)) Then
                'オブジェクト生成
                Me.col種類.Add(lng文字(0))
                ' A type change closes the word collected so far under 前's type. 半角変換 narrows
                ' letters, digits and symbols, and also lowercases letters.
                Me.col単語.Add(Me.半角変換(strWK, lng文字(0)))
                Me.col発音.Add("")
                Me.col品詞.Add(-1)
                strWK = ""
            End If
            ' The current character, possibly rewritten by the repeat-mark step, joins the open
            ' word after any cut.
            strWK = strWK & strWS(1)
        Next
        '戻り値
        Me.col種類.Add(lng文字(1))
        Me.col単語.Add(Me.半角変換(strWK, lng文字(1)))
        Me.col発音.Add("")
        Me.col品詞.Add(-1)
    End Sub
    '
    'Privateメソッド------------------------------------------------------------------------------------
    '種類を結合する
    Private Sub 種類結合(ByRef lng種類() As enm種類, ByVal str文字() As String)
        '初期設定
        Dim bol結合 As Boolean = False
        Dim lng As Long
        Dim lng結合 As enm種類 = enm種類.記号
        Dim lngPOS As Long
        Dim lng開始 As Long = 0
        Dim lng終了 As Long = 0
        '種類を結合
        lngPOS = 0
        ' Rules are tried in file order and the first full match wins.
        For lng = 0 To Me.col結合種(0).Count - 1
            ' A rule with an empty third type is a two-column rule: its fields 0 and 1 are matched
            ' against 現 and 次 instead of 前, 現 and 次.
            If Me.col結合種(2)(lng) = "" Then
                lng開始 = 1
            Else
                lng開始 = 0
            End If
            For lngPOS = lng開始 To 2
                ' Each window slot must equal the rule's type digit. If the rule lists characters,
                ' the slot's character must also appear in the list preceded by a comma, and an
                ' empty character never matches a list. Example: with a line "2 0,. 2", the '.' in
                ' 3.5 matches 数字, 記号 with '.', then 数字, so '.' is retyped 数字 and 3.5 stays one
                ' word.
                If CInt(lng種類(lngPOS)) <> Val(Me.col結合種(lngPOS - lng開始)(lng)) Then Exit For
                Select Case True
                    Case Me.col結合単(lngPOS - lng開始)(lng) = ""
                        'OK処理不要
                    Case str文字(lngPOS) = ""
                        Exit For
                    Case InStr(Me.col結合単(lngPOS - lng開始)(lng), "," & str文字(lngPOS)) <= 0
                        Exit For
                End Select
                lng結合 = CInt(Val(Me.col結合種(lngPOS - lng開始)(lng)))
                ' 現 is retyped only after the third slot passes. It takes the type of the last
                ' rule field, which equals 次's type since that was just compared.
                If lngPOS = 2 Then
                    bol結合 = True
                    lng種類(1) = lng結合
                End If
            Next
            If bol結合 Then Exit For
        Next
    End Sub
    '濁点追加
    Private Function 濁点追加(ByVal lng種類 As enm種類, ByVal str文字 As String) As String
        Dim strWK As String = ""
        '結合
        If lng種類 = enm種類.片仮名 Or lng種類 = enm種類.平仮名 Then
            ' The character is widened first, so a half-width kana reaches 濁点変換 in full-width
            ' form.
            strWK = StrConv(str文字, VbStrConv.Wide, intLCL)
            濁点追加 = 濁点変換(strWK, 1)
        Else
            Return str文字
        End If
    End Function
    '種類判定
    Private Function 種類判定(ByVal str文字 As String) As enm種類
        ' Cases are tested in order, so ー and its half-width form count as 共通 before any kana
        ' test, and an empty or unlisted character falls to 記号. 々 is typed as kanji even though it
        ' lies outside the ideograph block.
        Select Case True
            Case 正規確認(str文字, "[ーｰ]", RegexOptions.None)
                種類判定 = enm種類.共通
            Case 正規確認(str文字, "[Α-я]", RegexOptions.None)
                種類判定 = enm種類.外国
            Case 正規確認(str文字, "[0-9０-９]", RegexOptions.None)
                種類判定 = enm種類.数字
            Case 正規確認(str文字, "[A-Za-zＡ-Ｚａ-ｚ]", RegexOptions.None)
                種類判定 = enm種類.英字
            Case 正規確認(str文字, "[ぁ-ん]", RegexOptions.None)
                種類判定 = enm種類.平仮名
            Case 正規確認(str文字, "[ｦ-ﾟァ-ヴヵヶ]", RegexOptions.None)
                種類判定 = enm種類.片仮名
            Case 正規確認(str文字, "[,、。､｡?？]", RegexOptions.None)
                種類判定 = enm種類.句読点
            Case 正規確認(str文字, "\p{IsCJKUnifiedIdeographs}", RegexOptions.None), str文字 = "々"
                種類判定 = enm種類.漢字
            Case Else
                種類判定 = enm種類.記号
        End Select
    End Function
    '区切り判定
    Private Function 区切判定(ByVal lng種類前 As enm種類, ByRef lng種類現 As enm種類) As Boolean
        '初期設定
        Dim bol区切 As Boolean = False
        '判定
        Select Case True
            ' A long-vowel mark after kana takes the kana's type through the ByRef argument, so カー
            ' stays one 片仮名 word and the next comparison also sees kana. Otherwise, any type
            ' change marks a cut.
            Case (lng種類前 = enm種類.平仮名 Or lng種類前 = enm種類.片仮名) And lng種類現 = enm種類.共通
                lng種類現 = lng種類前
            Case lng種類前 <> lng種類現
                bol区切 = True
        End Select
        Return bol区切
    End Function
    '半角文字に変換
    Private Function 半角変換(ByVal str文字 As String, ByVal lng種類 As enm種類) As String
        Select Case lng種類
            Case enm種類.英字
                ' Letters are narrowed and then lowercased, so ＡＢＣ becomes abc. Symbols and digits
                ' are only narrowed, and all other types keep their width.
                Return StrConv(StrConv(str文字, VbStrConv.Narrow, intLCL), VbStrConv.Lowercase, intLCL)
            Case enm種類.記号, enm種類.数字
                Return StrConv(str文字, VbStrConv.Narrow, intLCL)
            Case Else
                Return str文字
        End Select
    End Function
    '文字の置換
    Private Function 文字置換(ByVal str変換 As String) As String
        '初期設定
        Dim intIDX As Integer
        Dim strWRD As String = ""
        '置換
        intIDX = 0
        strWRD = str変換
        ' Index-1 rules are applied in load order, each to the result of the previous one, so a
        ' later rule can rewrite an earlier rule's output. Currency entries in index 0 are not
        ' applied here.
        For intIDX = 0 To Me.col元字(1).Count - 1
            strWRD = 置換(strWRD, Me.col元字(1)(intIDX), Me.col読み(1)(intIDX), 1, -1, CompareMethod.Binary)
        Next
        '戻り値
        Return strWRD
    End Function
    '特殊置換
    Private Sub 特殊置換()
        '変数宣言
        Dim lng As Long = 0, lngPOS As Long = 0
        Dim lng種類() As enm種類 = {enm種類.記号, enm種類.記号}
        Dim strWRD As String = ""
        Dim col単語 As ArrayList, col種類 As ArrayList
        '通貨単位判定
        col単語 = New ArrayList : col種類 = New ArrayList
        lngPOS = -10
        ' lng is passed ByRef to 通貨判定1, which advances it past the number word it consumed, so
        ' that word is not copied twice.
        For lng = 0 To Me.col単語.Count - 1
            Select Case True
                ' Select Case True stops at the first Case that returns True, so 通貨判定2 runs only
                ' when 通貨判定1 declined. Each check adds its own output to the new lists.
                Case Me.通貨判定1(Me.col種類, Me.col単語, col種類, col単語, lng)
                    'データ置換
                Case Me.通貨判定2(Me.col種類, Me.col単語, col種類, col単語, lng)
                    '一文字ずつ取り出し処理済み
                Case Me.col種類(lng) = enm種類.片仮名
                    col単語.Add(片仮名変換(Me.col単語(lng)))
                    col種類.Add(enm種類.片仮名)
                Case Else
                    col単語.Add(Me.col単語(lng))
                    col種類.Add(Me.col種類(lng))
            End Select
        Next
        Me.col種類 = New ArrayList : Me.col単語 = New ArrayList
        '再度区切り判定
        lng種類(0) = col種類(0)
        For lng = 0 To col種類.Count - 1
            lng種類(1) = col種類(lng)
            If Me.区切判定(lng種類(0), lng種類(1)) Then
                Me.col種類.Add(lng種類(0))
                Me.col単語.Add(strWRD)
                Me.col発音.Add("")
                Me.col品詞.Add(-1)
                strWRD = ""
            End If
            strWRD = strWRD & col単語(lng)
            lng種類(0) = lng種類(1)
        Next
        ' The last open group is flushed under the type of the last entry.
        Me.col種類.Add(lng種類(1))
        Me.col単語.Add(strWRD)
        Me.col発音.Add("")
        Me.col品詞.Add(-1)
    End Sub
    '通貨単位判定2
    Private Function 通貨判定2(ByVal colBfTp As ArrayList, ByVal colBfWd As ArrayList, ByRef colAfTp As ArrayList, ByRef colAfWd As ArrayList, ByVal lngPOS As Long) As Boolean
        ' Handles a 記号 word that contains a currency symbol and was not taken by 通貨判定1. The word
        ' is split into single characters, and each currency symbol is replaced by its reading
        ' from the index-0 table. Other characters keep the word's type. When the word does not
        ' qualify, the function returns False and adds nothing.
        Dim strWK As String = ""
        Dim strCK As String = ""
        Dim lng As Long = 0
        Dim lngLC As Long = 0
        Dim colBf As ArrayList, colAf As ArrayList
        '通貨判定
        If colBfTp(lngPOS) <> enm種類.記号 Or colBfWd(lngPOS) = "" Then Exit Function
        ' In this pattern the backslash escapes $, so the test looks for $, ￡ or ￠, while str通貨単位
        ' also contains the backslash character.
        If Not 正規確認(colBfWd(lngPOS), "[\$￡￠]", RegexOptions.None) Then Exit Function
        colBf = New ArrayList : colAf = New ArrayList
        lngLC = Len(colBfWd(lngPOS))
        For lng = 1 To lngLC
            strCK = Mid(colBfWd(lngPOS), lng, 1)
            If InStr(str通貨単位, strCK) = 0 Then
                colBf.Add(strCK)
                colAf.Add(colBfTp(lngPOS))
            Else
                strWK = COL参照(col元字(0), col読み(0), strCK)
                colBf.Add(strWK)
                ' A reading is typed by its first character, so $ alone becomes ドル typed 片仮名.
                colAf.Add(Me.種類判定(Left(strWK, 1)))
            End If
        Next
        For lng = 0 To colBf.Count - 1
            colAfWd.Add(colBf(lng))
            colAfTp.Add(colAf(lng))
        Next
        Return True
    End Function
    '通貨単位判定1
    Private Function 通貨判定1(ByVal colBfTp As ArrayList, ByVal colBfWd As ArrayList, ByRef colAfTp As ArrayList, ByRef colAfWd As ArrayList, ByRef lngPOS As Long) As Boolean
        '変数宣言
        Dim strUT As String = "", strSU As String = "", strWK As String = ""
        '判定
        If InStr(str通貨単位, Right(colBfWd(lngPOS), 1)) = 0 Or colBfWd(lngPOS) = "" Or GET数字(colBfTp, lngPOS + 1) <> enm種類.数字 Then Exit Function
        ' Handles a word ending in a currency symbol that is followed by a 数字 word. It emits any
        ' text before the symbol, then the number, then the symbol's reading, so ￡ 50 becomes 50
        ' ポンド. The empty-word test matters because InStr finds an empty string at position 1.
        strSU = colBfWd(lngPOS)
        strUT = Right(strSU, 1)
        strWK = COL参照(col元字(0), col読み(0), strUT)
        strSU = Mid(strSU, 1, Len(strSU) - 1)
        If strSU <> "" Then
            colAfWd.Add(strSU)
            colAfTp.Add(colBfTp(lngPOS))
        End If
        colAfWd.Add(colBfWd(lngPOS + 1))
        colAfTp.Add(colBfTp(lngPOS + 1))
        colAfWd.Add(strWK)
        colAfTp.Add(Me.種類判定(Left(strWK, 1)))
        ' Advancing the caller's loop index skips the number word, which has already been emitted
        ' here.
        lngPOS = lngPOS + 1
        Return True
    End Function
    '結合設定を読み込む
    Private Sub 結合設定()
        '変数宣言
        Dim strLine() As String, strPath As String = ""
        Dim strText As String = ""
        Dim intIDX As Integer
        Dim st As System.IO.StreamReader
        '結合設定
        strPath = strパス & "\dll\join.stk"
        If Not パス確認(strPath, False) Then Exit Sub '要素がない場合終わる
        Try
            st = New System.IO.StreamReader(strPath, System.Text.Encoding.Default)
            While st.Peek() <> -1
                strText = st.ReadLine
                ' Each line needs at least three space-separated fields, each a type digit
                ' followed by an optional character list. A shorter line raises inside the Try;
                ' the message shows that line, and the lines after it are not read.
                strLine = Split(strText, " ")
                For intIDX = 0 To 2
                    Me.col結合種(intIDX).Add(Left(strLine(intIDX), 1))
                    Me.col結合単(intIDX).Add(Mid(strLine(intIDX), 2))
                Next
            End While
            st.Close()
            Erase strLine
        Catch ex As Exception
            If Not st Is Nothing Then st.Close()
            メッセージ(ex.Message & vbNewLine & "結合ファイルの以下の行でエラーが発生しました。" & vbNewLine & vbNewLine & strText)
        End Try
    End Sub
    '置き換え設定を読み込む
    Private Sub 置換設定()
        '変数宣言
        Dim strLine() As String, strPath As String = ""
        Dim strText As String = ""
        Dim st As System.IO.StreamReader
        '結合設定
        置換追加("\", "円", True)
        置換追加("$", "ドル", True)
        置換追加("￡", "ポンド", True)
        置換追加("￠", "セント", True)
        ' The four built-in currency readings go into the index-0 table before the file is read,
        ' so they exist even without mrk.stk.
        strPath = strパス & "\dll\mrk.stk"
        If Not パス確認(strPath, False) Then Exit Sub '要素がない場合終わる
        Try
            st = New System.IO.StreamReader(strPath, System.Text.Encoding.Default)
            While st.Peek() <> -1
                strText = st.ReadLine
                ' Each line is a text, a single space, then its replacement. Only the first two
                ' fields are used, and the entries go to the general table.
                strLine = Split(strText, " ")
                置換追加(strLine(0), strLine(1))
            End While
            st.Close()
            Erase strLine
        Catch ex As Exception
            If Not st Is Nothing Then st.Close()
            メッセージ(ex.Message & vbNewLine & "特殊文字ファイルの以下の行でエラーが発生しました。" & vbNewLine & vbNewLine & strText)
        End Try
    End Sub
    '置換を追加
    Private Sub 置換追加(ByVal str単語 As String, ByVal str読み As String, Optional ByVal bol通貨 As Boolean = False)
        ' bol通貨 selects the table: True for the currency table read by the currency checks, False
        ' for the general table used by 文字置換.
        If bol通貨 Then
            Me.col元字(0).Add(str単語)
            Me.col読み(0).Add(str読み)
        Else
            Me.col元字(1).Add(str単語)
            Me.col読み(1).Add(str読み)
        End If
    End Sub
    '
    '初期化終了処理-------------------------------------------------------------------------------------
    'コンストラクタ
    Public Sub New()
        '要素の初期化
        Dim lng As Long = 0
        ' All lists must exist before the loaders run, since the loaders add straight into them.
        For lng = 0 To UBound(Me.col結合種)
            Me.col結合種(lng) = New ArrayList
            Me.col結合単(lng) = New ArrayList
        Next
        Me.col単語 = New ArrayList
        Me.col種類 = New ArrayList
        Me.col品詞 = New ArrayList
        Me.col発音 = New ArrayList
        For lng = 0 To UBound(Me.col元字)
            Me.col元字(lng) = New ArrayList
            Me.col読み(lng) = New ArrayList
        Next
        置換設定()
        ' Both loaders report file errors through メッセージ instead of throwing, so construction
        ' completes with whatever rules were read before a failing line.
        Me.結合設定()
    End Sub
    'デストラクタ
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clears and releases every list. Afterwards the fields are Nothing, so 単語数 or 単語分割 on
        ' this instance throws NullReferenceException.
        Dim intIDX As Integer
        For intIDX = 0 To UBound(Me.col結合種)
            Me.col結合種(intIDX).Clear() : Me.col結合単(intIDX).Clear()
            Me.col結合種(intIDX) = Nothing : Me.col結合単(intIDX) = Nothing
        Next
        Me.col単語.Clear() : Me.col発音.Clear() : Me.col品詞.Clear() : Me.col種類.Clear()
        Me.col単語 = Nothing : Me.col発音 = Nothing : Me.col品詞 = Nothing : Me.col種類 = Nothing
        For intIDX = 0 To UBound(Me.col元字)
            Me.col元字(intIDX).Clear() : Me.col読み(intIDX).Clear()
            Me.col元字(intIDX) = Nothing : Me.col読み(intIDX) = Nothing
        Next
    End Sub
    '
End Class
