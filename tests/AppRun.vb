Imports System.Text.RegularExpressions
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the built program as its own process on the X display, with a key file, a Desktop folder
''' and a temp folder of its own, and drives its windows with xdotool. Both forms share one title,
''' so they are told apart by height; a message box carries the shorter title.
''' </summary>
Public NotInheritable Class AppRun
    Implements IDisposable

    Public Enum Window
        Serial
        Request
        Message
    End Enum

    Private Shared ReadOnly Root As String = FindRoot(AppContext.BaseDirectory)
    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "sut-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly KeyFile As String = Path.Combine(Dir, "keys")
    Public ReadOnly Desktop As String = Path.Combine(Dir, "Desktop")
    Public ReadOnly Temp As String = Path.Combine(Dir, "tmp")
    Public ReadOnly MailLog As String = Path.Combine(Dir, "mail.log")
    Private proc As Process

    ''' <summary>keys: the key file's lines, or Nothing for a machine with no key driver.</summary>
    Public Sub New(keys As String)
        Directory.CreateDirectory(Desktop)
        Directory.CreateDirectory(Temp)
        Dim shellFolders = Path.Combine(Dir, "home/.mono/registry/CurrentUser/software/microsoft/windows/currentversion/explorer/shell folders")
        Directory.CreateDirectory(shellFolders)
        File.WriteAllText(Path.Combine(shellFolders, "values.xml"), $"<values><value name=""Desktop"" type=""string"">{Desktop}</value></values>")
        If keys IsNot Nothing Then File.WriteAllText(KeyFile, keys)
    End Sub

    Private Shared Function FindRoot(dir As String) As String
        Do Until File.Exists(Path.Combine(dir, "src/SecurityUpdateTool.vbproj"))
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        Loop
        Return dir
    End Function

    ''' <summary>Starts the program; again after it ended, with the same key and folders.</summary>
    Public Sub Start()
        Dim configuration = Path.GetFileName(Path.GetDirectoryName(AppContext.BaseDirectory.TrimEnd("/"c)))
        Dim info As New ProcessStartInfo("mono", Path.Combine(Root, "src/bin", configuration, "net48/SecurityUpdateTool.exe"))
        info.Environment("HOME") = Path.Combine(Dir, "home")
        info.Environment("TMPDIR") = Temp
        info.Environment("MONO_IOMAP") = "all"
        info.Environment("MAILTO_LOG") = MailLog
        info.Environment("PATH") = Path.Combine(Root, "stubs/mail") & ":" & Environment.GetEnvironmentVariable("PATH")
        If File.Exists(KeyFile) Then info.Environment("SUPERPRO_KEYS") = KeyFile Else info.Environment.Remove("SUPERPRO_KEYS")
        proc = Process.Start(info)
    End Sub

    Private Shared Function Xdotool(args As String) As String
        Using p = Process.Start(New ProcessStartInfo("xdotool", args) With {.RedirectStandardOutput = True})
            Dim out = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return out
        End Using
    End Function

    ''' <summary>The id of the visible window of that kind, or Nothing.</summary>
    Public Function Find(kind As Window) As String
        Dim title = If(kind = Window.Message, "for Spirit2017$", "for M-Draf Spirit 2017$")
        For Each id In Xdotool($"search --onlyvisible --name ""{title}""").Split(ChrW(10), StringSplitOptions.RemoveEmptyEntries)
            Dim height = CInt(Regex.Match(Xdotool("getwindowgeometry " & id), "Geometry: \d+x(\d+)").Groups(1).Value)
            If kind = Window.Message OrElse (height >= 300) = (kind = Window.Request) Then Return id
        Next
        Return Nothing
    End Function

    Public Function WaitFor(kind As Window) As String
        For i = 1 To 150
            Dim id = Find(kind)
            If id IsNot Nothing Then Return id
            Thread.Sleep(200)
        Next
        Throw New TimeoutException($"no {kind} window; ended: {proc.HasExited}; windows: {Xdotool("search --onlyvisible --name .")}")
    End Function

    ''' <summary>Types each field into the window in tab order, with a Tab after each, then presses
    ''' Return on the control that the last Tab reached.</summary>
    Public Sub Enter(kind As Window, ParamArray fields As String())
        Xdotool("windowfocus --sync " & WaitFor(kind))
        For Each field In fields
            If field <> "" Then Xdotool($"type --delay 20 ""{field}""")
            Xdotool("key Tab")
        Next
        Xdotool("key Return")
    End Sub

    ''' <summary>Waits for a message box and closes it with its OK button.</summary>
    Public Sub DismissMessage()
        Enter(Window.Message)
        For i = 1 To 50
            If Find(Window.Message) Is Nothing Then Return
            Thread.Sleep(200)
        Next
        Throw New TimeoutException("the message box stayed")
    End Sub

    Public Function Ended() As Boolean
        Return proc.WaitForExit(10000)
    End Function

    ''' <summary>Word addr of the first key in the key file, 0 where none was stored.</summary>
    Public Function Word(addr As Integer) As Integer
        Dim m = Regex.Match(File.ReadLines(KeyFile).First(), $"\b{addr}=(\d+)")
        Return If(m.Success, CInt(m.Groups(1).Value), 0)
    End Function

    ''' <summary>Starts the program and makes the request for new serial 0042 and old serial
    ''' MSK15U0123, with the contact fields in tab order; returns when the program has ended.</summary>
    Public Sub Request(ParamArray fields As String())
        Start()
        Enter(Window.Serial, "0042", "MSK15U0123")
        Enter(Window.Request, fields)
        DismissMessage()
        Assert.True(Ended())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not proc.HasExited Then proc.Kill()
        proc.WaitForExit()
        Directory.Delete(Dir, True)
    End Sub
End Class
