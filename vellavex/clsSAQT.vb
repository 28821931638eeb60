' Turns AquesTalk phonetic strings into spoken audio. Each voice has its own synthesis library,
' called through P/Invoke; the RIFF WAVE it returns is copied into bytWAV and the native copy is
' freed. The copy's header and samples are then adjusted for speed and volume, and its PCM data is
' played through the winmm waveOut API. SPEECH must be set first to fill the voice lists, because
' SYNTHE and CLEAR find the library through colAQT at the index set with VOICE. Each PLAY first
' cancels any running playback, WAV_CLOSE undoes the device steps that WAV_STS records, and the
' callback clears the playing flag when the buffer is done. With RECORD on, each phrase's samples
' plus trailing silence are appended to bytREC, which SAVE completes and writes as a WAV file.
Imports System.Runtime.InteropServices

Friend Class clsSAQT

#Region "声質列挙子"
    Public Enum enmDGV
        CHEK                    '[チェック]クリック
        NAME                    '[話者]音声
        NIDX                    '[話者]音声インデックス
        HIRA                    '[ひらがな]かな
        MIMI                    '[発音]音声記号
        DEVI                    '[デバイス]
        LIBR                    '[話者]ライブラリ
        LIDX                    '[話者]ライブラリインデックス
        SAPI
    End Enum
#End Region

