' Wraps four speech engines behind one facade: two clsSAPI instances and two clsSAQT instances,
' told apart by the SPEECH flag set in the constructor. VOICE chooses the engine, and most calls
' are routed to it with a Select Case on intVIC. RECORD, PASS and OutputFormat are pushed to all
' four engines at once. Text, path, speed and volume are held here and handed over only at PLAY or
' SAVE. bolPLY records that a PLAY was issued, and PAUSE, RESTART, CANCEL and IsPlay return early
' while it is False. DEVICE_LIST must run before DEVICE for the clsSAQT engines, which take a
' position in that list rather than a name.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal


Class clsSTKWAV
    ''' <summary>
    ''' Sets both the marshalled size of szPname and the blank padding DEVICE_LIST puts in it before
    ''' the first query.
    ''' </summary>
    Private Const MAXPNAMELEN As Integer = 32  '  max product name length (including NULL)
    ''' <summary>
    ''' Sequential layout with Auto charset makes this structure match the native WAVEOUTCAPS that
    ''' Declare Auto passes to winmm, so the field order must not change.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Public Structure WAVEOUTCAPS
        Public wMid As Short                'ユーザーまたはメーカーの識別番号
        Public wPid As Short                'ドライバーを識別する識別番号
        Public vDriverVersion As Integer    'ドライバーのバージョン
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAXPNAMELEN)> _
        Public szPname As String            '製品名
        Public dwFormats As Integer         'すべての標準フォーマットがサポートされている場合に設定されるビット・フラグ
        Public wChannels As Short           'ドライバーのチャンネル数
        Public wReserved1 As Short          '予約済みの設定 (バージョンが変わっても常に0になります)
        Public dwSupport As Integer         'ドライバーがサポートする特長を説明するビット・フラグ
    End Structure
    Private Declare Auto Function waveOutGetNumDevs Lib "winmm.dll" Alias "waveOutGetNumDevs" () As Integer
    ''' <summary>
    ''' lpCaps is passed ByRef so winmm fills the structure in place, and uSize must be its
    ''' marshalled size.
    ''' </summary>
    Private Declare Auto Function waveOutGetDevCaps Lib "winmm.dll" Alias "waveOutGetDevCaps" (ByVal uDeviceID As Integer, ByRef lpCaps As WAVEOUTCAPS, ByVal uSize As Integer) As Integer

    ''' <summary>
    ''' objSAP and objSPC share a class and differ only in the SPEECH flag set in New. objAQT and
    ''' objAQ2 are paired the same way.
    ''' </summary>
    Private objSAP As clsSAPI       'SAPI4
    Private objSPC As clsSAPI       'SAPI5用
    Private objAQT As clsSAQT       'SofTalk
    Private objAQ2 As clsSAQT       'SofTalk2

    Private strWRD As String = ""   '文字列
    Private strPTH As String = ""   'ファイル名
    Private intVOL As Integer = 0   '音量
    Private intOUT As Integer = 0   '出力形式
    Private intVIC As enmLIB          '音声名称
    ''' <summary>
    ''' Kept within 1 to 200 by SPEED and passed to the engine on each PLAY or SAVE.
    ''' </summary>
    Private shtSPD As Short = 0     '速度
    Private bolREC As Boolean = False   'True:録音する
    ''' <summary>
    ''' Set by PLAY and cleared by CANCEL. It gates IsPlay, PAUSE, RESTART and CANCEL without asking
    ''' the engine.
    ''' </summary>
    Private bolPLY As Boolean = False   'True:再生中
    Private bolPAS As Boolean = False   'True:一時停止中
    Private colDEVI As New ArrayList    '出力デバイス選択肢

    ''' <summary>
    ''' intVIC keeps its default of 0, which the VOICE setter treats as no earlier selection, so
    ''' nothing is cancelled on the first choice.
    ''' </summary>
    Public Sub New()
        intVOL = clsSAQT.enmWAV.DEF_VOLUME
        shtSPD = 100

        objAQT = New clsSAQT
        objAQT.SPEECH = False
        objAQ2 = New clsSAQT
        objAQ2.SPEECH = True

        objSAP = New clsSAPI
        objSAP.SPEECH = False
        objSPC = New clsSAPI
        objSPC.SPEECH = True
    End Sub

    Public Function VOICE_LIST_AQT() As ArrayList
        Return objAQT.VOICE_LIST()
    End Function
    Public Function VOICE_LIST_SAPI() As ArrayList
        Return objSAP.VOICE_LIST()
    End Function
    Public Function VOICE_LIST_SPEECH() As ArrayList
        Return objSPC.VOICE_LIST()
    End Function
    Public Function VOICE_LIST_AQT2() As ArrayList
        Return objAQ2.VOICE_LIST()
    End Function
    Public Function DEVICE_LIST() As ArrayList
        Dim intCNT As Integer
        Dim intIDX As Integer
        Dim stcCAP As WAVEOUTCAPS
        stcCAP.szPname = Space(MAXPNAMELEN)

        intCNT = waveOutGetNumDevs()
        colDEVI.Clear()
        For intIDX = 0 To intCNT - 1
            ' A return of 0 means success. Names are appended to colDEVI, emptied above. DEVICE
            ' uses a name's position in this list as the device number, so the list must be
            ' filled before DEVICE is set for AQT or AQT2.
            If waveOutGetDevCaps(intIDX, stcCAP, SizeOf(stcCAP)) = 0 Then colDEVI.Add(stcCAP.szPname)
        Next intIDX
        Return colDEVI
    End Function
    ''' <summary>
    ''' Sent to all four engines so the setting still holds after VOICE switches engines.
    ''' </summary>
    Public WriteOnly Property RECORD() As Boolean
        Set(ByVal value As Boolean)
            bolREC = value
            objSAP.RECORD = value
            objSPC.RECORD = value
            objAQT.RECORD = value
            objAQ2.RECORD = value
        End Set
    End Property
    Public WriteOnly Property PATH() As String
        Set(ByVal Value As String)
            strPTH = Value
        End Set
    End Property
    ''' <summary>
    ''' Like RECORD, the flag goes to every engine, and the getter returns only the copy kept here.
    ''' </summary>
    Public Property PASS() As Boolean
        Get
            PASS = bolPAS
        End Get
        Set(ByVal Value As Boolean)
            bolPAS = Value
            objSPC.PASS = Value
            objSAP.PASS = Value
            objAQT.PASS = Value
            objAQ2.PASS = Value
        End Set
    End Property
    Public Property VOICE() As enmLIB
        Get
            Return intVIC
        End Get
        Set(ByVal Value As enmLIB)
            ' CANCEL dispatches on intVIC, so it has to run before the new value is stored.
            ' Otherwise the newly chosen engine would be cancelled and not the one playing.
            If intVIC <> 0 And intVIC <> Value Then Me.CANCEL()
            intVIC = Value
        End Set
    End Property
    ''' <summary>
    ''' Only the currently selected engine receives the index, so VOICE must be set first. The other
    ''' engines keep whatever index they had.
    ''' </summary>
    Public WriteOnly Property VOICE_INDEX() As Integer
        Set(ByVal Value As Integer)
            Select Case intVIC
                Case enmLIB.SAPI
                    objSAP.VOICE = Value
                Case enmLIB.SPC
                    objSPC.VOICE = Value
                Case enmLIB.AQT
                    objAQT.VOICE = Value
                Case enmLIB.AQT2
                    objAQ2.VOICE = Value
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Pushed to all four engines and not kept here.
    ''' </summary>
    Public WriteOnly Property OutputFormat() As Integer
        Set(ByVal value As Integer)
            objSAP.OutputFormat = value
            objSPC.OutputFormat = value
            objAQT.OutputFormat = value
            objAQ2.OutputFormat = value
        End Set
    End Property
    Public Property VOLUME() As Integer
        Get
            Return intVOL
        End Get
        Set(ByVal Value As Integer)
            ' Clamped into 0..100, for example 150 becomes 100 and -5 becomes 0.
            Select Case Value
                Case Is < 0
                    intVOL = 0
                Case Is > 100
                    intVOL = 100
                Case Else
                    intVOL = Value
            End Select
        End Set
    End Property
    ''' <summary>
    ''' The clsSAPI engines take the device name as given. The clsSAQT engines take its zero-based
    ''' position in colDEVI, for example the second listed name gives 1 and an unlisted name gives
    ''' -1.
    ''' </summary>
    Public WriteOnly Property DEVICE() As String
        Set(ByVal Value As String)
            Dim intDEV As Integer

            Select Case intVIC
                Case enmLIB.SAPI
                    objSAP.DEVICE = Value
                Case enmLIB.SPC
                    objSPC.DEVICE = Value
                Case enmLIB.AQT, enmLIB.AQT2
                    If colDEVI.Contains(Value) Then
                        intDEV = colDEVI.IndexOf(Value)
                    Else
                        intDEV = -1
                    End If
                    If intVIC = enmLIB.AQT Then
                        objAQT.DEVICE = intDEV
                    Else
                        objAQ2.DEVICE = intDEV
                    End If
            End Select
        End Set
    End Property
    Public Property SPEED() As Short
        Get
            Return shtSPD
        End Get
        Set(ByVal Value As Short)
            ' Clamped into 1..200, for example 0 becomes 1 and 250 becomes 200.
            Select Case Value
                Case Is < 1
                    shtSPD = 1
                Case Is > 200
                    shtSPD = 200
                Case Else
                    shtSPD = Value
            End Select
        End Set
    End Property
    Public WriteOnly Property WORD() As String
        Set(ByVal Value As String)
            strWRD = Value
        End Set
    End Property
    ''' <summary>
    ''' intERR is passed only to the clsSAQT engines. Any voice other than SAPI, SPC or AQT,
    ''' including an unset one, falls to objAQ2.
    ''' </summary>
    Public Function ErrMSG(ByVal intERR As Integer) As String
        Select Case intVIC
            Case enmLIB.SAPI
                Return objSAP.ErrMSG()
            Case enmLIB.SPC
                Return objSPC.ErrMSG()
            Case enmLIB.AQT
                Return objAQT.ErrMSG(intERR)
            Case Else
                Return objAQ2.ErrMSG(intERR)
        End Select
    End Function
    ''' <summary>
    ''' Returns False without asking an engine unless PLAY was issued and not cancelled since. If
    ''' intVIC matches no case, the default False comes back.
    ''' </summary>
    Public Function IsPlay() As Boolean
        If bolPLY = False Then Return False
        Select Case intVIC
            Case enmLIB.SAPI
                Return objSAP.IsPlay()
            Case enmLIB.SPC
                Return objSPC.IsPlay()
            Case enmLIB.AQT
                Return objAQT.IsPlay()
            Case enmLIB.AQT2
                Return objAQ2.IsPlay()
        End Select
    End Function
    ''' <summary>
    ''' Returns 101 for empty text. The clsSAPI paths turn the engine's Boolean into 0 or 999, while
    ''' the clsSAQT paths return the engine's own code.
    ''' </summary>
    Public Function PLAY() As Long
        If strWRD = "" Then Return 101    'パラメータエラー()

        Select Case intVIC
            Case enmLIB.SAPI, enmLIB.SPC
                ' Each comma becomes a 200 ms silence tag, and the result is stored back into
                ' strWRD. A second PLAY without a new WORD finds no commas left to replace.
                strWRD = 置換(strWRD, ",", "<silence msec=""200""/>")
                If intVIC = enmLIB.SAPI Then
                    bolPLY = objSAP.PLAY(strWRD, shtSPD, intVOL)
                Else
                    bolPLY = objSPC.PLAY(strWRD, shtSPD, intVOL)
                End If
                If bolPLY = False Then Return 999
                Return 0

            Case enmLIB.AQT
                ' Set before the call and not reverted on an error code, so IsPlay, PAUSE and
                ' CANCEL will still go to the engine.
                bolPLY = True
                Return objAQT.PLAY(strWRD, shtSPD, intVOL)

            Case enmLIB.AQT2
                bolPLY = True
                Return objAQ2.PLAY(strWRD, shtSPD, intVOL)

        End Select
    End Function
    ''' <summary>
    ''' Returns True when nothing is playing. The clsSAPI engines always report True, and the
    ''' clsSAQT engines report their own result. bolPAS is not changed here.
    ''' </summary>
    Public Function PAUSE() As Boolean
        If bolPLY = False Then Return True
        Select Case intVIC
            Case enmLIB.SAPI
                objSAP.PAUSE()
                Return True
            Case enmLIB.SPC
                objSPC.PAUSE()
                Return True
            Case enmLIB.AQT
                Return objAQT.PAUSE()
            Case enmLIB.AQT2
                Return objAQ2.PAUSE()
        End Select
    End Function
    ''' <summary>
    ''' Has the same early return and the same result rules as PAUSE.
    ''' </summary>
    Public Function RESTART() As Boolean
        If bolPLY = False Then Return True
        Select Case intVIC
            Case enmLIB.SAPI
                objSAP.RESTART()
                Return True
            Case enmLIB.SPC
                objSPC.RESTART()
                Return True
            Case enmLIB.AQT
                Return objAQT.RESTART()
            Case enmLIB.AQT2
                Return objAQ2.RESTART()
        End Select
    End Function
    Public Function CANCEL() As Boolean
        If bolPLY = False Then Return True
        ' Cleared before dispatch, so later calls return early even if the engine's cancel reports
        ' failure.
        bolPLY = False
        Select Case intVIC
            Case enmLIB.SAPI
                objSAP.CANCEL()
                Return True
            Case enmLIB.SPC
                objSPC.CANCEL()
                Return True
            Case enmLIB.AQT
                Return objAQT.CANCEL()
            Case enmLIB.AQT2
                Return objAQ2.CANCEL()
        End Select
    End Function
    ''' <summary>
    ''' Uses the path from PATH, not strWRD. Only the clsSAPI engines receive speed and volume.
    ''' </summary>
    Public Sub SAVE()
        Select Case intVIC
            Case enmLIB.SAPI
                objSAP.SAVE(strPTH, shtSPD, intVOL)
            Case enmLIB.SPC
                objSPC.SAVE(strPTH, shtSPD, intVOL)
            Case enmLIB.AQT
                objAQT.SAVE(strPTH)
            Case enmLIB.AQT2
                objAQ2.SAVE(strPTH)
        End Select
    End Sub
End Class
