Imports vellavex

''' <summary>vellavex's MAIN as frmメイン.再生 drives it, with the stand-in AquesTalk voice 0.</summary>
Public Class VellavexTests
    ''' <summary>
    ''' xUnit creates a new instance for each test, so every test starts from a fresh MAIN at speed
    ''' 200.
    ''' </summary>
    Private ReadOnly objLIB As New MAIN With {.SPEED = 200}

    ''' <summary>Speaks the text with 平仮名 on and gives the kana that the engine received.</summary>
    Private Function 読み(ByVal strTXT As String, Optional ByVal bolINT As Boolean = True, Optional ByVal bolMRK As Boolean = True) As String
        objLIB.ADD_MARK = bolMRK
        objLIB.VOICE = enmLIB.AQT
        objLIB.VOICE_INDEX = 0
        objLIB.CONV = True
        objLIB.INT = bolINT
        ' A non-zero result fails the test before Hiragana is read.
        Assert.Equal(0L, objLIB.Speech(strTXT))
        Return objLIB.Hiragana
    End Function

    <Fact>
    Public Sub 漢字と数字と英語と記号を読みにして声に渡す()
        ' With intonation on, ' marks accents and / separates phrases.
        Assert.Equal("きょ'うは/テストで/ごじゅうパーセントで'す。", 読み("今日はtestで50%です"))
        ' Before and After line up token by token. test becomes テスト and 50 becomes ごじゅう, while %
        ' is already パーセント in Before.
        Assert.Equal("今日|は|test|で|50|パーセント|です|。", String.Join("|", objLIB.Before.ToArray()))
        Assert.Equal("きょう|は|テスト|で|ごじゅう|パーセント|です|。", String.Join("|", objLIB.After.ToArray()))
    End Sub

    <Theory>
    <InlineData("0、4、7、9、10、15", "ぜろ、よん、なな、きゅう、じゅう、じゅうご。")>
    <InlineData("300、600、800", "さんびゃく、ろっぴゃく、はっぴゃく。")>
    <InlineData("1000、3000、8000、1,000", "せん、さんぜん、はっせん、せん。")>
    <InlineData("10000、2026、100000000", "いちまん、にせんにじゅうろく、いちおく。")>
    <InlineData("10000000、1000000000000、8000000000000", "いっせんまん、いっちょう、はっちょう。")>
    <InlineData("007、12345678901234567", "ぜろぜろなな、いちにさんよんごろくななはちきゅうぜろいちにさんよんごろくなな。")>
    Public Sub 数字は音の変化をつけて読み0で始まる数字と長い数字は一字ずつ読む(ByVal strTXT As String, ByVal strYOM As String)
        Assert.Equal(strYOM, 読み(strTXT))
    End Sub

    <Theory>
    <InlineData("行く", "いく。")>
    <InlineData("行った", "いった。")>
    <InlineData("3行", "さんぎょう。")>
    <InlineData("行", "こう。")>
    Public Sub 漢字の読みは送り仮名と品詞で選ぶ(ByVal strTXT As String, ByVal strYOM As String)
        Assert.Equal(strYOM, 読み(strTXT))
    End Sub

    <Theory>
    <InlineData(True, "きょ'うは/にせんにじゅうろくねんのせんにんで'す。")>
    <InlineData(False, "きょうは/にせんにじゅうろくねんの/せんにんです。")>
    Public Sub 抑揚がオンの時だけアクセントをつける(ByVal bolINT As Boolean, ByVal strYOM As String)
        ' With intonation off, no ' appears and the text splits into one more phrase.
        Assert.Equal(strYOM, 読み("今日は2026年の1,000人です。", bolINT))
    End Sub

    <Theory>
    <InlineData("それは", "それわ。")>
    <InlineData("では", "でわ。")>
    <InlineData("きょうは", "きょうは。")>
    Public Sub 登録した語の後のはをわと読む(ByVal strTXT As String, ByVal strYOM As String)
        Assert.Equal(strYOM, 読み(strTXT))
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub 長文の自動句読点はオンの時だけ入る(ByVal bolMRK As Boolean)
        ' Twelve repeats give 36 characters with no punctuation. A 、 appears only when bolMRK is
        ' True.
        Assert.Equal(bolMRK, 読み(Replace(Space(12), " ", "今日は"), False, bolMRK).Contains("、"))
    End Sub

    <Fact>
    Public Sub 繰り返し記号は前の字になって語につながる()
        ' ゞ repeats the previous kana with a voiced mark and joins it, so Before holds いすず as a
        ' single token.
        Assert.Equal("いすず。", 読み("いすゞ"))
        Assert.Equal("いすず|。", String.Join("|", objLIB.Before.ToArray()))
    End Sub

    <Fact>
    Public Sub 録音は最後の句の速さで保存し保存の後も遅い句を読める()
        Dim strWAV = IO.Path.GetTempFileName()
        objLIB.RECORD = True
        objLIB.PATH = strWAV
        objLIB.SPEED = 25
        読み("あ")
        objLIB.SPEED = 100
        読み("い")
        objLIB.SAVE()
        ' Offset 24 is the sample-rate field of the PCM header. It must read 8000 even though the
        ' first phrase was spoken at speed 25.
        Assert.Equal(8000, BitConverter.ToInt32(IO.File.ReadAllBytes(strWAV), 24))
        objLIB.SPEED = 25
        ' A slow phrase must still be spoken after SAVE has ended the recording.
        Assert.Equal("う。", 読み("う"))
    End Sub

    <Fact>
    Public Sub SAPIの録音は再生デバイスを選んでもファイルに書く()
        Dim strWAV = IO.Path.GetTempFileName()
        objLIB.VOICE = enmLIB.SAPI
        objLIB.VOICE_INDEX = 0
        objLIB.DEVICE = "SAPI Stand-in Audio Output"
        objLIB.RECORD = True
        objLIB.PATH = strWAV
        Assert.Equal(0L, objLIB.Speech("あいう"))
        objLIB.SAVE()
        ' More than 1000 bytes means samples were written, not only a header.
        Assert.True(New IO.FileInfo(strWAV).Length > 1000)
    End Sub

    <Fact>
    Public Sub 英語の声には仮名をローマ字で渡す()
        objLIB.VOICE = enmLIB.SAPI
        objLIB.VOICE_INDEX = 0
        objLIB.CONV = True
        objLIB.INT = True
        Assert.Equal(0L, objLIB.Speech("今日はbookと1,000人です"))
        ' For an English voice, kana are passed as space-separated romaji with は as ha, and 1,000人
        ' becomes se n ni n.
        Assert.Equal("kyo u ha book to se n ni n de su . ", objLIB.Hiragana)
    End Sub

    <Fact>
    Public Sub 声の誤りはErrMSGが説明する()
        objLIB.VOICE = enmLIB.AQT
        objLIB.VOICE_INDEX = 0
        ' With conversion off, the kanji reach the voice unchanged, which makes Speech return an
        ' error code.
        objLIB.CONV = False
        Dim lngERR = objLIB.Speech("今日")
        Assert.NotEqual(0L, lngERR)
        Assert.Equal("文中に漢字等が含まれている／文字列の冗長", objLIB.ErrMSG(lngERR))
    End Sub
End Class
