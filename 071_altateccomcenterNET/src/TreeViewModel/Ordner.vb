' Represents one named folder of a user as a tree node whose children live in the Archiv
' collection. The constructor fills that collection once. For the names "Gesendete Objekte",
' "Faxeingang" and "Faxausgang", when kannArchivHaben is True, it first inserts an "Archiv" node
' parented to this folder. It then appends whatever ComcenterSQL.gibUnterordner returns for the
' user and folder name. Icon maps the folder name to an embedded pack resource image, and Parent
' links the node to its Anwender. Exceptions in the constructor and in Icon are written to the
' error log instead of being thrown.
Imports System.Windows.Media.Imaging
Imports System.ComponentModel
Namespace TreeViewModel
Public Class Ordner
    Inherits Basis

    Public Sub New(_name As String, _username As String, Optional kannArchivHaben As Boolean = True)

        Try
            ErlaubeArchiv = kannArchivHaben
            Name = _name
            Archiv = New RangedObservableCollection
            IsFolderAddable = True
            username = _username
            ' When kannArchivHaben is False, no archive node is added, but the gibUnterordner
            ' entries are still loaded below.
            If kannArchivHaben Then
                Select Case _name
                    Case "Gesendete Objekte", "Faxeingang", "Faxausgang"
                        Dim o As New Archiv
                        o.Name = "Archiv"
                        o.Icon = New BitmapImage(New Uri("pack://application:,,,/brinoFen;component/Resources/icons.small/klein_internet_openEmailSendBack.png"))
                        o.Parent = Me
                        Archiv.Add(o)
                End Select
            End If
            ' username must be assigned above because it is passed here. If this call throws, an
            ' archive node already added stays in the collection and the error is only logged.
            Archiv.AddRange(ComcenterSQL.gibUnterordner(username, _name, Me))

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "New Ordner", "")
        End Try

    End Sub

    Public Property username As String

    Public Property ErlaubeArchiv As Boolean = True

    Public Property Archiv As RangedObservableCollection

    Private _expanded As Boolean
    Public Property Expanded As Boolean
        Get
            Return _expanded
        End Get
        Set(value As Boolean)
            _expanded = value
        End Set
    End Property

    Public ReadOnly Property Icon As BitmapImage
        Get
            Try
                ' A new BitmapImage is built on every read. Unknown names fall to Case Else, which
                ' uses the same folder image as "Postausgang" and "Entwurf". "Faxausgang" shares
                ' its image with "Gesendete Objekte".
                Select Case Name
                    Case "Gelöschte Objekte"
                        Return New BitmapImage(New Uri("pack://application:,,,/brinoFen;component/Resources/icons.small/klein_laufwerk_bin.png"))
                    Case "Gesendete Objekte", "Wird gesendet"
                        Return New BitmapImage(New Uri("pack://application:,,,/brinoFen;component/Resources/icons.small/klein_internet_nextEmailOpen.png"))
                    Case "Spam"
                        Return New BitmapImage(New Uri("pack://application:,,,/brinoFen;component/Resources/icons.small/klein_internet_nachrichtenOrdnerKeinZugriff.png"))
                    Case "SMS-Versand"
                        Return New BitmapImage(New Uri("pack://application:,,,/brinoFen;component/Resources/icons.old/handy.ico"))
                    Case "Postausgang", "Entwurf"
                        Return New BitmapImage(New Uri("pack://application:,,,/brinoFen;component/Resources/icons.small/klein_laufwerk_folder.png"))
                    Case "Posteingang"
                        Return New BitmapImage(New Uri("pack://application:,,,/brinoFen;component/Resources/icons.small/klein_internet_home.png"))
                    Case "Fehler", "Backup", "Mail Delivery"
                        Return New BitmapImage(New Uri("pack://application:,,,/brinoFen;component/Resources/icons.small/klein_laufwerk_folderDelete.png"))
                    Case "Faxeingang"
                        Return New BitmapImage(New Uri("pack://application:,,,/brinoFen;component/Resources/icons.small/klein_internet_openEmailSendBack.png"))
                    Case "Faxausgang"
                        Return New BitmapImage(New Uri("pack://application:,,,/brinoFen;component/Resources/icons.small/klein_internet_nextEmailOpen.png"))
                    Case Else
                        Return New BitmapImage(New Uri("pack://application:,,,/brinoFen;component/Resources/icons.small/klein_laufwerk_folder.png"))

                End Select
            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "Icon", "")
                ' Callers get Nothing instead of an exception when the image cannot be created.
                Return Nothing
            End Try
        End Get
    End Property

    Public Property Parent As Anwender
End Class

End Namespace
