' Represents a file attached to an information record. The row stores only the file name plus two
' flags that say which base directory holds the file: the WAV path or the scan path. Register
' copies a file into one of those directories and saves the row. Open rebuilds the full path from
' the same flags and hands it to the shell. SetImage picks an icon from the file extension.
' OpenCommand wraps Open behind a confirmation prompt.
Option Compare Text
Imports System.IO
Imports System.Windows
Imports brinoFen.Database.Attributes

Namespace Entities

<Table("infodbdatei")>
Public Class Infodbdatei
    Inherits EntityBase

#Region "Commands"

    Public ReadOnly Property OpenCommand As Telerik.Windows.Controls.DelegateCommand
        Get
            Return New Telerik.Windows.Controls.DelegateCommand(Sub(a)
                                                                    ' Open runs only after the user answers Yes.
                                                                    If MsgBox2("Wollen Sie die Datei öffnen?", MessageBoxButton.YesNo,
                                                   "Abfrage", MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.Yes Then
                                                                        Open()
                                                                    End If
                                                                End Sub)
        End Get
    End Property
#End Region
#Region "Properties"
    <Column("Nummer", True)>
    Public Property Nummer As Long
        Get
            Return GetValue(Of Long)("Nummer")
        End Get
        Set(value As Long)
            SetValue(Of Long)("Nummer", value)
            OnPropertyChanged("Nummer")
        End Set
    End Property

    <Column("InfoDBNummer", False)>
    Public Property InfoDBNummer As Long
        Get
            Return GetValue(Of Long)("InfoDBNummer")
        End Get
        Set(value As Long)
            SetValue(Of Long)("InfoDBNummer", value)
            OnPropertyChanged("InfoDBNummer")
        End Set
    End Property

    <Column("Datei", False)>
    Public Property Datei As String
        Get
            Return GetValue(Of String)("Datei")
        End Get
        Set(value As String)
            SetValue(Of String)("Datei", value)
            OnPropertyChanged("Datei")
        End Set
    End Property

    <Column("IstImWAVVerzeichnis", False)>
    Public Property IstImWAVVerzeichnis As Boolean
        Get
            Return GetValue(Of Boolean)("IstImWAVVerzeichnis")
        End Get
        Set(value As Boolean)
            SetValue(Of Boolean)("IstImWAVVerzeichnis", value)
            OnPropertyChanged("IstImWAVVerzeichnis")
        End Set
    End Property

    <Column("IstImSCANNVerzeichnis", False)>
    Public Property IstImSCANNVerzeichnis As Boolean
        Get
            Return GetValue(Of Boolean)("IstImSCANNVerzeichnis")
        End Get
        Set(value As Boolean)
            SetValue(Of Boolean)("IstImSCANNVerzeichnis", value)
            OnPropertyChanged("IstImSCANNVerzeichnis")
        End Set
    End Property

#End Region


#Region "Functions"

    Protected Overrides Sub SetImage()
        ' The extension is lower-cased before matching. Any extension not listed, including an
        ' empty one, falls back to the generic document icon.
        Select Case Path.GetExtension(Datei).ToLower
            Case ".jpg", ".jpeg"
                Image = New ImageConverter().Convert(Nothing, Nothing, "jpg.png", Nothing)
            Case ".bmp"
                Image = New ImageConverter().Convert(Nothing, Nothing, "bmp.png", Nothing)
            Case ".tiff"
                Image = New ImageConverter().Convert(Nothing, Nothing, "tiff.png", Nothing)
            Case ".png"
                Image = New ImageConverter().Convert(Nothing, Nothing, "png.png", Nothing)
            Case ".doc", ".docx"
                Image = New ImageConverter().Convert(Nothing, Nothing, "word.ico", Nothing)
            Case ".txt", ".rtf"
                Image = New ImageConverter().Convert(Nothing, Nothing, "text.png", Nothing)
            Case ".pdf"
                Image = New ImageConverter().Convert(Nothing, Nothing, "pdf.ico", Nothing)
            Case Else
                Image = New ImageConverter().Convert(Nothing, Nothing, "document.png", Nothing)
        End Select
    End Sub


    Public Sub Open()
        Try
            Dim directory = ""
            ' If both flags are set, the WAV path wins because it is assigned last. If neither is
            ' set, the directory stays empty and Datei is used as a relative path.
            If IstImSCANNVerzeichnis Then directory = gScannPfad
            If IstImWAVVerzeichnis Then directory = gWAVPfad
            ' Datei holds only a file name, so the full path depends on the flags matching the
            ' directory the file was copied into by Register.
            directory = Path.Combine(directory, Datei)
            ' Process.Start opens the file with its associated program. Any failure, such as a
            ' missing file, is shown to the user instead of being thrown.
            System.Diagnostics.Process.Start(directory)
        Catch ex As Exception
            MsgBox2(ex.Message, , , , )
        End Try
    End Sub
    ''' <paramref name="filepath">Pfad zur Datei</paramref>
    Public Shared Function Register(infoEntity As Infodb,
                                    filePath As String,
                                    altatecPath As brinoFen.Common.Path) As Infodbdatei
        ' Only Path.WAV selects the WAV directory; every other value, Scann included, goes to the
        ' scan directory. The flags are set so that Open can find the copy later.
        Dim newFilepath = ""
        Dim entitiy As New Infodbdatei With {.InfoDBNummer = infoEntity.ID}
        Select Case altatecPath
            Case brinoFen.Common.Path.WAV
                newFilepath = gWAVPfad
                entitiy.IstImSCANNVerzeichnis = False
                entitiy.IstImWAVVerzeichnis = True
            Case Else
                newFilepath = gScannPfad
                entitiy.IstImSCANNVerzeichnis = True
                entitiy.IstImWAVVerzeichnis = False
        End Select
        newFilepath = System.IO.Path.Combine(newFilepath, System.IO.Path.GetFileName(filePath))
        ' Copying "C:\tmp\a.pdf" with Scann creates gScannPfad\a.pdf, overwriting any file already
        ' there with that name. Exceptions from File.Copy are not caught here.
        System.IO.File.Copy(filePath, newFilepath, True)
        If FileExists(newFilepath) Then
            ' Only the bare name is stored, such as "a.pdf", not the source path.
            entitiy.Datei = System.IO.Path.GetFileName(filePath)
            ' A failed save returns Nothing, even though the copied file stays in the directory.
            If Not entitiy.ToDatabase Then
                Return Nothing
            End If
        End If
        Return entitiy
    End Function

    Public Overrides Function ToString() As String
        Return Datei
    End Function

#End Region


End Class
End Namespace
