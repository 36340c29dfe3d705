' What mainForm does, tested with the portal stand-in on a free port of 127.0.0.1 as the proxy and the
' browser engine stand-in selected, as stubs/start joins them.
Public Class PortalFixture
    Implements IDisposable

    ''' <summary>
    ''' Request lines printed by the portal process, one per request it answers. They are added from
    ''' the output-reading thread and read and cleared from the test thread, so every access locks
    ''' the list itself.
    ''' </summary>
    Public ReadOnly Received As New List(Of String)
    Public ReadOnly Proxy As WebProxy
    Private ReadOnly portal As Process

    Public Sub New()
        ' Binding port 0 lets the system pick an unused port. The port number is then read and the
        ' listener released, so the portal process can bind that port itself.
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        ' The port is the only argument, which Portal's Main reads as args(0). Redirecting
        ' standard output is what lets the handler below collect the request lines the portal
        ' writes.
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(Path.GetDirectoryName(GetType(PortalFixture).Assembly.Location), "portal.exe") & """ " & port) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        portal = Process.Start(start)
        AddHandler portal.OutputDataReceived, Sub(sender, e)
                                                  SyncLock Received
                                                      ' e.Data is Nothing once the output stream ends, and
                                                      ' that call is skipped.
                                                      If e.Data IsNot Nothing Then Received.Add(e.Data)
                                                  End SyncLock
                                              End Sub
        ' The handler is attached before asynchronous reading starts, so no early line is lost.
        portal.BeginOutputReadLine()
        ' This polls every 100 ms until the portal accepts a connection. Once the 20 s deadline
        ' passes, the When filter fails, the SocketException escapes and the fixture cannot be
        ' built.
        Dim until As Date = Now.AddSeconds(20)
        Do
            Try
                Using probe As New TcpClient("127.0.0.1", port)
                End Using
                Exit Do
            Catch ex As SocketException When Now < until
                Threading.Thread.Sleep(100)
            End Try
        Loop
        Proxy = New WebProxy("http://127.0.0.1:" & port)
        ' Mono loads the engine named mono-webkit by its short name, so it is loaded here first.
        GetType(Mono.WebKit.WebBrowser).Assembly.GetName()
        Environment.SetEnvironmentVariable("MONO_BROWSER_ENGINE", "webkit")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Portal's Main loops forever, so killing the process is the only way it ends.
        portal.Kill()
    End Sub
End Class

''' <summary>
''' xUnit builds one PortalFixture for all tests in this class, so the portal and Received are
''' shared. Each test gets a fresh instance, whose Dispose runs after that test.
''' </summary>
Public Class MainFormTests
    Implements IClassFixture(Of PortalFixture), IDisposable

    Private ReadOnly fixture As PortalFixture
    Private ReadOnly forms As New List(Of Form)

    Public Sub New(ByVal fixture As PortalFixture)
        Me.fixture = fixture
        ' The history is cleared before and after each test, so inputs saved by one test never
        ' show up in another.
        ClearHistory()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each form As Form In forms
            form.Dispose()
        Next
        ClearHistory()
    End Sub

    Private Shared Sub ClearHistory()
        Try
            ' DeleteSetting raises ArgumentException when there is nothing to delete. Swallowing
            ' it makes an already empty history count as cleared.
            DeleteSetting("frag.co.uk tools")
        Catch ex As ArgumentException
        End Try
    End Sub

    Private Function ShowForm(Optional ByVal proxy As IWebProxy = Nothing) As mainForm
        ' The default proxy is replaced before the form is built, and If falls back to the portal
        ' when no proxy is given.
        WebRequest.DefaultWebProxy = If(proxy, fixture.Proxy)
        Dim form As New mainForm()
        forms.Add(form)
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' This runs the condition at least once and gives up after 5 s. DoEvents pumps the message
    ''' loop between checks, so the form's and browser's event handlers run on this thread while
    ''' waiting.
    ''' </summary>
    Private Shared Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim until As Date = Now.AddSeconds(5)
        Do
            If condition() Then Return True
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop While Now < until
        Return False
    End Function

    ' Waits for a request line that holds text, then forgets every line received so far.
    Private Function Requested(ByVal text As String) As Boolean
        Return WaitFor(Function()
                           SyncLock fixture.Received
                               ' Checking and clearing happen under one lock, so no line can
                               ' arrive between them and be lost. Because everything is cleared, a
                               ' later call only passes on a new request.
                               If Not fixture.Received.Exists(Function(line) line.Contains(text)) Then Return False
                               fixture.Received.Clear()
                               Return True
                           End SyncLock
                       End Function)
    End Function

    Private Shared Function Names(ByVal form As mainForm) As String()
        ' Each tab becomes "Name=Text", the same shape as the entries of the portal's tool list.
        Return form.TabControl1.TabPages.Cast(Of TabPage).Select(Function(tab) tab.Name & "=" & tab.Text).ToArray()
    End Function

    Private Shared Sub Go(ByVal form As mainForm, ByVal input As String)
        form.tURL.Text = input
        form.Button1.PerformClick()
    End Sub

    <Fact>
    Public Sub StartShowsOneTabPerToolAndLoadsTheFirst()
        Dim form As mainForm = ShowForm()
        ' The portal's list "dns=DNS Lookup,url=URL Parts" should give exactly these two tabs, in
        ' its order.
        Assert.Equal({"dns=DNS Lookup", "url=URL Parts"}, Names(form))
        Assert.Equal("v" & Application.ProductVersion, form.ToolStripStatusLabelVersion.Text)
        Assert.True(Requested("/tools/dns/?html"))
    End Sub

    <Fact>
    Public Sub StartSkipsEntriesWithoutExactlyOneEquals()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim serve As New Threading.Thread(Sub()
                                              Try
                                                  Do
                                                      Using client As TcpClient = listener.AcceptTcpClient()
                                                          Dim reader As New StreamReader(client.GetStream())
                                                          ' Comparing Nothing with "" is True in Visual Basic,
                                                          ' so this header-skipping loop also stops when the
                                                          ' stream ends.
                                                          Do While reader.ReadLine() <> ""
                                                          Loop
                                                          ' Only "a=A" and " d = Dee " have exactly one equals
                                                          ' sign. The second is expected trimmed to "d=Dee",
                                                          ' while "b", "c=C=D" and "e=E=" should be dropped.
                                                          Dim list As String = "a=A,b,c=C=D, d = Dee ,e=E="
                                                          Dim answer As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Length: " & list.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & list)
                                                          client.GetStream().Write(answer, 0, answer.Length)
                                                      End Using
                                                  Loop
                                              Catch ex As Exception
                                              End Try
                                          End Sub) With {.IsBackground = True}
        serve.Start()
        Dim form As mainForm = ShowForm(New WebProxy("http://127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port))
        listener.Stop()
        ' This assertion follows without any waiting, so the tabs are expected to exist as soon as
        ' ShowForm returns.
        Assert.Equal({"a=A", "d=Dee"}, Names(form))
    End Sub

    <Fact>
    Public Sub GoAndEnterLoadTheToolForTheInputAndKeepItOnce()
        Dim form As mainForm = ShowForm()
        Go(form, "a b")
        ' The space in the input arrives escaped as %20.
        Assert.True(Requested("/tools/dns/a%20b?html&"))
        Assert.Equal("Ready", form.ToolStripStatusLabel1.Text)
        Assert.True(form.WebBrowser1.Visible)
        Assert.False(form.pLoading.Visible)
        ' Invoking the protected ProcessDialogKey by reflection acts like pressing Enter in the
        ' form.
        GetType(Form).GetMethod("ProcessDialogKey", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {Keys.Enter})
        ' The earlier match cleared Received, so this second match proves Enter sent its own
        ' request.
        Assert.True(Requested("/tools/dns/a%20b?html&"))
        Go(form, "")
        Assert.True(Requested("/tools/dns/?html&"))
        ' Go, Enter and an empty Go leave only one entry: "a b" is not repeated and the empty
        ' input is not kept.
        Assert.Equal({"a b"}, form.tURL.Items.Cast(Of String).ToArray())
    End Sub

    <Fact>
    Public Sub SelectingAnotherTabRunsItsToolOnTheSameInput()
        Dim form As mainForm = ShowForm()
        form.tURL.Text = "example.com"
        ' Only the tab changes here, with no Go, so the request must come from the tab switch
        ' using the text already in tURL.
        form.TabControl1.SelectedIndex = 1
        Assert.True(Requested("/tools/url/example.com?html&"))
    End Sub

    <Fact>
    Public Sub PickingAnEarlierInputLoadsIt()
        Dim form As mainForm = ShowForm()
        Go(form, "first.example")
        Go(form, "second.example")
        Assert.True(Requested("/tools/dns/second.example?html&"))
        ' Changing the selected item alone has to start the load; nothing is clicked.
        form.tURL.SelectedIndex = form.tURL.Items.IndexOf("first.example")
        Assert.True(Requested("/tools/dns/first.example?html&"))
    End Sub

    <Fact>
    Public Sub ClosingSavesTheHistoryForTheNextStart()
        ' A full history: 30 entries, as many as a start reads back.
        For i As Integer = 0 To 29
            SaveSetting("frag.co.uk tools", "MruList", "URL" & i, "old" & i & ".example")
        Next
        Dim first As mainForm = ShowForm()
        Go(first, "kept.example")
        first.Close()
        ' Even with all 30 read-back slots already full, the input entered before closing must be
        ' offered at the next start.
        Assert.Contains("kept.example", ShowForm().tURL.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub ProgressIsScaledToTheBarAndHiddenWhenDone()
        Dim form As mainForm = ShowForm()
        Dim bar As ToolStripProgressBar = form.ToolStripProgressBar1
        Dim raise As MethodInfo = GetType(WebBrowser).GetMethod("OnProgressChanged", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' 30 of 120 is a quarter, and the bar is expected at 25.
        raise.Invoke(form.WebBrowser1, {New WebBrowserProgressChangedEventArgs(30, 120)})
        Assert.Equal(25, bar.Value)
        Assert.True(bar.Visible)
        ' Progress past the total, 150 of 120, is expected to stop at the bar's maximum.
        raise.Invoke(form.WebBrowser1, {New WebBrowserProgressChangedEventArgs(150, 120)})
        Assert.Equal(bar.Maximum, bar.Value)
        ' Zero progress means loading is over, so the bar is expected reset to 0 and hidden.
        raise.Invoke(form.WebBrowser1, {New WebBrowserProgressChangedEventArgs(0, 120)})
        Assert.Equal(0, bar.Value)
        Assert.False(bar.Visible)
    End Sub

    ' Whether the window is on the screen, as X shows it: Mono's Visible stays False when the
    ' form's SizeChanged handler runs again while the tray click shows it.
    Private Shared Function OnScreen(ByVal form As Form) As Boolean
        ' xdotool searches only visible windows whose name matches the form's title exactly,
        ' anchored by ^ and $. It exits with 0 only when such a window is found.
        Dim search As Process = Process.Start("xdotool", "search --onlyvisible --name ""^" & form.Text & "$""")
        search.WaitForExit()
        Return search.ExitCode = 0
    End Function

    <Fact>
    Public Sub MinimisingHidesToTheTrayAndItsClickShowsTheForm()
        Dim form As mainForm = ShowForm()
        form.WindowState = FormWindowState.Minimized
        Assert.True(WaitFor(Function() Not form.Visible AndAlso Not OnScreen(form)))
        ' OnClick is protected, so the tray icon click is raised by reflection.
        GetType(NotifyIcon).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.NotifyIcon1, {EventArgs.Empty})
        Assert.True(WaitFor(Function() OnScreen(form) AndAlso form.WindowState = FormWindowState.Normal))
    End Sub
End Class