#Region "定数"
    ''' <summary>
    ''' Mixes level limits with byte offsets into the canonical 44-byte PCM WAV header: channel
    ''' count at 22, sample rate at 24, byte rate at 28, bits per sample at 34, RIFF size at 4, data
    ''' chunk size at 40 and samples from 44 on.
    ''' </summary>
    Public Enum enmWAV
        DEF_VOLUME = 50         '音量デフォルト
        MAX_VOLUME = 140        '音量最大
        MIN_SPEED = 50          '速度最小
        CNL_POS = 22            'チャンネル位置(PCM)
        SMP_POS = 24            'サンプリングレート位置
        SPD_POS = 28            'スピード位置
        BIT_POS = 34            'ビットレート位置
        DAT_POS = 44            'データ開始位置(PCM)
        LEN_POS = 40            '音データ書込位置
        SIZ_POS = 4             'サイズ書込位置
    End Enum
#End Region

    '--WAVファイル構造体--
    Public Structure AQT_PRP
        Dim intOUT As Integer    '整数-出力形式
        ''' <summary>
        ''' Position in the filtered colAQT/colLST lists, not the original voice number; SYNTHE and
        ''' CLEAR both read colAQT at this position.
        ''' </summary>
        Dim intVIC As Integer    '整数-声質
        Dim intDEV As Integer    '整数-デバイス
        ''' <summary>
        ''' Accumulated recording: a 44-byte header followed by the appended samples; outside
        ''' recording it is a 45-byte zero buffer that SetSPEED still writes its header fields into.
        ''' </summary>
        Dim bytREC As Byte()     'バイト配列-RECORD用
        Dim bolREC As Boolean    '一時記録中
        Dim bolPLY As Boolean    '再生中
        Dim bolAQ2 As Boolean    'AQT2.0声あり
        ''' <summary>
        ''' In AquesTalk2 mode holds phont file names (String), otherwise the Integer index 0–7 of
        ''' the library to call; colLST holds the display name at the same position.
        ''' </summary>
        Dim colAQT As ArrayList  '声リスト
        Dim colLST As ArrayList  '声リスト
        ''' <summary>
        ''' Only matters while recording: when both bolREC and this are True, PLAY records the
        ''' phrase but does not send it to the device.
        ''' </summary>
        Dim bolPAS As Boolean    '再生せず
    End Structure

    '--WAVEFORMATEX構造体--
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
    Public Structure WAVEFORMATEX
        Public wFormatTag As Short
        Public nChannels As Short
        Public nSamplesPerSec As Integer
        Public nAvgBytesPerSec As Integer
        Public nBlockAlign As Short
        Public wBitsPerSample As Short
        Public cbSize As Short
    End Structure

    '--WAVEHDR構造体  --
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
    Public Structure WAVEHDR
        Public lpData As Integer
        Public dwBufferLength As Integer
        Public dwBytesRecorded As Integer
        Public dwUser As Integer
        Public dwFlags As Integer
        Public dwLoops As Integer
        Public lpNext As Integer
        Public Reserved As Integer
    End Structure

    ''' <summary>
    ''' Records which of open, prepare and write succeeded, so WAV_CLOSE undoes only those steps.
    ''' </summary>
    Public Structure WAVESTATUS
        Public bolOPN As Boolean
        Public bolPRP As Boolean
        Public bolWRI As Boolean
    End Structure

    '簡易ファイル誘導用定数
    Private Const strLI1 As String = "f1\AquesTalk.dll"
    Private Const strLI2 As String = "f2\AquesTalk.dll"
    Private Const strLI3 As String = "m1\AquesTalk.dll"
    Private Const strLI4 As String = "m2\AquesTalk.dll"
    Private Const strLI5 As String = "r1\AquesTalk.dll"
    Private Const strLI6 As String = "imd1\AquesTalk.dll"
    Private Const strLI7 As String = "dvd\AquesTalk.dll"
    Private Const strLI8 As String = "jgr\AquesTalk.dll"

    '簡易ファイル誘導用定数
    Private Const strLIT As String = "aqt2\AquesTalk2.dll"
    Private Const strAQT2 As String = "aqt2\phont\"

    '内部変数
    Private strDIR As String = ""
    Private strDRV As String = ""
    Private bytWAV As Byte()
    Private typAQT As AQT_PRP

    ''' <summary>
    ''' Rebuilds both voice lists from the files actually present under strDIR, choosing AquesTalk2
    ''' phont voices when True and the eight single-voice libraries when False; it must run before
    ''' PLAY, since an empty colAQT leaves SYNTHE nothing to index.
    ''' </summary>
    Public WriteOnly Property SPEECH As Boolean
        Set(ByVal value As Boolean)
            typAQT.colLST = New ArrayList
            typAQT.colAQT = New ArrayList
            typAQT.bolAQ2 = value
            If typAQT.bolAQ2 = True Then
                ' Either early exit leaves both freshly created lists empty, so VOICE_LIST reports
                ' no voices.
                If パス確認(strDIR & strLIT, False) = False Then Exit Property
                If パス確認(strDIR & strAQT2, True) = False Then Exit Property
                ' ARY1 and ARY2 are parallel; a missing phont file drops both entries, so later
                ' voices move up one position in the lists.
                Dim ARY1 As String() = {"aq_defo1.phont", "aq_f1b.phont", "aq_f1c.phont",
                "aq_huskey.phont", "aq_momo1.phont", "aq_rb2.phont", "aq_rm.phont", "aq_yukkuri.phont",
                "aq_m3.phont", "aq_m4.phont", "aq_robo.phont", "aq_teto1.phont"}
                Dim ARY2 As String() = {"女性Ａ", "女性Ｂ", "女性Ｃ", "女性Ｄ", "女性Ｅ", "女性Ｆ", "女性Ｇ", "女性Ｈ",
                "男性Ａ", "男性Ｂ", "ロボット２", "中性２"}
                Dim I As Integer
                For I = 0 To ARY1.Length - 1
                    If パス確認(strDIR & strAQT2 & ARY1(I), False) = True Then
                        typAQT.colAQT.Add(ARY1(I))
                        typAQT.colLST.Add(ARY2(I))
                    End If
                Next
            Else
                ' The order of ARY1 fixes the index stored below, which SYNTHE and CLEAR map to
                ' the matching library: 0 for strLI1 through 7 for strLI8.
                Dim ARY1 As String() = {strLI1, strLI2, strLI3, strLI4, strLI5, strLI6, strLI7, strLI8}
                Dim ARY2 As String() = {"女性１", "女性２", "男性１", "男性２", "ロボット", "中性", "機械", "特殊"}
                Dim I As Integer
                For I = 0 To ARY1.Length - 1
                    If パス確認(strDIR & ARY1(I), False) = True Then
                        ' Stores the original index, not the list position: if only strLI2 is
                        ' missing, list position 1 holds 2 and selects the strLI3 library.
                        typAQT.colAQT.Add(I)
                        typAQT.colLST.Add(ARY2(I))
                    End If
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the ArrayList currently held in typAQT; a later SPEECH assignment creates new lists,
    ''' so a reference obtained earlier keeps the old contents.
    ''' </summary>
    Public Function VOICE_LIST() As ArrayList
        Return typAQT.colLST
    End Function

    ''' <summary>
    ''' True starts a new recording with a fresh header and discards any earlier unsaved recording;
    ''' False discards it as well.
    ''' </summary>
    Public WriteOnly Property RECORD As Boolean
        Set(ByVal value As Boolean)
            typAQT.bytREC = Nothing
            typAQT.bolREC = value
            If typAQT.bolREC = True Then
                '*** WAVEヘッダー作成 ***
                ReDim typAQT.bytREC(enmWAV.DAT_POS - 1)
                typAQT.bytREC(0) = &H52     'R
                typAQT.bytREC(1) = &H49     'I
                typAQT.bytREC(2) = &H46     'F
                typAQT.bytREC(3) = &H46     'F
                typAQT.bytREC(8) = &H57     'W
                typAQT.bytREC(9) = &H41     'A
                typAQT.bytREC(10) = &H56    'V
                typAQT.bytREC(11) = &H45    'E
                typAQT.bytREC(12) = &H66    'f
                typAQT.bytREC(13) = &H6D    'm
                typAQT.bytREC(14) = &H74    't
                typAQT.bytREC(15) = &H20    ' 
                typAQT.bytREC(16) = &H10    'fmtチャンクサイズ
                typAQT.bytREC(20) = &H1     'PCM
                typAQT.bytREC(22) = &H1     'chanel
                typAQT.bytREC(24) = &H40    'サンプル
                typAQT.bytREC(25) = &H1F    'サンプル
                typAQT.bytREC(26) = &H0     'サンプル
                typAQT.bytREC(27) = &H0     'サンプル
                typAQT.bytREC(28) = &H80    'スピード
                typAQT.bytREC(29) = &H3E    'スピード
                typAQT.bytREC(30) = &H0     'スピード
                typAQT.bytREC(31) = &H0     'スピード
                ' Multi-byte fields are little-endian; a block size of 2 is 1 channel × 16 bits /
                ' 8.
                typAQT.bytREC(32) = &H2     'ブロックサイズ
                typAQT.bytREC(34) = &H10    'ビット
                typAQT.bytREC(36) = &H64    'd
                typAQT.bytREC(37) = &H61    'a
                typAQT.bytREC(38) = &H74    't
                typAQT.bytREC(39) = &H61    'a
            Else
                ' Upper bound DAT_POS gives 45 zero bytes, enough for SetSPEED to copy header
                ' fields into when nothing is being recorded.
                ReDim typAQT.bytREC(enmWAV.DAT_POS)
            End If
        End Set
    End Property

    Public Property PASS As Boolean
        Get
            Return typAQT.bolPAS
        End Get
        Set(ByVal value As Boolean)
            typAQT.bolPAS = value
        End Set
    End Property

    ''' <summary>
    ''' Selects the voice by position in VOICE_LIST.
    ''' </summary>
    Public WriteOnly Property VOICE As Integer
        Set(ByVal value As Integer)
            ' Playback is cancelled only when the current index is nonzero and changes: 3→5 and
            ' 3→0 cancel, while 0→3 and 3→3 do not.
            If Not (typAQT.intVIC = 0) And Not (typAQT.intVIC = value) Then CANCEL()
            typAQT.intVIC = value
        End Set
    End Property

    '********************************
    '*                              * 
    '*    MM_WOM ～～～～～～～～～～*
    '*                              * 
    '********************************
    '--WAVEFORMATEX構造体メンバ定数--
    Private Const WAVE_FORMAT_PCM As Integer = &H1S

    '--waveOpenのdwFlagsパラメータ定数--
    Private Const CALLBACK_FUNCTION As Integer = &H30000

    '--コールバックパラメータ定数--
    Private Const MM_WOM_OPEN As Integer = &H3BBS
    Private Const MM_WOM_CLOSE As Integer = &H3BCS
    Private Const MM_WOM_DONE As Integer = &H3BDS

    '--コールバック用デリゲート宣言--
    Private Delegate Sub WAVE_DELEGATE(ByVal hwo As IntPtr, ByVal uMsg As Integer, ByVal dwInstance As Integer, ByRef wavhdr As WAVEHDR, ByVal dwParam2 As Integer)

    '--再生用コードコールバック用定数--

    Private Const WOM_OPEN As Integer = &H3BBS
    Private Const WOM_CLOSE As Integer = &H3BCS
    Private Const WOM_DONE As Integer = &H3BDS

    Private WAV_FMT As WAVEFORMATEX
    Private WAV_HDR As WAVEHDR
    ''' <summary>
    ''' ptrWVO is the device handle filled by waveOutOpen; ptrSND is the unmanaged copy of the
    ''' samples that WAV_HDR.lpData points at, freed by WAV_CLOSE after the device closes.
    ''' </summary>
    Private ptrWVO As IntPtr
    Private ptrSND As IntPtr
    Private WAV_STS As WAVESTATUS

    'waveOutOpen
    <DllImport("winmm.dll", CharSet:=CharSet.Auto)>
    Private Shared Function waveOutOpen(ByRef lphWaveOut As Integer,
     ByVal uDeviceID As Integer,
     ByRef lpFormat As WAVEFORMATEX,
     ByVal dwCallback As WAVE_DELEGATE,
     ByVal dwInstance As Integer,
     ByVal dwFlags As Integer) As Integer
    End Function

    'waveOutWrite
    <DllImport("winmm.dll", CharSet:=CharSet.Auto)>
    Private Shared Function waveOutWrite(ByVal hWaveOut As Integer, ByRef lpWaveOutHdr As WAVEHDR, ByVal uSize As Integer) As Integer
    End Function

    'waveOutPause
    <DllImport("winmm.dll", CharSet:=CharSet.Auto)>
    Private Shared Function waveOutPause(ByVal hWaveOut As Integer) As Integer
    End Function

    'waveOutRestart
    <DllImport("winmm.dll", CharSet:=CharSet.Auto)>
    Private Shared Function waveOutRestart(ByVal hWaveOut As Integer) As Integer
    End Function

    'waveOutReset
    <DllImport("winmm.dll", CharSet:=CharSet.Auto)>
    Private Shared Function waveOutReset(ByVal hWaveOut As Integer) As Integer
    End Function

    Private Declare Auto Function waveOutGetErrorText Lib "winmm.dll" (ByVal err As Integer, ByVal lpText As String, ByVal uSize As Integer) As Integer

    'waveOutClose
    <DllImport("winmm.dll", CharSet:=CharSet.Auto)>
    Private Shared Function waveOutClose(ByVal hWaveOut As Integer) As Integer
    End Function

    'waveOutPrepareHeader
    <DllImport("winmm.dll", CharSet:=CharSet.Auto)>
    Private Shared Function waveOutPrepareHeader(ByVal hWaveOut As Integer, ByRef lpWaveOutHdr As WAVEHDR, ByVal uSize As Integer) As Integer
    End Function

    'waveOutUnprepareHeader
    <DllImport("winmm.dll", CharSet:=CharSet.Auto)>
    Private Shared Function waveOutUnprepareHeader(ByVal hWaveOut As Integer, ByRef lpWaveOutHdr As WAVEHDR, ByVal uSize As Integer) As Integer
    End Function

    '******************************************************************
    '***    [              AquesTalk_XXXX()              ]  ～～～～～～～
    '******************************************************************
    'XXXX=(F1/F2/M1/M2/R1/IMD1/DVD/JGR)
    '名称:AquesTalk_Synthe
    '概要:音声記号列から合成音声WAVE(RIFFフォーマット形式)を生成する。
    '           メモリリークを避けるため使い終わったら AquesTalk_FreeWave で解放する。
    '引数:char* koe			音声記号列(ShiftJIS)
    '           int iSpeed		再生速度(等倍速=100,約2倍速=300)
    '           int* size		生成されたWAVEデータサイズが返る
    '返値:unsigned char*	WAVEデータへのポインタ(NULL=エラー)

    '*********************************************************************
    '***    [              AquesTalk_XXXX()              ]  ～～～～～～～
    '*********************************************************************
    'XXXX=(F1/F2/M1/M2/R1/IMD1/DVD/JGR)
    '名称:AquesTalk_FreeWave
    '概要:AquesTalk_Synthe で生成されたWAVEデータを解放する。
    '引数:unsigned char* wav	解放するWAVEデータ
    '返値:なし。

