' Stand-in for the SpVoice of SAPI 5 ("SAPI.SpVoice") and of the Microsoft Speech Platform
' ("Speech.SpVoice"). It is NOT the real engine: it only lets clsSAPI run on a machine without
' them. Its voices "speak" a short tone for each character; to an SpMMAudioOut that is only a
' clock (no sound), to an SpFileStream it is a WAVE file. Only the members that clsSAPI calls.
Option Strict On
Option Explicit On
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

''' <summary>A voice or an output device of GetVoices / GetAudioOutputs.</summary>
Public Class clsSpObjectToken
    Private strDSC As String
    Friend dblHZ As Double      'Base pitch of a voice
    Friend dblMS As Double      'Time of one character at Rate 0

    Friend Sub New(ByVal strKEY As String, ByVal dblPIT As Double, ByVal dblCHR As Double)
        strDSC = strKEY
        dblHZ = dblPIT
        dblMS = dblCHR
    End Sub

    Public Function GetDescription() As String
        Return strDSC
    End Function
End Class

''' <summary>One piece of the speech: a tone for the character intCHR, or silence when 0.</summary>
Friend Structure stcSEG
    Public intCHR As Integer
    Public dblMS As Double
End Structure

''' <summary>The voice of one engine; the ProgId classes below only name the engine.</summary>
Public MustInherit Class clsSpVoice
    Private colVIC As New ArrayList     'Voices
    Private colOUT As New ArrayList     'Output devices
    Private objVIC As Object
    Private objOUT As Object
    Private objSTM As Object            'Nothing, an SpMMAudioOut or an SpFileStream
    Private intVOL As Integer = 100
    Private intRAT As Integer = 0
    Private intFMT As Integer           'The engine's own SpeechAudioFormatType
    Private bolFMT As Boolean = True
    Private bolPAU As Boolean
    Private swPLY As New Stopwatch      'The play clock: runs while not paused
    Private dblEND As Double            'Time on swPLY at which the queued speech ends

    Protected Sub New(ByVal strENG As String, ByVal intTYP As Integer)
        colVIC.Add(New clsSpObjectToken(strENG & " Stand-in Japanese Voice", 220, 130))
        colVIC.Add(New clsSpObjectToken(strENG & " Stand-in English Voice", 120, 80))
        colOUT.Add(New clsSpObjectToken(strENG & " Stand-in Audio Output", 0, 0))
        objVIC = colVIC.Item(0)
        objOUT = colOUT.Item(0)
        intFMT = intTYP
    End Sub

    ' Fresh lists, so that a caller cannot change the engine's own.
    Public Function GetVoices() As ArrayList
        Return New ArrayList(colVIC)
    End Function

    Public Function GetAudioOutputs() As ArrayList
        Return New ArrayList(colOUT)
    End Function

    Public Property Voice() As Object
        Get
            Return objVIC
        End Get
        Set(ByVal objKEY As Object)
            If Not colVIC.Contains(objKEY) Then Throw New ArgumentException("Not a voice of this engine.")
            objVIC = objKEY
        End Set
    End Property

    Public Property AudioOutput() As Object
        Get
            Return objOUT
        End Get
        Set(ByVal objKEY As Object)
            If Not colOUT.Contains(objKEY) Then Throw New ArgumentException("Not an output of this engine.")
            objOUT = objKEY
            ' As in SAPI, the device takes the place of the AudioOutputStream.
            objSTM = Nothing
        End Set
    End Property

    Public Property Volume() As Integer
        Get
            Return intVOL
        End Get
        Set(ByVal intKEY As Integer)
            intVOL = Math.Max(0, Math.Min(100, intKEY))
        End Set
    End Property

    Public Property Rate() As Integer
        Get
            Return intRAT
        End Get
        Set(ByVal intKEY As Integer)
            intRAT = Math.Max(-10, Math.Min(10, intKEY))
        End Set
    End Property

    Public Property AllowAudioOutputFormatChangesOnNextSet() As Boolean
        Get
            Return bolFMT
        End Get
        Set(ByVal bolKEY As Boolean)
            bolFMT = bolKEY
        End Set
    End Property

    Public Property AudioOutputStream() As Object
        Get
            Return objSTM
        End Get
        Set(ByVal objKEY As Object)
            ' When allowed, the stream takes the engine's own format, as real SAPI does.
            If bolFMT AndAlso TypeOf objKEY Is clsSpStream Then
                DirectCast(objKEY, clsSpStream).Format.Type = intFMT
            End If
            objSTM = objKEY
        End Set
    End Property

    ''' <summary>intFLG is SVSF: 1 async, 2 purge before speak, 16 not XML.</summary>
    Public Sub Speak(ByVal strKOE As String, Optional ByVal intFLG As Integer = 0)
        Dim colSEG As List(Of stcSEG) = SEGMENTS(strKOE, (intFLG And 16) = 0)
        If (intFLG And 2) <> 0 Then Skip("Sentence", 1)
        If TypeOf objSTM Is clsSpFileStream Then
            ' Written at once, faster than it would play, as real SAPI writes a file.
            DirectCast(objSTM, clsSpFileStream).WRITE(colSEG, intVOL, DirectCast(objVIC, clsSpObjectToken).dblHZ)
        Else
            ' Nothing or an SpMMAudioOut: queued on the play clock behind what still plays.
            If IsDone() Then
                swPLY.Reset()
                dblEND = 0
                If Not bolPAU Then swPLY.Start()
            End If
            For Each stcONE As stcSEG In colSEG
                dblEND += stcONE.dblMS
            Next
        End If
        If (intFLG And 1) = 0 Then WaitUntilDone(-1)
    End Sub

    ''' <summary>True when all speech has ended; waits up to intMS milliseconds (-1: no limit).</summary>
    Public Function WaitUntilDone(ByVal intMS As Integer) As Boolean
        Dim swWAT As Stopwatch = Stopwatch.StartNew()
        Do Until IsDone()
            If intMS >= 0 AndAlso swWAT.ElapsedMilliseconds >= intMS Then Return False
            Threading.Thread.Sleep(1)
        Loop
        Return True
    End Function

    Public Sub Pause()
        bolPAU = True
        swPLY.Stop()
    End Sub

    Public Sub [Resume]()
        bolPAU = False
        swPLY.Start()
    End Sub

    ' Ends all queued speech whatever intCNT asks (clsSAPI skips 9999 sentences).
    Public Sub Skip(ByVal strTYP As String, ByVal intCNT As Integer)
        dblEND = swPLY.Elapsed.TotalMilliseconds
    End Sub

    Private Function IsDone() As Boolean
        Return swPLY.Elapsed.TotalMilliseconds >= dblEND
    End Function

    ''' <summary>
    ''' The text as tones and silences: a tone for each character of the voice's length scaled by
    ''' Rate (-10 three times as long, 10 a third), a pause as long for blanks and punctuation,
    ''' the time of &lt;silence msec="…"/&gt;, and nothing for other XML tags.
    ''' </summary>
    Private Function SEGMENTS(ByVal strKOE As String, ByVal bolXML As Boolean) As List(Of stcSEG)
        Dim colSEG As New List(Of stcSEG)
        Dim dblCHR As Double = DirectCast(objVIC, clsSpObjectToken).dblMS * 3 ^ (-intRAT / 10)
        Dim intIDX As Integer = 0
        Dim intEND As Integer
        Dim stcONE As stcSEG
        Dim matSIL As Match
        Do While intIDX < strKOE.Length
            intEND = strKOE.IndexOf(">"c, intIDX)
            If bolXML AndAlso strKOE.Chars(intIDX) = "<"c AndAlso intEND > intIDX Then
                matSIL = Regex.Match(strKOE.Substring(intIDX, intEND - intIDX + 1), _
                    "^<\s*silence\b[^>]*\bmsec\s*=\s*[""']?(\d+)", RegexOptions.IgnoreCase)
                If matSIL.Success Then
                    stcONE.intCHR = 0
                    stcONE.dblMS = CDbl(matSIL.Groups(1).Value)
                    colSEG.Add(stcONE)
                End If
                intIDX = intEND + 1
            Else
                If Char.IsWhiteSpace(strKOE, intIDX) Or Char.IsPunctuation(strKOE, intIDX) Then
                    stcONE.intCHR = 0
                Else
                    stcONE.intCHR = AscW(strKOE.Chars(intIDX))
                End If
                stcONE.dblMS = dblCHR
                colSEG.Add(stcONE)
                intIDX += 1
            End If
        Loop
        Return colSEG
    End Function
End Class

<ProgId("SAPI.SpVoice")> _
Public Class clsSAPISpVoice
    Inherits clsSpVoice
    Public Sub New()
        MyBase.New("SAPI", 22)      'SAFT22kHz16BitMono
    End Sub
End Class

<ProgId("Speech.SpVoice")> _
Public Class clsSpeechSpVoice
    Inherits clsSpVoice
    Public Sub New()
        MyBase.New("Speech Platform", 18)   'SAFT16kHz16BitMono
    End Sub
End Class
