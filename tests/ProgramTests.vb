Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports SofTalkW

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The main form on its own thread, run by Application.Run as My.Application runs it. Its default
''' instances (My.Forms) belong to that thread, so every step of a test runs there through UI.
''' </summary>
Public Class MainFormFixture
    Implements IDisposable
    ''' <summary>
    ''' The settings file is written next to the program's assembly, so the form reads it when it
    ''' starts.
    ''' </summary>
    Public ReadOnly strDIR As String = Path.GetDirectoryName(GetType(frmメイン).Assembly.Location)
    Private thrUI As Thread
    Private frmMAI As frmメイン

    Public Sub New()
        Dim evtRDY As New ManualResetEvent(False)
        ' The settings the startup test checks, in Shift_JIS: width 500, selected row 2, and row
        ' 10's cells 3 and 4 set to True and False.
        File.WriteAllText(Path.Combine(strDIR, "SofTalkW.ini"), "SofTalkW" & vbTab & "8" & vbCrLf & "lblW画面X" & vbTab & "500" & vbCrLf & "lblW行" & vbTab & "2" & vbCrLf & "dgv声" & vbTab & "10" & vbTab & "3" & vbTab & "True" & vbCrLf & "dgv声" & vbTab & "10" & vbTab & "4" & vbTab & "False" & vbCrLf, Encoding.GetEncoding("Shift_JIS"))
        thrUI = New Thread(Sub()
                               ' An empty input reader makes any console read on this thread hit
                               ' end of input at once instead of waiting.
                               Console.SetIn(New StringReader(""))
                               frmMAI = Global.SofTalkW.My.MyProject.Forms.frmメイン
                               AddHandler frmMAI.Shown, Sub() evtRDY.Set()
                               Application.Run(frmMAI)
                           End Sub)
        ' WinForms, the clipboard and drag and drop need a single-threaded apartment, so the
        ' thread must be STA before Start.
        thrUI.SetApartmentState(ApartmentState.STA)
        thrUI.Start()
        ' Waits up to two minutes for Shown, so no test touches the form before it has loaded.
        Assert.True(evtRDY.WaitOne(120000), "the main form did not open")
    End Sub

    Public Function UI(Of T)(ByVal fncRUN As Func(Of frmメイン, frm設定, T)) As T
        ' Runs the test body on the form's thread through Invoke, passing the main form and the
        ' settings form; assertion failures inside reach the test through Invoke.
        Return CType(frmMAI.Invoke(Function() fncRUN(frmMAI, Global.SofTalkW.My.MyProject.Forms.frm設定)), T)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' This runs on the form's thread before the main form is closed; the join then waits up to
        ' a minute for Application.Run to return.
        frmMAI.Invoke(Sub() Global.SofTalkW.My.MyProject.Forms.frm設定.WRITE = False)
        frmMAI.Invoke(Sub() frmMAI.Close())
        thrUI.Join(60000)
    End Sub
End Class

