''' <summary>
''' Hosts a set of remote web tools in a tabbed window. At load, the tab list is downloaded from the
''' tools site. Each time the tab, the address box selection or the button changes, `loadTab` builds
''' a request URL for the selected tab and shows the returned page in one shared `WebBrowser`, which
''' is moved onto the current tab. The browser's visibility acts as shared state: it is hidden while
''' a page loads and shown once the document completes, and the `Navigating` handler uses it to tell
''' the tool's own load apart from link clicks. The address history is read from user settings after
''' the tabs are built and written back when the form closes.
''' </summary>
Public Class mainForm

#Region "Form"

    ''' <summary>
    ''' Shows the loading panel and hides the browser before navigating, so the `Navigating` handler
    ''' lets this request through instead of cancelling it.
    ''' </summary>
    Private Sub loadTab()
        If TabControl1.SelectedIndex > -1 Then
            If tURL.Text.Length > 0 And Not tURL.Items.Contains(tURL.Text) Then
                tURL.Items.Add(tURL.Text)
            End If

            TabControl1.SelectedTab.BackColor = Color.White
            pLoading.Parent = TabControl1.SelectedTab
            pLoading.Visible = True
            WebBrowser1.Visible = False

            ' The timestamp joins hour, minute and second without padding, so 9:05:07 gives "957"
            ' and different times can produce the same value.
            Dim htUri As New Uri("http://www.tools-portal.example/tools/" + TabControl1.SelectedTab.Name + "/" + Uri.EscapeUriString(tURL.Text) + "?html&nocache&nodirectlink&ts=" + TimeOfDay.Hour.ToString() + TimeOfDay.Minute.ToString() + TimeOfDay.Second.ToString() + "&source=dotnet&version=" + System.Windows.Forms.Application.ProductVersion)

            WebBrowser1.Navigate(htUri)
            WebBrowser1.Parent = TabControl1.SelectedTab
        End If

    End Sub

    Private Sub mainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'save url history
        SaveMruList()
    End Sub

    Private Sub mainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim initClient As New System.Net.WebClient
            ' The list is expected as comma-separated "name=label" pairs, and each name becomes
            ' the key used in the tool URL.
            Dim tabs As String = initClient.DownloadString("http://www.tools-portal.example/tools/tabslist")
            Dim tabEntries As String() = Split(tabs, ",")
            With Me.TabControl1
                .TabPages.Clear()
                For Each tabEntry As String In tabEntries
                    Dim nameAndLabel As String() = Split(tabEntry, "=")
                    ' Entries without exactly one "=" are skipped, so "a=b=c" or an empty trailing
                    ' entry adds no tab.
                    If nameAndLabel.Length = 2 Then
                        .TabPages.Add(nameAndLabel(0).Trim, nameAndLabel(1).Trim)
                    End If
                Next
            End With
            ToolStripStatusLabelVersion.Text = "v" + System.Windows.Forms.Application.ProductVersion
            loadTab()
            tURL.Select()
            LoadMruList()
        Catch
            ' Any failure while downloading or building the tabs ends the application, because no
            ' tool can work offline.
            MsgBox("Failed to connect to tools-portal.example/tools" + vbNewLine + vbNewLine + "Internet connection is required for this application since all tasks are performed on remote servers.", MsgBoxStyle.Critical)
            End
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call loadTab()
    End Sub
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Call loadTab()
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        WebBrowser1.Visible = True
        pLoading.Visible = False
        ToolStripStatusLabel1.Text = "Ready"
    End Sub

    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        ' A visible browser means a tool page has finished loading, so any further navigation is
        ' cancelled. An absolute http or https link from the active element is opened in the
        ' system's default browser instead.
        If WebBrowser1.Visible = True Then
            Dim t As HtmlElement = WebBrowser1.Document.ActiveElement
            Dim surl As String = t.GetAttribute("href")
            Dim linkUri As Uri = Nothing
            If Uri.TryCreate(surl, UriKind.Absolute, linkUri) AndAlso (linkUri.Scheme = Uri.UriSchemeHttp OrElse linkUri.Scheme = Uri.UriSchemeHttps) Then
                System.Diagnostics.Process.Start(linkUri.AbsoluteUri)
            End If
            e.Cancel = True
        Else
            ToolStripStatusLabel1.Text = "Loading..."
        End If
    End Sub

    Private Sub WebBrowser1_ProgressChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserProgressChangedEventArgs) Handles WebBrowser1.ProgressChanged
        ToolStripProgressBar1.Visible = True
        Dim progress As Integer = CInt(e.CurrentProgress)
        Dim totalProgress As Integer = CInt(e.MaximumProgress)

        ' Scales the reported progress to the bar's range. For example, 50 of 200 with a maximum
        ' of 100 gives floor(25) = 25, and `Math.Min` caps any overshoot.
        If progress > 0 Then
            ToolStripProgressBar1.Value = Math.Min(ToolStripProgressBar1.Maximum, Convert.ToInt32(Math.Floor(ToolStripProgressBar1.Maximum * (progress / totalProgress))))
        Else
            ToolStripProgressBar1.Value = 0
            ToolStripProgressBar1.Visible = False
        End If
    End Sub

    Private Sub ToolStripStatusLabel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabel2.Click
        System.Diagnostics.Process.Start("http://www.tools-portal.example/")
    End Sub

    Private Sub mainForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Minimizing hides the window, which can then be restored only through the notify icon's
        ' click handler.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Minimized
            Me.Visible = False
        End If
    End Sub

    Private Sub NotifyIcon1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon1.Click
        Me.Visible = True
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private m_ApplicationName As String = "frag.co.uk tools"

    Private Sub LoadMruList()

        ' Fetch 30 list entries from the registry.
        Dim entry As String
        Dim idx As Integer
        For idx = 0 To 29
            ' Insert a new entry into the Most-Recently-Used (MRU) list.
            entry = GetSetting(m_ApplicationName, "MruList", "URL" & idx, "")
            ' Empty slots are skipped, and the entries are appended after anything already in the
            ' list, such as the current text added by `loadTab`.
            If entry.Length > 0 Then tURL.Items.Add(entry)
        Next
    End Sub

    Private Sub SaveMruList()
        ' Check that there is something to save before wiping out the registry key.
        If GetSetting(m_ApplicationName, "MruList", "URL1", "").Length > 0 Then
            DeleteSetting(m_ApplicationName, "MruList")
        End If

        Dim i As Integer
        ' LoadMruList reads only URL0 to URL29, so only the last 30 entries, the most recent, are saved.
        Dim first As Integer = Math.Max(0, tURL.Items.Count - 30)
        For i = first To tURL.Items.Count - 1
            SaveSetting(m_ApplicationName, "MruList", "URL" & (i - first), tURL.Items(i).ToString())
        Next
    End Sub

    ''' <summary>
    ''' Choosing a history entry reloads the current tool with that address.
    ''' </summary>
    Private Sub tURL_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tURL.SelectedIndexChanged
        Call loadTab()
    End Sub

#End Region

End Class