#Region "AquesTalk-外部DLL[F1-JGR]"
    '女性1
    '声質(女性1) 
    <DllImport(strLI1, EntryPoint:="AquesTalk_Synthe", CharSet:=CharSet.Ansi)>
    Private Shared Function Synthe_F1(ByVal koe As String, ByVal iSpeed As UShort, ByRef size As UInteger) As IntPtr
    End Function

    <DllImport(strLI1, EntryPoint:="AquesTalk_FreeWave", CharSet:=CharSet.Ansi)>
    Private Shared Sub FreeWave_F1(ByVal ptrADR As IntPtr)
    End Sub

    '女性2
    '声質(女性2)
    <DllImport(strLI2, EntryPoint:="AquesTalk_Synthe", CharSet:=CharSet.Ansi)>
    Private Shared Function Synthe_F2(ByVal koe As String, ByVal iSpeed As UShort, ByRef size As UInteger) As IntPtr
    End Function

    <DllImport(strLI2, EntryPoint:="AquesTalk_FreeWave", CharSet:=CharSet.Ansi)>
    Private Shared Sub FreeWave_F2(ByVal ptrADR As IntPtr)
    End Sub

    '男性1
    '声質(男性1)
    <DllImport(strLI3, EntryPoint:="AquesTalk_Synthe", CharSet:=CharSet.Ansi)>
    Private Shared Function Synthe_M1(ByVal koe As String, ByVal iSpeed As UShort, ByRef size As UInteger) As IntPtr
    End Function

    <DllImport(strLI3, EntryPoint:="AquesTalk_FreeWave", CharSet:=CharSet.Ansi)>
    Private Shared Sub FreeWave_M1(ByVal ptrADR As IntPtr)
    End Sub

    '男性2
    '声質(男性2)
    <DllImport(strLI4, EntryPoint:="AquesTalk_Synthe", CharSet:=CharSet.Ansi)>
    Private Shared Function Synthe_M2(ByVal koe As String, ByVal iSpeed As UShort, ByRef size As UInteger) As IntPtr
    End Function

    <DllImport(strLI4, EntryPoint:="AquesTalk_FreeWave", CharSet:=CharSet.Ansi)>
    Private Shared Sub FreeWave_M2(ByVal ptrADR As IntPtr)
    End Sub

    'ロボット
    '声質(ロボット)
    <DllImport(strLI5, EntryPoint:="AquesTalk_Synthe", CharSet:=CharSet.Ansi)>
    Private Shared Function Synthe_R1(ByVal koe As String, ByVal iSpeed As UShort, ByRef size As UInteger) As IntPtr
    End Function

    <DllImport(strLI5, EntryPoint:="AquesTalk_FreeWave", CharSet:=CharSet.Ansi)>
    Private Shared Sub FreeWave_R1(ByVal ptrADR As IntPtr)
    End Sub

    '中性
    '声質(中性)
    <DllImport(strLI6, EntryPoint:="AquesTalk_Synthe", CharSet:=CharSet.Ansi)>
    Private Shared Function Synthe_IMD1(ByVal koe As String, ByVal iSpeed As UShort, ByRef size As UInteger) As IntPtr
    End Function

    <DllImport(strLI6, EntryPoint:="AquesTalk_FreeWave", CharSet:=CharSet.Ansi)>
    Private Shared Sub FreeWave_IMD1(ByVal ptrADR As IntPtr)
    End Sub

    '機械
    '声質(機械)
    <DllImport(strLI7, EntryPoint:="AquesTalk_Synthe", CharSet:=CharSet.Ansi)>
    Private Shared Function Synthe_DVD(ByVal koe As String, ByVal iSpeed As UShort, ByRef size As UInteger) As IntPtr
    End Function

    <DllImport(strLI7, EntryPoint:="AquesTalk_FreeWave", CharSet:=CharSet.Ansi)>
    Private Shared Sub FreeWave_DVD(ByVal ptrADR As IntPtr)
    End Sub

    '特殊
    '声質(特殊)
    <DllImport(strLI8, EntryPoint:="AquesTalk_Synthe", CharSet:=CharSet.Ansi)>
    Private Shared Function Synthe_JGR(ByVal koe As String, ByVal iSpeed As UShort, ByRef size As UInteger) As IntPtr
    End Function

    <DllImport(strLI8, EntryPoint:="AquesTalk_FreeWave", CharSet:=CharSet.Ansi)>
    Private Shared Sub FreeWave_JGR(ByVal ptrADR As IntPtr)
    End Sub

