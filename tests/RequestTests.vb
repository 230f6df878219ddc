Imports SecurityUpdateTool.Tests.AppRun

''' <summary>The request jobs: serial entry and request code, the E-mail and FAX requests with
''' their request file, and the words written to the key.</summary>
Public Class RequestTests

    ''' <summary>
    ''' The eight contact fields in the request window's tab order. Request types them after the two
    ''' serials, and an added empty entry gives one more Tab, so Return lands on the next control;
    ''' the FAX tests rely on that.
    ''' </summary>
    Private Shared ReadOnly Fields As String() = {"Acme Co", "Design", "Taro", "100-0001", "Tokyo 1-2", "03-1111-2222", "03-1111-3333", "taro@acme.example"}

    ''' <summary>The request file's 24 lines: labels, then the request code, both serials and the
    ''' contact fields each under its label.</summary>
    Private Shared Sub AssertRequestFile(run As AppRun, path As String)
        Dim lines = File.ReadAllLines(path)
        Assert.Equal(24, lines.Length)
        ' The new serial is "MSS17U" followed by the four digits typed, and the old serial is kept
        ' as typed. Each value sits on the odd line under its even-numbered label.
        Assert.Equal("MSS17U0042", lines(5))
        Assert.Equal("MSK15U0123", lines(7))
        Assert.Equal(Fields, Enumerable.Range(0, 8).Select(Function(i) lines(9 + 2 * i)))
        Dim code = Text.Encoding.ASCII.GetString(Convert.FromBase64String(Text.Encoding.ASCII.GetString(Convert.FromBase64String(lines(3)))))
        Assert.Equal("Kenta0042Mirai" & run.Word(39).ToString("0000") & "Hinata", code)
    End Sub

    <Fact>
    Public Sub EmailRequestHandsMailOnWritesFileAndKey()
        ' A single key with developer ID A00A and word 8 = 3, which the start tests accept as a
        ' fresh key.
        Using run As New AppRun("A00A 8=3")
            run.Request(Fields)
            Dim url = File.ReadAllText(run.MailLog)
            ' The URL is the one that reached the mail stub on PATH. Each body line ends in
            ' %0D%0A, a URL-encoded CR LF.
            Assert.StartsWith("mailto:security@vendor.example?subject=Spirit2017セキュリティ更新&body=", url)
            Assert.Contains("MSS17U0042%0D%0A", url)
            Assert.Contains("MSK15U0123%0D%0A", url)
            For Each field In Fields
                Assert.Contains(field & "%0D%0A", url)
            Next
            AssertRequestFile(run, Path.Combine(run.Desktop, "MSS17U0042.dat"))
            ' The E-mail path leaves identical copies on the Desktop and in the temp folder.
            Assert.Equal(File.ReadAllText(Path.Combine(run.Desktop, "MSS17U0042.dat")), File.ReadAllText(Path.Combine(run.Temp, "MSS17U0042.dat")))
            ' Words 54 and 55 hold the request date as year and MMdd; for example, 15 December
            ' gives 1215.
            Assert.Equal(Date.Now.Year, run.Word(54))
            Assert.Equal(CInt(Date.Now.ToString("MMdd")), run.Word(55))
            ' Word 38 takes the new serial's digits as a number, and word 39 holds the number that
            ' the request code embeds.
            Assert.Equal(42, run.Word(38))
            Assert.InRange(run.Word(39), 1, 9999)
        End Using
    End Sub

    <Fact>
    Public Sub FaxRequestWritesFileAndKeyWithoutMail()
        Using run As New AppRun("A00A 8=3")
            ' The extra Tab moves Return to the FAX request, which sends no mail.
            run.Request(Fields.Concat({""}).ToArray())
            Assert.False(File.Exists(run.MailLog))
            AssertRequestFile(run, Path.Combine(run.Temp, "MSS17U0042.dat"))
            Assert.True(File.Exists(Path.Combine(run.Desktop, "MSS17U0042.dat")))
            Assert.Equal(42, run.Word(38))
        End Using
    End Sub

    <Fact>
    Public Sub RequestWritesTheKeyThatLoadSelected()
        ' Two keys share the developer ID. The first, with word 8 = 19799, is passed over at
        ' start, so every write must go to the second.
        Using run As New AppRun("A00A 8=19799" & vbLf & "A00A 8=3")
            run.Request(Fields.Concat({""}).ToArray())
            Dim keys = File.ReadAllLines(run.KeyFile)
            Assert.Equal("A00A 8=19799", keys(0))
            ' The spaces on both sides require a word after 38=42. RNBOsproWrite appends each
            ' written word at the end of the line, so word 38 is not the last word written.
            Assert.Contains(" 38=42 ", keys(1))
        End Using
    End Sub

    ''' <summary>
    ''' Each case breaks one rule: a new serial that is not four decimal digits, an old serial that
    ''' is short or has a letter among its digits, a wrong first letter, or MSK17U where MSK15U is
    ''' expected.
    ''' </summary>
    <Theory>
    <InlineData("042", "MSK15U0123")>
    <InlineData("00a2", "MSK15U0123")>
    <InlineData("0042", "MSK15U012")>
    <InlineData("0042", "MSK15U01a3")>
    <InlineData("0042", "XSK15U0123")>
    <InlineData("0042", "MSK17U0123")>
    Public Sub BadSerialKeepsSerialEntry(newSerial As String, oldSerial As String)
        Using run As New AppRun("A00A 8=3")
            run.Start()
            run.Enter(Window.Serial, newSerial, oldSerial)
            run.DismissMessage()
            Assert.NotNull(run.Find(Window.Serial))
            Assert.Null(run.Find(Window.Request))
            ' RNBOsproWrite rewrites the file with WriteAllLines, which adds a line end, so
            ' unchanged text proves no write happened.
            Assert.Equal("A00A 8=3", File.ReadAllText(run.KeyFile))
        End Using
    End Sub

    ''' <summary>
    ''' Only company, user, FAX and e-mail are filled, at tab positions 1, 3, 7 and 8. The cases
    ''' cover a missing company, user or e-mail, an e-mail with nothing before @, and a missing FAX
    ''' number on the FAX path.
    ''' </summary>
    <Theory>
    <InlineData("", "Taro", "03-1111-3333", "taro@acme.example", False)>
    <InlineData("Acme Co", "", "03-1111-3333", "taro@acme.example", False)>
    <InlineData("Acme Co", "Taro", "03-1111-3333", "", False)>
    <InlineData("Acme Co", "Taro", "03-1111-3333", "@acme.example", False)>
    <InlineData("Acme Co", "Taro", "", "taro@acme.example", True)>
    Public Sub MissingContactKeepsRequestWindow(company As String, user As String, fax As String, email As String, byFax As Boolean)
        Using run As New AppRun("A00A 8=3")
            run.Start()
            run.Enter(Window.Serial, "0042", "MSK15U0123")
            run.Enter(Window.Request, {company, "", user, "", "", "", fax, email}.Concat(If(byFax, {""}, {})).ToArray())
            run.DismissMessage()
            Assert.NotNull(run.Find(Window.Request))
            Assert.Empty(Directory.GetFiles(run.Desktop))
            Assert.False(File.Exists(run.MailLog))
            Assert.Equal("A00A 8=3", File.ReadAllText(run.KeyFile))
        End Using
    End Sub
End Class
