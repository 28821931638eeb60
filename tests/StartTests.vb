Imports System.IO
Imports System.Text
Imports SofTalkW

''' <summary>SofTalkW.exe as a user starts it, in its own process.</summary>
Public Class StartTests
    Private Shared ReadOnly strDIR As String = Path.GetDirectoryName(GetType(frmメイン).Assembly.Location)
    Private Shared ReadOnly strINI As String = Path.Combine(strDIR, "SofTalkW.ini")

    Private Shared Sub 起動(ByVal strARG As String, ByVal strIN As String)
        Dim objINF As New ProcessStartInfo("mono", "SofTalkW.exe " & strARG) With {.WorkingDirectory = strDIR, .UseShellExecute = False, .RedirectStandardInput = True}
        Using objPRC = Process.Start(objINF)
            objPRC.StandardInput.Write(strIN)
            objPRC.StandardInput.Close()
            Assert.True(objPRC.WaitForExit(120000), "SofTalkW.exe did not end")
        End Using
    End Sub

    <Fact>
    Public Sub 標準入力を読んで終わり設定を保存し次の起動で読み戻す()
        Dim objSJIS = Encoding.GetEncoding("Shift_JIS")
        File.WriteAllText(strINI, "SofTalkW" & vbTab & "8" & vbCrLf & "chkFILE" & vbTab & "True" & vbCrLf, objSJIS)
        File.Delete(Path.Combine(strDIR, "voices.xml"))
        起動("", "/x:1/s:150 /z:voices.xml/w:あいう" & vbLf)
        Assert.Contains("lblW読速度" & vbTab & "150" & vbCrLf, File.ReadAllText(strINI, objSJIS))
        Assert.Contains("<library opt=""/T:7"" name=""AquesTalk"">" & vbCrLf & "<voice opt=""/U:0"">女性１</voice>", File.ReadAllText(Path.Combine(strDIR, "voices.xml"), objSJIS))
        起動("/close", "")
        Dim strSET = File.ReadAllText(strINI, objSJIS)
        Assert.Contains("lblW読速度" & vbTab & "150" & vbCrLf, strSET)
        Assert.Contains("chkFILE" & vbTab & "True" & vbCrLf, strSET)
    End Sub
End Class