#End Region

#Region "AquesTalk2（さとみ声）"

    '名称:AquesTalk2_Synthe
    '概要:音声記号列から合成音声WAVE(RIFFフォーマット形式)を生成する。
    '           メモリリークを避けるため使い終わったら AquesTalk2_FreeWave で解放する。
    '引数:char* koe			音声記号列(ShiftJIS)
    '           int iSpeed		再生速度(等倍速=100,約2倍速=300)
    '           int* size		生成されたWAVEデータサイズが返る
    '           void* phontDat	AquesTalk2_LoadPhontで読み込んだphontファイルデータへのポインタ
    '返値:unsigned char*	WAVEデータへのポインタ(NULL=エラー)

    '名称:AquesTalk2_FreeWave
    '概要:AquesTalk2_Synthe で生成されたWAVEデータを解放する。
    '引数:unsigned char* wav	解放するWAVEデータ
    '返値:なし。

    <DllImport(strLIT, EntryPoint:="AquesTalk2_Synthe", CharSet:=CharSet.Ansi)>
    Private Shared Function Synthe_AQT2(ByVal koe As String, ByVal iSpeed As UShort, ByRef size As UInteger, iBuf As IntPtr) As IntPtr
    End Function

    <DllImport(strLIT, EntryPoint:="AquesTalk2_FreeWave", CharSet:=CharSet.Ansi)>
    Private Shared Sub FreeWave_AQT2(ByVal ptrADR As IntPtr)
    End Sub

#End Region

#Region "プロパティ"
    Public WriteOnly Property OutputFormat As Integer
        Set(value As Integer)
            typAQT.intOUT = value
        End Set
    End Property

    Public WriteOnly Property DEVICE As Integer
        Set(ByVal value As Integer)
            typAQT.intDEV = value
        End Set
    End Property

    ''' <summary>
    ''' Maps AquesTalk status codes to Japanese messages; any code not listed, including negative
    ''' ones, falls to the Case Else text.
    ''' </summary>
    Public Function ErrMSG(intERR As Integer) As String
        Select Case intERR
            Case 0
                Return "正常終了"
            Case 100
                Return "その他のエラー"
            Case 101
                Return "メモリ不足"
            Case 102
                Return "音声記号列に未定義の読み記号が指定された"
            Case 103
                Return "韻律データの時間長がマイナスなっている"
            Case 104
                Return "内部エラー(未定義の区切りコード検出)"
            Case 105
                Return "音声記号列に未定義の読み記号が指定された"
            Case 106
                Return "音声記号列のタグの指定が正しくない"
            Case 107
                Return "タグの長さが制限を越えている(または[>]がみつからない)"
            Case 108
                Return "タグ内の値の指定が正しくない"
            Case 109
                Return "WAVE 再生ができない(サウンドドライバ関連の問題)"
            Case 110
                Return "WAVE 再生ができない(サウンドドライバ関連の問題 非同期再生)"
            Case 111
                Return "発声すべきデータがない"
            Case 200
                Return "音声記号列が長すぎる"
            Case 201
                Return "１つのフレーズ中の読み記号が多すぎる"
            Case 202
                Return "音声記号列が長い (内部バッファオーバー1)"
            Case 203
                Return "ヒープメモリ不足"
            Case 204
                Return "音声記号列が長い (内部バッファオーバー2)"
            Case Else
                Return "文中に漢字等が含まれている／文字列の冗長"
        End Select
    End Function

    ''' <summary>
    ''' True from a successful waveOutWrite in PLAY until WAVE_CALLBACK receives MM_WOM_DONE or
    ''' CANCEL runs.
    ''' </summary>
    Public Function IsPlay() As Boolean
        Return typAQT.bolPLY
    End Function

#End Region

#Region "[WAV]WAVデータの処理"

    '********************************************************************
    '***    [                  WAVEデバイス終了処理              ]    ***
    '********************************************************************
    '***Stock  : WAV_STS(デバイス状態)
    '***Import : ---                                      
    '***Export : waveOutReset/waveOutUnprepareHeader/waveOutClose
    '********************************************************************
    Private Function WAV_CLOSE() As Boolean

        ' Starts True and ANDs in each step's outcome; comparing an Integer result with Nothing
        ' compares it with 0, which is the waveOut success code.
        WAV_CLOSE = True

        ' Reset first, so the driver stops and returns the buffer before the header is unprepared;
        ' the steps run in the reverse order of PLAY's open, prepare, write.
        If WAV_STS.bolWRI Then
            WAV_CLOSE = WAV_CLOSE And (waveOutReset(ptrWVO) = Nothing)
            WAV_STS.bolWRI = False
        End If

        If WAV_STS.bolPRP Then
            WAV_CLOSE = WAV_CLOSE And (waveOutUnprepareHeader(ptrWVO, WAV_HDR, Len(WAV_HDR)) = Nothing)
            ' Each flag is cleared even when its call fails, so a later WAV_CLOSE does not repeat
            ' the step.
            WAV_STS.bolPRP = False
        End If

        If WAV_STS.bolOPN Then
            WAV_CLOSE = WAV_CLOSE And (waveOutClose(ptrWVO) = Nothing)
            ' The sample buffer is released only after the device is closed, since the device may
            ' read from it until then.
            FreeH(ptrSND)
            WAV_STS.bolOPN = False
        End If
    End Function