''' <summary>
''' Every test shares one main form through the class fixture, so each test puts back whatever
''' settings it changes.
''' </summary>
Public Class ProgramTests
    Implements IClassFixture(Of MainFormFixture)
    Private ReadOnly objFIX As MainFormFixture

    Public Sub New(ByVal objVAL As MainFormFixture)
        objFIX = objVAL
    End Sub

    ''' <summary>Reads the text aloud as the 再生 button does, and gives what the text box shows after.</summary>
    Private Shared Function 再生(ByVal frmMAI As frmメイン, ByVal frm As frm設定, ByVal strTXT As String) As String
        ' Turns hiragana display on, then plays by checking chk再生. The text box is read as soon as
        ' the check returns, so the result is whatever the play has left there by then.
        frm.chkHIRA.Checked = True
        frmMAI.txt内容.Text = strTXT
        frmMAI.chk再生.Checked = True
        Return frmMAI.txt内容.Text
    End Function

    <Fact>
    Public Sub 起動で声メニューと保存した大きさと声が戻る()
        objFIX.UI(Function(frmMAI, frm)
                      Assert.Equal(500, frmMAI.Width)
                      Dim colROW = frm.CNT.DGridView.Rows
                      Assert.Equal(24, colROW.Count)
                      Assert.Equal(colROW.Count, frmMAI.tsm声.DropDownItems.Count)
                      ' Width, row 2 and the row 10 cells match what the fixture wrote to the
                      ' settings file. The menu has one item per grid row, and only item 2 is
                      ' checked.
                      Assert.Equal(2, frm.CNT.ROWINDEX)
                      Assert.Equal(New Object() {True, False}, {colROW(10).Cells(3).FormattedValue, colROW(10).Cells(4).FormattedValue})
                      For i As Integer = 0 To colROW.Count - 1
                          Dim tsm = CType(frmMAI.tsm声.DropDownItems(i), ToolStripMenuItem)
                          Assert.Equal(i = 2, tsm.Checked)
                          Assert.Equal(colROW(i).Cells(1).Value, tsm.Text)
                      Next
                      Return True
                  End Function)
    End Sub

    <Fact>
    Public Sub 古い設定ファイルは消えた項目を除いて読む()
        Dim strFLE = Path.GetTempFileName()
        File.WriteAllText(strFLE, "SofTalkW" & vbTab & "6" & vbCrLf & "dgv声" & vbTab & "0" & vbTab & "3" & vbTab & "True" & vbCrLf & "lblW行" & vbTab & "3" & vbCrLf & "chkHIRA" & vbTab & "True" & vbCrLf, Encoding.GetEncoding("Shift_JIS"))
        ' A version 6 file read for version 8 keeps chkHIRA and drops the dgv声 and lblW行 entries.
        Dim strSET = New clsVERUP().VER_CHK(8, strFLE)
        Assert.Contains("chkHIRA" & vbTab & "True" & vbCrLf, strSET)
        Assert.DoesNotContain("dgv声", strSET)
        Assert.DoesNotContain("lblW行", strSET)
        ' A file whose header is "SofTalk" version 1 holds bare word entries. The line "1, A, B"
        ' becomes an lst単語 line "A, B, False".
        File.WriteAllText(strFLE, "SofTalk" & vbTab & "1" & vbCrLf & "1" & vbTab & "A" & vbTab & "B" & vbCrLf, Encoding.GetEncoding("Shift_JIS"))
        Assert.Equal("lst単語" & vbTab & "A" & vbTab & "B" & vbTab & "False" & vbCrLf, New clsVERUP().VER_CHK(8, strFLE))
    End Sub

    <Fact>
    Public Sub 再生は単語帳と正規表現を通して読みをひらがなで見せる()
        Dim strRET = objFIX.UI(Function(frmMAI, frm)
                                   frm.lst単語.Items.Add("てすと" & vbTab & "TEST" & vbTab & "False")
                                   frm.lst正規.Items.Add("X+" & vbTab & "ぺけ" & vbTab & "False" & vbTab & "False" & vbTab & "False")
                                   ' The word list turns "test" into "てすと" even though the entry
                                   ' is "TEST", and X+ turns "XXX" into "ぺけ". The lists are
                                   ' emptied afterwards so other tests do not see these entries.
                                   Dim strTXT = 再生(frmMAI, frm, "testとXXX")
                                   frm.lst単語.Items.Clear() : frm.lst正規.Items.Clear()
                                   Return strTXT & "|" & frmMAI.Text
                               End Function)
        ' The title is still the bare name, which shows no read error.
        Assert.Equal("てすととぺけ。" & vbCrLf & "|SofTalkW", strRET)
    End Sub

    <Fact>
    Public Sub 読み上げエラーはタイトルに出る()
        ' With 平仮名 off the kanji reaches the engine, which refuses it.
        Dim strRET = objFIX.UI(Function(frmMAI, frm)
                                   frm.CNT.DGridView.Rows(2).Cells(3).Value = False
                                   再生(frmMAI, frm, "漢字")
                                   frm.CNT.DGridView.Rows(2).Cells(3).Value = True
                                   Return frmMAI.Text
                               End Function)
        ' The title is expected to carry the error with code 301. The cell is set back first so
        ' that later plays still get hiragana.
        Assert.StartsWith("SofTalkW - 読み上げエラー「301:", strRET)
    End Sub

    <Theory>
    <InlineData("/stop", "あ。" & vbCrLf)>
    <InlineData("/previous", "あ。" & vbCrLf & "あ。" & vbCrLf & "い。" & vbCrLf & "う。" & vbCrLf)>
    Public Sub 読み上げ中のコマンドが行を止めたり戻したりする(ByVal strCMD As String, ByVal strKANA As String)
        Dim strRET = objFIX.UI(Function(frmMAI, frm)
                                   frm.chkFILE.Checked = True
                                   frmMAI.CMD = strCMD
                                   ' CMD is set before the three lines play. "/stop" is expected
                                   ' to stop after the first line, and "/previous" to read the
                                   ' first line twice.
                                   Dim strTXT = 再生(frmMAI, frm, "あ" & vbCrLf & "い" & vbCrLf & "う")
                                   frm.chkFILE.Checked = False
                                   Return strTXT
                               End Function)
        Assert.Equal(strKANA, strRET)
    End Sub

    <Theory>
    <InlineData(2, 0, False, 8000)>
    <InlineData(20, 7, True, 11025)>
    Public Sub 録音は録音先に自動の名前で選んだ音質のWAVEを書く(ByVal intROW As Integer, ByVal int音質 As Integer, ByVal bolPAS As Boolean, ByVal intHZ As Integer)
        ' TickCount gives each run a new folder, so the Single below finds only this run's file.
        Dim strREC = Path.Combine(Path.GetTempPath(), "softalk-rec-" & Environment.TickCount)
        Directory.CreateDirectory(strREC)
        objFIX.UI(Function(frmMAI, frm)
                      frm.CNT.ROWINDEX = intROW
                      frm.CNT.CMBBox.SelectedIndex = int音質
                      frm.chkPAS.Checked = bolPAS
                      frm.lblWFLE01.Text = strREC
                      frm.chk録音名.Checked = True
                      frm.chk録音再生.Checked = True
                      frmMAI.txt内容.Text = "あいう"
                      frmMAI.chk録音.Checked = True
                      ' Puts back the settings this test changed, since the fixture's form is
                      ' shared with the other tests.
                      frm.chk録音名.Checked = False
                      frm.chk録音再生.Checked = False
                      frm.chkPAS.Checked = False
                      frm.CNT.CMBBox.SelectedIndex = 0
                      frm.CNT.ROWINDEX = 2
                      Return True
                  End Function)
        ' The automatic name ends in "_あいう.wav", and exactly one such file is expected.
        Dim bytWAV = File.ReadAllBytes(Directory.GetFiles(strREC, "*_あいう.wav").Single())
        Assert.Equal("RIFF", Encoding.ASCII.GetString(bytWAV, 0, 4))
        ' In the 44-byte header that clsSpFileStream.Close writes, bytes 24 to 27 hold the sample
        ' rate and bytes 40 to 43 the data size. More bytes than half the rate shows that samples
        ' were written. For example, at 8000 Hz the file must exceed 4000 bytes.
        Assert.Equal(intHZ, BitConverter.ToInt32(bytWAV, 24))
        Assert.True(bytWAV.Length > intHZ / 2)
        Assert.Equal(bytWAV.Length - 44, BitConverter.ToInt32(bytWAV, 40))
    End Sub

    <Fact>
    Public Sub 音量と速度はスライダーとMAINへ渡る()
        objFIX.UI(Function(frmMAI, frm)
                      frm.lblW読音量.Text = "30"
                      frmMAI.音量設定()
                      frm.lblW読速度.Text = "250"
                      frmMAI.速度設定()
                      ' Volume 30 reaches both the slider and STKMAIN unchanged. Speed 250 is
                      ' expected to arrive as 200 in both, then both values are set back to 50 and
                      ' 100.
                      Assert.Equal({30, 30, 200, 200}, {frmMAI.trk音量.Value, frmMAI.STKMAIN.VOLUME, frmMAI.trk速度.Value, frmMAI.STKMAIN.SPEED})
                      frm.lblW読音量.Text = "50"
                      frmMAI.音量設定()
                      frm.lblW読速度.Text = "100"
                      frmMAI.速度設定()
                      Return True
                  End Function)
    End Sub

    <Fact>
    Public Sub 落としたファイルをShift_JISで読む()
        Dim strFLE = Path.GetTempFileName()
        File.WriteAllText(strFLE, "かな漢字", Encoding.GetEncoding("Shift_JIS"))
        Dim strTXT = objFIX.UI(Function(frmMAI, frm)
                                   Dim objDAT As New DataObject(DataFormats.FileDrop, New String() {strFLE})
                                   ' The private drop handler is called by reflection with a
                                   ' made-up file drop; the text must come back decoded from
                                   ' Shift_JIS.
                                   GetType(frmメイン).GetMethod("txt内容_DragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmMAI, {frmMAI.txt内容, New DragEventArgs(objDAT, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
                                   Return frmMAI.txt内容.Text
                               End Function)
        Assert.Equal("かな漢字", strTXT)
    End Sub

    <Fact>
    Public Sub 声メニューで選んだ声がグリッドの行になる()
        objFIX.UI(Function(frmMAI, frm)
                      Dim colTSM = frmMAI.tsm声.DropDownItems.Cast(Of ToolStripMenuItem)().ToArray()
                      ' Clicking menu item 5 selects grid row 5 and leaves only item 5 checked.
                      ' Clicking item 2 afterwards restores the row the other tests expect.
                      colTSM(5).PerformClick()
                      Assert.Equal(5, frm.CNT.ROWINDEX)
                      Assert.Equal({5}, Enumerable.Range(0, colTSM.Length).Where(Function(i) colTSM(i).Checked).ToArray())
                      colTSM(2).PerformClick()
                      Return True
                  End Function)
    End Sub

    <Fact>
    Public Sub 単語帳は登録と変更と削除ができる()
        Dim colLST = objFIX.UI(Function(frmMAI, frm)
                                   Dim colRET As New List(Of String)
                                   frmMAI.tsm設定.PerformClick()
                                   frm.txt読み.Text = "てすと"
                                   frm.txt単語.Text = "TEST"
                                   frm.btn登録.PerformClick()
                                   colRET.Add(String.Join(",", frm.lst単語.Items.Cast(Of String)()))
                                   frm.lst単語.SelectedIndex = 0
                                   frm.txt読み.Text = "てすとに"
                                   frm.btn変更.PerformClick()
                                   colRET.Add(String.Join(",", frm.lst単語.Items.Cast(Of String)()))
                                   frm.lst単語.SelectedIndex = 0
                                   frm.btn削除.PerformClick()
                                   colRET.Add(String.Join(",", frm.lst単語.Items.Cast(Of String)()))
                                   ' Setting WORD twice for "C++" leaves a single entry. It is
                                   ' expected to hold the later reading, with two empty tab fields
                                   ' in place of "False".
                                   frm.WORD = "しい,C++"
                                   frm.WORD = "しいぷらす,C++"
                                   colRET.Add(String.Join(",", frm.lst単語.Items.Cast(Of String)()))
                                   frm.lst単語.Items.Clear()
                                   frm.btn閉じる.PerformClick()
                                   Return colRET
                               End Function)
        Assert.Equal({"てすと" & vbTab & "TEST" & vbTab & "False", "てすとに" & vbTab & "TEST" & vbTab & "False", "", "しいぷらす" & vbTab & "C++" & vbTab & vbTab}, colLST)
    End Sub

    <Fact>
    Public Sub 長文制限はスクロールバーの文字数で切る()
        Dim strRET = objFIX.UI(Function(frmMAI, frm)
                                   ' A scroll value of 905 is expected to show as 5 in lbl制限. The
                                   ' text is cut after five characters and two extra lines are
                                   ' added after it.
                                   frm.scr制限.Value = 905
                                   frm.chk制限.Checked = True
                                   Dim strTXT = 再生(frmMAI, frm, "あいうえおかきく")
                                   frm.chk制限.Checked = False
                                   Return frm.lbl制限.Text & "|" & strTXT
                               End Function)
        Assert.Equal("5|あいうえお。" & vbCrLf & "いか、" & vbCrLf & "しょうりゃく。" & vbCrLf, strRET)
    End Sub

    <Theory>
    <InlineData(&H406, "")>
    <InlineData(&H401, "あ。" & vbCrLf)>
    Public Sub ホットキーがボタンを押す(ByVal intID As Integer, ByVal strTXT As String)
        Dim strRET = objFIX.UI(Function(frmMAI, frm)
                                   frm.chkHIRA.Checked = True
                                   frmMAI.txt内容.Text = "あ"
                                   ' Sends a hotkey message straight to the private WndProc by
                                   ' reflection. With ID &H406 the box is expected to stay empty,
                                   ' and with &H401 the "あ" is played.
                                   Dim objMSG As Message = Message.Create(frmMAI.Handle, &H312, New IntPtr(intID), IntPtr.Zero)
                                   GetType(frmメイン).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmMAI, {objMSG})
                                   Return frmMAI.txt内容.Text
                               End Function)
        Assert.Equal(strTXT, strRET)
    End Sub

    <Fact>
    Public Sub クリップボードの文字を読む()
        objFIX.UI(Function(frmMAI, frm)
                      frm.chkHIRA.Checked = True
                      frm.chkCLIP.Checked = True
                      Clipboard.SetText("くりっぷ")
                      Return True
                  End Function)
        Dim strTXT = ""
        ' Polls up to 100 times at 100 ms intervals, so the clipboard reading has about ten
        ' seconds to appear.
        For i As Integer = 1 To 100
            Thread.Sleep(100)
            strTXT = objFIX.UI(Function(frmMAI, frm) frmMAI.txt内容.Text)
            If strTXT.StartsWith("くりっぷ。") Then Exit For
        Next
        objFIX.UI(Function(frmMAI, frm) frm.chkCLIP.Checked = False)
        Assert.Equal("くりっぷ。" & vbCrLf, strTXT)
    End Sub

    <Fact>
    Public Sub バージョン情報は名前と版を示す()
        objFIX.UI(Function(frmMAI, frm) True)
        ' The expected text opens with a full-width space.
        Assert.StartsWith("　SofTalkW ver 1.0", mod標準.str情報)
    End Sub
End Class
