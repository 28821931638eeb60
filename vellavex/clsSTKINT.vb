' Builds accent-marked pronunciation strings and rewrites accent text in the separator object's
' entries. 発音判定 lays marks from a comma-separated setting into blanks as long as the reading, or
' uses a fixed pattern for certain part-of-speech codes. アクセント needs the separator set through 分割
' first; it runs three steps on one entry and reports through Change whether the entry changed.
' アクセント部分置換 uses アクセント区切 to put "/" between neighbouring accented pieces. The constructor loads
' acc.stk into five parallel lists.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class clsSTKINT
	
	Dim col番号 As ArrayList
	Dim col品詞 As ArrayList
	Dim col原文 As ArrayList
	Dim col改文 As ArrayList
	Dim col場所 As ArrayList
	Dim lng余り As Long
	''' <summary>
	''' Starts at 0; the value -1 turns off the fixed pattern in 発音判定.
	''' </summary>
	Dim lng旧品詞 As Long
	Dim bol抑揚 As Boolean
	Dim bol特殊 As Boolean
	Dim bolCHG As Boolean
	Dim objSEP As clsSTKSEP
	
	Private Enum enm一致
		部分一致 = 0
		前方一致
		後方一致
		完全一致
	End Enum
	
	Public WriteOnly Property 分割() As clsSTKSEP
		Set(ByVal Value As clsSTKSEP)
			objSEP = Value
		End Set
	End Property
	
	Public WriteOnly Property 旧品詞() As Long
		Set(ByVal Value As Long)
			lng旧品詞 = Value
		End Set
	End Property
	
	Public WriteOnly Property Intonation() As Boolean
		Set(ByVal Value As Boolean)
			bol抑揚 = Value
		End Set
	End Property
	
	Public ReadOnly Property Change() As Boolean
		Get
			Change = bolCHG
		End Get
	End Property
	
	Public ReadOnly Property 特殊() As Boolean
		Get
			特殊 = bol特殊
		End Get
	End Property
	
	''' <summary>
	''' Codes 5, 29, 30 and 32 get the fixed pattern.
	''' </summary>
	Private Function 特殊発音(ByVal lngTYP As Long) As Boolean
		Select Case lngTYP
			Case 5, 29 To 30, 32
				Return True
		End Select
		Return False
	End Function
	
	Public Function 発音判定(ByVal str発音 As String, ByVal str読み As String, ByVal str発音設定 As String, ByVal lngIDX As Long, ByVal lng現品詞 As Long) As String
		
		Dim str読込 As String
		Dim str文字 As String
		Dim strCOL() As String
		Dim lng文字 As Long
		Dim lng現在 As Long
		Dim lngI As Long
		Dim lng区切数 As Long
		
		str読込 = ""
		str文字 = ""
		lng文字 = 0
		lng現在 = 0
		lngI = 0
		lng区切数 = 0
		lng文字 = Len(str読み)
		str読込 = Space(lng文字)
		' Needs a previous code other than -1 and a non-empty pronunciation; the result passes
		' str発音 to 置換 with an apostrophe and an empty string, then adds one apostrophe and the
		' blanks.
		If (特殊発音(lng現品詞) = True) AndAlso ((lng旧品詞 <> -1) And (str発音 <> "")) Then
			発音判定 = 置換(str発音, "'", "", 1, -1, CompareMethod.Binary) & "'" & str読込
			Exit Function
		End If
		If str発音設定 = "" Then
			発音判定 = str発音 & str読込
			Exit Function
		End If
		' The setting holds one entry per index; a missing entry or a "0" entry leaves the blanks
		' unmarked.
		strCOL = VB.Split(str発音設定, ",")
		If UBound(strCOL) < lngIDX Then
			発音判定 = str発音 & str読込
			Exit Function
		End If
		If (strCOL(lngIDX) = "0") Then
			発音判定 = str発音 & str読込
			Exit Function
		End If
		strCOL = VB.Split(strCOL(lngIDX), "-")
		lng区切数 = UBound(strCOL)
		' The last piece holds the furthest position, so the blanks grow to reach it.
		If lng文字 < VB.Val(strCOL(lng区切数)) Then
			str読込 = Space(VB.Val(strCOL(lng区切数)))
		End If
		' Going from the last position back keeps earlier positions valid. A bare digit inserts an
		' apostrophe, and a longer piece inserts its last character: a four-letter reading with
		' "1-3x" gives "   x ", then " '  x ".
		For lngI = lng区切数 To 0 Step -1
			lng現在 = VB.Val(strCOL(lngI))
			If Len(strCOL(lngI)) = 1 Then
				str文字 = "'"
			Else
				str文字 = VB.Right(strCOL(lngI), 1)
			End If
			str読込 = Mid(str読込, 1, lng現在) & str文字 & Mid(str読込, lng現在 + 1)
		Next lngI
		発音判定 = str発音 & str読込
		strCOL = Nothing
	End Function
	
	Public Sub アクセント(ByVal lngIDX As Long)
		
		Dim strB As String
		
		strB = ""
		bolCHG = False
		bol特殊 = False
		If bol抑揚 = False Then Exit Sub
		strB = objSEP(lngIDX)
		アクセント追加(lngIDX, False)
		アクセント置換(lngIDX)
		アクセント追加(lngIDX, True)
		' Change is true only when the entry differs from the copy taken before the three steps.
		bolCHG = IIf(strB = objSEP(lngIDX), False, True)
	End Sub
	
	Private Function アクセント部分置換(ByVal strWRD As String, ByVal strOLD As String, ByVal strNEW As String, ByVal lngLEN As Long) As String
		
		Dim lngPOS As Integer
		Dim strREST As String
		
		アクセント部分置換 = ""
		lngPOS = 0
		' Equal strings return at once, so no "/" is added.
		If strOLD = strNEW Then アクセント部分置換 = strWRD : Exit Function
		lngPOS = 1
		アクセント部分置換 = strWRD
		Do 
			' Each hit removes lngLEN characters, which may differ from Len(strOLD). The search
			' resumes at the rest that follows strNEW and the "/" that アクセント区切 may put around it.
			lngPOS = InStr(lngPOS, アクセント部分置換, strOLD)
			If lngPOS = 0 Then Exit Do
			strREST = Mid(アクセント部分置換, lngPOS + lngLEN)
			アクセント部分置換 = アクセント区切(Mid(アクセント部分置換, 1, lngPOS - 1), strNEW, strREST)
			lngPOS = Len(アクセント部分置換) - Len(strREST) + 1
		Loop 
	End Function
	
	Private Function アクセント区切(ByVal strWRD1 As String, ByVal strWRD2 As String, Optional ByVal strWRD3 As String = "") As String
		
		Dim str前区切 As String
		Dim str後区切 As String
		
		str前区切 = ""
		str後区切 = ""
		' A "/" goes between two pieces only when both contain an apostrophe and neither side
		' already has "/" there: "a'b", "c'd" and "ef" give "a'b/c'def".
		If (InStr(strWRD1, "'") > 0) And (InStr(strWRD2, "'") > 0) Then
			If (VB.Right(strWRD1, 1) <> "/") And (VB.Left(strWRD2, 1) <> "/") Then
				str前区切 = "/"
			End If
		End If
		If (InStr(strWRD2, "'") > 0) And (InStr(strWRD3, "'") > 0) Then
			If (VB.Right(strWRD2, 1) <> "/") And (VB.Left(strWRD3, 1) <> "/") Then
				str後区切 = "/"
			End If
		End If
		アクセント区切 = strWRD1 & str前区切 & strWRD2 & str後区切 & strWRD3
	End Function
	
	Public Sub New()
		
		MyBase.New()
		Dim obj読込 As System.IO.StreamReader
		Dim str単語 As String
		Dim strBUF As String
		
		lng余り = 0
		lng旧品詞 = 0
		bol抑揚 = False
		bol特殊 = False
		bolCHG = False
		str単語 = ""
		strBUF = ""
		bol抑揚 = True
		col番号 = New ArrayList
		col品詞 = New ArrayList
		col原文 = New ArrayList
		col改文 = New ArrayList
		col場所 = New ArrayList
		str単語 = strパス & "\dll\acc.stk"
		' Without the file, the lists stay empty.
		If パス確認(str単語, False) = False Then
			メッセージ("発音ファイルがありません。")
			Exit Sub
		End If
		Try 
			obj読込 = New System.IO.StreamReader(str単語, System.Text.Encoding.Default)
			Dim strWORD() As String
			While obj読込.Peek <> -1
				strBUF = obj読込.ReadLine
				strWORD = VB.Split(strBUF, " ")
				' The place goes first, so a short line stops before any list takes it.
				col場所.Add(VB.Val(strWORD(4)))
				col番号.Add(VB.Val(strWORD(0)))
				col品詞.Add(strWORD(1))
				col原文.Add(strWORD(2))
				col改文.Add(strWORD(3))
			End While
			obj読込.Close()
			strWORD = Nothing
		Catch E As Exception
			If Not obj読込 Is Nothing Then obj読込.Close()
			メッセージ(E.Message & vbCrLf & "発音ファイルの以下の行でエラーが発生しました。" & vbCrLf & vbCrLf & strBUF)
		End Try
	End Sub
	
End Class
