Imports Gecko
Imports WindowsApplication1

Public Class BrowserTests
    ' The browser as the program's start makes it, shown and waited for the domain and home page.
    ' The Download handlers of earlier tests' forms are dropped, as each program has one Form1.
    Private Function OpenBrowser() As Form1
        ' VB stores a shared event's handlers in a hidden field named after the event plus Event.
        ' Setting that field to Nothing drops them all, so a form from an earlier test cannot
        ' answer this test's downloads.
        GetType(LauncherDialog).GetField("DownloadEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
        ' MainFormOf runs OnCreateMainForm, which builds the form as the program's start does
        ' without entering its message loop.
        Dim form = CType(MainFormOf(New WindowsApplication1.My.MyApplication()), Form1)
        form.Show()
        ' Status text and a local file address mean the home page is up. Navigations are posted,
        ' so WaitFor has to pump messages for them to run.
        Assert.True(WaitFor(Function() form.TextBox2.Text <> "" AndAlso form.GeckoWebBrowser1.Url.IsFile))
        Return form
    End Function

    Private Sub Go(form As Form1, address As String)
        form.GeckoWebBrowser1.Navigate(address)
        ' Navigate only queues the request, so the address can only be compared after pumping.
        Assert.True(WaitFor(Function() form.GeckoWebBrowser1.Url.AbsoluteUri = address))
    End Sub

    <Fact>
    Sub StartOpensHomeForTheDownloadedDomain()
        Using form = OpenBrowser()
            Assert.Equal("Connecté sur t411.test.", form.TextBox2.Text)
            Assert.Equal(Color.Green, form.TextBox2.ForeColor)
            Assert.True(form.GeckoWebBrowser1.Enabled)
            Assert.EndsWith("/home.html#domain=t411.test", form.GeckoWebBrowser1.Url.AbsoluteUri)
            Assert.Equal("/t411", form.TextBox1.Text)
        End Using
    End Sub

    <Fact>
    Sub SiteOnThisMachineIsRejectedAndShowsTheUnblockForm()
        Using answering = AnswerDialogs(Sub(box) box.Close()), form = OpenBrowser()
            ' testip is driven directly with the domain field overwritten, and the AnswerDialogs
            ' timer closes any message box it raises so that the call returns.
            SetField(form, "domainesite411", "www.meltalor.example")
            form.testip()
            Assert.Equal("Connexion rejectée avec www.meltalor.example.", form.TextBox2.Text)
            Assert.Equal(Color.Red, form.TextBox2.ForeColor)
            Dim unblock = Application.OpenForms.OfType(Of Form2)().Single()
            ' The unblock form is waited for until its list has downloaded, then closed before the
            ' test ends.
            Assert.True(WaitFor(Function() Field(unblock, "bloct411") IsNot Nothing AndAlso unblock.TextBox1.Text <> ""))
            unblock.Close()
        End Using
    End Sub

    <Fact>
    Sub AddressBarAndNavigationRules()
        Dim visited As New List(Of String)
        Using form = OpenBrowser()
            ' Each shown address is recorded, so a page that was reached and then left still
            ' appears.
            AddHandler form.GeckoWebBrowser1.Navigated, Sub() visited.Add(form.GeckoWebBrowser1.Url.AbsoluteUri)
            ' Button3 goes forward and Button1 goes back. Pressing Enter in the address bar must
            ' turn forward off, because a typed address ends the forward history.
            form.Button3.Enabled = True
            form.TextBox1.Text = "/t411/forum/"
            CallPrivate(form, "TextBox1_KeyDown", form.TextBox1, New KeyEventArgs(Keys.Enter))
            Assert.False(form.Button3.Enabled)
            Assert.True(WaitFor(Function() form.GeckoWebBrowser1.Url.AbsoluteUri = "https://www.t411.test/forum/"))
            Assert.Equal("/t411/forum/", form.TextBox1.Text)
            Assert.True(form.Button1.Enabled)

            ' A plain http address of the site is moved to https.
            form.GeckoWebBrowser1.Navigate("http://www.t411.test/top/")
            Assert.True(WaitFor(Function() form.GeckoWebBrowser1.Url.AbsoluteUri = "https://www.t411.test/top/"))

            form.GeckoWebBrowser1.Navigate("https://elsewhere.test/")
            ' Another host's page is shown and the browser then returns to the site, so the last
            ' shown address is the previous page and the bar keeps /t411/top/.
            Assert.True(WaitFor(Function() visited.Last() = "https://www.t411.test/top/" AndAlso visited.Contains("https://elsewhere.test/")))
            Assert.Equal("/t411/top/", form.TextBox1.Text)
        End Using
    End Sub

    <Fact>
    Sub BackThenForward()
        Using form = OpenBrowser()
            Dim home = form.GeckoWebBrowser1.Url.AbsoluteUri
            Go(form, "https://www.t411.test/a/")
            form.Button1.PerformClick()
            ' Button states change at the click, before the posted navigation runs, so they are
            ' checked without waiting.
            Assert.True(form.Button3.Enabled)
            Assert.True(WaitFor(Function() form.GeckoWebBrowser1.Url.AbsoluteUri = home))
            form.Button3.PerformClick()
            Assert.False(form.Button3.Enabled)
            Assert.True(WaitFor(Function() form.GeckoWebBrowser1.Url.AbsoluteUri = "https://www.t411.test/a/"))
        End Using
    End Sub

    <Fact>
    Sub FileLinkIsSavedWhereTheDialogSays()
        Dim target = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".txt")
        Dim filters As New List(Of String)
        Using form = OpenBrowser(), answering = AnswerDialogs(Sub(dialog)
                                                      ' The save dialog is reached through the modal
                                                      ' form's private owner field, and its file name box
                                                      ' and save button are driven the same way.
                                                      Dim save = CType(Field(dialog, "owner"), SaveFileDialog)
                                                      filters.Add(save.Filter)
                                                      CType(Field(save, "fileNameComboBox"), ComboBox).Text = target
                                                      CType(Field(save, "openSaveButton"), Button).PerformClick()
                                                  End Sub)
            ' The .txt extension makes the browser raise LauncherDialog.Download instead of
            ' showing the file.
            form.GeckoWebBrowser1.Navigate("https://www.domains.example/t411/t411-Hosts.txt")
            Assert.True(WaitFor(Function() IO.File.Exists(target)))
            Assert.Contains("www.t411.test", IO.File.ReadAllText(target))
            ' The label upper-cases the extension, so .txt gives TXT File (*.txt)|*.txt; a single
            ' entry means only one dialog opened.
            Assert.Equal({"TXT File (*.txt)|*.txt"}, filters)
            Assert.True(form.GeckoWebBrowser1.Url.IsFile)
        End Using
    End Sub

    <Fact>
    Sub SaveDialogFilterFollowsTheLastDotAndCancelSavesNothing()
        Dim filters As New List(Of String)
        Using form = OpenBrowser(), answering = AnswerDialogs(Sub(dialog)
                                                      filters.Add(CType(Field(dialog, "owner"), SaveFileDialog).Filter)
                                                      dialog.Close()
                                                  End Sub)
            ' A cancelled dialog must stop there: its bare file name would make New Uri throw.
            For Each name In {"a.b.torrent", "README"}
                ' The handler is called directly with no sender. Only the text after the last dot
                ' counts, so a.b.torrent gives TORRENT, while README has no dot and gets *.*.
                CallPrivate(form, "LauncherDialog_Download", Nothing, New LauncherDialogEvent(name, "https://www.domains.example/t411/" & name))
            Next
            Assert.Equal({"TORRENT File (*.torrent)|*.torrent", "File (*.*)|*.*"}, filters)
        End Using
    End Sub

    <Fact>
    Sub MenusOpenHomeAboutAndClose()
        Using form = OpenBrowser()
            Go(form, "https://www.t411.test/a/")
            form.MenuItem6.PerformClick()
            Assert.True(WaitFor(Function() form.GeckoWebBrowser1.Url.AbsoluteUri.EndsWith("/home.html#domain=t411.test")))
            form.MenuItem7.PerformClick()
            Assert.Equal("À propos", Application.OpenForms.OfType(Of Form3)().Single().Text)
            Application.OpenForms.OfType(Of Form3)().Single().Close()
            form.MenuItem2.PerformClick()
            Assert.True(form.IsDisposed)
        End Using
    End Sub

    <Fact>
    Sub UnblockMenuStartsTheTool()
        ' A folder name with a space must reach the tool as one argument.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "local data"))
        Using form = OpenBrowser()
            ' The variable is cleared only after the form opens, since its value has been read by
            ' then, and later tests see the default.
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Dim before = Process.GetProcesses().Select(Function(p) p.Id).ToList()
            form.MenuItem5.PerformClick()
            ' /proc/<pid>/cmdline ends each argument with NUL, so this ending matches only if the
            ' tool's name and the whole folder path, space included, are the last two arguments.
            Dim expected = "T411 Unblock.exe" & vbNullChar & IO.Path.Combine(IO.Path.GetTempPath(), "local data") & vbNullChar
            Dim started As Process = Nothing
            Assert.True(WaitFor(Function()
                                    started = Process.GetProcesses().FirstOrDefault(Function(p) Not before.Contains(p.Id) AndAlso IO.File.Exists("/proc/" & p.Id & "/cmdline") AndAlso IO.File.ReadAllText("/proc/" & p.Id & "/cmdline").EndsWith(expected))
                                    Return started IsNot Nothing
                                End Function))
            started.Kill()
        End Using
    End Sub

    <Fact>
    Sub PageClickWindowRequestAndResize()
        Using form = OpenBrowser()
            form.Button3.Enabled = True
            ' A click on the page raises DomClick, which turns the forward button off.
            CallPrivate(form.GeckoWebBrowser1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
            Assert.False(form.Button3.Enabled)

            Dim request As New GeckoCreateWindow2EventArgs()
            CallPrivate(form, "GeckoWebBrowser1_CreateWindow2", form.GeckoWebBrowser1, request)
            Assert.True(request.Cancel)

            form.WindowState = FormWindowState.Normal
            ' Sizes are set in the Normal state. A width of 700 gives a browser 18 narrower at
            ' 682, and a height of 500 puts Label1's top 75 above the form's bottom edge, at 425.
            form.Width = 700
            Assert.Equal(682, form.GeckoWebBrowser1.Width)
            form.Height = 500
            Assert.Equal(425, form.Label1.Top)
        End Using
    End Sub
End Class
