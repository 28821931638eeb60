Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class clsSTKNUM
	
	''' <summary>
	''' 兆の組までの桁数。これより長い数字は一文字ずつ読む。
	''' </summary>
	Private Const lng最大桁 As Integer = 16
	Private str数字() As String = {"ぜろ", "いち", "に", "さん", "よん", "ご", "ろく", "なな", "はち", "きゅう"}
	Private str十() As String = {"", "じゅう", "にじゅう", "さんじゅう", "よんじゅう", "ごじゅう", "ろくじゅう", "ななじゅう", "はちじゅう", "きゅうじゅう"}
	Private str百() As String = {"", "ひゃく", "にひゃく", "さんびゃく", "よんひゃく", "ごひゃく", "ろっぴゃく", "ななひゃく", "はっぴゃく", "きゅうひゃく"}
	Private str千() As String = {"", "せん", "にせん", "さんぜん", "よんせん", "ごせん", "ろくせん", "ななせん", "はっせん", "きゅうせん"}
	''' <summary>
	''' 四桁の組の単位。下の組から。
	''' </summary>
	Private str単位() As String = {"", "まん", "おく", "ちょう"}
	
	''' <summary>
	''' Returns the hiragana reading of a digit string. For example "12,345" loses its comma, pads
	''' to 0000 0000 0001 2345, and reads いちまん then にせんさんびゃくよんじゅうご.
	''' </summary>
	Public Function NumConv(ByVal strWRD As String) As String
		
		Dim lngIDX As Long
		Dim str組 As String
		Dim str読み As String
		
		NumConv = ""
		str組 = ""
		str読み = ""
		' join.stk で数字につながった "," は読まない
		strWRD = 置換(strWRD, ",", "")
		'0で始まる数字、兆を超える数字は一文字ずつ
		If (Len(strWRD) > 1 And VB.Left(strWRD, 1) = "0") Or Len(strWRD) > lng最大桁 Then
			For lngIDX = 1 To Len(strWRD)
				' Val of a non-digit character is 0, so such a character reads as ぜろ.
				NumConv = NumConv & str数字(VB.Val(Mid(strWRD, lngIDX, 1)))
			Next lngIDX
			Exit Function
		End If
		If strWRD = "0" Then
			NumConv = str数字(0)
			Exit Function
		End If
		' 上の組から四桁ずつ読む。0000の組は単位も読まない
		strWRD = VB.Right(StrDup(lng最大桁, "0") & strWRD, lng最大桁)
		For lngIDX = UBound(str単位) To 0 Step -1
			' Group lngIDX starts at 13 - 4 * lngIDX: the ちょう group at 1, the ones group at 13.
			str組 = Mid(strWRD, lng最大桁 - lngIDX * 4 - 3, 4)
			If str組 <> "0000" Then
				str読み = str千(VB.Val(Mid(str組, 1, 1))) & str百(VB.Val(Mid(str組, 2, 1))) & str十(VB.Val(Mid(str組, 3, 1)))
				If Mid(str組, 4, 1) <> "0" Then str読み = str読み & str数字(VB.Val(Mid(str組, 4, 1)))
				' 一千万、一千億
				If lngIDX > 0 And str組 = "1000" Then str読み = "いっせん"
				' 兆の前の促音 ex) いっちょう はっちょう じゅっちょう
				If lngIDX = 3 And (VB.Right(str読み, 1) = "ち" Or VB.Right(str読み, 3) = "じゅう") Then
					str読み = VB.Left(str読み, Len(str読み) - 1) & "っ"
				End If
				NumConv = NumConv & str読み & str単位(lngIDX)
			End If
		Next lngIDX
	End Function
	
End Class
