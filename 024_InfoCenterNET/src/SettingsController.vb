' Backs a settings view with commands that show the version, pick two folders stored in the
' registry, download images, run the import, open the video help page and choose a style. The two
' path properties have no fields. Each read goes to altatecClass.getREG with "C:\" as the default,
' and each write goes to WriteReg before bindings are notified. Every action except the version
' message runs inside Try; errors are shown in a message, except for video help and style, where
' they are ignored.
Imports System.Windows
Imports System.Windows.Input
Imports brinoFen
Imports brinoFen.Common

Imports Telerik.Windows.Controls

Public Class SettingsController
    Inherits BindableBase

    Public ReadOnly Property SaveCommand() As ICommand
        Get
            Return New DelegateCommand(Sub() Save())
        End Get

    End Property
    Public ReadOnly Property VersionCommand() As ICommand
        Get
            ' Shows the product name and the full version string from the application's assembly
            ' info.
            Return New DelegateCommand(Sub() MessageBox.Show(My.Application.Info.ProductName & " " & My.Application.Info.Version.ToString, My.Application.Info.ProductName & " Versionsnummer"))
        End Get

    End Property

    Public ReadOnly Property StartLoadingImagesCommand() As ICommand
        Get
            Return New DelegateCommand(Sub() StartLoadingImages())
        End Get

    End Property

    Public ReadOnly Property SelectTeamViewerVideosPathCommand() As ICommand
        Get
            Return New DelegateCommand(Sub() SelectTeamViewerVideosPath())
        End Get

    End Property
    Public Property TeamViewerVideosPath() As String
        Get
            ' Read through getREG on every access, with "C:\" passed as the default.
            Return brinoFen.altatecClass.getREG("TeamViewerVideosPfad", "C:\")

        End Get
        Set(ByVal value As String)
            brinoFen.altatecClass.WriteReg("TeamViewerVideosPfad", value)
            Me.OnPropertyChanged("TeamViewerVideosPath")

        End Set

    End Property

    Public ReadOnly Property SelectWAVPathCommand() As ICommand
        Get
            Return New DelegateCommand(Sub() SelectWAVPath())
        End Get

    End Property
    Public Property WAVPath() As String
        Get
            Return brinoFen.altatecClass.getREG("Pfad_WAV", "C:\")

        End Get
        Set(ByVal value As String)
            brinoFen.altatecClass.WriteReg("Pfad_WAV", value)
            Me.OnPropertyChanged("WAVPath")

        End Set

    End Property

    Public ReadOnly Property StartImportCommand() As ICommand
        Get
            Return New DelegateCommand(Sub() StartImport())
        End Get

    End Property

    Public ReadOnly Property VideoHelpCommand() As ICommand
        Get
            Return New DelegateCommand(Sub()
                                           Try
                                               Dim _process As New SimpleProcess()

                                               ' The help page is expected in a Hilfe folder beside
                                               ' the program; a failure to start it is ignored.
                                               _process.FileName = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Hilfe", "videoshilfe.htm")

                                               _process.Start()
                                           Catch ex As Exception
                                           End Try
                                       End Sub)
        End Get
    End Property

    Public ReadOnly Property StyleCommand() As ICommand
        Get
            Return New DelegateCommand(Sub()
                                           Try
                                               Dim _styleAuswahlFenster As New brinoFen.StyleAuswahlFenster
                                               ' Opens the style window modally and ignores any
                                               ' error.
                                               _styleAuswahlFenster.ShowDialog()

                                           Catch ex As Exception
                                           End Try
                                       End Sub)
        End Get

    End Property


    Public Sub New()

    End Sub

#Region "Methods"

    Private Sub Save()
    End Sub

    Private Sub StartLoadingImages()
        Try

            ' Yes passes True as the first argument, which matches the overwrite question; No
            ' still starts the download.
            Dim _box As MsgBoxResult = MsgBox("Wollen sie die bestehenden Bilder überschreiben?", MsgBoxStyle.YesNo, "Achtung!")
            ' The download count is written as 20 before every load.
            brinoFen.altatecClass.WriteReg("BilderDownloadCount", "20")

            brinoFen.altatecClass.BilderLaden(_box = MsgBoxResult.Yes, _
                Sub(e)
                    ' The callback reports either an error, with details from getErr, or a success
                    ' message.
                    If (e.Status = GrafikenDownloaderStatus.ExceptionOcurred) Then
                        MessageBox.Show("Ein Fehler ist beim Runterladen der Bilder aufgetreten" & vbCrLf & vbCrLf & altatecClass.getErr(e.Ex), "Achtung", MessageBoxButton.OK)
                    Else
                        MessageBox.Show("Bilder wurden geladen", "Information")
                    End If
                End Sub, False, Nothing)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Achtung!")
        End Try

    End Sub

    Private Sub StartImport()
        Try

            Dim installer As InfoCenterInstaller = New InfoCenterInstaller()
            ' Starts the import with True as its only argument; any exception is shown as a
            ' critical message.
            installer.Start(True)



        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Achtung!")
        End Try

    End Sub

    Private Sub SelectTeamViewerVideosPath()
        Try
            Dim odi As New Forms.FolderBrowserDialog
            ' The dialog result is not checked; a new dialog's SelectedPath is empty, so
            ' cancelling without picking a folder leaves the stored path as it was.
            odi.ShowDialog()
            If Not String.IsNullOrEmpty(odi.SelectedPath) Then
                ' Setting the property writes the registry and notifies bindings.
                TeamViewerVideosPath = odi.SelectedPath
            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Achtung!")
        End Try
    End Sub

    Private Sub SelectWAVPath()
        Try
            Dim odi As New Forms.FolderBrowserDialog()
            odi.ShowDialog()
            ' Same handling as for the TeamViewer folder, stored under Pfad_WAV.
            If Not String.IsNullOrEmpty(odi.SelectedPath) Then
                WAVPath = odi.SelectedPath
            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Achtung!")
        End Try
    End Sub
#End Region


End Class
