' Stand-in for the one call Process.Start(url), which under Mono on Linux throws for any URL
' instead of opening it. It lies in the global namespace, so the program's Process.Start finds it
' before its System.Diagnostics import, and hands the URL on to xdg-open as the Windows shell would
' hand it to the mail program.
Public Class Process
    Public Shared Function Start(ByVal url As String) As System.Diagnostics.Process
        Dim info As New System.Diagnostics.ProcessStartInfo("xdg-open", """" & url & """")
        info.UseShellExecute = False
        Return System.Diagnostics.Process.Start(info)
    End Function
End Class
