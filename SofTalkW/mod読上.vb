''' <summary>
''' Prepares text for reading aloud and checks whether a line has anything to read. 置換実行 rewrites
''' the text in a fixed order: runs of W first, then each regex rule, then each word entry. 行確認
''' strips small っ and half-width sound marks and then looks for letters, digits, kana or kanji.
''' </summary>
Module mod読上


    Public Sub 置換実行(ByRef strTXT As String, ByVal bolWW As Boolean, ByVal lst正規 As ListBox, ByVal lst単語 As ListBox)
        Dim strZEN() As String = {"W", "w", "Ｗ", "ｗ"}
        Dim strTAB As String = StrDup(4, vbTab)
        Dim strWRK As String
        Dim strBUF() As String
        Dim lngMOD As Long
        Dim lngIDX As Integer
        Dim lngIDX2 As Integer

        If bolWW = True Then
            For Each strWRK In strZEN
                strTXT = 連続文字圧縮(strTXT, strWRK, "わらわら")
            Next
        End If

        If lst正規 IsNot Nothing Then
            For lngIDX = 0 To lst正規.Items.Count - 1
                ' The four extra tabs guarantee at least five fields, so missing flag fields are
                ' "" and read as False.
                strBUF = Split(lst正規.Items(lngIDX) & strTAB, vbTab)

                strTXT = 正規置換(strTXT, strBUF(0), strBUF(1), CBoolX(strBUF(2)), CBoolX(strBUF(3)), CBoolX(strBUF(4)))
            Next
        End If

        If lst単語 IsNot Nothing Then
            For lngIDX2 = 0 To lst単語.Items.Count - 1
                ' Each entry holds the reading, then the word to find, then an optional flag. A
                ' missing or false flag matches without regard to case.
                strBUF = Split(CStr(lst単語.Items.Item(lngIDX2)), vbTab, 3)
                If UBound(strBUF) < 2 OrElse Not CBoolX(strBUF(2)) Then
                    lngMOD = CompareMethod.Text
                Else
                    lngMOD = CompareMethod.Binary
                End If
                strTXT = 置換(strTXT, strBUF(1), strBUF(0), , , lngMOD)
            Next
        End If

    End Sub

    Public Function 行確認(ByVal str行 As String) As Boolean
        Dim str文 As String = ""


        str文 = 置換(str行, "っ", "", , , CompareMethod.Text)
        str文 = 置換(str文, "ﾞ", "", , , CompareMethod.Text)
        str文 = 置換(str文, "ﾟ", "", , , CompareMethod.Text)

        ' A line holding only punctuation or the stripped characters returns False.
        Select Case True
            Case 正規確認(str文, "\p{IsCJKUnifiedIdeographs}")
                Return True
            Case 正規確認(str文, "[Α-я0-9０-９A-Za-zＡ-Ｚａ-ｚぁ-んｦ-ﾟァ-ヴヵヶ]")
                Return True
            Case Else
                Return False
        End Select

    End Function


End Module
