Imports SecurityUpdateTool.Tests.AppRun

''' <summary>The second start on a requested key, and the approval code's refusals.</summary>
Public Class ResumeTests

    ''' <summary>
    ''' A key as a finished request leaves it. Words 54 and 55 hold the date, 38 the serial and 39
    ''' the code number.
    ''' </summary>
    Private Const Requested = "A00A 8=3 54=2026 55=1215 38=42 39=1234"

    <Fact>
    Public Sub RequestedKeyResumesInApprovalWindow()
        Using run As New AppRun("A00A 8=3")
            ' Nine entries send a FAX request with no e-mail.
            run.Request("Acme Co", "", "Taro", "", "", "", "03-1111-3333", "", "")
            Dim keys = File.ReadAllText(run.KeyFile)
            run.Start()
            ' Only the approval code box and its button take input: an empty code is refused.
            run.Enter(Window.Request, "")
            run.DismissMessage()
            Assert.Null(run.Find(Window.Serial))
            Assert.NotNull(run.Find(Window.Request))
            ' A refused code leaves the key exactly as it was.
            Assert.Equal(keys, File.ReadAllText(run.KeyFile))
        End Using
    End Sub

    <Fact>
    Public Sub RequestedKeyWithoutItsFileShowsMessageAndEnds()
        Using run As New AppRun(Requested)
            run.Start()
            ' The temp folder has no MSS17U0042.dat, so the program ends after its message.
            run.DismissMessage()
            Assert.True(run.Ended())
            Assert.Equal(Requested, File.ReadAllText(run.KeyFile))
        End Using
    End Sub

    ''' <summary>
    ''' Invalid Base64 text, and two well-formed Base64 strings the program still refuses.
    ''' </summary>
    <Theory>
    <InlineData("%%%")>
    <InlineData("MDQyOQ==")>
    <InlineData("MTIzNDU2Nzg5MDEyMzQ1Njc4OTA=")>
    Public Sub BadApprovalCodeIsRefused(code As String)
        Using run As New AppRun(Requested)
            ' An empty request file is enough to reach the approval window.
            File.WriteAllText(Path.Combine(run.Temp, "MSS17U0042.dat"), "")
            run.Start()
            run.Enter(Window.Request, code)
            run.DismissMessage()
            Assert.NotNull(run.Find(Window.Request))
            Assert.Equal(Requested, File.ReadAllText(run.KeyFile))
        End Using
    End Sub
End Class