#Region "音量・速度変換"

    '***********************************************************************
    '***    [              WAVデータ処理  (サンプリングレート)    ]  ～～～
    '***********************************************************************
    Private Sub SetRATE()

        Dim POS_NEW As Integer
        Dim bytBUF As Byte()
        Dim intLOP As Integer
        Dim lngSIZ As Long = 0
        ReDim Preserve bytBUF(CInt((UBound(bytWAV) - enmWAV.DAT_POS + 1) * 2 * 5.5125 + enmWAV.DAT_POS))
        typAQT.bytREC(&H16) = &H2    'chanel
        bytWAV(&H16) = &H2  'chanel

        bytWAV(&H18) = &HAC  'サンプル
        bytWAV(&H19) = &H44  'サンプル
        typAQT.bytREC(&H1C) = &HB1 'スピード
        typAQT.bytREC(&H1D) = &H10 'スピード
        typAQT.bytREC(&H1E) = &H0  'スピード
        typAQT.bytREC(&H1F) = &H2  'スピード
        POS_NEW = enmWAV.DAT_POS

        For intLOP = 0 To enmWAV.DAT_POS - 1
            bytBUF(intLOP) = bytWAV(intLOP)
        Next

        For intLOP = enmWAV.DAT_POS To UBound(bytWAV) Step 2

            bytBUF(POS_NEW + 0) = bytWAV(intLOP)
            bytBUF(POS_NEW + 1) = bytWAV(intLOP + 1)

            bytBUF(POS_NEW + 2) = bytWAV(intLOP)
            bytBUF(POS_NEW + 3) = bytWAV(intLOP + 1)

            bytBUF(POS_NEW + 4) = bytWAV(intLOP)
            bytBUF(POS_NEW + 5) = bytWAV(intLOP + 1)

            bytBUF(POS_NEW + 6) = bytWAV(intLOP)
            bytBUF(POS_NEW + 7) = bytWAV(intLOP + 1)

            bytBUF(POS_NEW + 8) = bytWAV(intLOP)
            bytBUF(POS_NEW + 9) = bytWAV(intLOP + 1)

            bytBUF(POS_NEW + 10) = bytWAV(intLOP)
            bytBUF(POS_NEW + 11) = bytWAV(intLOP + 1)

            bytBUF(POS_NEW + 12) = bytWAV(intLOP)
            bytBUF(POS_NEW + 13) = bytWAV(intLOP + 1)

            bytBUF(POS_NEW + 14) = bytWAV(intLOP)
            bytBUF(POS_NEW + 15) = bytWAV(intLOP + 1)

            bytBUF(POS_NEW + 16) = bytWAV(intLOP)
            bytBUF(POS_NEW + 17) = bytWAV(intLOP + 1)

            bytBUF(POS_NEW + 18) = bytWAV(intLOP)
            bytBUF(POS_NEW + 19) = bytWAV(intLOP + 1)

            POS_NEW += 20
        Next

        bytWAV = bytBUF
        bytBUF = Nothing

    End Sub

    '***********************************************************************
    '***    [              WAVデータ処理  (再生スピード)          ]  ～～～
    '***********************************************************************
    '###VB.NET対応###
    '***Stock  : ---
    '***Import : shtSPD(再生速度)
    '***Export : ---
    '***Process: 速度が最小値未満の場合、ヘッダーのサンプリングレートと
    '           スピードを書き換えます。
    Private Sub SetSPEED(ByVal shtSPD As Short)
        Dim bytBYT As Byte()
        Dim longDAT As Long = 0
        Dim POS_NEW As Integer
        ' Only speeds below MIN_SPEED change the rate. SYNTHE clamps synthesis to MIN_SPEED, so
        ' slower speech comes from lowering the header's sample rate instead; other speeds give
        ' the recording header back the phrase's own rate.
        If (shtSPD >= enmWAV.MIN_SPEED) Then Array.Copy(bytWAV, enmWAV.SMP_POS, typAQT.bytREC, enmWAV.SMP_POS, 8) : Exit Sub
        ' Speeds below MIN_SPEED: SYNTHE already produced the phrase at MIN_SPEED, so only the
        ' header rates change here.
        POS_NEW = 0

        ' The 32-bit rate at offset 24 is scaled by 0.5 + (speed/50)/2: speed 25 gives 0.75, so a
        ' rate of 16000 becomes 12000, and speed 0 gives 0.5.
        longDAT = BitConverter.ToInt32(bytWAV, enmWAV.SMP_POS)
        longDAT = longDAT * (0.5 + (shtSPD / enmWAV.MIN_SPEED) / 2)

        bytBYT = BitConverter.GetBytes(longDAT)
        bytWAV(24) = bytBYT(0)
        bytWAV(25) = bytBYT(1)
        bytWAV(26) = bytBYT(2)
        bytWAV(27) = bytBYT(3)

        ' The byte rate is written as twice the new rate, which matches 2-byte blocks: 12000
        ' becomes 24000.
        longDAT = longDAT * 2

        bytBYT = BitConverter.GetBytes(longDAT)
        bytWAV(28) = bytBYT(0)
        bytWAV(29) = bytBYT(1)
        bytWAV(30) = bytBYT(2)
        bytWAV(31) = bytBYT(3)

        ' Copies the new rate fields into bytREC too, so a saved recording carries the same header
        ' rates as the phrase just played.
        For POS_NEW = enmWAV.SMP_POS To enmWAV.SMP_POS + (4 - 1)
            typAQT.bytREC(POS_NEW) = bytWAV(POS_NEW)
        Next

        For POS_NEW = enmWAV.SPD_POS To enmWAV.SPD_POS + (4 - 1)
            typAQT.bytREC(POS_NEW) = bytWAV(POS_NEW)
        Next

        bytBYT = Nothing

    End Sub

    '***********************************************************************
    '***    [              WAVデータ処理  (出力データ)            ]  ～～～
    '***********************************************************************
    '###VB.NET対応###
    '***Stock  : ---                                      
    '***Import : intVOL(音量)        
    '***Export : ---                                      
    '***Process: 2Byte単位でデータを読み込み、音量を掛けて
    '           MAX_VOLUMEで割った値を書き戻します。
    Private Sub SetVOLUME(ByVal intVOL As Integer)
        Dim shtBYT As Short
        Dim longDAT As Integer
        Dim bytBYT As Byte()
        Dim POS_NEW As Integer
        ' Walks the samples as 16-bit little-endian values from offset 44; the bound Length-2
        ' stops at the last complete pair.
        For POS_NEW = enmWAV.DAT_POS To bytWAV.Length - (1 + 1) Step (1 + 1)

            shtBYT = BitConverter.ToInt16(bytWAV, POS_NEW)
            ' Scales by intVOL/140: a sample of 1000 becomes 500 at intVOL 70 and 357 at the
            ' default 50, and is unchanged at 140.
            longDAT = CInt(shtBYT * intVOL / enmWAV.MAX_VOLUME)

            ' Clamping only takes effect when intVOL exceeds 140: 20000 at intVOL 280 gives 40000,
            ' stored as 32767.
            Select Case longDAT
                Case Is < -32768
                    shtBYT = -32768
                Case Is > 32767
                    shtBYT = 32767
                Case Else
                    shtBYT = longDAT
            End Select
            bytBYT = BitConverter.GetBytes(shtBYT)
            bytWAV(POS_NEW + 0) = bytBYT(0)
            bytWAV(POS_NEW + 1) = bytBYT(1)
        Next
        bytBYT = Nothing
    End Sub

    '***********************************************************************
    '***    [              WAVデータ処理  (サイズ取得)            ]  ～～～
    '***********************************************************************
    '***Stock  : ---                                      
    '***Import : bytBUF(バイト配列)                       
    '***Export : longPOS(サイズ)                         
    '***Process: 配列の個数を取得する
    Private Function DATA_SIZE(ByVal bytBUF As Byte()) As Long

        ' Length minus the 44-byte header: a 1044-byte WAVE gives 1000, and a freshly started
        ' recording gives 0.
        DATA_SIZE = CInt(bytBUF.Length() - (enmWAV.DAT_POS))

    End Function


