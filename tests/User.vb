' Runs the program's main window in this test process the way its users meet it: behind a stub
' server reached through http_proxy, with the stand-in system browser on PATH, and a user who
' answers each message box and file dialog. The test command gives the process a fresh HOME,
' so the trial count that the tests see is their own.
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module User

    Friend ReadOnly Site As String = Path.Combine(Path.GetTempPath(), "part-tests-" & Process.GetCurrentProcess().Id)
    Friend ReadOnly BrowserLog As String = Path.Combine(Site, "opened-urls.txt")
    ''' <summary>What the user answers, in turn: "OK", "Cancel", or a file or folder for a file dialog.</summary>
    Friend ReadOnly Replies As New Queue(Of String)
    ''' <summary>The text of every message box shown.</summary>
    Friend ReadOnly Messages As New List(Of String)
    Private server As Process

    ''' <summary>Starts the stub server on a copy of its site, once.</summary>
    Private Sub StartServer()
        If server IsNot Nothing Then Return
        Dim here = AppDomain.CurrentDomain.BaseDirectory
        Dim served = Path.Combine(here, "site")
        For Each file In Directory.GetFiles(served, "*", SearchOption.AllDirectories)
            Dim copy = Path.Combine(Site, file.Substring(served.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(copy))
            IO.File.Copy(file, copy, True)
        Next
        Dim port = 20000 + Process.GetCurrentProcess().Id Mod 20000
        server = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(here, "stubserver.exe") & """ " & port & " """ & Site & """") With {.UseShellExecute = False})
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() server.Kill()
        Threading.Thread.Sleep(1500)
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port)
        Environment.SetEnvironmentVariable("BROWSER_LOG", BrowserLog)
        Environment.SetEnvironmentVariable("MONO_BROWSER_ENGINE", "webkit")
        Dim stubBin = Path.GetFullPath(Path.Combine(here, "../../../../stubs/browser"))
        Environment.SetEnvironmentVariable("PATH", stubBin & ":" & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    ''' <summary>Opens the main window as the program does; Load's boxes get the queued answers.</summary>
    Friend Function Start(ParamArray replies As String()) As frmmain
        StartServer()
        Messages.Clear()
        For Each reply In replies
            User.Replies.Enqueue(reply)
        Next
        Dim form As New frmmain()
        Dim timer As New Timer() With {.Interval = 100}
        AddHandler timer.Tick, AddressOf AnswerBoxes
        AddHandler form.Disposed, Sub() timer.Dispose()
        timer.Start()
        form.Show()
        Return form
    End Function

    ''' <summary>Clicks a button, then lets the window handle what the click queued.</summary>
    Friend Sub Click(ByVal button As Button, ParamArray replies As String())
        For Each reply In replies
            User.Replies.Enqueue(reply)
        Next
        button.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Adds a row: code, name, colour, price, size, quantity.</summary>
    Friend Sub AddRow(ByVal form As frmmain, ParamArray cells As String())
        Dim item = form.LVcontent.Items.Add(CStr(form.LVcontent.Items.Count + 1))
        item.SubItems.AddRange(cells)
    End Sub

    ''' <summary>Lets the window work until done holds, for ten seconds at most.</summary>
    Friend Sub WaitUntil(ByVal done As Func(Of Boolean))
        Dim clock = Stopwatch.StartNew()
        Do Until done() OrElse clock.ElapsedMilliseconds > 10000
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(done())
    End Sub

    ''' <summary>Waits for the embedded browser to finish loading a page whose address contains part.</summary>
    Friend Sub WaitForPage(ByVal form As frmmain, ByVal part As String)
        WaitUntil(Function() form.WebBrowser1.Document IsNot Nothing AndAlso form.WebBrowser1.Url.AbsoluteUri.Contains(part))
    End Sub

    Friend Function Rows(ByVal form As frmmain) As String()
        Return form.LVcontent.Items.Cast(Of ListViewItem).Select(
            Function(item) String.Join(",", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Skip(1).Select(Function(cell) cell.Text))).ToArray()
    End Function

    Private Sub AnswerBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso f.Visible).ToArray()
            Dim answer = If(Replies.Count > 0, Replies.Dequeue(), Nothing)
            If box.GetType().Name = "MessageBoxForm" Then
                answer = If(answer, "OK")
                Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            ElseIf answer Is Nothing OrElse answer = "Cancel" Then
                answer = "Cancel"
            Else
                Dim name = Controls(box).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                ' A folder keeps the file name that the program suggests.
                name.Text = If(Directory.Exists(answer), Path.Combine(answer, name.Text), answer)
                answer = "Save|Open"
            End If
            Controls(box).OfType(Of Button).First(Function(b) answer.Split("|"c).Contains(b.Text.Replace("&", ""))).PerformClick()
        Next
    End Sub

    Private Iterator Function Controls(ByVal parent As Control) As IEnumerable(Of Control)
        For Each child As Control In parent.Controls
            Yield child
            For Each grandchild In Controls(child)
                Yield grandchild
            Next
        Next
    End Function
End Module
