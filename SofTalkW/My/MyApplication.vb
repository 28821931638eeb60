' At startup, joins the command-line arguments into one space-separated string and hands it to the
' main form's CMD property.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim strCMD As String = COMMAND_LINE(e.CommandLine)
            My.Forms.frmメイン.CMD = strCMD
        End Sub

        Private Function COMMAND_LINE(ByVal colCMD As System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As String
            Dim strRet As String = ""
            Dim strARG As String

            For Each strARG In colCMD
                strRet = strRet & " " & strARG
            Next

            ' Mid from position 2 drops the leading space, so {"a","b"} builds " a b" and returns
            ' "a b"; with no arguments the result is an empty string.
            Return Mid(strRet, 2)
        End Function

    End Class

End Namespace
