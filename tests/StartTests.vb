Imports SecurityUpdateTool.Tests.AppRun

''' <summary>The start job: frmGetSerialNo_Load reads the key and keeps or refuses it.</summary>
Public Class StartTests

    <Fact>
    Public Sub FreshKeyOpensSerialEntry()
        Using run As New AppRun("A00A 8=3")
            run.Start()
            run.WaitFor(Window.Serial)
            ' The one-second wait gives a late message box time to appear.
            Threading.Thread.Sleep(1000)
            Assert.Null(run.Find(Window.Message))
            Assert.NotNull(run.Find(Window.Serial))
        End Using
    End Sub

    ''' <summary>
    ''' Refused cases: no driver, with SUPERPRO_KEYS unset; another developer ID; word 9 or 10 set;
    ''' word 8 unset, which reads 0; and word 8 = 8 or 19799.
    ''' </summary>
    <Theory>
    <InlineData(Nothing)>
    <InlineData("B00B 8=3")>
    <InlineData("A00A 8=3 9=1")>
    <InlineData("A00A 8=3 10=1")>
    <InlineData("A00A 54=0")>
    <InlineData("A00A 8=8")>
    <InlineData("A00A 8=19799")>
    Public Sub RefusedKeyShowsMessageAndEnds(keys As String)
        Using run As New AppRun(keys)
            run.Start()
            run.DismissMessage()
            Assert.True(run.Ended())
            If keys IsNot Nothing Then Assert.Equal(keys, File.ReadAllText(run.KeyFile))
        End Using
    End Sub

    <Fact>
    Public Sub KeyMarked4D57IsPassedOverForTheNext()
        ' Only the first key is refused, so the FindNextUnit search moves on to the second.
        Using run As New AppRun("A00A 8=19799" & vbLf & "A00A 8=3")
            run.Start()
            run.WaitFor(Window.Serial)
            Assert.Null(run.Find(Window.Message))
        End Using
    End Sub
End Class
