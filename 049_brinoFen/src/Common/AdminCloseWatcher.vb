Option Compare Text

Imports System
Imports System.IO

Imports brinoFen.Database

Namespace Common
''' <summary>
''' Überwachung von emxadmin:ADMINCLOSE.INI. 
''' </summary>
Public Class AdminCloseWatcher
    ''' <summary>
    ''' Watches the altatecClass.gWAVPfad directory for ADMINCLOSE.INI and raises ExitRequest when
    ''' the file holds -1 or 1. The constructor checks that the directory exists and builds a
    ''' FileSystemWatcher. Its Changed, Created and Renamed events all go to OnFileChanged, which
    ''' filters by file name and calls CheckFile, retrying on failure. CheckFile can also be called
    ''' directly to test the file once. The handlers are detached before ExitRequest is raised, so
    ''' later writes do not raise it again.
    ''' </summary>
    Private _fileName As String = "ADMINCLOSE.INI"
    Public Event ExitRequest As Action
    Public ReadOnly Property FullPath As String
        Get
            Return System.IO.Path.Combine(altatecClass.gWAVPfad, _fileName)
        End Get
    End Property

    Public ReadOnly Property DirectoryPath As String
        Get
            Return altatecClass.gWAVPfad
        End Get
    End Property

    Private Property Watcher As FileSystemWatcher

    Public Sub New()
        ' Fails early with AdminCloseDirectoryNotFoundException, because a FileSystemWatcher
        ' cannot be given a missing path.
        If Not altatecClass.DirExists(DirectoryPath, False) Then
            Throw New AdminCloseDirectoryNotFoundException(DirectoryPath)
        End If
        InitWatcherObject()
    End Sub


    Private Sub InitWatcherObject()
        ' Any earlier watcher is detached and disposed first, so re-initialising never leaves two
        ' watchers feeding OnFileChanged.
        If Watcher IsNot Nothing Then
            DeRegisterEvents()
            Watcher.Dispose()
            Watcher = Nothing
        End If
        Watcher = New FileSystemWatcher()
        Watcher.Path = DirectoryPath
        Watcher.NotifyFilter = System.IO.NotifyFilters.LastWrite Or System.IO.NotifyFilters.LastAccess Or System.IO.NotifyFilters.FileName Or System.IO.NotifyFilters.DirectoryName Or System.IO.NotifyFilters.CreationTime
        RegisterEvents()
        ' Begin watching.
        Watcher.EnableRaisingEvents = True

    End Sub

    Private _tryCountFileLock As Integer = 0
    Private Const TRY_COUNT_FILE_LOCK_MAX As Integer = 3
    Private Const TRY_DELAY_FILE_LOCK_MS As Integer = 500

    ''' <summary>
    ''' Runs on a thread-pool thread of the watcher. A failed CheckFile, for example while the
    ''' writer still holds the file, is retried by recursion after 500 ms, up to three more times,
    ''' so there are at most four attempts. After that the error is traced and the shared counter is
    ''' reset.
    ''' </summary>
    Private Sub OnFileChanged(sender As Object, e As FileSystemEventArgs)
        If e.Name.ToLower() = _fileName.ToLower() Then
            Try


                CheckFile()
                _tryCountFileLock = 0
            Catch ex As Exception
                If _tryCountFileLock < TRY_COUNT_FILE_LOCK_MAX Then
                    _tryCountFileLock += 1
                    System.Threading.Thread.Sleep(TRY_DELAY_FILE_LOCK_MS)
                    OnFileChanged(sender, e)
                Else
                    _tryCountFileLock = 0
                    System.Diagnostics.Trace.TraceError(ex.ToString())
                End If

            End Try

        End If
    End Sub

    Public Sub CheckFile()
        Dim filepath As String = System.IO.Path.Combine(DirectoryPath, _fileName)
        If altatecClass.FileExists(filepath) Then
            Dim contents As String = File.ReadAllText(filepath).Trim().Replace(vbCr, "").Replace(vbLf, "").Replace(vbCrLf, "")
            If IsNumeric(contents) Then
                Dim enumIndex As Integer = Convert.ToInt32(contents)
                ' Only -1 and 1 request exit. Other numbers, non-numeric text or a missing file
                ' leave the watcher running.
                If enumIndex = -1 OrElse enumIndex = 1 Then
                    DeRegisterEvents()
                    RaiseEvent ExitRequest()
                End If
            End If
        End If
    End Sub

    Private Sub RegisterEvents()
        If Watcher IsNot Nothing Then
            AddHandler Watcher.Changed, AddressOf OnFileChanged
            AddHandler Watcher.Created, AddressOf OnFileChanged
            AddHandler Watcher.Renamed, AddressOf OnFileChanged
        End If
    End Sub

    Private Sub DeRegisterEvents()
        If Watcher IsNot Nothing Then
            RemoveHandler Watcher.Changed, AddressOf OnFileChanged
            RemoveHandler Watcher.Created, AddressOf OnFileChanged
            RemoveHandler Watcher.Renamed, AddressOf OnFileChanged
        End If
    End Sub

End Class
End Namespace
