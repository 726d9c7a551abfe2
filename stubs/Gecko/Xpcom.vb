' Stand-in for GeckoFx's XPCOM layer: the contracts and interfaces that 001_WindowsApplication1
' names, as plain classes. Saving a download is done for real with System.Net.WebClient.
Public Class Xpcom
    Private Shared ReadOnly Contracts As New Dictionary(Of String, Type) From {
        {"@mozilla.org/file/local;1", GetType(nsILocalFile)},
        {"@mozilla.org/embedding/browser/nsWebBrowserPersist;1", GetType(nsIWebBrowserPersist)},
        {"@mozilla.org/download-manager;1", GetType(nsIDownloadManager)},
        {"@mozilla.org/embedcomp/window-watcher;1", GetType(nsIWindowWatcher)}}

    ' GeckoFx loads the engine from this folder; the stand-in has none to load.
    Public Shared Sub Initialize(binDirectory As String)
    End Sub

    Public Shared Function CreateInstance(Of T)(contractID As String) As T
        Return CType(Activator.CreateInstance(Contracts(contractID)), T)
    End Function

    Public Shared Function GetService(Of T)(contractID As String) As T
        ' XPCOM hands back one shared service per contract, but here every call builds a new
        ' object.
        Return CreateInstance(Of T)(contractID)
    End Function
End Class

Public Class IOService
    Public Shared Function CreateNsIUri(address As String) As nsIURI
        Return New nsIURI(address)
    End Function
End Class

Public Class nsISupports
End Class

Public Class nsIURI
    Inherits nsISupports
    Friend ReadOnly Spec As String

    Friend Sub New(spec As String)
        Me.Spec = spec
    End Sub
End Class

Public Class nsAStringBase
    Friend text As String
End Class

Public Class nsAString
    Inherits nsAStringBase
    Implements IDisposable

    Public Sub New(text As String)
        Me.text = text
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

Public Class nsILocalFile
    Private path As String

    Public Sub InitWithPath(filePath As nsAStringBase)
        path = filePath.text
    End Sub
End Class

Public Class nsICancelable
End Class

Public Class nsIWebProgressListener
End Class

Public Class nsIDownload
    Inherits nsIWebProgressListener
End Class

Public Class nsIDownloadManager
    Public Function AddDownload(downloadType As Short, source As nsIURI, target As nsIURI, displayName As nsAStringBase, mimeInfo As Object, startTime As Long, tempFile As nsILocalFile, cancelable As nsICancelable, isPrivate As Boolean) As nsIDownload
        Return New nsIDownload()
    End Function
End Class

Public Class nsIWindowWatcher
End Class

Public Class nsIWebBrowserPersist
    Inherits nsICancelable
    Private persistFlags As UInteger
    Private progressListener As nsIWebProgressListener

    Public Sub SetPersistFlagsAttribute(flags As UInteger)
        persistFlags = flags
    End Sub

    Public Sub SetProgressListenerAttribute(listener As nsIWebProgressListener)
        progressListener = listener
    End Sub

    Public Sub SaveURI(source As nsIURI, cacheKey As Object, referrer As nsIURI, postData As Object, extraHeaders As Object, target As nsISupports, privacyContext As Object)
        Using client As New System.Net.WebClient()
            ' This saves at once and blocks the caller, ignoring the flags and the progress
            ' listener, where Gecko's persist object saves asynchronously and reports through that
            ' listener.
            client.DownloadFile(source.Spec, New Uri(DirectCast(target, nsIURI).Spec).LocalPath)
        End Using
    End Sub
End Class
