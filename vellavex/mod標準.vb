' Shared helpers for the library: a wait that keeps the UI message loop running, kana conversion
' that merges a separate voiced mark into the preceding character, and index-safe get and set on
' ArrayList. It also wraps regex and string replace, reads and writes whole byte files, deletes
' and moves files after existence checks, and shows an error box. Most helpers return a default,
' the input or False instead of throwing. Regex, locale and path settings come from the module
' fields.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Module mod標準
    Friend bolERR As Boolean
    Friend str名前 As String = "SofTalkLib"
    ''' <summary>
    ''' Passed to StrConv in 片仮名変換 so width conversion follows this locale.
    ''' </summary>
    Friend intLCL As Integer = 1041 '日本語ロケールID
    ''' <summary>
    ''' Directory of the running assembly, read once when the module is first used.
    ''' </summary>
    Friend strパス As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)   'パス

    ''' <summary>
    ''' int時間 is a ByRef deadline. A call with 0 arms it at TickCount plus int待機 and returns False,
    ''' and later calls return True once TickCount reaches it. For example, at TickCount 5000 with a
    ''' wait of 300, the deadline is 5300.
    ''' </summary>
    Friend Function 時間経過(ByRef int時間 As Integer, ByVal int待機 As Integer) As Boolean
        Select Case int時間
            Case 0
                int時間 = Environment.TickCount + int待機
                Return False
            Case Is <= Environment.TickCount
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' The local int時間 starts at 0, so the first check arms the deadline. The loop sleeps 50 ms per
    ''' pass and calls DoEvents so forms keep handling messages while waiting.
    ''' </summary>
    Friend Sub 時間待機(ByVal int待機 As Integer)
        Dim int時間 As Integer
        Do Until 時間経過(int時間, int待機)
            System.Threading.Thread.Sleep(50)
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Replaces each run of two or more strFIN with strREP, for example "aaa" with "a" and "a"
    ''' gives "a". strFIN enters the pattern unescaped, so regex characters in it act as pattern
    ''' syntax.
    ''' </summary>
    Friend Function 連続文字圧縮(ByVal strBEF As String, ByVal strFIN As String, ByVal strREP As String) As String
        Return 正規置換(strBEF, "(" & strFIN & "){2,}", strREP, False, False, False)
    End Function

    Friend Function 片仮名変換(ByVal strカナ As String) As String
        Dim lngIDX As Long              '処理位置
        Dim strRES As String = ""       '結果
        Dim strWRK As String = ""       '中間
        Dim strKN1 As String = ""       '変換基準
        Dim strKN2 As String = ""       '変換結果
        '全角化して１文字ずつ処理

        strWRK = StrConv(strカナ, vbWide, intLCL)

        For lngIDX = 1 To Len(strWRK)
            strKN2 = ""
            strKN1 = Mid(strWRK, lngIDX, 1)
            ' Mid$ past the end returns "", so the last character simply has no following mark.
            Select Case Mid$(strWRK, lngIDX + 1, 1)
                Case "゛"      '濁点
                    strKN2 = 濁点変換(strKN1, 1)
                    lngIDX += 1
                Case "゜"      '半濁点
                    strKN2 = 濁点変換(strKN1, 2)
                    lngIDX += 1
            End Select
            '結果が１文字なら変換する
            If Len(StrConv(strKN2, VbStrConv.Narrow, intLCL)) = 2 Then strKN1 = strKN2
            strRES = strRES & strKN1
        Next lngIDX
        Return strRES
    End Function
    ''' <summary>
    ''' Returns 0 for a Nothing list or any index outside the list.
    ''' </summary>
    Friend Function GET数字(ByVal colWRK As ArrayList, ByVal intIDX As Integer) As Long
        If colWRK Is Nothing Or intIDX < 0 Then Return 0
        If colWRK.Count <= intIDX Then Return 0
        Return colWRK(intIDX)
    End Function
    ''' <summary>
    ''' An out-of-range index appends instead. Otherwise the value is inserted and the old item,
    ''' pushed to intIDX+1, is removed. For example, [5,6,7] with index 1 and value 9 becomes
    ''' [5,9,6,7] and then [5,9,7].
    ''' </summary>
    Friend Sub SET数字(ByRef colWRK As ArrayList, ByVal intIDX As Integer, ByVal lngVAL As Long)
        If intIDX < 0 Or intIDX >= colWRK.Count Then
            colWRK.Add(lngVAL)
        Else
            colWRK.Insert(intIDX, lngVAL)
            colWRK.RemoveRange(intIDX + 1, 1)
        End If
    End Sub
    ''' <summary>
    ''' Same bounds rules as GET数字, with "" as the default.
    ''' </summary>
    Friend Function GET文字(ByVal colWRK As ArrayList, ByVal intIDX As Integer) As String
        If colWRK Is Nothing Or intIDX < 0 Then Return ""
        If colWRK.Count <= intIDX Then Return ""
        Return colWRK(intIDX)
    End Function
    Friend Sub SET文字(ByRef colWRK As ArrayList, ByVal intIDX As Integer, ByVal strVAL As String)
        If intIDX < 0 Or intIDX >= colWRK.Count Then
            colWRK.Add(strVAL)
        Else
            colWRK.Insert(intIDX, strVAL)
            colWRK.RemoveRange(intIDX + 1, 1)
        End If
    End Sub
    ''' <summary>
    ''' colCHK and colVAL are parallel lists: the position of strCHK in the first picks the item
    ''' from the second. The result is "" when either list is Nothing, strCHK is empty or it is not
    ''' found.
    ''' </summary>
    Friend Function COL参照(ByVal colCHK As ArrayList, ByVal colVAL As ArrayList, ByVal strCHK As String) As String
        Dim intIDX As Integer = 0
        COL参照 = ""
        If colCHK IsNot Nothing And colVAL IsNot Nothing And strCHK <> "" Then
            intIDX = colCHK.IndexOf(strCHK)
            If intIDX >= 0 Then COL参照 = colVAL(intIDX)
        End If
    End Function

    ''' <summary>
    ''' An invalid pattern gives False instead of an exception.
    ''' </summary>
    Friend Function 正規確認(ByVal strBEF As String, ByVal strPTN As String, Optional ByVal intREG As RegexOptions = RegexOptions.None)
        Try
            Return Regex.IsMatch(strBEF, strPTN, intREG)
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The three flags add IgnoreCase, Singleline and Multiline. A bad pattern returns strBEF
    ''' unchanged.
    ''' </summary>
    Friend Function 正規置換(ByVal strBEF As String, ByVal strPTN1 As String, ByVal strPTN2 As String, Optional ByVal bolIGN As Boolean = False, Optional ByVal bolSIN As Boolean = False, Optional ByVal bolMUL As Boolean = False) As String
        Dim intREG As RegexOptions
        Try
            intREG = 0
            If bolIGN = True Then intREG = intREG Or RegexOptions.IgnoreCase
            If bolSIN = True Then intREG = intREG Or RegexOptions.Singleline
            If bolMUL = True Then intREG = intREG Or RegexOptions.Multiline
            Return Regex.Replace(strBEF, strPTN1, strPTN2, intREG)
        Catch ex As Exception
            Return strBEF
        End Try
    End Function
    Friend Function 置換(ByVal strBEF As String, ByVal strFND As String, ByVal strAFT As String, Optional ByVal intSTR As Integer = 1, Optional ByVal intCNT As Integer = -1, Optional ByVal intCMP As CompareMethod = CompareMethod.Binary) As String
        Dim strWRK As String

        ' A Nothing result from Replace is mapped to "" so callers always get a string.
        strWRK = Replace(strBEF, strFND, strAFT, intSTR, intCNT, intCMP)
        If strWRK Is Nothing Then
            置換 = ""
        Else
            置換 = strWRK
        End If
    End Function

    Friend Function バイナリ読込(ByVal strNAM As String, ByRef bytBUF() As Byte) As Boolean
        Dim lngSIZ As Long, lngIDX As Long, strFST As FileStream
        Try
            strFST = New FileStream(strNAM, FileMode.Open, FileAccess.Read)
            ' The upper bound is length minus 1. An empty file gives -1, so ReDim makes an empty
            ' array and the loop does not run.
            lngSIZ = strFST.Length - 1
            ReDim bytBUF(lngSIZ)
            For lngIDX = 0 To lngSIZ
                bytBUF(lngIDX) = strFST.ReadByte
            Next
            strFST.Close()
            Return True
        Catch ex As Exception
            If Not strFST Is Nothing Then strFST.Close()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' lngPOS 0 creates or truncates the file. Any other value opens an existing file, failing if
    ''' it is absent, and a positive value overwrites bytes from that offset onward.
    ''' </summary>
    Friend Function バイナリ書込(ByVal strNAM As String, ByVal bytBUF() As Byte, Optional ByVal lngPOS As Long = 0) As Boolean
        Dim strFST As FileStream, enmMODE As FileMode
        If lngPOS = 0 Then
            enmMODE = FileMode.Create
        Else
            enmMODE = FileMode.Open
        End If
        Try
            strFST = New FileStream(strNAM, enmMODE, FileAccess.Write)
            If lngPOS > 0 Then
                strFST.Position = lngPOS
            End If
            strFST.Write(bytBUF, 0, bytBUF.Length)
            strFST.Close()
            Return True
        Catch ex As Exception
            ' Close may fail again on what is left unwritten, but it releases the file.
            Try : strFST.Close() : Catch : End Try
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Also returns True when the file does not exist.
    ''' </summary>
    Friend Function ファイル削除(ByVal strFLE As String) As Boolean
        Try
            If パス確認(strFLE, False) = True Then File.Delete(strFLE)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Friend Function ファイル移動(ByVal strFLE1 As String, ByVal strFLE2 As String) As Boolean
        If ファイル重複(strFLE1, strFLE2) Then Return False
        Try
            File.Move(strFLE1, strFLE2)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Function ファイル重複(ByVal strFLE1 As String, ByVal strFLE2 As String) As Boolean    '移動元が無い/移動先が有る/同じパス
        ' Refuses when the source is missing, the target exists or both path strings are
        ' identical. `Or` evaluates all three checks.
        Return (パス確認(strFLE1, False) = False Or パス確認(strFLE2, False) = True Or strFLE1 = strFLE2)
    End Function
    Friend Function パス確認(ByVal strPATH As String, Optional ByVal bolDIR As Boolean = False) As Boolean
        Try
            If strPATH = "" Then Return False
            If bolDIR = True Then
                Return Directory.Exists(strPATH)
            Else
                Return File.Exists(strPATH)
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    Friend Sub メッセージ(ByVal strMSG As String)
        ' Sets bolERR so callers can test afterwards whether any error was shown.
        MessageBox.Show(strMSG, str名前, MessageBoxButtons.OK, MessageBoxIcon.Error)
        bolERR = True
    End Sub
    ''' <summary>
    ''' Mode 1 maps through two parallel strings by position, for example カ at position 21 gives ガ.
    ''' Mode 2 covers only the は and ハ rows. An unmapped character gives "", and any other mode
    ''' returns the input as is.
    ''' </summary>
    Friend Function 濁点変換(ByVal str文字 As String, ByVal int濁点 As Integer) As String
        Dim lngPOS As Integer
        If int濁点 = 1 Then
            lngPOS = InStr("かきくけこさしすせそたちつてとはひふへほカキクケコサシスセソタチツテトハヒフヘホ", str文字)
            If lngPOS = 0 Then
                濁点変換 = ""
            Else
                濁点変換 = Mid("がぎぐげござじずぜぞだぢづでどばびぶべぼガギグゲゴザジズゼゾダヂヅデドバビブベボ", lngPOS, 1)
            End If
        ElseIf int濁点 = 2 Then
            lngPOS = InStr("はひふへほハヒフヘホ", str文字)
            If lngPOS = 0 Then
                濁点変換 = ""
            Else
                濁点変換 = Mid("ぱぴぷぺぽパピプペポ", lngPOS, 1)
            End If
        Else
            濁点変換 = str文字
        End If
    End Function
End Module
