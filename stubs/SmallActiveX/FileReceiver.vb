' Stands in for the file receiver ActiveX control (FILERECEIVERLib, interop wrapper
' AxFILERECEIVERLib.AxFileReceiverCtrl), through which other programs (and the virtual printer)
' handed files to the reader. Here a folder on this machine is the way in: once AcceptImages has
' been called, each file put into the inbox folder (WELNEMEX_INBOX, or
' ApplicationData/Welnemex/Inbox) is handed to the program with OpenRequest, to delete when done.
Imports System.ComponentModel
Imports System.Threading

Namespace AxFILERECEIVERLib
    Public Class _IFileReceiverCtrlEvents_OpenRequestEvent
        Public fileName As String
        Public deleteWhenDone As Boolean
        Public Sub New(ByVal fileName As String, ByVal deleteWhenDone As Boolean)
            Me.fileName = fileName : Me.deleteWhenDone = deleteWhenDone
        End Sub
    End Class

    Public Delegate Sub _IFileReceiverCtrlEvents_OpenRequestEventHandler(ByVal sender As Object, ByVal e As _IFileReceiverCtrlEvents_OpenRequestEvent)

    Public Class AxFileReceiverCtrl
        Inherits Control
        Implements ISupportInitialize

        Private watcher As FileSystemWatcher
        Private context As Control
        Private ReadOnly announced As New HashSet(Of String)(StringComparer.Ordinal)

        Public Event OpenRequest As _IFileReceiverCtrlEvents_OpenRequestEventHandler

        Public Sub New()
            Visible = False
        End Sub

        Public Property OcxState As AxHost.State

        Public Shared ReadOnly Property InboxFolder As String
            Get
                Dim f = Environment.GetEnvironmentVariable("WELNEMEX_INBOX")
                If Not String.IsNullOrEmpty(f) Then Return f
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Welnemex", "Inbox")
            End Get
        End Property

        ''' <summary>Starts taking files for this program; files already waiting are handed over too.</summary>
        Public Sub AcceptImages(ByVal applicationName As String, ByVal acceptImages As Boolean, ByVal acceptText As Boolean, ByVal bringToFront As Boolean)
            context = UiThread.Current()
            If watcher IsNot Nothing Then Return
            Directory.CreateDirectory(InboxFolder)
            watcher = New FileSystemWatcher(InboxFolder)
            AddHandler watcher.Created, Sub(s, e) Announce(e.FullPath)
            AddHandler watcher.Renamed, Sub(s, e) Announce(e.FullPath)
            watcher.EnableRaisingEvents = True
            For Each f In Directory.GetFiles(InboxFolder)
                Announce(f)
            Next
        End Sub

        Private Sub Announce(ByVal file As String)
            SyncLock announced
                If Not announced.Add(file) Then Return
            End SyncLock
            ' Wait (on the watcher's thread) until the writer has finished with the file.
            For i = 1 To 50
                Try
                    Using IO.File.Open(file, FileMode.Open, FileAccess.Read, FileShare.None)
                    End Using
                    Exit For
                Catch ex As IOException
                    Thread.Sleep(100)
                End Try
            Next
            Dim raise As Action = Sub()
                                                  SyncLock announced
                                                      announced.Remove(file)
                                                  End SyncLock
                                                  If IO.File.Exists(file) Then RaiseEvent OpenRequest(Me, New _IFileReceiverCtrlEvents_OpenRequestEvent(file, True))
                                              End Sub
            UiThread.Post(context, raise)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso watcher IsNot Nothing Then watcher.Dispose() : watcher = Nothing
            MyBase.Dispose(disposing)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
