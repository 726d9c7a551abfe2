' Stand-in for GeckoFx's browser control: keeps the address and the history, raises the control's
' events in Gecko's order, and hands file addresses to LauncherDialog. It renders no page and runs
' no script.
Imports System.Text.RegularExpressions

Public Class GeckoWebBrowser
    Inherits Control

    Private ReadOnly back As New Stack(Of Uri)
    Private ReadOnly forward As New Stack(Of Uri)
    Private pending As MethodInvoker

    Public Property Url As New Uri("about:blank")
    Public Property UseHttpActivityObserver As Boolean

    Public Event Navigated As EventHandler(Of GeckoNavigatedEventArgs)
    Public Event DocumentCompleted As EventHandler(Of Events.GeckoDocumentCompletedEventArgs)
    Public Event CanGoBackChanged As EventHandler
    Public Event CanGoForwardChanged As EventHandler
    Public Event CreateWindow2 As EventHandler(Of GeckoCreateWindow2EventArgs)
    Public Event DomClick As EventHandler(Of DomMouseEventArgs)

    Public ReadOnly Property Document As GeckoDomDocument
        Get
            ' Unlike GeckoFx, which exposes the parsed page, this document is the raw text of an
            ' existing local file, and empty for any other address.
            Return New GeckoDomDocument(If(Url.IsFile AndAlso IO.File.Exists(Url.LocalPath), IO.File.ReadAllText(Url.LocalPath), ""))
        End Get
    End Property

    ' Gecko reads file://// as file:/// on this system, so the address is taken the same way.
    Public Sub Navigate(address As String)
        If address.StartsWith("file:") Then address = "file:///" & address.Substring(5).TrimStart("/"c)
        Dim target As New Uri(address)
        Dim extension = IO.Path.GetExtension(target.AbsolutePath).ToLower()
        ' Here the choice between a download and a page rests on the address's extension alone,
        ' where GeckoFx decides from the content the server sends.
        If extension <> "" AndAlso extension <> ".htm" AndAlso extension <> ".html" AndAlso extension <> ".php" Then
            Post(Sub() LauncherDialog.Raise(Me, New LauncherDialogEvent(IO.Path.GetFileName(target.LocalPath), target.AbsoluteUri)))
        Else
            Post(Sub()
                     If Url.AbsoluteUri <> "about:blank" Then back.Push(Url)
                     forward.Clear()
                     ShowPage(target)
                 End Sub)
        End If
    End Sub

    Public Sub GoBack()
        Post(Sub()
                 If back.Count = 0 Then Return
                 forward.Push(Url)
                 ShowPage(back.Pop())
             End Sub)
    End Sub

    ' Like Gecko, a request is carried out later, and a newer one replaces one still waiting.
    Private Sub Post(stepToRun As MethodInvoker)
        pending = stepToRun
        BeginInvoke(New MethodInvoker(Sub()
                                          If pending IsNot stepToRun Then Return
                                          pending = Nothing
                                          Dim couldGoBack = back.Count > 0, couldGoForward = forward.Count > 0
                                          stepToRun()
                                          If couldGoBack <> back.Count > 0 Then RaiseEvent CanGoBackChanged(Me, EventArgs.Empty)
                                          If couldGoForward <> forward.Count > 0 Then RaiseEvent CanGoForwardChanged(Me, EventArgs.Empty)
                                      End Sub))
    End Sub

    Private Sub ShowPage(target As Uri)
        Url = target
        RaiseEvent Navigated(Me, New GeckoNavigatedEventArgs())
        RaiseEvent DocumentCompleted(Me, New Events.GeckoDocumentCompletedEventArgs())
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        RaiseEvent DomClick(Me, New DomMouseEventArgs())
    End Sub
End Class

Public Class GeckoDomDocument
    Private ReadOnly source As String

    Friend Sub New(source As String)
        Me.source = source
    End Sub

    Public Function GetElementsByTagName(tagName As String) As GeckoElementCollection
        ' This counts opening tags in the raw text with a pattern instead of walking a parsed DOM
        ' as GeckoFx does, so tags inside comments or scripts count too.
        Return New GeckoElementCollection(Regex.Matches(source, "<" & tagName & "[\s>]", RegexOptions.IgnoreCase).Count)
    End Function
End Class

Public Class GeckoElementCollection
    Public ReadOnly Property Length As Integer

    Friend Sub New(length As Integer)
        Me.Length = length
    End Sub
End Class

Public Class GeckoNavigatedEventArgs
    Inherits EventArgs
End Class

Public Class DomMouseEventArgs
    Inherits EventArgs
End Class

Public Class GeckoCreateWindow2EventArgs
    Inherits EventArgs
    Public Property Cancel As Boolean
End Class

Namespace Events
    Public Class GeckoDocumentCompletedEventArgs
        Inherits EventArgs
    End Class
End Namespace

Public Class LauncherDialog
    Public Shared Event Download As EventHandler(Of LauncherDialogEvent)

    Friend Shared Sub Raise(sender As Object, e As LauncherDialogEvent)
        RaiseEvent Download(sender, e)
    End Sub
End Class

Public Class LauncherDialogEvent
    Inherits EventArgs
    Public ReadOnly Property Filename As String
    Public ReadOnly Property Url As String
    Public ReadOnly Property Mime As Object
    Private cancelled As Boolean

    Public Sub New(filename As String, url As String)
        Me.Filename = filename
        Me.Url = url
    End Sub

    Public Sub Cancel()
        cancelled = True
    End Sub
End Class