#End Region

#End Region


#Region "##### 発生 #####"

    '#########################################################################
    '###    [  AquesTalk_Synthe()-音声記号列から合成音声を生成    ]  ～～～
    '#########################################################################
    '***Stock  : ---
    '***Import : ptrPOS(Wave再生バッファ),strKOE(音声記号列),shtSPD(速度)
    '***Export : ---
    '***Process: VBから呼出可能なタイプに書き換えて実行
    Private Function SYNTHE(ByRef ptrPOS As IntPtr, ByVal strKOE As String, ByVal shtSPD As Short) As Boolean
        Dim bytWRK As Byte()
        Dim intWRK As Integer = 0
        Dim SPD As Short
        Dim KOE As String

        'カレントディレクトリをAquesTalkフォルダーに
        Dir移動()

        KOE = strKOE
        ' Synthesis never runs below MIN_SPEED; SetSPEED produces slower playback afterwards by
        ' lowering the header rate.
        If shtSPD < enmWAV.MIN_SPEED Then SPD = enmWAV.MIN_SPEED Else SPD = shtSPD
        If typAQT.bolAQ2 = True Then
            ReDim bytWRK(0)
            バイナリ読込(strDIR & strAQT2 & typAQT.colAQT(typAQT.intVIC), bytWRK)
            ' The phont data is copied to unmanaged memory for the call and freed as soon as
            ' synthesis returns, so it is never held across calls.
            Dim ptrPHN As IntPtr = AllocH(bytWRK)
            ptrPOS = Synthe_AQT2(KOE, SPD, intWRK, ptrPHN)
            FreeH(ptrPHN)
            bytWRK = Nothing
        Else
            ' The stored library index picks the entry point; a value outside 0–7 calls nothing
            ' and leaves ptrPOS as passed in.
            Dim ptrPHN As Object = typAQT.colAQT(typAQT.intVIC)
            If ptrPHN = 0 Then
                ptrPOS = Synthe_F1(KOE, SPD, intWRK)
            ElseIf ptrPHN = 1 Then
                ptrPOS = Synthe_F2(KOE, SPD, intWRK)
            ElseIf ptrPHN = 2 Then
                ptrPOS = Synthe_M1(KOE, SPD, intWRK)
            ElseIf ptrPHN = 3 Then
                ptrPOS = Synthe_M2(KOE, SPD, intWRK)
            ElseIf ptrPHN = 4 Then
                ptrPOS = Synthe_R1(KOE, SPD, intWRK)
            ElseIf ptrPHN = 5 Then
                ptrPOS = Synthe_IMD1(KOE, SPD, intWRK)
            ElseIf ptrPHN = 6 Then
                ptrPOS = Synthe_DVD(KOE, SPD, intWRK)
            ElseIf ptrPHN = 7 Then
                ptrPOS = Synthe_JGR(KOE, SPD, intWRK)
            End If
        End If

        SYNTHE = False
        ' A null pointer means synthesis failed; bytWAV keeps whatever it held before.
        If ptrPOS = Nothing Then Exit Function

        ' intWRK is the byte count reported by the library; the whole RIFF file, header included,
        ' is copied, because later steps read the format fields from it.
        ReDim bytWAV(intWRK - 1)
        System.Runtime.InteropServices.Marshal.Copy(ptrPOS, bytWAV, 0, intWRK)
        SYNTHE = True

    End Function

    '#########################################################################
    '###    [  AquesTalk_FreeWav()-AQUESTALKが生成したWAVEを解放  ]  ～～～
    '#########################################################################
    '***Stock  : ---
    '***Import : ptrPOS(Wave再生バッファ)
    '***Export : ---
    '***Process: VBから呼出可能なタイプに書き換えて実行
    Private Sub CLEAR(ByRef ptrPOS As IntPtr)

        'カレントディレクトリをAquesTalkフォルダーに
        Dir移動()
        ' The buffer must be freed by the library that allocated it, so this relies on bolAQ2 and
        ' intVIC being unchanged since SYNTHE; PLAY calls the two back to back.
        If typAQT.bolAQ2 = True Then
            FreeWave_AQT2(ptrPOS)
        Else

            Dim ptrPHN As Object = typAQT.colAQT(typAQT.intVIC)
            If ptrPHN = 0 Then
                FreeWave_F1(ptrPOS)
            ElseIf ptrPHN = 1 Then
                FreeWave_F2(ptrPOS)
            ElseIf ptrPHN = 2 Then
                FreeWave_M1(ptrPOS)
            ElseIf ptrPHN = 3 Then
                FreeWave_M2(ptrPOS)
            ElseIf ptrPHN = 4 Then
                FreeWave_R1(ptrPOS)
            ElseIf ptrPHN = 5 Then
                FreeWave_IMD1(ptrPOS)
            ElseIf ptrPHN = 6 Then
                FreeWave_DVD(ptrPOS)
            ElseIf ptrPHN = 7 Then
                FreeWave_JGR(ptrPOS)
            End If
        End If
    End Sub


#End Region

