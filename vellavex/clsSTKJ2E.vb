' Splits Japanese text into the longest known prefixes of up to five characters and replaces each
' with the English letters listed for it in j2e.stk. Characters with no entry pass through
' unchanged, and every output piece ends with a space.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class clsSTKJ2E
	
	Private col単語 As ArrayList
	Private col英字 As ArrayList
	
	Public Function J2EConv(ByVal strWRD As String) As String
		
		Dim lngIDX As Integer
		Dim lng文字数 As Integer
		Dim str単語 As String
		Dim str和読 As String
		Dim str英読 As String
		
		J2EConv = ""
		str単語 = strWRD
		str和読 = ""
		str英読 = ""
		Do 
			lng文字数 = Len(strWRD)
			' The cap comes from the full input length, so once fewer characters remain, Left
			' returns the rest and the longer tries repeat the same lookup.
			If lng文字数 > 5 Then lng文字数 = 5
			lngIDX = lng文字数
			Do While lngIDX >= 1
				str和読 = VB.Left(str単語, lngIDX)
				str英読 = 読み取得(str和読)
				If str英読 <> "" Then Exit Do
				lngIDX = lngIDX - 1
			Loop 
			' No prefix matched, so one character is copied as it is; an empty input returns a
			' single space.
			If lngIDX = 0 Then
				J2EConv = J2EConv & Mid(str単語, 1, 1) & " "
				str単語 = Mid(str単語, 2)
			Else
				J2EConv = J2EConv & str英読 & " "
				str単語 = Mid(str単語, lngIDX + 1)
			End If
			If str単語 = "" Then Exit Do
			' Lets the window process messages between pieces.
			System.Windows.Forms.Application.DoEvents()
		Loop 
	End Function
	
	Private Function 読み取得(ByVal strWRD As String) As String
		読み取得 = COL参照(col単語, col英字, strWRD)
	End Function
	
	Private Sub 読み追加()
		
		Dim obj読込 As System.IO.StreamReader
		Dim str単語 As String
		Dim strBUF As String
		
		str単語 = ""
		strBUF = ""
		str単語 = strパス & "\dll\j2e.stk"
		If パス確認(str単語, False) = False Then Exit Sub
		Try 
			obj読込 = New System.IO.StreamReader(str単語, System.Text.Encoding.Default)
			Dim strWORD() As String
			While obj読込.Peek <> -1
				strBUF = obj読込.ReadLine
				strWORD = VB.Split(strBUF, " ")
				' The letters go first, so a line without a space stops before either list takes it.
				col英字.Add(strWORD(1))
				col単語.Add(strWORD(0))
			End While
			obj読込.Close()
			strWORD = Nothing
		Catch E As Exception
			If Not obj読込 Is Nothing Then obj読込.Close()
			メッセージ(E.Message & vbCrLf & "日英ファイルの以下の行でエラーが発生しました。" & vbCrLf & vbCrLf & strBUF)
		End Try
	End Sub
	
	Public Sub New()
		
		MyBase.New()
		col単語 = New ArrayList
		col英字 = New ArrayList
		読み追加()
	End Sub
	
End Class
