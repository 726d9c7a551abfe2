Imports System
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.IO.StreamReader
Imports System.Net.WebClient
Imports System.Net.Dns
Imports System.Net.WebRequestMethods


Public Class Form1

    'Déclarationn des variables'
    Dim insertline As String

    Dim bloct411 As String
    Dim domainesite411 As String
    Dim dl As Boolean = False
    Dim WithEvents httpclient As System.Net.WebClient
    Dim systeme32 As String = System.Environment.GetFolderPath(Environment.SpecialFolder.System)

    'Vérification de l'existance du fichier hosts'
    Sub lectureFichier(ByVal fichier As String)
        Try
            Dim ligne As String
            Dim objReader As New System.IO.StreamReader(fichier)
            Do
                ligne = objReader.ReadLine()
                If InStr(1, ligne, "t411") > 0 Then
                    Button1.Enabled = False
                End If
            Loop Until ligne Is Nothing
            objReader.Close()
        Catch ex As Exception
            MsgBox("Le fichier hosts n'existe pas dans " & systeme32 & "\drivers\etc\hosts")
        End Try
    End Sub
    Sub lectureFichierHostOld(ByVal fichier As String)
        If System.IO.File.Exists(fichier) Then
            Button4.Enabled = True
        Else
            Button4.Enabled = False
        End If
    End Sub

    Sub testip() 'resolving the domain name
        Dim hostName As String = domainesite411
        Dim ip As String = ""

        TextBox1.Text = ""


        Try


            If hostName.Contains("http://") Then

                Dim myEntry As System.Net.IPHostEntry

                myEntry = System.Net.Dns.GetHostEntry(hostName.Replace("http://", String.Empty))
                ip = myEntry.AddressList(0).ToString
            Else
                Dim myEntry As System.Net.IPHostEntry
                myEntry = System.Net.Dns.GetHostEntry(hostName)
                ip = myEntry.AddressList(0).ToString
            End If

            If ip = "127.0.0.1" Then 'the name resolves to the local machine: the site is blocked

                TextBox1.Text = "IP actuelle du site " & domainesite411 & " : " & ip & " ===> le site semble bloqué ou il est inexistant."
                TextBox1.ForeColor = Color.Red


            Else 'if its another address, then its have to work ..

                TextBox1.Text = "IP actuelle du site " & domainesite411 & " : " & ip & " ===> IP ok (Le site " & domainesite411 & " devrait être fonctionnel)."
                TextBox1.ForeColor = Color.Green
            End If

        Catch ex As Exception

            TextBox1.Visible = False
            Label3.Visible = False


        End Try


    End Sub
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Button1.Enabled = False
        lectureFichier(systeme32 & "\drivers\etc\hosts")
        lectureFichierHostOld(systeme32 & "\drivers\etc\hosts_oldt411")
        RichTextBox1.SelectionStart = RichTextBox1.Text.Length
        RichTextBox1.ScrollToCaret()

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        'Fonctionnement du bouton 1'
        RichTextBox1.Text = Nothing
        insertline = Nothing

        Microsoft.VisualBasic.FileIO.FileSystem.CopyFile(systeme32 & "\drivers\etc\hosts", systeme32 & "\drivers\etc\hosts_oldt411", Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
        insertline = insertline & "Réussie: création du fichier " & systeme32 & "\drivers\etc\hosts_oldt411" & vbCrLf
        RichTextBox1.Text = insertline
        Using objWriter As IO.StreamWriter = System.IO.File.AppendText(systeme32 & "\drivers\etc\hosts")
            Try
                Dim ligne As String
                Dim objReader As New System.IO.StreamReader(My.Computer.FileSystem.SpecialDirectories.Temp & "\t411-hosts.txt")
                Do
                    ligne = objReader.ReadLine()
                    objWriter.WriteLine(ligne)
                Loop Until ligne Is Nothing
                objReader.Close()
            Catch ex As Exception
                MsgBox("Impossible de récupérer le fichier" & My.Computer.FileSystem.SpecialDirectories.Temp & "\t411-hosts.txt")
                Exit Sub
            End Try
            insertline = RichTextBox1.Text & "Ajout des lignes suivantes dans le fichier " & Chr(34) & "hosts" & Chr(34) & " :" & vbCrLf
            insertline = insertline & bloct411 & vbCrLf
            insertline = insertline & "---" & vbCrLf & "Réussie: toutes les lignes ont été ajoutés à la fin du fichier " & systeme32 & "\drivers\etc\hosts" & vbCrLf
            insertline = insertline & vbCrLf
            insertline = insertline & "Terminé !"
            RichTextBox1.Text = insertline
            Button1.Enabled = False
            Label1.Visible = True
            Label1.Text = "Modification réussie. " & vbCrLf & "Vous pouvez fermer ce programme et redémarrer votre navigateur." & vbCrLf & "Rappel: le site t411 se trouve à l'adresse www." & domainesite411
            lectureFichierHostOld(systeme32 & "\drivers\etc\hosts_oldt411")

            'optimisation pour zapper a la ligne jusqu'a la fin du texte
            RichTextBox1.SelectionStart = RichTextBox1.Text.Length
            RichTextBox1.ScrollToCaret()
        End Using

        testip()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Process.Start("notepad.exe", systeme32 & "\drivers\etc\hosts")
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click


        'bouton2: rétablir le fichier hosts original "déblocage du site à nouveau possible par le FAI'
        RichTextBox1.Text = Nothing
        insertline = Nothing
        My.Computer.FileSystem.DeleteFile(systeme32 & "\drivers\etc\hosts")
        insertline = "Réussie: suppression de " & systeme32 & "\drivers\etc\hosts" & vbCrLf
        Microsoft.VisualBasic.FileIO.FileSystem.CopyFile(systeme32 & "\drivers\etc\hosts_oldt411", systeme32 & "\drivers\etc\hosts", Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
        My.Computer.FileSystem.DeleteFile(systeme32 & "\drivers\etc\hosts_oldt411")
        insertline = insertline & "Réussie: " & systeme32 & "\drivers\etc\hosts_oldt411 renommé en " & Chr(34) & "hosts" & Chr(34) & vbCrLf
        insertline = insertline & "Réussie: suppression de " & systeme32 & "\drivers\etc\hosts_oldt411" & vbCrLf
        insertline = insertline & vbCrLf
        insertline = insertline & "Terminé !"
        RichTextBox1.Text = insertline
        'optimisation pour zapper a la ligne jusqu'a la fin du texte
        RichTextBox1.SelectionStart = RichTextBox1.Text.Length
        RichTextBox1.ScrollToCaret()
        Button4.Enabled = False
        testip()

    End Sub
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        'Action bouton menu fermer'
        Close()
    End Sub
    Private Sub dpc(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles httpclient.DownloadProgressChanged
        If bloct411 Is Nothing Then Button1.Text = "Téléchargement des IP's pour T411 - " & e.ProgressPercentage & "%" 'visuel téléchargement 
        dl = True
    End Sub
    Private Sub domaine_DownloadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

        If dl = True AndAlso e.Error Is Nothing Then
            Try
                If System.IO.File.Exists(My.Computer.FileSystem.SpecialDirectories.Temp & "\t411-domaine.txt") Then

                    domainesite411 = System.IO.File.ReadAllText(My.Computer.FileSystem.SpecialDirectories.Temp & "\t411-domaine.txt")
                    testip()
                Else
                    MsgBox("Impossible de récupérer le fichier" & My.Computer.FileSystem.SpecialDirectories.Temp & "\t411-domaine.txt")

                End If
            Catch ex As Exception
                MsgBox("Impossible de récupérer le fichier" & My.Computer.FileSystem.SpecialDirectories.Temp & "\t411-domaine.txt")
            End Try

        Else
            MsgBox("Impossible de récupérer le fichier https://www.meltalor.example/t411/t411-domaine.txt")
        End If

    End Sub
    Private Sub client_DownloadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        If dl = True AndAlso e.Error Is Nothing Then
            Try
                If System.IO.File.Exists(My.Computer.FileSystem.SpecialDirectories.Temp & "\t411-hosts.txt") Then

                    bloct411 = System.IO.File.ReadAllText(My.Computer.FileSystem.SpecialDirectories.Temp & "\t411-hosts.txt")

                    Button1.Text = "Débloquer le site T411 dans son intégralité (web, tracker, forums...)"

                    Button1.Enabled = True
                    lectureFichier(systeme32 & "\drivers\etc\hosts")
                    If Button1.Enabled = True Then
                        Button1.Select()
                    End If
                Else
                    MsgBox("Impossible de récupérer le fichier" & My.Computer.FileSystem.SpecialDirectories.Temp & "\t411-hosts.txt")

                End If
            Catch ex As Exception
                MsgBox("Impossible de récupérer le fichier" & My.Computer.FileSystem.SpecialDirectories.Temp & "\t411-hosts.txt")
            End Try


        Else
            MsgBox("Impossible de récupérer le fichier https://www.meltalor.example/t411/t411-Hosts.txt")
        End If
    End Sub
    Private Sub client_ProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        Dim pourcentage As Double = e.BytesReceived / e.TotalBytesToReceive * 100
        If bloct411 Is Nothing Then Button1.Text = "Téléchargement des IP's pour T411 - " & CInt(Math.Truncate(pourcentage)) & "%"
        dl = True
    End Sub
    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        httpclient = New System.Net.WebClient
        AddHandler httpclient.DownloadProgressChanged, AddressOf client_ProgressChanged
        AddHandler httpclient.DownloadFileCompleted, AddressOf client_DownloadCompleted
        httpclient.DownloadFileAsync(New System.Uri("https://www.meltalor.example/t411/t411-Hosts.txt"), My.Computer.FileSystem.SpecialDirectories.Temp & "\t411-hosts.txt")

        httpclient = New System.Net.WebClient
        AddHandler httpclient.DownloadProgressChanged, AddressOf client_ProgressChanged
        AddHandler httpclient.DownloadFileCompleted, AddressOf domaine_DownloadCompleted
        httpclient.DownloadFileAsync(New System.Uri("https://www.meltalor.example/t411/t411-Domaine.txt"), My.Computer.FileSystem.SpecialDirectories.Temp & "\t411-domaine.txt")

    End Sub
    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Process.Start("explorer.exe", systeme32 & "\drivers\etc")
    End Sub


    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub
End Class
