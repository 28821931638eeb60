' Shared helpers for a Windows Forms program: program name and version text, message boxes, form
' placement, drag and drop, text and binary file I/O, regex and plain replacement, and ArrayList
' access by index. 情報設定 must run first, because it fills str名前, which メッセージ uses as the message
' box caption. The file helpers report failure by returning False or the input unchanged instead
' of throwing. ファイル複製 and ファイル移動 share the check in ファイル重複, and FILE_MOVE builds on ファイル移動 and
' ファイル削除.
Imports System.IO

Imports System.Text
Imports System.Text.RegularExpressions


Module mod標準

    Public str名前 As String = ""
    Public str2UA As String					'HTTP通信用
    Public str情報 As String = ""              'この情報用

    Public intLCL As Integer = 1041

    Public strパス As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
    Public strMyDoc As String

    Private Const strSJIS = "Shift_JIS"


    ''' <summary>
    ''' Reads the version resource of the running exe, found as strパス\&lt;assembly name&gt;.exe.
    ''' From it, str情報 is built as an about text indented with full-width spaces, and str2UA as
    ''' "name/major.minor", for example "name/1.2" for version 1.2.
    ''' </summary>
    Public Sub 情報設定()
        Dim strENA As String
        Dim infVER As FileVersionInfo

        strENA = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        infVER = FileVersionInfo.GetVersionInfo(strパス & "\" & strENA & ".exe")

        str名前 = strENA

        str情報 = "　" & str名前 & " ver " & _
                    infVER.FileMajorPart & "." & _
                    infVER.FileMinorPart & vbCrLf & _
                    "　" & infVER.LegalCopyright & vbCrLf & vbCrLf & _
                    "　" & infVER.CompanyName & "　  " & vbCrLf & vbCrLf


        str2UA = str名前 & "/" & infVER.FileMajorPart & "." & infVER.FileMinorPart

    End Sub


    ''' <summary>
    ''' Values are Windows code page numbers, so they can be passed to Encoding.GetEncoding.
    ''' </summary>
    Public Enum enmENC As Integer
        Shift_JIS = 932
        UTF_8 = 65001
        EUC_JP = 51932
    End Enum


    Public Sub メッセージ(ByVal strMSG As String, ByVal frmOWN As Form, _
        Optional ByVal lngBTN As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal lngICO As MessageBoxIcon = MessageBoxIcon.Exclamation)

        ' With no owner form the box is shown unowned. The caption is str名前 in both cases, so it
        ' is empty before 情報設定 has run.
        If frmOWN Is Nothing Then
            Windows.Forms.MessageBox.Show(strMSG, str名前, lngBTN, lngICO)
        Else
            Windows.Forms.MessageBox.Show(frmOWN, strMSG, str名前, lngBTN, lngICO)
        End If
    End Sub


    Private Delegate Function FocusDelegate() As Boolean

    ''' <summary>
    ''' sender is late bound, so any control with Invoke and Focus works. The focus call goes
    ''' through Invoke so that it runs on the thread that owns the control.
    ''' </summary>
    Public Sub フォーカス(ByVal sender As Object, Optional ByVal e As EventArgs = Nothing)
        Dim objWRK As Object = sender

        ' Form.ActiveForm is Nothing while no form of this application is active, so focus is not
        ' taken while the program is in the background.
        If Form.ActiveForm Is Nothing Then Exit Sub

        objWRK.Invoke(New FocusDelegate(AddressOf objWRK.Focus))
    End Sub


    ''' <summary>
    ''' Centres frmSUB over frmMAI. For example, a main Top of 100 and Height of 600 with a sub
    ''' Height of 200 gives a sub Top of 100 + (600 - 200) / 2 = 300. A hidden sub form is then
    ''' shown as owned by frmMAI.
    ''' </summary>
    Public Sub 中央表示(ByVal frmMAI As Form, ByVal frmSUB As Form)
        frmSUB.Top = CInt(frmMAI.Top + ((frmMAI.Height - frmSUB.Height) / 2))
        frmSUB.Left = CInt(frmMAI.Left + ((frmMAI.Width - frmSUB.Width) / 2))

        If Not frmSUB.Visible Then
            frmSUB.Show(frmMAI)
        End If

    End Sub

    Public Sub 指定表示(ByVal frmWRK As Form, ByVal intX As Integer, ByVal intY As Integer)
        ' Passing -1 for a coordinate centres the form on that axis of the virtual screen, which
        ' spans all monitors.
        If intX = -1 Then
            intX = SystemInformation.VirtualScreen.Left + CInt((SystemInformation.VirtualScreen.Width - frmWRK.Width) / 2)
        End If
        If intY = -1 Then
            intY = SystemInformation.VirtualScreen.Top + CInt((SystemInformation.VirtualScreen.Height - frmWRK.Height) / 2)
        End If

        ' The form is clamped to the right and bottom edges first and to the left and top edges
        ' afterwards. A form larger than the virtual screen therefore ends up pinned at its top
        ' left corner.
        If intX + frmWRK.Width > SystemInformation.VirtualScreen.Right Then
            intX = SystemInformation.VirtualScreen.Right - frmWRK.Width
        End If
        If intY + frmWRK.Height > SystemInformation.VirtualScreen.Bottom Then
            intY = SystemInformation.VirtualScreen.Bottom - frmWRK.Height
        End If

        If intX < SystemInformation.VirtualScreen.Left Then intX = SystemInformation.VirtualScreen.Left
        If intY < SystemInformation.VirtualScreen.Top Then intY = SystemInformation.VirtualScreen.Top

        frmWRK.Location = New Point(intX, intY)
    End Sub


    ''' <summary>
    ''' Collects every *.tmp file in both folders first and then moves each to its name with the
    ''' last four characters cut off, so "a.txt.tmp" becomes "a.txt". If the move is refused, for
    ''' example because "a.txt" already exists, the delete then removes the .tmp file. After a
    ''' successful move the delete finds no file and does nothing.
    ''' </summary>
    Public Sub FILE_MOVE(ByVal strDIR1 As String, ByVal strDIR2 As String)
        Dim strFLE As String
        Dim strTYP As String
        Dim colTMP As ArrayList
        Dim lngRTN As Long

        strFLE = ""
        lngRTN = 0
		colTMP = New ArrayList

		strTYP = "*.tmp"

		For lngRTN = 1 To 2
			If lngRTN = 1 Then strFLE = strDIR1 Else strFLE = strDIR2
			Dim strLIN As String
			For Each strLIN In Directory.GetFiles(strFLE, strTYP)
				colTMP.Add(strLIN)
			Next
		Next

		For lngRTN = 0 To colTMP.Count - 1
			strFLE = CStr(colTMP(CInt(lngRTN)))
			Call ファイル移動(strFLE, Mid(strFLE, 1, Len(strFLE) - 4))
			Call ファイル削除(strFLE)
		Next

    End Sub

    ''' <summary>
    ''' Returns the first dropped path, or "" when the drop holds no paths.
    ''' </summary>
    Public Function File_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) As String
        Dim strFLE() As String

        strFLE = CType(e.Data.GetData(DataFormats.FileDrop), String())
        If strFLE.Length - 1 < 0 Then Return ""

        Return strFLE(0)

    End Function
    ''' <summary>
    ''' Allows a copy only when the first dropped item exists as a file, or as a folder when bolFILE
    ''' is False. Otherwise e.Effect is left as it was, so the drop stays refused.
    ''' </summary>
    Public Sub File_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs, Optional ByVal bolFILE As Boolean = True)
        Dim strFLE() As String

        If e.Data.GetDataPresent(DataFormats.FileDrop) = False Then Exit Sub

        strFLE = CType(e.Data.GetData(DataFormats.FileDrop), String())
        If strFLE.Length - 1 < 0 Then Exit Sub
        If bolFILE Then
            If File.Exists(strFLE(0)) = False Then Exit Sub
        Else
            If Directory.Exists(strFLE(0)) = False Then Exit Sub
        End If

        e.Effect = DragDropEffects.Copy

    End Sub

    ''' <summary>
    ''' Chr is tried first and ChrW second. If both throw, character code 0 is returned, so the
    ''' function never throws.
    ''' </summary>
    Public Function ChrX(ByVal intCOD As Integer) As Char

        Try
            Return Chr(intCOD)
        Catch ex As Exception
        End Try
        Try
            Return ChrW(intCOD)
        Catch ex As Exception
            Return ChrW(0)
        End Try

    End Function

    ''' <summary>
    ''' The check ignores case. Anything other than "true" or "1", including unknown text, gives
    ''' False.
    ''' </summary>
    Public Function CBoolX(ByVal strBUF As String) As Boolean
        Select Case strBUF.ToLower
            Case "false", "0", ""
                Return False
            Case "true", "1"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function GetCTRL(ByVal strCHK As String, ByVal intIDX As Integer, ByVal objFRM As Form) As Control

        ' Searches the whole control tree for the name plus a two-digit index, so "txt" with index
        ' 3 looks for "txt03". The first match is returned, or Nothing when none is found.
        Dim objCTL() As Control = objFRM.Controls.Find(strCHK & Format(intIDX, "00"), True)
        If objCTL.Length = 0 Then Return Nothing

        Return objCTL(0)

    End Function

    ''' <summary>
    ''' Flattens a tree depth first, with each node placed before its own children.
    ''' </summary>
    Public Function GetNODE(ByVal objTOP As TreeNodeCollection) As TreeNode()
        Dim colRET As New ArrayList

        Dim objNOD As TreeNode
        For Each objNOD In objTOP
            colRET.Add(objNOD)
            colRET.AddRange(GetNODE(objNOD.Nodes))
        Next
        Return CType(colRET.ToArray(GetType(TreeNode)), TreeNode())
    End Function

    ''' <summary>
    ''' int時間 is the caller's timer state, and 0 means not started. The first call stores the
    ''' deadline, for example TickCount 1000 plus a wait of 500 gives 1500, and returns False. Later
    ''' calls return True once TickCount reaches the deadline.
    ''' </summary>
    Public Function 時間経過(ByRef int時間 As Integer, ByVal int待機 As Integer) As Boolean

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
    Public Sub 時間待機(ByVal int待機 As Integer)
        Dim intDBL As Integer = 0

        ' Sleeps in 50 ms steps and pumps messages between them, so the UI stays responsive during
        ' the wait.
        Do While 時間経過(intDBL, int待機) = False
            Threading.Thread.Sleep(50)
            My.Application.DoEvents()
        Loop

    End Sub

    '連続文字置換
    '"(文字(二つ以上))", "$1", $2, parOP
    Public Function 連続文字圧縮(ByVal strBEF As String, ByVal strFIN As String, ByVal strREP As String) As String

        ' strFIN is used as a regex pattern, so metacharacters in it keep their meaning. With "w",
        ' the text "awwwb" becomes "a" + strREP + "b", while a single "w" is left alone.
        Return 正規置換(strBEF, "(" & strFIN & "){2,}", strREP)

    End Function

    Public Function 文字長(ByVal strBUF As String, Optional ByVal strENC As String = "Shift_JIS") As Integer
        ' Counts encoded bytes, not characters. In Shift_JIS, "あa" counts as 3.
        Return Encoding.GetEncoding(strENC).GetByteCount(strBUF)
    End Function

    Public Function GET数字(ByVal colWRK As ArrayList, ByVal intIDX As Integer) As Long
        Select Case True
            ' A null list, a negative index or an index past the end gives 0 instead of an
            ' exception.
            Case colWRK Is Nothing, intIDX < 0, colWRK.Count <= intIDX
                Return 0
            Case Else
                Return CLng(colWRK(intIDX))
        End Select
    End Function
    Public Sub SET数字(ByRef colWRK As ArrayList, ByVal intIDX As Integer, ByVal lngVAL As Long)
        ' An index outside the list appends the value. An index inside it inserts the value and
        ' removes the old element that moved to intIDX + 1, so it is replaced in place. For
        ' example, [5,6,7] with index 1 and value 9 gives [5,9,7].
        If intIDX < 0 Or intIDX >= colWRK.Count Then
            colWRK.Add(lngVAL)
        Else
            colWRK.Insert(intIDX, lngVAL)
            colWRK.RemoveRange(intIDX + 1, 1)
        End If
    End Sub

    Public Function GET文字(ByVal colWRK As ArrayList, ByVal intIDX As Integer) As String
        Select Case True
            ' Same guard as GET数字, with "" as the fallback.
            Case colWRK Is Nothing, intIDX < 0, colWRK.Count <= intIDX
                Return ""
            Case Else
                Return CStr(colWRK(intIDX))
        End Select
    End Function
    Public Sub SET文字(ByRef colWRK As ArrayList, ByVal intIDX As Integer, ByVal strVAL As String)
        ' Same append-or-replace rule as SET数字.
        If intIDX < 0 Or intIDX >= colWRK.Count Then
            colWRK.Add(strVAL)
        Else
            colWRK.Insert(intIDX, strVAL)
            colWRK.RemoveRange(intIDX + 1, 1)
        End If
    End Sub


    Public Function STR参照(ByVal strWRK() As String, ByVal lngIDX As Long, Optional ByVal strRET As String = "") As String
        Dim intMAX As Integer
        Try
            ' UBound throws on a Nothing array. That case, like an empty array, ends up as -1 and
            ' returns strRET.
            intMAX = UBound(strWRK)
        Catch ex As Exception
            intMAX = -1
        End Try

        If intMAX = -1 Or intMAX < lngIDX Then Return strRET

        Return strWRK(CInt(lngIDX))
    End Function

    Public Function COL参照(ByVal colCHK As ArrayList, ByVal colVAL As ArrayList, ByVal strCHK As String) As String
        Dim lngIDX As Integer = 0
        Dim strRET As String = ""

        If colCHK IsNot Nothing And colVAL IsNot Nothing And strCHK <> "" Then
            ' colCHK and colVAL are parallel lists, so the key's position in the first list
            ' selects the value in the second. An empty key or a key that is not found returns "".
            lngIDX = colCHK.IndexOf(strCHK)

            If lngIDX >= 0 Then strRET = CStr(colVAL(lngIDX))
        End If

        Return strRET

    End Function

    Public Function 正規確認(ByVal strBEF As String, ByVal strPTN As String, Optional ByVal intREG As RegexOptions = RegexOptions.None)
        Try
            ' An invalid pattern is reported as no match.
            Return Regex.IsMatch(strBEF, strPTN, intREG)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function 正規置換(ByVal strBEF As String, ByVal strPTN1 As String, ByVal strPTN2 As String, _
                Optional ByVal bolIGN As Boolean = False, Optional ByVal bolSIN As Boolean = False, Optional ByVal bolMUL As Boolean = False) As String
        Dim intREG As RegexOptions

        Try
            intREG = RegexOptions.None
            If bolIGN Then intREG = intREG Or RegexOptions.IgnoreCase
            If bolSIN Then intREG = intREG Or RegexOptions.Singleline
            If bolMUL Then intREG = intREG Or RegexOptions.Multiline

            ' If the pattern is invalid or the replace throws, the input comes back unchanged.
            Return Regex.Replace(strBEF, strPTN1, strPTN2, intREG)
        Catch ex As Exception
            Return strBEF
        End Try
    End Function

    Public Function 置換(ByVal strBEF As String, ByVal strFND As String, ByVal strAFT As String, _
            Optional ByVal intSTR As Integer = 1, Optional ByVal intCNT As Integer = -1, Optional ByVal intCMP As CompareMethod = CompareMethod.Binary) As String

        置換 = Replace(strBEF, strFND, strAFT, intSTR, intCNT, intCMP)
        ' Replace can return Nothing, for example for empty input, so callers always get a string.
        If 置換 Is Nothing Then 置換 = ""
    End Function


    ''' <summary>
    ''' Each non-empty line of the Shift_JIS file is added once, and lines already in the combo box
    ''' are skipped. If the file cannot be read, the text stays "" and nothing is added.
    ''' </summary>
    Public Sub SetFont(ByVal strFLE As String, ByVal objCMB As ComboBox)
        Dim strBUF As String = ""

        テキスト読込(strFLE, strBUF, strSJIS)

        Dim strWRK As String
		For Each strWRK In Split(strBUF, vbCrLf)
			If strWRK = "" Then Continue For
			If objCMB.Items.Contains(strWRK) Then Continue For
			objCMB.Items.Add(strWRK)
		Next

    End Sub

    Public Function CHAR_BYTE(ByVal strBUF As String, Optional ByVal strCOD As String = strSJIS) As Byte()
        Dim objENC As Encoding = Encoding.GetEncoding(strCOD)

        Return objENC.GetBytes(strBUF)
    End Function
    Public Function BYTE_CHAR(ByVal bytBUF() As Byte, Optional ByVal strCOD As String = strSJIS) As String
        If bytBUF Is Nothing Then Return ""
        Dim objENC As Encoding = Encoding.GetEncoding(strCOD)

        Return objENC.GetString(bytBUF)
    End Function

    ''' <summary>
    ''' The array is sized to the file length and filled one byte at a time. An empty file gives an
    ''' empty array, because the upper bound is -1. Any error returns False.
    ''' </summary>
    Public Function バイナリ読込(ByVal strNAM As String, ByRef bytBUF() As Byte) As Boolean
        Dim strSHF As FileStream
        Dim lngMAX As Long, lngIDX As Long

        Try
            strSHF = New FileStream(strNAM, FileMode.Open, FileAccess.Read)
            lngMAX = strSHF.Length - 1
            ReDim bytBUF(CInt(lngMAX))
            For lngIDX = 0 To lngMAX
                bytBUF(CInt(lngIDX)) = CByte(strSHF.ReadByte())
            Next

            strSHF.Close()

            Return True
        Catch ex As Exception
            If Not strSHF Is Nothing Then strSHF.Close()
            Return False
        End Try

    End Function
    Public Function バイナリ書込(ByVal strNAM As String, ByVal bytBUF() As Byte, Optional ByVal lngPOS As Long = 0) As Boolean
        Dim strSHF As FileStream
        Dim lngMOD As FileMode

        ' Position 0 creates or truncates the file. A larger position opens an existing file and
        ' overwrites bytes from that offset.
        If lngPOS = 0 Then lngMOD = FileMode.Create Else lngMOD = FileMode.Open

        Try
            strSHF = New FileStream(strNAM, lngMOD, FileAccess.Write)

            If lngPOS > 0 Then strSHF.Position = lngPOS

            strSHF.Write(bytBUF, 0, bytBUF.Length)
            strSHF.Close()

            Return True
        Catch ex As Exception
            ' Close may fail again on what is left unwritten, but it releases the file.
            Try : strSHF.Close() : Catch : End Try
            Return False
        End Try
    End Function

    Public Function テキスト読込(ByVal strNAM As String, ByRef strBUF As String, Optional ByVal strENC As String = "Shift_JIS") As Boolean
        Dim strSHT As StreamReader

        ' A missing file returns False before strBUF is touched, so the caller's buffer keeps its
        ' old value.
        If パス確認(strNAM) = False Then Return False

        Try
            strSHT = New StreamReader(strNAM, Encoding.GetEncoding(strENC))
            strBUF = strSHT.ReadToEnd()
            strSHT.Close()

            Return True
        Catch ex As Exception
            If Not strSHT Is Nothing Then strSHT.Close()
            Return False
        End Try
    End Function

    Public Function テキスト書込(ByVal strNAM As String, ByVal strBUF As String, Optional ByVal strENC As String = "Shift_JIS") As Boolean
        Dim strSHT As StreamWriter

        Try
            ' Append is False, so an existing file is overwritten.
            strSHT = New StreamWriter(strNAM, False, Encoding.GetEncoding(strENC))
            strSHT.Write(strBUF)
            strSHT.Close()

            Return True
        Catch ex As Exception
            ' Close may fail again on what is left unwritten, but it releases the file.
            Try : strSHT.Close() : Catch : End Try
            Return False
        End Try
    End Function

    Public Function ファイル削除(ByVal strFLE As String) As Boolean
        Try
            ' A file that does not exist also counts as success.
            If パス確認(strFLE) Then File.Delete(strFLE)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ファイル複製(ByVal strFLE1 As String, ByVal strFLE2 As String) As Boolean
        If ファイル重複(strFLE1, strFLE2) Then Return False
        Try
            File.Copy(strFLE1, strFLE2, False)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ファイル移動(ByVal strFLE1 As String, ByVal strFLE2 As String) As Boolean
        If ファイル重複(strFLE1, strFLE2) Then Return False
        Try
            File.Move(strFLE1, strFLE2)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function ファイル重複(ByVal strFLE1 As String, ByVal strFLE2 As String) As Boolean
        ' True when the source is missing, the target already exists, or both names are the same.
        ' Copy and move then return False without trying.
        Return パス確認(strFLE1) = False Or パス確認(strFLE2) Or strFLE1 = strFLE2
    End Function

    Public Function ファイル名調整(ByVal strFILE As String) As String
        ' Removes the characters Windows forbids in file names, so "a:b?.txt" becomes "ab.txt".
        Dim strNGs() As String = {"\", "/", ":", "*", "?", """", "<", ">", "|"}
        Dim strNG As String
        For Each strNG In strNGs
            strFILE = Replace(strFILE, strNG, "")
        Next
        Return strFILE
    End Function

    Public Function パス確認(ByVal strPATH As String, Optional ByVal bolDIR As Boolean = False) As Boolean
        Try
            ' An empty path is reported as missing. bolDIR chooses between the folder check and
            ' the file check.
            If strPATH = "" Then Return False


            If bolDIR Then
                Return Directory.Exists(strPATH)
            Else
                Return File.Exists(strPATH)
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Returns True only when the user confirms, and strFLE is overwritten only in that case. The
    ''' dialog starts in strDIR, or in the program folder when strDIR is empty.
    ''' </summary>
    Public Function FILE_DLG(ByVal strTYP As String, ByVal bolOPN As Boolean, ByRef strFLE As String, Optional ByRef strDIR As String = "") As Boolean
        Dim dlgLOD As FileDialog
        Dim strRET As String = ""
        Dim strWRK As String = ""

        If bolOPN Then
            dlgLOD = New OpenFileDialog
        Else
            dlgLOD = New SaveFileDialog
        End If

        dlgLOD.Filter = strTYP
        dlgLOD.Title = "ファイル名を指定して下さい"

        If strDIR = "" Then
            dlgLOD.InitialDirectory = strパス
        Else
            dlgLOD.InitialDirectory = strDIR
        End If

        If strFLE <> "" Then dlgLOD.FileName = strFLE

        If dlgLOD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            strFLE = dlgLOD.FileName
            FILE_DLG = True
        End If

        dlgLOD.Dispose()

    End Function


End Module
