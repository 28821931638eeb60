' Converts an English spelling into a reading using five word lists, one per match level, which
' are loaded from eng.stk when the object is built. EnjConv tries the whole word first. It then
' walks the word left to right, matching three- or two-letter chunks or single letters, and falls
' back to one-letter readings when no chunk matched. Each level's word and reading lists stay
' paired and are ordered longest word first.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class clsSTKENG
	
	Private Const str母音 As String = "aiueo"
	Private col単語(4) As ArrayList
	Private col読み(4) As ArrayList
	
	Private Enum enm一致
		完全一致 = 0
		部分一致1
		部分一致2
		部分一致3
		その他一致
	End Enum
	
	Public Function EnjConv(ByVal strWRD As String) As String
		
		Dim bol一致 As Boolean
		Dim bol母音 As Boolean
		Dim lngIDX As Long
		Dim lng文字数 As Long
		Dim str単語 As String
		Dim str読み As String
		
		bol一致 = False
		bol母音 = False
		EnjConv = ""
		str単語 = ""
		str読み = ""
		lngIDX = 0
		lng文字数 = 0
		
		str読み = 読み取得(enm一致.完全一致, strWRD) '完全一致がないか
		If str読み <> "" Then
			EnjConv = str読み
			Exit Function
		End If
		
		For lngIDX = 1 To Len(strWRD)
			str読み = ""
			' A chunk can start a level-1 match only at the first letter or at a letter not in
			' str母音.
			bol母音 = (InStr(str母音, Mid(strWRD, lngIDX, 1)) = 0) Or (lngIDX = 1)
			lng文字数 = 3
			Do 
				str単語 = Mid(strWRD, lngIDX, lng文字数)
				If (Len(strWRD) > lng文字数) Then
					' Level 2 is tried only for the chunk that ends on the last letter, such as a
					' three-letter chunk at position 3 of a five-letter word.
					If (lngIDX = (Len(strWRD) - lng文字数 + 1)) Then
						str読み = 読み取得(enm一致.部分一致2, str単語) '前一致2
					End If
					If bol母音 And (Len(str単語) = lng文字数) And (str読み = "") Then
						str読み = 読み取得(enm一致.部分一致1, str単語) '前一致1
					End If
				End If
				If (str読み <> "") Then
					bol一致 = True
					EnjConv = EnjConv & VB.Trim(str読み)
					' Next then adds 1, so a three-letter hit at position 2 resumes at position 5.
					lngIDX = (lngIDX + lng文字数) - 1
					Exit Do
				End If
				lng文字数 = (lng文字数 - 1)
			Loop While (lng文字数 >= 2)
			' Reaching 1 means no chunk matched at this position, so the reading of this one
			' letter is added untrimmed.
			If (lng文字数 = 1) Then
				str単語 = Mid(strWRD, lngIDX, 1)
				str読み = 読み取得(enm一致.部分一致3, str単語) '一文字
				EnjConv = EnjConv & str読み
			End If
		Next lngIDX
		' If no chunk matched anywhere, the partial result is discarded and rebuilt from level-4
		' readings.
		If bol一致 = True Then
			Exit Function
		End If
		EnjConv = ""
		For lngIDX = 1 To Len(strWRD)
			str読み = 読み取得(enm一致.その他一致, Mid(strWRD, lngIDX, 1)) '一文字
			EnjConv = EnjConv & str読み
		Next lngIDX
	End Function
	
	Private Function 読み取得(ByVal lngLVL As enm一致, ByVal strWRD As String) As String
		読み取得 = COL参照(col単語(lngLVL), col読み(lngLVL), strWRD)
	End Function
	
	Private Sub 読み追加()
		
		Dim obj読込 As System.IO.StreamReader
		Dim str単語 As String
		Dim strBUF As String
		
		str単語 = ""
		strBUF = ""
		str単語 = strパス & "\dll\eng.stk"
		If パス確認(str単語, False) = False Then Exit Sub
		
		Try 
			obj読込 = New System.IO.StreamReader(str単語, System.Text.Encoding.Default)
			Dim strWORD() As String
			While obj読込.Peek <> -1
				strBUF = obj読込.ReadLine
				strWORD = VB.Split(strBUF, " ")
				読み設定(strWORD(0), strWORD(1), strWORD(2))
			End While
			obj読込.Close()
			strWORD = Nothing
		Catch E As Exception
			If Not obj読込 Is Nothing Then obj読込.Close()
			メッセージ(E.Message & vbCrLf & "英語ファイルの以下の行でエラーが発生しました。" & vbCrLf & vbCrLf & strBUF)
		End Try
	End Sub
	
	Private Sub 読み設定(ByVal strLVL As String, ByVal str英字 As String, ByVal str読み As String)
		
		Dim lngI As Integer
		Dim lng文字数 As Long
		Dim lngLVL As enm一致
		
		lngI = 0
		lng文字数 = 0
		lngLVL = enm一致.完全一致
		lngLVL = VB.Val(strLVL)
		If col単語(lngLVL).Count > 0 Then
			lng文字数 = Len(str英字)
			' Stops at the first stored word shorter than the new one: with stored lengths 5,3,3,
			' a new length of 4 is inserted at index 1, while a new length of 3 runs to the end
			' and is appended.
			For lngI = 0 To col単語(lngLVL).Count - 1
				If lng文字数 > Len(col単語(lngLVL).Item(lngI)) Then Exit For
			Next lngI
		End If
		If col単語(lngLVL).Count = 0 Or lngI > (col単語(lngLVL).Count - 1) Then
			col単語(lngLVL).Add(str英字)
			col読み(lngLVL).Add(str読み)
		Else
			col単語(lngLVL).Insert(lngI, str英字)
			col読み(lngLVL).Insert(lngI, str読み)
		End If
		
	End Sub
	
	Public Sub New()
		
		MyBase.New()
		Dim lngI As Long
		lngI = 0
		For lngI = 0 To 4
			col単語(lngI) = New ArrayList
			col読み(lngI) = New ArrayList
		Next lngI
		読み追加()
	End Sub
	
End Class
