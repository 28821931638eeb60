Class clsSAPI
    ''' <summary>
    ''' Holds the library prefix chosen by SPEECH, "Speech" or "SAPI". SAVE reuses it so that its
    ''' file stream comes from the same library as the voice.
    ''' </summary>
    Private strOBJ As String  'Speech | SAPI
    Private strERR As String
    Private objVIC As Object  'Voice
    ''' <summary>
    ''' This is not Nothing only while SAVE is writing a file. SYNTHE checks it so that it does not
    ''' switch the output back to a device during that time.
    ''' </summary>
    Private objREC As Object  'FileStream
    Private objFMT As Object  'SpMMAudioOut
    ''' <summary>
    ''' Collects every text passed to PLAY while recording is on. SAVE joins these texts into one
    ''' file and then empties the list.
    ''' </summary>
    Private colWRD As ArrayList
    ''' <summary>
    ''' bolPAU tracks the pause state, so a repeated PAUSE or RESTART call does nothing.
    ''' </summary>
    Private bolREC, bolPAS, bolPAU As Boolean
    Private intVIC As Integer
    Private strDEV As String
    ''' <summary>
    ''' Zero keeps the voice's own output format. Any other value is used as intOUT + 3 in
    ''' SpeechAudioFormatType, so 1 gives SAFT8kHz8BitMono (4) and 36 gives SAFT48kHz16BitStereo
    ''' (39).
    ''' </summary>
    Private intOUT As Integer
    Private colDEV As ArrayList

    ''' <summary>
    ''' The values are bit flags combined with Or. For example, SVSFlagsAsync Or SVSFIsXML gives 9.
    ''' </summary>
    Enum SapiF
        SVSFDefault = 0
        SVSFlagsAsync = 1
        SVSFPurgeBeforeSpeak = 2
        SVSFIsFilename = 4
        SVSFIsXML = 8
        SVSFIsNotXML = 16
        SVSFPersistXML = 32
        SVSFNLPSpeakPunc = 64
        SVSFNLPMask = 64
        SVSFVoiceMask = 127
        SVSFUnusedFlags = -128
    End Enum

    Enum SpeechAudioFormatType
        SAFTDefault = -1
        SAFTNoAssignedFormat = 0
        SAFTText = 1
        SAFTNonStandardFormat = 2
        SAFTExtendedAudioFormat = 3
        SAFT8kHz8BitMono = 4
        SAFT8kHz8BitStereo = 5
        SAFT8kHz16BitMono = 6
        SAFT8kHz16BitStereo = 7
        SAFT11kHz8BitMono = 8
        SAFT11kHz8BitStereo = 9
        SAFT11kHz16BitMono = 10
        SAFT11kHz16BitStereo = 11
        SAFT12kHz8BitMono = 12
        SAFT12kHz8BitStereo = 13
        SAFT12kHz16BitMono = 14
        SAFT12kHz16BitStereo = 15
        SAFT16kHz8BitMono = 16
        SAFT16kHz8BitStereo = 17
        SAFT16kHz16BitMono = 18
        SAFT16kHz16BitStereo = 19
        SAFT22kHz8BitMono = 20
        SAFT22kHz8BitStereo = 21
        SAFT22kHz16BitMono = 22
        SAFT22kHz16BitStereo = 23
        SAFT24kHz8BitMono = 24
        SAFT24kHz8BitStereo = 25
        SAFT24kHz16BitMono = 26
        SAFT24kHz16BitStereo = 27
        SAFT32kHz8BitMono = 28
        SAFT32kHz8BitStereo = 29
        SAFT32kHz16BitMono = 30
        SAFT32kHz16BitStereo = 31
        SAFT44kHz8BitMono = 32
        SAFT44kHz8BitStereo = 33
        SAFT44kHz16BitMono = 34
        SAFT44kHz16BitStereo = 35
        SAFT48kHz8BitMono = 36
        SAFT48kHz8BitStereo = 37
        SAFT48kHz16BitMono = 38
        SAFT48kHz16BitStereo = 39
    End Enum

    ''' <summary>
    ''' Must be set before any other call, because it creates the voice, the output object and the
    ''' device list. If creation fails, the error is swallowed and objVIC stays Nothing, so every
    ''' public method returns at once and PLAY returns False.
    ''' </summary>
    Public WriteOnly Property SPEECH() As Boolean
        Set(ByVal bolKEY As Boolean)
            If bolKEY Then
                strOBJ = "Speech"
            Else
                strOBJ = "SAPI"
            End If
            Try
                objVIC = CreateObject(strOBJ + ".SpVoice")
                objFMT = CreateObject(strOBJ + ".SpMMAudioOut")
                ' The device list is taken only once, here. DEVICE names are later matched against
                ' these descriptions.
                colDEV = DEVICE_LIST()
            Catch ex As Exception
            End Try
        End Set
    End Property

    Public WriteOnly Property RECORD() As Boolean
        Set(ByVal bolKEY As Boolean)
            bolREC = bolKEY
        End Set
    End Property

    Public WriteOnly Property PASS() As Boolean
        Set(ByVal bolKEY As Boolean)
            bolPAS = bolKEY
        End Set
    End Property

    Public WriteOnly Property VOICE() As Integer
        Set(ByVal intKEY As Integer)
            intVIC = intKEY
        End Set
    End Property

    Public WriteOnly Property DEVICE() As String
        Set(ByVal strKEY As String)
            strDEV = strKEY
        End Set
    End Property

    Public WriteOnly Property OutputFormat() As Integer
        Set(ByVal intKEY As Integer)
            intOUT = intKEY
        End Set
    End Property

    Private Function SYNTHE(ByVal strKOE As String, ByVal shtSPD As Short, ByVal intVOL As Integer) As Boolean
        ' If the voice index is out of range, nothing is spoken and the result is False. strERR is
        ' left as it was.
        If objVIC.GetVoices.Count > intVIC Then
            objVIC.Voice = objVIC.GetVoices.Item(intVIC)
        Else
            Return False
        End If
        objVIC.Volume = intVOL
        ' Maps the speed to the rate range -10 to 10: 100 gives 0, 200 gives 10 and 0 gives -10.
        ' Int rounds down, so 55 gives -4.5 and then -5.
        objVIC.Rate = Int(shtSPD / 10 - 10)
        ' While SAVE writes to its file stream, the device is left alone: setting AudioOutput
        ' would send the speech back to the device.
        If colDEV.Contains(strDEV) And objREC Is Nothing Then
            Try
                ' This position matches the GetAudioOutputs index because DEVICE_LIST built colDEV
                ' in the same order.
                Dim intDEV As Integer = colDEV.IndexOf(strDEV)
                objVIC.AudioOutput = objVIC.GetAudioOutputs.Item(intDEV)
            Catch ex As Exception
            End Try
        End If
        Try
            ' The call is asynchronous, so it returns as soon as the text is queued. The XML flag
            ' makes the text be read as SAPI markup.
            objVIC.Speak(strKOE, SapiF.SVSFlagsAsync Or SapiF.SVSFIsXML)
            strERR = ""
            SYNTHE = True
        Catch ex As Exception
            strERR = ex.Message
            SYNTHE = False
        End Try
    End Function

    Public Function ErrMSG() As String
        ErrMSG = strERR
    End Function

    ''' <summary>
    ''' While recording, the text is logged. If PASS is also on, nothing is spoken and the result is
    ''' True.
    ''' </summary>
    Public Function PLAY(ByVal strKOE As String, ByVal shtSPD As Short, ByVal intVOL As Integer) As Boolean
        If objVIC Is Nothing Then
            Exit Function
        Else
            If bolREC Then
                colWRD.Add(strKOE)
            End If
            If bolREC And bolPAS Then
                Return True
            End If
        End If
        If intOUT = 0 Then
            ' The format must be decided before AudioOutputStream is assigned, because this flag
            ' only applies to that next assignment.
            objVIC.AllowAudioOutputFormatChangesOnNextSet = True
        Else
            objVIC.AllowAudioOutputFormatChangesOnNextSet = False
            objFMT.Format.Type = intOUT + 3
        End If
        objVIC.AudioOutputStream = objFMT
        Return SYNTHE(strKOE, shtSPD, intVOL)
    End Function

    ''' <summary>
    ''' Speaks all recorded texts, joined by CRLF, into the file at strPTH and blocks until that is
    ''' finished. The recorded list is cleared whenever a voice exists, even when recording is off.
    ''' </summary>
    Public Sub SAVE(ByVal strPTH As String, ByVal shtSPD As Short, ByVal intVOL As Integer)
        Dim intCNT As Integer
        Dim strKOE As String = ""
        If objVIC Is Nothing Then
            Exit Sub
        End If
        If bolREC Then
            For intCNT = 0 To colWRD.Count - 1
                strKOE = strKOE & colWRD.Item(intCNT) & vbCrLf
            Next
            objREC = CreateObject(strOBJ + ".SpFileStream")
            If intOUT = 0 Then
                objVIC.AllowAudioOutputFormatChangesOnNextSet = True
            Else
                objVIC.AllowAudioOutputFormatChangesOnNextSet = False
                objREC.Format.Type = intOUT + 3
            End If
            ' Mode 3 creates the file for writing.
            objREC.Open(strPTH, 3, False)
            objVIC.AudioOutputStream = objREC
            SYNTHE(strKOE, shtSPD, intVOL)
            ' SYNTHE only queues the speech, so the code must wait without a time limit here.
            ' Closing the stream earlier would cut the file short.
            objVIC.WaitUntilDone(-1)
            objREC.Close()
            ' Clearing both the output stream and objREC lets the next PLAY use the device path in
            ' SYNTHE again.
            objVIC.AudioOutputStream = Nothing
            objREC = Nothing
        End If
        colWRD = New ArrayList
    End Sub

    Public Sub PAUSE()
        If objVIC Is Nothing Then
            Exit Sub
        ElseIf bolPAU Then
            Exit Sub
        End If
        objVIC.Pause()
        bolPAU = True
    End Sub

    Public Sub RESTART()
        If objVIC Is Nothing Then
            Exit Sub
        ElseIf Not bolPAU Then
            Exit Sub
        End If
        objVIC.Resume()
        bolPAU = False
    End Sub

    Public Sub CANCEL()
        If objVIC Is Nothing Then
            Exit Sub
        End If
        ' Resume first so a paused voice is not left paused, then skip the rest of the phrase and
        ' purge the phrases queued behind it.
        RESTART()
        Try
            ' A count of 9999 skips the rest of the current text.
            objVIC.Skip("Sentence", 9999)
            objVIC.Speak("", SapiF.SVSFlagsAsync Or SapiF.SVSFPurgeBeforeSpeak)
        Catch ex As Exception
        End Try
        bolPAU = False
    End Sub

    Public Function IsPlay() As Boolean
        If objVIC Is Nothing Then
            Exit Function
        End If
        ' WaitUntilDone waits at most 1 ms and returns True once speech has finished, so the
        ' negated result means speech is still going on.
        Return Not objVIC.WaitUntilDone(1)
    End Function

    Public Function VOICE_LIST() As ArrayList
        Dim colVIC As New ArrayList
        If Not objVIC Is Nothing Then
            ' The loop's local intVIC hides the field of the same name, so the selected voice
            ' index is not changed.
            For intVIC As Integer = 0 To objVIC.GetVoices.Count - 1
                colVIC.Add(objVIC.GetVoices.Item(intVIC).GetDescription)
            Next
        End If
        Return colVIC
    End Function

    Private Function DEVICE_LIST() As ArrayList
        Dim colDEV As New ArrayList
        If Not objVIC Is Nothing Then
            For intDEV As Integer = 0 To objVIC.GetAudioOutputs.Count - 1
                colDEV.Add(objVIC.GetAudioOutputs.Item(intDEV).GetDescription)
            Next
        End If
        Return colDEV
    End Function

    ''' <summary>
    ''' Only creates empty lists. The voice objects come from setting SPEECH.
    ''' </summary>
    Public Sub New()
        colWRD = New ArrayList
        colDEV = New ArrayList
        strERR = ""
    End Sub
End Class
