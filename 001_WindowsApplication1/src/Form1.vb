Imports Gecko
Imports System.Net
Imports System.IO.Path

Public Class Form1
    Dim insertline As String = Nothing
    Dim bloct411 As String = Nothing
    Dim domainesite411 As String = "t411.ch"
    ''' <summary>
    ''' Last URL that passed the host checks in the Navigated handler. Navigation to any other host
    ''' is sent back to this value.
    ''' </summary>
    Dim urlencours As String = Nothing
    ''' <summary>
    ''' Set to True only by the download progress handlers. The completion handler treats False as a
    ''' failed domain download.
    ''' </summary>
    Dim dl As Boolean = False
    ''' <summary>
    ''' WithEvents is what lets dpc's Handles clause attach. Form1_Shown also adds
    ''' client_ProgressChanged by AddHandler, so each progress event runs both handlers.
    ''' </summary>
    Private WithEvents httpclient As System.Net.WebClient

    ''' <summary>
    ''' Local application data folder, passed quoted to the external process in MenuItem5_Click_1.
    ''' </summary>
    Dim app As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)

    Dim url As String = Nothing

    ''' <summary>
    ''' URL saved by Button1 just before going back, so Button3 can return to it. Only one step
    ''' forward is kept.
    ''' </summary>
    Dim url_avance As String = Nothing
    ' fonction qui appele une autre action quand on click sur entré
    Private Sub TextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            GeckoWebBrowser1.Navigate(TextBox1.Text.Replace("/t411/", "https://www." + domainesite411 + "/"))


            TextBox1.Text = GeckoWebBrowser1.Url.AbsoluteUri.Replace("https://www." + domainesite411 + "/", "/t411/")
        End If
        ' Typing a new address drops the single saved forward step.
        If Button3.Enabled = True Then
            Button3.Enabled = False
        End If
    End Sub

    Private Sub GeckoWebBrowser1_CanGoBackChanged(sender As Object, e As System.EventArgs) Handles GeckoWebBrowser1.CanGoBackChanged
        TextBox1.Text = GeckoWebBrowser1.Url.AbsoluteUri.Replace("https://www." + domainesite411 + "/", "/t411/")
    End Sub


    Private Sub GeckoWebBrowser1_CreateWindow2(sender As Object, e As Gecko.GeckoCreateWindow2EventArgs) Handles GeckoWebBrowser1.CreateWindow2
        ' Cancels every request for a new window, so links that would open popups or tabs stay
        ' unopened and browsing stays in this one control.
        e.Cancel = True
    End Sub


    ' fonction apres que la page est completement chargé
    Private Sub GeckoWebBrowser1_DocumentCompleted(sender As Object, e As Gecko.Events.GeckoDocumentCompletedEventArgs) Handles GeckoWebBrowser1.DocumentCompleted
        ' A local file: page (the home page) is shown as "/t411", and a site page in its short
        ' form. The label is cleared below in every case, so only the text box keeps the branch's
        ' value.
        If GeckoWebBrowser1.Url.AbsoluteUri.StartsWith("file:///") Then
            Label1.Text = "/t411"
            TextBox1.Text = "/t411"
        ElseIf GeckoWebBrowser1.Url.AbsoluteUri.StartsWith("https://www." + domainesite411) Then
            Label1.Text = GeckoWebBrowser1.Url.AbsoluteUri
            TextBox1.Text = GeckoWebBrowser1.Url.AbsoluteUri.Replace("https://www." + domainesite411 + "/", "/t411/")
        End If
        Label1.Text = ""

        For i = 0 To DirectCast(GeckoWebBrowser1.Document, GeckoDomDocument).GetElementsByTagName("a").Length - 1
        Next

        GeckoWebBrowser1.Focus()
    End Sub

    'evenement quand on click sur un fichier    
    Private Sub LauncherDialog_Download(sender As Object, e As LauncherDialogEvent)
        ' Cancels Gecko's own launcher handling and replaces it with a save dialog plus a
        ' download-manager entry.
        e.Cancel()

        Dim destUri As nsIURI
        Dim dm As nsIDownloadManager
        Dim dl As nsIDownload
        Dim filter As String
        Dim ff As nsILocalFile = Xpcom.CreateInstance(Of nsILocalFile)("@mozilla.org/file/local;1")
        Dim wp As nsIWebBrowserPersist
        Dim savefile As SaveFileDialog
        Dim sourceUri As nsIURI
        Dim ext As Object
        Dim displayName As nsAStringBase
        Dim savePath = Application.StartupPath + "\data"
        ext = Nothing
        filter = ""
        savefile = New SaveFileDialog
        Dim watcher As Object = Xpcom.GetService(Of nsIWindowWatcher)("@mozilla.org/embedcomp/window-watcher;1")
        Using str As New nsAString(savePath)
            ff.InitWithPath(str)
        End Using

        ' The filter uses the part after the last dot. For example, "a.b.torrent" splits into
        ' {"a","b","torrent"} and gives "TORRENT File (*.torrent)|*.torrent". A name with no dot
        ' gets the all-files filter.
        If e.Filename.Contains(".") Then
            ext = Split(e.Filename, ".")
            filter = ext(ext.Length - 1).ToUpper & " File (*." & ext(ext.Length - 1) & ")|*." & ext(ext.Length - 1)
        Else
            filter = "File (*.*)|*.*"
        End If

        ' Use the Save File Dialog to select a file name and path
        savefile.Filter = filter
        savefile.Title = "Save File:"
        savefile.FileName = e.Filename

        ' Or evaluates both sides. The download stops here if the dialog was cancelled or returned
        ' no file name.
        If savefile.ShowDialog() <> Windows.Forms.DialogResult.OK Or String.IsNullOrEmpty(savefile.FileName) Then
            Exit Sub
        End If

        sourceUri = Gecko.IOService.CreateNsIUri(New Uri(e.Url).AbsoluteUri)
        destUri = Gecko.IOService.CreateNsIUri(New Uri(savefile.FileName).AbsoluteUri)
        displayName = New nsAString(IO.Path.GetFileName(savefile.FileName))
        wp = Xpcom.CreateInstance(Of nsIWebBrowserPersist)("@mozilla.org/embedding/browser/nsWebBrowserPersist;1")
        dm = Xpcom.CreateInstance(Of nsIDownloadManager)("@mozilla.org/download-manager;1")
        ' Registers the transfer with the download manager. If no download object comes back,
        ' nothing is saved.
        dl = dm.AddDownload(0, sourceUri, destUri, displayName, e.Mime, 0, Nothing, wp, False)

        ' Save URI to file
        If dl IsNot Nothing Then
            wp.SetPersistFlagsAttribute(&H4000 Or &H20 Or &H2)
            ' The download object listens to the persist object, so the manager sees the progress
            ' of the save started below.
            wp.SetProgressListenerAttribute(dl)
            wp.SaveURI(sourceUri, Nothing, Nothing, Nothing, Nothing, CType(destUri, nsISupports), Nothing)
        End If
    End Sub


    ' Construction de Form1
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Hooked here rather than by Handles because LauncherDialog.Download is attached through
        ' AddHandler at load time.
        AddHandler LauncherDialog.Download, AddressOf LauncherDialog_Download
        ' Back and forward stay off until a site page is reached. The browser stays disabled until
        ' testip enables it after the domain check.
        Button1.Enabled = False
        Button3.Enabled = False
        ' Same offsets as Form1_Resize, so the first layout matches later resizes.
        GeckoWebBrowser1.Width = Me.Width - 18
        GeckoWebBrowser1.Height = Me.Height - 120
        Label1.Top = Me.Height - 75
        Label1.Text = "Chargement de t411"
        GeckoWebBrowser1.Enabled = False

    End Sub


    Private Sub TextBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Form1_QueryContinueDrag(sender As Object, e As System.Windows.Forms.QueryContinueDragEventArgs) Handles Me.QueryContinueDrag

    End Sub

    Private Sub Form1_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        GeckoWebBrowser1.Width = Me.Width - 18
        GeckoWebBrowser1.Height = Me.Height - 120
        Label1.Top = Me.Height - 75
    End Sub

    ' Gecko naviguer avec geckobrowser1 quand on commence a naviguer ....
    Private Sub GeckoWebBrowser1_Navigated(sender As Object, e As GeckoNavigatedEventArgs) Handles GeckoWebBrowser1.Navigated
        If GeckoWebBrowser1.Url.ToString().Contains(".exedddd") Then
            Using myClient As New WebClient()

                Dim myFile = myClient.DownloadData(GeckoWebBrowser1.Url.ToString())
                System.IO.File.WriteAllBytes(Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "TEST.pdf"), myFile)
            End Using
        End If

        ' Navigated keeps browsing on the local home page or the configured host. Every accepted
        ' URL is stored in urlencours.
        If GeckoWebBrowser1.Url.AbsoluteUri.StartsWith("file:///") Then
            Label1.Text = "/t411"
            TextBox1.Text = "/t411"
            urlencours = GeckoWebBrowser1.Url.AbsoluteUri

        ElseIf GeckoWebBrowser1.Url.AbsoluteUri.StartsWith("http://www." + domainesite411) Then
            url = GeckoWebBrowser1.Url.AbsoluteUri
            url = url.Replace("http:", "https:")

            GeckoWebBrowser1.Navigate(url)
            TextBox1.Text = url
            urlencours = url

        ElseIf GeckoWebBrowser1.Url.AbsoluteUri.StartsWith("https://www." + domainesite411) Then
            url = GeckoWebBrowser1.Url.AbsoluteUri
            Label1.Text = GeckoWebBrowser1.Url.AbsoluteUri
            TextBox1.Text = url.Replace("https://www." + domainesite411 + "/", "/t411/")
            ' Back is enabled only once a page on the host has loaded.
            Button1.Enabled = True
            urlencours = GeckoWebBrowser1.Url.AbsoluteUri
        Else
            ' Any other host is left at once: the browser reloads the last accepted URL and steps
            ' back.
            GeckoWebBrowser1.Navigate(urlencours)
            GeckoWebBrowser1.GoBack()


            TextBox1.Text = GeckoWebBrowser1.Url.AbsoluteUri.Replace("https://www." + domainesite411 + "/", "/t411/")
            urlencours = GeckoWebBrowser1.Url.AbsoluteUri
        End If

    End Sub

    ' quand on click sur fermer
    Private Sub MenuItem2_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem2.Click
        Me.Close()
    End Sub

    ' quand on click sur retour arriere
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Stores the current page before going back, which is what makes Button3 usable.
        url_avance = GeckoWebBrowser1.Url.AbsoluteUri
        GeckoWebBrowser1.GoBack()

        Button3.Enabled = True
    End Sub

    Private Sub MenuItem5_Click(sender As System.Object, e As System.EventArgs)


    End Sub

    'gerer les miseajours
    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Fetches the current domain asynchronously into the temp folder. Progress events set dl,
        ' and completion reads the file.
        httpclient = New WebClient
        AddHandler httpclient.DownloadProgressChanged, AddressOf client_ProgressChanged
        AddHandler httpclient.DownloadFileCompleted, AddressOf domaine_DownloadCompleted

        httpclient.DownloadFileAsync(New Uri("https://www.domains.example/t411/t411-Domaine.txt"), My.Computer.FileSystem.SpecialDirectories.Temp + "\t411-domaine.txt")
    End Sub

    Private Sub domaine_DownloadCompleted(sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        ' dl is set only by progress events. If none came, or the download ended in an error, it is
        ' taken as failed and the domain stays at its default.
        If dl AndAlso e.Error Is Nothing Then

            Try
                If (System.IO.File.Exists(My.Computer.FileSystem.SpecialDirectories.Temp + "\t411-domaine.txt")) Then

                    ' The whole file text, as read, becomes the domain used in every URL built
                    ' afterwards.
                    domainesite411 = System.IO.File.ReadAllText(My.Computer.FileSystem.SpecialDirectories.Temp + "\t411-domaine.txt")

                    Dim browserDir = System.IO.Directory.GetCurrentDirectory()
                    GeckoWebBrowser1.Navigate(String.Format("file:///{0}/home.html#domain=" + domainesite411, browserDir))

                    ' Runs only after the domain is loaded, so the DNS check uses the new value.
                    Call testip()
                Else
                    MsgBox("Impossible de récupérer le fichier" + My.Computer.FileSystem.SpecialDirectories.Temp + "\t411-domaine.txt")
                End If
            Catch ex As Exception
                MsgBox("Impossible de récupérer le fichier" + My.Computer.FileSystem.SpecialDirectories.Temp + "\t411-domaine.txt")
            End Try
        Else
            MsgBox("Impossible de se connecter ou problème d'internet.")
        End If
    End Sub

    Private Sub client_ProgressChanged(sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        dl = True
    End Sub

    Private Sub dpc(sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles httpclient.DownloadProgressChanged
        dl = True
    End Sub
    ' tester si t411 marche ....
    Public Sub testip()
        ' Resolves the domain and reads only the first returned address. A loopback answer counts
        ' as a rejected connection and opens Form2. Any exception, such as a failed lookup or an
        ' empty address list, is swallowed and leaves TextBox2 unchanged.
        Dim result As String
        Dim hostName As String = domainesite411
        result = ""

        ' The browser is enabled before the lookup, so it stays usable even when the check throws.
        GeckoWebBrowser1.Enabled = True
        Try
            If TextBox1.Text.Contains("http://") Then


                Dim entry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(hostName.Replace("http://", String.Empty))
                result = entry.AddressList(0).ToString()

            Else

                Dim entry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(hostName)
                result = entry.AddressList(0).ToString()

            End If
            If result = "127.0.0.1" Then

                TextBox2.Text = "Connexion rejectée avec " + domainesite411 + "."
                TextBox2.ForeColor = System.Drawing.Color.Red
                Form2.Show()


            ElseIf result = "localhost" Then

                TextBox2.Text = "Connexion rejetée avec " + domainesite411 + "."
                TextBox2.ForeColor = System.Drawing.Color.Red

                Form2.Show()
            Else

                TextBox2.Text = "Connecté sur " + domainesite411 + "."
                TextBox2.ForeColor = System.Drawing.Color.Green

            End If
        Catch ex As Exception


        End Try
    End Sub

    Private Sub TextBox2_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    ' naviguer en avant
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' Disabled first because url_avance holds only one step, which this click uses up.
        Button3.Enabled = False
        GeckoWebBrowser1.Navigate(url_avance)

        ' Reads Url right after Navigate to refresh the address box with the same short-form
        ' mapping used elsewhere.
        If GeckoWebBrowser1.Url.AbsoluteUri.StartsWith("file:///") Then
            Label1.Text = "/t411"
            TextBox1.Text = "/t411"


        Else
            TextBox1.Text = GeckoWebBrowser1.Url.AbsoluteUri.Replace("https://www." + domainesite411 + "/", "/t411/")
        End If

    End Sub

    Private Sub GeckoWebBrowser1_Click(sender As Object, e As System.EventArgs) Handles GeckoWebBrowser1.Click

    End Sub

    Private Sub MenuItem5_Click_1(sender As System.Object, e As System.EventArgs) Handles MenuItem5.Click
        ' Chr(34) wraps the path in quotes, so a path with spaces arrives as one argument.
        Diagnostics.Process.Start("T411 Unblock.exe", Chr(34) & app & Chr(34))
    End Sub

    Private Sub GeckoWebBrowser1_CanGoForwardChanged(sender As Object, e As System.EventArgs) Handles GeckoWebBrowser1.CanGoForwardChanged

        ' Updates the address box whenever forward availability changes, using the same mapping as
        ' the Navigated handler.
        If GeckoWebBrowser1.Url.AbsoluteUri.StartsWith("file:///") Then
            Label1.Text = "/t411"
            TextBox1.Text = "/t411"


        Else
            TextBox1.Text = GeckoWebBrowser1.Url.AbsoluteUri.Replace("https://www." + domainesite411 + "/", "/t411/")
        End If

    End Sub

    Private Sub GeckoWebBrowser1_DomClick(sender As Object, e As Gecko.DomMouseEventArgs) Handles GeckoWebBrowser1.DomClick
        ' Clicking inside the page starts new navigation, so the saved forward step is dropped, as
        ' when an address is typed.
        If Button3.Enabled = True Then
            Button3.Enabled = False
        End If

    End Sub

    Private Sub MenuItem6_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem6.Click
        Dim browserDir = System.IO.Directory.GetCurrentDirectory()
        ' Reopens the local home page with the current domain in the fragment, as after the domain
        ' download.
        GeckoWebBrowser1.Navigate(String.Format("file:///{0}/home.html#domain=" + domainesite411, browserDir))
    End Sub

    Private Sub MenuItem7_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem7.Click
        Form3.Show()

    End Sub
End Class
