' Stand-in for the SpMMAudioOut and SpFileStream of SAPI 5 ("SAPI.") and of the Microsoft Speech
' Platform ("Speech."). It is NOT the real engine: SpMMAudioOut plays nothing (SpVoice keeps only
' the clock), SpFileStream writes the stand-in voice's tones as a PCM WAVE file. Only the members
' that clsSAPI calls.
Option Strict On
Option Explicit On
Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>Format of a stream: Type is clsSAPI's SpeechAudioFormatType (SAFT).</summary>
Public Class clsSpAudioFormat
    Public Property [Type]() As Integer = -1

    ' SAFT 4 to 39 go by four per sample rate, 8Bit before 16Bit, Mono before Stereo; any other
    ' value (-1 default, 0 none) gives 22kHz 16Bit Mono.
    Private Function Known() As Boolean
        Return [Type] >= 4 And [Type] <= 39
    End Function

    Friend Function SampleRate() As Integer
        Dim intHZ() As Integer = {8000, 11025, 12000, 16000, 22050, 24000, 32000, 44100, 48000}
        Return If(Known(), intHZ(([Type] - 4) \ 4), 22050)
    End Function

    Friend Function Bits() As Integer
        Return If(Known(), 8 + 8 * ((([Type] - 4) \ 2) Mod 2), 16)
    End Function

    Friend Function Channels() As Integer
        Return If(Known(), 1 + ([Type] - 4) Mod 2, 1)
    End Function
End Class

Public MustInherit Class clsSpStream
    Private objFMT As New clsSpAudioFormat

    Public ReadOnly Property Format() As clsSpAudioFormat
        Get
            Return objFMT
        End Get
    End Property
End Class

Public MustInherit Class clsSpMMAudioOut
    Inherits clsSpStream
End Class

Public MustInherit Class clsSpFileStream
    Inherits clsSpStream
    Private fsmWAV As FileStream
    Private bnwWAV As BinaryWriter
    Private intTYP As Integer           'Format.Type of the samples already written

    ''' <summary>Creates the file for writing, whatever intMOD (clsSAPI gives 3, create for write).</summary>
    Public Sub Open(ByVal strPTH As String, Optional ByVal intMOD As Integer = 0, Optional ByVal bolEVT As Boolean = False)
        Close()
        fsmWAV = New FileStream(strPTH, FileMode.Create, FileAccess.Write)
        bnwWAV = New BinaryWriter(fsmWAV)
        bnwWAV.Write(New Byte(43) {})   'The header, filled in by Close
    End Sub

    ''' <summary>Writes the header for the samples written and closes the file.</summary>
    Public Sub Close()
        If fsmWAV Is Nothing Then Exit Sub
        If fsmWAV.Length = 44 Then intTYP = Format.Type
        Dim objFMT As New clsSpAudioFormat With {.Type = intTYP}
        Dim intDAT As Integer = CInt(fsmWAV.Length - 44)
        Dim intBLK As Integer = objFMT.Channels * objFMT.Bits \ 8
        fsmWAV.Seek(0, SeekOrigin.Begin)
        bnwWAV.Write("RIFF".ToCharArray())
        bnwWAV.Write(36 + intDAT)
        bnwWAV.Write("WAVEfmt ".ToCharArray())
        bnwWAV.Write(16)
        bnwWAV.Write(CShort(1))         'PCM
        bnwWAV.Write(CShort(objFMT.Channels))
        bnwWAV.Write(objFMT.SampleRate)
        bnwWAV.Write(objFMT.SampleRate * intBLK)
        bnwWAV.Write(CShort(intBLK))
        bnwWAV.Write(CShort(objFMT.Bits))
        bnwWAV.Write("data".ToCharArray())
        bnwWAV.Write(intDAT)
        bnwWAV.Close()
        fsmWAV = Nothing
        bnwWAV = Nothing
    End Sub

    ''' <summary>
    ''' Appends the speech in the format of the file's first Speak (SpVoice may change Format.Type
    ''' after Open, when the stream is set as its AudioOutputStream): each tone a sine under a half-sine envelope, its pitch
    ''' dblHZ raised by the character's code modulo 12 in semitones, its height by the volume.
    ''' </summary>
    Friend Sub WRITE(ByVal colSEG As List(Of stcSEG), ByVal intVOL As Integer, ByVal dblHZ As Double)
        If fsmWAV Is Nothing Then Throw New InvalidOperationException("The SpFileStream is not open.")
        If fsmWAV.Length = 44 Then intTYP = Format.Type
        Dim objFMT As New clsSpAudioFormat With {.Type = intTYP}
        Dim intHZ As Integer = objFMT.SampleRate
        Dim intCNT, intIDX, intCHN As Integer
        Dim dblFRQ, dblVAL As Double
        For Each stcONE As stcSEG In colSEG
            intCNT = CInt(stcONE.dblMS * intHZ / 1000)
            dblFRQ = dblHZ * 2 ^ ((stcONE.intCHR Mod 12) / 12)
            For intIDX = 0 To intCNT - 1
                dblVAL = 0
                If stcONE.intCHR <> 0 Then
                    dblVAL = intVOL / 100 * 0.5 * Math.Sin(Math.PI * intIDX / intCNT) _
                        * Math.Sin(2 * Math.PI * dblFRQ * intIDX / intHZ)
                End If
                For intCHN = 1 To objFMT.Channels
                    If objFMT.Bits = 8 Then
                        bnwWAV.Write(CByte(128 + Math.Round(dblVAL * 127)))
                    Else
                        bnwWAV.Write(CShort(Math.Round(dblVAL * 32767)))
                    End If
                Next
            Next
        Next
    End Sub
End Class

<ProgId("SAPI.SpMMAudioOut")> _
Public Class clsSAPISpMMAudioOut
    Inherits clsSpMMAudioOut
End Class

<ProgId("Speech.SpMMAudioOut")> _
Public Class clsSpeechSpMMAudioOut
    Inherits clsSpMMAudioOut
End Class

<ProgId("SAPI.SpFileStream")> _
Public Class clsSAPISpFileStream
    Inherits clsSpFileStream
End Class

<ProgId("Speech.SpFileStream")> _
Public Class clsSpeechSpFileStream
    Inherits clsSpFileStream
End Class