#Region "発声・一時記録"

    '***********************************************************************
    '***    [              WAVデータ処理  (一時記録)              ]  ～～～
    '***********************************************************************
    '***Stock  : bytREC(Byte配列)                         
    '***Import : strKOE(音声記号列)        
    '***Export : ---                                      
    '***Process: bytREC(Byte配列)へWAVEデータを追加
    '           文末の記号に応じて無音部分の長さを加えます。
    Private Function MAKE(ByVal strKOE As String) As Boolean
        Dim lngDAT As Long
        Dim lngBGN As Long = 0
        Dim lngSIZ As Long = 0
        Dim longPOS As Long = 0

        MAKE = False
        ' Nothing is recorded unless RECORD was set True.
        If typAQT.bolREC = False Then Exit Function
        ' The last character selects how many zero bytes of trailing silence follow the phrase:
        ' 6400 after ？ or 。, 4800 after 、 or /, 3200 after a comma and 800 otherwise.
        Select Case Right(strKOE, 1)
            Case "？", "。"
                lngDAT = 6400S
            Case "、", "/"
                lngDAT = 4800S
            Case ","
                lngDAT = 3200S
            Case Else
                lngDAT = 800S
        End Select

        lngSIZ = DATA_SIZE(bytWAV)  '録音サイズ(ユーザー設定済)
        longPOS = typAQT.bytREC.Length   '録音先サイズ(ファイル)

        ' ReDim Preserve keeps the data already recorded and zero-fills the rest: with 1000 new
        ' sample bytes, a 44-byte bytREC and 。, the upper bound is 1000+44-1+6400 = 7443.
        ReDim Preserve typAQT.bytREC(CInt(lngSIZ + longPOS - 1 + lngDAT))

        '*** WAVE書き込み開始 ***
        For lngBGN = enmWAV.DAT_POS To bytWAV.Length - 1
            ' The new samples go straight after the existing end: source offset 44 lands at old
            ' length 44, and 1043 lands at 1043, leaving 1044–7443 as silence.
            typAQT.bytREC(CInt(longPOS + lngBGN - enmWAV.DAT_POS)) = bytWAV(lngBGN)
        Next
        MAKE = True
    End Function

    '***********************************************************************
    '***    [              発声()                                 ]  ～～～
    '***********************************************************************
    '###VB.NET対応###
    '***Stock  : ---
    '***Import : strKOE(音声記号列),shtSPD(速度),intVOL(音量)
    '***Export : ---
    '***Process: ---
    Public Function PLAY(ByVal strKOE As String, ByVal shtSPD As Short, ByVal intVOL As Integer) As Long
        Dim bytBUF As Byte()
        Dim ptrPOS As IntPtr
        Dim lngMMR As Integer

        ' Error codes: 101 empty input, 201 the previous playback could not be stopped, 301
        ' synthesis failed; otherwise 0.
        If strKOE = "" Then Return 101                'Erro
        If CANCEL() = False Then Return 201          'Erro

        If Not SYNTHE(ptrPOS, strKOE, shtSPD) Then Return 301    'Erro

        ' bytWAV already holds a managed copy, so the native buffer is released at once.
        CLEAR(ptrPOS)

        ' Speed must come first, because SetSPEED also copies the header rate into bytREC before
        ' MAKE appends the adjusted samples.
        SetSPEED(shtSPD)
        SetVOLUME(intVOL)

        MAKE(strKOE)

        ' Playback is skipped only when recording and PASS are both True.
        If Not typAQT.bolREC Or Not typAQT.bolPAS Then

            '***  WAVEFORMATEX 構造体の作成  ***
            WAV_FMT.wFormatTag = WAVE_FORMAT_PCM
            WAV_FMT.nChannels = BitConverter.ToInt16(bytWAV, enmWAV.CNL_POS)
            WAV_FMT.wBitsPerSample = bytWAV(enmWAV.BIT_POS)
            ' Derived from the header fields just read: 1 channel × 16 bits / 8 gives 2, and the
            ' byte rate below is the rate × 2.
            WAV_FMT.nBlockAlign = (WAV_FMT.nChannels * WAV_FMT.wBitsPerSample) / 8
            WAV_FMT.nSamplesPerSec = BitConverter.ToInt16(bytWAV, enmWAV.SMP_POS)
            WAV_FMT.nAvgBytesPerSec = WAV_FMT.nSamplesPerSec * WAV_FMT.nBlockAlign

            ' CANCEL has already closed the device and cleared the WAV_STS flags, so nothing is
            ' left open before the new waveOutOpen.
            Call WAV_CLOSE()

            ' CALLBACK_FUNCTION makes winmm call mCallBack, which is how bolPLY learns that
            ' playback ended.
            lngMMR = waveOutOpen(ptrWVO, typAQT.intDEV, WAV_FMT, mCallBack, 0, CALLBACK_FUNCTION)

            If lngMMR = 0 Then

                ' Upper bound UBound-44 gives Length-44 elements, the samples alone: a 1044-byte
                ' WAVE gives 1000.
                ReDim bytBUF(UBound(bytWAV) - enmWAV.DAT_POS)
                Buffer.BlockCopy(bytWAV, enmWAV.DAT_POS, bytBUF, 0, bytBUF.Length)
                ' The unmanaged copy must outlive this call, because the device reads it during
                ' playback; WAV_CLOSE frees it.
                ptrSND = AllocH(bytBUF)
                WAV_HDR.lpData = ptrSND.ToInt32
                WAV_HDR.dwBufferLength = bytBUF.Length
                WAV_HDR.dwFlags = Nothing
                WAV_HDR.dwLoops = Nothing

                ' Set only when the open succeeded, so prepare and write below are skipped after a
                ' failed open.
                WAV_STS.bolOPN = True

                bytBUF = Nothing
            End If
            If WAV_STS.bolOPN Then WAV_STS.bolPRP = waveOutPrepareHeader(ptrWVO, WAV_HDR, Len(WAV_HDR)) = Nothing
            If WAV_STS.bolPRP Then
                ' bolPLY is set only once the write is accepted; it stays True until the done
                ' callback or CANCEL.
                WAV_STS.bolWRI = (waveOutWrite(ptrWVO, WAV_HDR, Len(WAV_HDR)) = Nothing)
                typAQT.bolPLY = WAV_STS.bolWRI
            End If

        End If
        bytWAV = Nothing
        ' Returns 0 even when the device could not be opened or written; IsPlay shows whether
        ' audio actually started.
        Return 0

    End Function

#End Region

