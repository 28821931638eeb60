Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class clsSTKINT
	
	''' <summary>
	''' With bol False, puts the marks of the word's 発音 into the word: a mark goes after as many
	''' characters as there are spaces before it, so "  ' " on "きょう" gives "きょ'う". Marks past
	''' the word's end are counted in lng余り. With bol True, those marks go to the start of the
	''' next word.
	''' </summary>
	Private Sub アクセント追加(ByVal lngIDX As Long, ByVal bol As Boolean)
		
		Dim str発音 As String
		Dim str単語 As String
		Dim str文字 As String
		Dim lngI As Long
		Dim lng列 As Long
		
		If bol Then
			If lng余り > 0 And lngIDX + 1 < objSEP.単語数 Then
				objSEP(lngIDX + 1) = StrDup(CInt(lng余り), "'") & objSEP(lngIDX + 1)
			End If
			lng余り = 0
			Exit Sub
		End If
		str発音 = objSEP.発音(lngIDX)
		str単語 = objSEP(lngIDX)
		lng列 = Len(str発音) - Len(置換(str発音, " ", ""))
		'後ろの列から入れるので前の列はずれない
		For lngI = Len(str発音) To 1 Step -1
			str文字 = Mid(str発音, lngI, 1)
			Select Case True
				Case str文字 = " "
					lng列 = lng列 - 1
				Case lng列 > Len(str単語)
					lng余り = lng余り + 1
				Case Else
					str単語 = VB.Left(str単語, lng列) & str文字 & Mid(str単語, lng列 + 1)
			End Select
		Next lngI
		objSEP(lngIDX) = str単語
	End Sub
	
	''' <summary>
	''' Applies, in file order, each acc.stk rule whose 品詞 is the word's and whose 原文 stands in
	''' the word as 場所 says. A rule with 番号 1 also makes the word 特殊.
	''' </summary>
	Private Sub アクセント置換(ByVal lngIDX As Long)
		
		Dim bol一致 As Boolean
		Dim lngI As Long
		Dim lng原文 As Long
		Dim str単語 As String
		Dim str原文 As String
		
		str単語 = objSEP(lngIDX)
		For lngI = 0 To col番号.Count - 1
			str原文 = col原文(lngI)
			lng原文 = Len(str原文)
			bol一致 = False
			If VB.Val(col品詞(lngI)) = objSEP.品詞(lngIDX) Then
				Select Case col場所(lngI)
					Case enm一致.前方一致
						bol一致 = (VB.Left(str単語, lng原文) = str原文)
					Case enm一致.後方一致
						bol一致 = (VB.Right(str単語, lng原文) = str原文)
					Case enm一致.完全一致
						bol一致 = (str単語 = str原文)
					Case Else
						bol一致 = (InStr(str単語, str原文) > 0)
				End Select
			End If
			If bol一致 Then
				Select Case col場所(lngI)
					Case enm一致.前方一致
						str単語 = アクセント区切("", col改文(lngI), Mid(str単語, lng原文 + 1))
					Case enm一致.後方一致
						str単語 = アクセント区切(VB.Left(str単語, Len(str単語) - lng原文), col改文(lngI))
					Case Else
						str単語 = アクセント部分置換(str単語, str原文, col改文(lngI), lng原文)
				End Select
				If col番号(lngI) = 1 Then bol特殊 = True
			End If
		Next lngI
		objSEP(lngIDX) = str単語
	End Sub
	
End Class
