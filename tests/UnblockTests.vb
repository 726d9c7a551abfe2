Imports T411_Hosts

Public Class UnblockTests
    ''' <summary>
    ''' Each test gets a new class instance and so its own random folder, which takes the place of
    ''' the system folder that holds drivers\etc\hosts.
    ''' </summary>
    Private ReadOnly folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())

    ' Form1 with its hosts folder pointed at a temporary one, shown and waited for its downloads.
    Private Function OpenForm(hosts As String) As Form1
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "drivers", "etc"))
        IO.File.WriteAllText(IO.Path.Combine(folder, "drivers", "etc", "hosts"), hosts)
        Dim form As New Form1()
        ' The folder is set before Show, since the form checks the hosts file when it is shown.
        SetField(form, "systeme32", folder)
        form.Show()
        ' The form is ready once the downloaded list is held and the status box has text.
        Assert.True(WaitFor(Function() Field(form, "bloct411") IsNot Nothing AndAlso form.TextBox1.Text <> ""))
        Return form
    End Function

    <Fact>
    Sub StartOpensForm1()
        ' The application's start builds this Form1 as its main form.
        Assert.IsType(Of Form1)(MainFormOf(New T411_Hosts.My.MyApplication()))
    End Sub

    <Fact>
    Sub StartDownloadsTheListAndTheDomain()
        ' Both files come over https: the stub serves no plain http, so a failed download fails here.
        Using answering = AnswerDialogs(Sub(box) box.Close()), form = OpenForm("127.0.0.1 localhost" & vbCrLf)
            Assert.Contains("www.t411.test", CStr(Field(form, "bloct411")))
            Assert.Equal("t411.test", Field(form, "domainesite411"))
            Assert.True(form.Button1.Enabled)
            ' With no backup file yet, restore (Button4) stays off.
            Assert.False(form.Button4.Enabled)
            Assert.Equal(Color.Green, form.TextBox1.ForeColor)
        End Using
    End Sub

    <Fact>
    Sub HostsThatNameT411KeepUnblockOff()
        ' A hosts file that already names the site keeps unblock (Button1) off.
        Using form = OpenForm("127.0.0.2 www.t411.test" & vbCrLf)
            Assert.False(form.Button1.Enabled)
        End Using
    End Sub

    <Fact>
    Sub UnblockThenRestore()
        Dim hosts = IO.Path.Combine(folder, "drivers", "etc", "hosts")
        Using form = OpenForm("127.0.0.1 localhost" & vbCrLf)
            form.Button1.PerformClick()
            Assert.Equal("127.0.0.1 localhost" & vbCrLf, IO.File.ReadAllText(hosts & "_oldt411"))
            Assert.StartsWith("127.0.0.1 localhost" & vbCrLf & "127.0.0.2 t411.test", IO.File.ReadAllText(hosts))
            Assert.True(form.Button4.Enabled)
            Assert.True(form.Label1.Visible)

            ' Restoring puts the backup's content back and deletes the backup, which turns Button4
            ' off again.
            form.Button4.PerformClick()
            Assert.Equal("127.0.0.1 localhost" & vbCrLf, IO.File.ReadAllText(hosts))
            Assert.False(IO.File.Exists(hosts & "_oldt411"))
            Assert.False(form.Button4.Enabled)
            Assert.Contains("Terminé !", form.RichTextBox1.Text)
        End Using
    End Sub

    <Fact>
    Sub TestipTellsBlockedAndUnknownSites()
        Using form = OpenForm("")
            ' A name given as blocked turns the status red. A .invalid name never resolves because
            ' that top-level domain is reserved, so the status box and its label are hidden.
            SetField(form, "domainesite411", "www.meltalor.example")
            form.testip()
            Assert.Equal(Color.Red, form.TextBox1.ForeColor)
            Assert.Contains("bloqué", form.TextBox1.Text)

            SetField(form, "domainesite411", "nowhere.invalid")
            form.testip()
            Assert.False(form.TextBox1.Visible)
            Assert.False(form.Label3.Visible)
        End Using
    End Sub

    <Fact>
    Sub MissingHostsFileIsTold()
        Dim messages As New List(Of String)
        Using answering = AnswerDialogs(Sub(box)
                                ' The message box's text is read from its private msgbox_text
                                ' field.
                                messages.Add(CStr(Field(box, "msgbox_text")))
                                box.Close()
                            End Sub), form As New Form1()
            ' OpenForm is not called, so the folder has no hosts file.
            SetField(form, "systeme32", folder)
            form.Show()
            ' Once at the start, and again when the downloaded list is checked against the file.
            Assert.True(WaitFor(Function() messages.Count = 2))
            Assert.All(messages, Sub(message) Assert.StartsWith("Le fichier hosts n'existe pas dans " & folder, message))
        End Using
    End Sub

    <Fact>
    Sub ButtonsOpenTheHostsFileAndFolderAndMenuCloses()
        Using form = OpenForm("")
            ' Buttons 2 and 3 open the hosts file and its folder outside the form; they only need
            ' to not throw before MenuItem1 closes the form.
            form.Button2.PerformClick()
            form.Button3.PerformClick()
            form.MenuItem1.PerformClick()
            Assert.True(form.IsDisposed)
        End Using
    End Sub
End Class