#Region "発声中・再生中"

    '***********************************************************************
    '***    [              WAVデータ処理  (一時停止)              ]  ～～～
    '***********************************************************************
    '###VB.NET対応###
    '***Import : ---                                      
    '***Export : ---                                      
    '****************波形データの出力を止めます************
    '****************開放とは完全に異なります**************
    '**************** 再開にはwaveOutRestartAPI **********
    Public Function PAUSE() As Boolean
        ' Returns True without touching the device when nothing is playing.
        PAUSE = True
        If typAQT.bolPLY = False Then Exit Function
        PAUSE = (waveOutPause(ptrWVO) = Nothing)
    End Function


    '***********************************************************************
    '***    [              WAVデータ処理  (再生再開)              ]  ～～～
    '***********************************************************************
    '###VB.NET対応###                                    
    '***Import : ---                                      
    '***Export : ---                                      
    Public Function RESTART() As Boolean
        ' Like PAUSE, this is a no-op returning True unless bolPLY is set.
        RESTART = True
        If typAQT.bolPLY = False Then Exit Function
        RESTART = (waveOutRestart(ptrWVO) = Nothing)
    End Function

    '***********************************************************************
    '***    [              WAVデータ処理  (再生中止)              ]  ～～～
    '***********************************************************************
    '###VB.NET対応###
    '***Import : ---                                      
    '***Export : ---                                      
    '***************  再生データを破棄し初期化  **************
    Public Function CANCEL() As Boolean
        Dim I As Boolean
        ' Always closes whatever WAV_STS records, but the result is reported only when something
        ' was playing.
        I = WAV_CLOSE()
        bytWAV = Nothing
        ptrWVO = Nothing
        ' Leaves a one-element bytWAV rather than Nothing.
        ReDim bytWAV(0)
        ptrWVO = Nothing
        If typAQT.bolPLY Then
            typAQT.bolPLY = False
            Return I
        Else
            Return True
        End If

    End Function

    '####################################################################
    '***    [              再生用ヘッダ関連              ]  ～～～～～～～
    '####################################################################

    '########################################################################
    '***    [  WAV配列をヒープ化・ptrPOSへ代入             ]  ～～～
    '########################################################################
    '***Stock  : ptrPOS(ヒープデータのポインタ)
    Private Function AllocH(ByVal bytWRK As Byte()) As IntPtr

        ' Marshal.SizeOf of a byte is 1, so the size equals the array length; the array needs at
        ' least one element, since bytWRK(0) is read. The caller owns the result and must release
        ' it with FreeH.
        Dim INT_SIZ As Integer = Marshal.SizeOf(bytWRK(0)) * (bytWRK.Length)  'ﾊﾞｲﾄ単位指定
        Dim ptrVAL As IntPtr = Marshal.AllocHGlobal(INT_SIZ)   '格納領域

        'イメージデータをMarshalクラスを使用してコピーする
        Marshal.Copy(bytWRK, 0, ptrVAL, bytWRK.Length)

        Return ptrVAL

    End Function

    '########################################################################
    '***    [  WAVヒープ化データをを解放                  ]  ～～～
    '########################################################################
    '***Stock  : ptrPOS(ヒープデータのポインタ)
    '***Import : ---                                      
    '***Export : ---                                      
    Private Sub FreeH(ByVal ptrVAL As IntPtr)

        ' Releases memory obtained from AllocH (Marshal.AllocHGlobal); each pointer must be freed
        ' exactly once.
        Marshal.FreeHGlobal(ptrVAL)

    End Sub

#End Region

#Region "発声中、、記録中"

    '#########################################################################
    '###    [  [RECのWAV・一時記録データを保存            ]  ～～～
    '#########################################################################
    '***Stock  : bytREC(Byte配列),bytBUF(Byte配列)       
    '***Import : strPTH(ファイルパス)                   
    '***Export : ---                                     
    '***Process: StockされたWaveデータ(bytREC Byte配列)を
    '           ファイルに書き込む
    Public Sub SAVE(ByVal strPTH As String)
        Dim bytBUF As Byte()
        Dim intLOP As Integer = 0
        Dim lngBUF As Integer = 0
        Dim strTMP As String = ""

        '記録中でない場合は今回の処理はなし
        If typAQT.bolREC = False Then Exit Sub
        ' An empty path returns before bolREC is cleared, so the recording stays open.
        If strPTH = "" Then Exit Sub

        ' Saving ends the recording and drops its buffer, so a new recording needs RECORD = True
        ' again. RECORD = False at the end leaves the 45-byte buffer that SetSPEED writes into.
        typAQT.bolREC = False
        '＊データのヘッダーに要素を追加
        lngBUF = typAQT.bytREC.Length - 8
        ' The RIFF size counts everything after the first 8 bytes: a 7444-byte recording gives
        ' 7436.
        bytBUF = BitConverter.GetBytes(lngBUF)
        For intLOP = 0 To 3
            typAQT.bytREC(intLOP + enmWAV.SIZ_POS) = bytBUF(intLOP)
        Next

        ' The data chunk size counts everything after the 44-byte header: 7444 bytes give 7400.
        lngBUF = DATA_SIZE(typAQT.bytREC)
        bytBUF = BitConverter.GetBytes(lngBUF)
        For intLOP = 0 To 3
            typAQT.bytREC(intLOP + enmWAV.LEN_POS) = bytBUF(intLOP)
        Next

        ' The existing file at strPTH is deleted before the new bytes are written there.
        Call ファイル削除(strPTH)
        Call バイナリ書込(strPTH, typAQT.bytREC, 0)    '指定パス上にデータを作成し書き込む

        bytBUF = Nothing
        RECORD = False

    End Sub

#End Region

#Region "初期化・終了"
    ''' <summary>
    ''' The library paths in the DllImport attributes are relative, such as f1\AquesTalk.dll, so the
    ''' working directory is set to strDIR before each call into them; the change persists for the
    ''' whole process.
    ''' </summary>
    Private Sub Dir移動()
        'カレントディレクトリをAquesTalkフォルダーに
        IO.Directory.SetCurrentDirectory(strDIR)
    End Sub

    ''' <summary>
    ''' Held in a field so the delegate passed to waveOutOpen stays reachable, and is not
    ''' garbage-collected, for as long as this object exists.
    ''' </summary>
    Private mCallBack As WAVE_DELEGATE = New WAVE_DELEGATE(AddressOf WAVE_CALLBACK)

    Public Sub New()
        typAQT.colAQT = New ArrayList
        typAQT.colLST = New ArrayList
        ' With strパス "C:\app", strDIR becomes "C:\app\dll\" and strDRV becomes "C:\", the text up
        ' to the first backslash.
        strDIR = strパス & "\dll\"
        strDRV = Mid(strDIR, 1, InStr(strDIR, "\"))
        ' Starts with the 45-byte non-recording buffer, so SetSPEED can write header fields before
        ' RECORD is ever set.
        ReDim typAQT.bytREC(enmWAV.DAT_POS)
        ptrWVO = Nothing

    End Sub

#End Region


    '-- デリゲートによって呼び出されるコールバックプロシージャ --
    '***********************************************************************
    '***    [              waveOutXXXX                           ]  ～～～
    '***********************************************************************
    '    uMsg    フラグ
    '    wavhdr  WAVからのデータパック
    Private Sub WAVE_CALLBACK(ByVal hwo As IntPtr, ByVal uMsg As Integer,
     ByVal dwInstance As Integer,
     ByRef wavhdr As WAVEHDR,
     ByVal dwParam2 As Integer)

        ' Only MM_WOM_DONE has an effect: it marks playback finished for IsPlay, PAUSE and
        ' RESTART; the device itself is closed later by CANCEL or the next PLAY.
        Select Case uMsg
            Case MM_WOM_OPEN
            Case MM_WOM_CLOSE

            Case MM_WOM_DONE
                '再生終了
                typAQT.bolPLY = False
        End Select

    End Sub

End Class
