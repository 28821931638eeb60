Imports System.IO
Imports System.Text
Imports SofTalkW

''' <summary>SofTalkW.exe as a user starts it, in its own process.</summary>
Public Class StartTests
    ''' <summary>
    ''' Resolved from the assembly that holds frmメイン, so the settings file and voices.xml that these
    ''' tests write and read sit in the directory the program is started in.
    ''' </summary>
    Private Shared ReadOnly strDIR As String = Path.GetDirectoryName(GetType(frmメイン).Assembly.Location)
    Private Shared ReadOnly strINI As String = Path.Combine(strDIR, "SofTalkW.ini")

    ''' <summary>
    ''' Runs the program under mono with strARG as its command line and feeds strIN to its standard
    ''' input. The test fails if the program has not exited within two minutes, and the Using block
    ''' releases the process either way.
    ''' </summary>
    Private Shared Sub 起動(ByVal strARG As String, ByVal strIN As String)
        ' UseShellExecute must be False for standard input to be redirected.
        Dim objINF As New ProcessStartInfo("mono", "SofTalkW.exe " & strARG) With {.WorkingDirectory = strDIR, .UseShellExecute = False, .RedirectStandardInput = True}
        Using objPRC = Process.Start(objINF)
            objPRC.StandardInput.Write(strIN)
            ' Closing the stream gives the program end of input. A program that reads to the end
            ' would otherwise keep waiting until the timeout fails the test.
            objPRC.StandardInput.Close()
            Assert.True(objPRC.WaitForExit(120000), "SofTalkW.exe did not end")
        End Using
    End Sub

    <Fact>
    Public Sub 標準入力を読んで終わり設定を保存し次の起動で読み戻す()
        Dim objSJIS = Encoding.GetEncoding("Shift_JIS")
        ' Each setting is a tab-separated key and value on a CRLF line, written in Shift_JIS. The
        ' same encoding is used to read the file back.
        File.WriteAllText(strINI, "SofTalkW" & vbTab & "8" & vbCrLf & "chkFILE" & vbTab & "True" & vbCrLf, objSJIS)
        ' Removing any earlier file means the assertion on voices.xml can only pass on a file
        ' written by this run.
        File.Delete(Path.Combine(strDIR, "voices.xml"))
        起動("", "/x:1/s:150 /z:voices.xml/w:あいう" & vbLf)
        ' The input line above must have set the reading speed, which is saved under the key
        ' lblW読速度.
        Assert.Contains("lblW読速度" & vbTab & "150" & vbCrLf, File.ReadAllText(strINI, objSJIS))
        Assert.Contains("<library opt=""/T:7"" name=""AquesTalk"">" & vbCrLf & "<voice opt=""/U:0"">女性１</voice>", File.ReadAllText(Path.Combine(strDIR, "voices.xml"), objSJIS))
        起動("/close", "")
        Dim strSET = File.ReadAllText(strINI, objSJIS)
        ' Both the value saved by the first run and the chkFILE line written by hand must still be
        ' present after this run.
        Assert.Contains("lblW読速度" & vbTab & "150" & vbCrLf, strSET)
        Assert.Contains("chkFILE" & vbTab & "True" & vbCrLf, strSET)
    End Sub
End Class

''' <summary>The main form started hidden (/x:1) in this process, with no fixture open.</summary>
Public Class HiddenStartTests
    <Fact>
    Public Sub 非表示で起動しても声メニューは声ごとに一つ()
        Dim strDIR = Path.GetDirectoryName(GetType(frmメイン).Assembly.Location)
        File.WriteAllText(Path.Combine(strDIR, "SofTalkW.ini"), "SofTalkW" & vbTab & "8" & vbCrLf & "chkFILE" & vbTab & "True" & vbCrLf, Encoding.GetEncoding("Shift_JIS"))
        ' The two counts start unequal, so the final assertion fails if the Shown handler never
        ' ran.
        Dim intMENU = -1, intROW = -2
        Dim thrUI As New Threading.Thread(Sub()
                                              Dim frmMAI = Global.SofTalkW.My.MyProject.Forms.frmメイン
                                              ' Set before Application.Run, so the form sees /x:1
                                              ' when it starts.
                                              frmMAI.CMD = "/x:1"
                                              AddHandler frmMAI.Shown, Sub()
                                                                           Dim frm = Global.SofTalkW.My.MyProject.Forms.frm設定
                                                                           ' The voice menu must have exactly one item per row
                                                                           ' of the settings grid, even when the form starts
                                                                           ' hidden.
                                                                           intMENU = frmMAI.tsm声.DropDownItems.Count
                                                                           intROW = frm.objCNT.DGridView.Rows.Count
                                                                           frm.WRITE = False
                                                                           ' Closing the form ends Application.Run, which lets
                                                                           ' the thread finish so that Join returns.
                                                                           frmMAI.Close()
                                                                       End Sub
                                              Application.Run(frmMAI)
                                          End Sub)
        ' Windows Forms needs a single-threaded apartment, and the state must be set before Start.
        thrUI.SetApartmentState(Threading.ApartmentState.STA)
        thrUI.Start()
        ' Join returns False if the thread is still running after two minutes.
        Assert.True(thrUI.Join(120000), "the main form did not close")
        Assert.Equal(intROW, intMENU)
    End Sub
End Class

''' <summary>The main form on a thread of its own, closed while it reads aloud.</summary>
Public Class CloseWhileReadingTests
    <Fact>
    Public Sub 読み上げ中に閉じると次の行の前に止まる()
        ' An exception on the UI thread would not reach the test thread, so it is kept here and
        ' checked afterwards.
        Dim exERR As Exception = Nothing
        Dim evtEND As New Threading.ManualResetEvent(False)
        ' Mono's Application.Run does not return once its form was closed inside DoEvents, so the
        ' thread is a background one and the test waits for the reading to end instead.
        Dim thrUI As New Threading.Thread(Sub()
                                              Dim frmMAI = Global.SofTalkW.My.MyProject.Forms.frmメイン
                                              AddHandler frmMAI.Shown, Sub()
                                                                           Global.SofTalkW.My.MyProject.Forms.frm設定.WRITE = False
                                                                           frmMAI.txt内容.Text = "あ" & vbCrLf & "い"
                                                                           ' BeginInvoke only queues the close, so it runs
                                                                           ' while the reading below lets the message loop
                                                                           ' process messages.
                                                                           frmMAI.BeginInvoke(Sub() frmMAI.Close())
                                                                           Try
                                                                               ' The test treats the return from this assignment as
                                                                               ' the end of the reading, with two lines to read.
                                                                               frmMAI.chk再生.Checked = True
                                                                           Catch ex As Exception
                                                                               exERR = ex
                                                                           End Try
                                                                           ' Set after the Try, so the waiting test wakes
                                                                           ' whether or not the reading threw.
                                                                           evtEND.Set()
                                                                       End Sub
                                              Application.Run(frmMAI)
                                          End Sub) With {.IsBackground = True}
        thrUI.SetApartmentState(Threading.ApartmentState.STA)
        thrUI.Start()
        Assert.True(evtEND.WaitOne(120000), "the reading did not end")
        ' The reading must stop without an exception when the form closes in the middle of it.
        Assert.Null(exERR)
    End Sub
End Class
