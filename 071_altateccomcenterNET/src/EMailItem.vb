Imports System.ComponentModel
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports brinoFen

''' <summary>
''' Die Hauptklasse der Anwendung. Sie enthält alle Eigenschaften einer Mail, die auch in der GridView angezeigt werden, sowie
''' einige Zusatzfeatures wie die Ermittlung des Firmenbildes, ein Befehl zum Ausdruck einer Mail, Klartexterstellung und 
''' diverse Eigenschaften zur Formatierung bzw. Gestaltung der Darstellung eines GridView-Items
''' </summary>
''' <remarks></remarks>
Public Class EmailItem
    Implements INotifyPropertyChanged

#Region "Fields"


    ''' <summary>
    ''' Starts at -1 until a position is assigned.
    ''' </summary>
    Private _Index As Integer = -1
    ''' <summary>
    ''' Shared by all items, so one flag switches eToOReFrom for every message at once.
    ''' </summary>
    Private Shared _IstAusgehend As Boolean

    Private _Nummer As Long

    Public Shared imgHelper As New brinoFen.ImageHelper

    Private Shared _istBetreffEditierbar As Nullable(Of Boolean) = Nothing

#End Region 'Fields

    ''' <summary>
    ''' "Drucken" of the list's context menus: the main window's list forwards it (EmailgruppenPanel.PrintEvent).
    ''' </summary>
    Public Sub New()
        PrintCommand = New RelayCommand(Sub()
                                            Dim win As MainWindow = TryCast(Application.Current.MainWindow, MainWindow)
                                            If win IsNot Nothing Then win.listEmails.ForwardPrint()
                                        End Sub, Function() MainWindow.IsPrintable)
    End Sub

#Region "Properties"

    ''' <summary>
    ''' Returns the item itself. IstUngelesen raises PropertyChanged for Self, so bindings to the
    ''' whole item re-evaluate when the read state changes.
    ''' </summary>
    Public ReadOnly Property Self
        Get
            Return Me
        End Get
    End Property
    ''' <summary>
    ''' Zuordnung des Index des ausgewählten Emailitems , um es in den SUCH-Kategorien löschen zu können
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Index As Integer
        Get
            Return _Index
        End Get
        Set(value As Integer)
            _Index = value
        End Set
    End Property
    ''' <summary>
    ''' Gibt an, ob es sich um eine ausgehende Nachicht handelt.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property IstAusgehend As Boolean
        Get
            Return _IstAusgehend
        End Get
        Set(value As Boolean)
            _IstAusgehend = value
        End Set
    End Property

    ''' <summary>
    ''' Shows the recipient while the shared IstAusgehend flag is set, otherwise the sender.
    ''' Flipping the flag raises no change notification here, so views must rebind to see it.
    ''' </summary>
    Public ReadOnly Property eToOReFrom As String
        Get
            If EmailItem.IstAusgehend = True Then
                Return eTo
            End If
            Return eFrom
        End Get
    End Property
    ''' <summary>
    ''' Altatec-Mailnummer
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
        End Set
    End Property

    ''' <summary>
    ''' Gibt an, ob der Betreff einer Mail geändert werden kann
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property IstBetreffEditierbar As Nullable(Of Boolean)
        Get
            Try
                ' The setting is read once and cached for every item. Only the text "false",
                ' compared without regard to case, makes the subject read-only; any other returned
                ' text makes it editable.
                If _istBetreffEditierbar.HasValue = False Then
                    If "false".Equals(altatecClass.getSVariable("comcenter_betreff_editierenJN", "Setzt die Aenderbarkeit des Betreffs einer Nachricht im Comcenter.", "false", altatecClass.e_altatec_return_type.Text, False, False, "", False).ToLower()) Then
                        _istBetreffEditierbar = False
                    Else
                        _istBetreffEditierbar = True
                    End If
                End If
                Return _istBetreffEditierbar
            Catch ex As Exception
                ' On an exception, False is returned but nothing is cached, so the next read
                ' queries the setting again.
                Return False
            End Try
        End Get
    End Property

    Dim _selected As Boolean
    Public Property Selected As Boolean
        Get
            Return _selected
        End Get
        Set(value As Boolean)
            _selected = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Selected"))
        End Set
    End Property

    ''' <summary>
    ''' Shared by all items, so changing it affects every grid row; the default is 15.
    ''' </summary>
    Public Shared Property SelectedItemFontSize As Short = 15

    Private Shared _altatecThemes As List(Of brinoFen.GardeBex.Enums.Theme)

    ''' <summary>
    ''' Built once from all values of the theme enum. On failure the error is logged and Nothing is
    ''' returned.
    ''' </summary>
    Private Shared ReadOnly Property altatecThemes As List(Of brinoFen.GardeBex.Enums.Theme)
        Get
            Try
                If _altatecThemes Is Nothing Then
                    _altatecThemes = New List(Of brinoFen.GardeBex.Enums.Theme)
                    _altatecThemes.AddRange([Enum].GetValues(GetType(brinoFen.GardeBex.Enums.Theme)))
                End If
                Return _altatecThemes
            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "altatecThemes", "")
            End Try
            Return Nothing
        End Get
    End Property

    Public Shared ReadOnly Property TitelFarbe As Brush
        Get
            Return AltatecFarben.EMISBC
        End Get
    End Property

    Private Shared _rahmenBrush As Brush = Nothing

    Public Shared ReadOnly Property RahmenFarbe As Brush
        Get
            Try
                ' Computed once and kept for the process, so a later style change in the registry
                ' is not picked up by this property.
                If _rahmenBrush Is Nothing Then
                    ' Compares the enum names exactly, including case, with the lowercased
                    ' registry value, which defaults to "dark". With no match, FirstOrDefault
                    ' yields the enum's default value, so the choice depends on which member is
                    ' zero.
                    Dim theme = altatecThemes.Where(Function(t) t.ToString.Equals(altatecClass.getREG("ALTATECStyle", "dark").ToLower())).FirstOrDefault
                    If theme = brinoFen.GardeBex.Enums.Theme.Dark Then
                        _rahmenBrush = Brushes.LightBlue
                    Else
                        _rahmenBrush = Brushes.LightGray
                    End If
                End If

                Return _rahmenBrush
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "RahmenFarbe", "")
            End Try
            Return Nothing
        End Get
    End Property

    Private _isBigView As Boolean = False
    Public Property IsBigView As Boolean
        Get
            Return _isBigView
        End Get
        Set(value As Boolean)
            _isBigView = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("IsBigView"))
        End Set
    End Property


    ''' <summary>
    ''' Goes through the property, so the flip raises PropertyChanged for IsBigView.
    ''' </summary>
    Public Sub ToggleBig()
        Try
            IsBigView = Not IsBigView
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "ToggleBig", "")
        End Try

    End Sub

#Region " altatec Properties"

    ''' <summary>
    ''' Gibt an, wann eine Nachricht zugestellt wurde
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private _Zeitgruppe As String = String.Empty
    Public Property Zeitgruppe As String
        Get
            Return _Zeitgruppe
        End Get
        Set(value As String)
            _Zeitgruppe = value
        End Set
    End Property

    Private _emisnummer As Long
    ''' <summary>
    ''' Verweis auf den Index einer Nachricht in der Altatec-Comcenter-Mail-Datenbank
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ALTATECNummer As Long
        Get
            Return _emisnummer
        End Get
        Set(value As Long)
            If IsDBNull(value) Then
                value = 999999999
                Exit Property
            End If
            _emisnummer = value
        End Set
    End Property

    Private _betreff As String = String.Empty
    ''' <summary>
    ''' Betreffbestandteile in GridView
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Betreff As String

        Get
            Return _betreff
        End Get
        Set(value As String)
            If IsDBNull(value) Then
                value = String.Empty
            Else
                _betreff = value
            End If
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Betreff"))
        End Set
    End Property

    Private _to As String
    ''' <summary>
    ''' Adresse an die die Mail gesendet wurde
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property eTo As String
        Get
            Return _to
        End Get
        Set(value As String)
            If IsDBNull(value) Then
                value = String.Empty
            Else
                _to = value
            End If
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("eTo"))
        End Set
    End Property

    Private _from As String = String.Empty
    ''' <summary>
    ''' Absender-Adresse der Mail
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property eFrom As String
        Get
            Return _from
        End Get
        Set(value As String)
            If IsDBNull(value) Then
                value = String.Empty
            Else
                _from = value
            End If
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("eFrom"))
        End Set
    End Property

    Private _cc As String
    ''' <summary>
    ''' Eigenschaft für kopierte Nachrichten
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CC As String
        Get
            Return _cc
        End Get
        Set(value As String)
            _cc = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("CC"))
        End Set
    End Property
    Private _bcc As String
    ''' <summary>
    ''' Eigenschaft für Blindkopien
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property BCC As String
        Get
            Return _bcc
        End Get
        Set(value As String)
            _bcc = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("BCC"))
        End Set
    End Property

    Private _uhrzeit As Date = New Date
    ''' <summary>
    ''' An einem Tag zugestellte Nachrichten
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Uhrzeit As Nullable(Of DateTime)
        Get
            ' Never returns Nothing. Before any set it returns the default Date.
            Return _uhrzeit
        End Get
        Set(value As Nullable(Of DateTime))
            If IsDBNull(value) OrElse Not value.HasValue Then
                value = Date.MinValue
                Exit Property
            End If
            ' An empty value is skipped above, because value.Value throws on an empty Nullable. Every
            ' assigned time also recomputes Zeitgruppe through RelativeDateValueConverter, and
            ' Zeitgruppe itself raises no change notification.
            _uhrzeit = value.Value
            Zeitgruppe = RelativeDateValueConverter.Convert(value.Value)
        End Set
    End Property

    Private _kz As String
    ''' <summary>
    ''' verschiedene Kennzeichen die einer Nachricht zugeordnet werden können
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property kz As String
        Get
            Return _kz
        End Get
        Set(value As String)
            _kz = value
        End Set
    End Property

    Private _anwender As String
    ''' <summary>
    ''' Arbeitet an einer Nachricht
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Anwender As String
        Get
            Return _anwender
        End Get
        Set(value As String)
            If IsDBNull(value) Then
                value = String.Empty
                Exit Property
            End If
            _anwender = value
        End Set
    End Property

    Private _ansprechpartner As String = String.Empty
    ''' <summary>
    ''' Ansprechpartner, der die Mail gesendet oder empfangen hat
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Ansprechpartner As String
        Get
            Return _ansprechpartner
        End Get
        Set(value As String)
            If IsDBNull(value) Then
                value = String.Empty
                Exit Property
            End If
            _ansprechpartner = value
        End Set
    End Property

    Private _ansprechpartnerNummer As Long
    ''' <summary>
    ''' Die Per-Nummer des Ansprechpartners dieser Nachricht
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AnsprechpartnerNummer As Long
        Get
            Return _ansprechpartnerNummer
        End Get
        Set(value As Long)
            If IsDBNull(value) Then
                value = 0
                Exit Property
            End If
            _ansprechpartnerNummer = value
        End Set
    End Property

    Private _ePfad As String
    ''' <summary>
    ''' Verweist auf den physicalischen Speicherort einer Mail
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ePfad As String
        Get
            Return _ePfad
        End Get
        Set(value As String)
            If IsDBNull(value) Then
                value = String.Empty
                Exit Property
            End If
            _ePfad = value
        End Set
    End Property

    Private _status As String

    ''' <summary>
    ''' Der Verarbeitungsstatus einer Mail. Über diese Eigenschaft lässt sich eine Mail in die EXPLORER-Kategorie verschieben
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Status As Status
        Get
            ' The value is kept as text and converted back with CInt on every read.
            Return CInt(_status)
        End Get
        Set(value As Status)
            _status = value
        End Set
    End Property

    Private _spamPrio As Integer
    ''' <summary>
    ''' Gibt an, wie wahrscheinlich es ist, dass es sich um eine Spam-Mail handelt
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SpamPrio As Integer
        Get
            Return _spamPrio
        End Get
        Set(value As Integer)
            If IsDBNull(value) Then
                value = 0
                Exit Property
            End If
            _spamPrio = value
        End Set
    End Property

    Private _importance As String
    ''' <summary>
    ''' Markiert eine Mail als wichtig
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Importance As String
        Get
            Return _importance
        End Get
        Set(value As String)
            If IsDBNull(value) Then
                value = String.Empty
                Exit Property
            End If
            _importance = value
        End Set
    End Property

    Private _hasAttachment As Boolean
    ''' <summary>
    ''' Gibt Auskunft darüber, ob eine Mail einen Anhang hat
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property HasAttachment As Boolean
        Get
            Return _hasAttachment
        End Get
        Set(value As Boolean)
            If IsDBNull(value) Then
                value = False
                Exit Property
            End If
            _hasAttachment = value
        End Set
    End Property

    Private _istUngelesen As Boolean

    Public Property IstUngelesen As Boolean
        Get
            Return _istUngelesen
        End Get
        Set(value As Boolean)
            _istUngelesen = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("IstUngelesen"))
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Self"))
        End Set
    End Property
    Private _hatGeantwortet As Boolean

    Public Property HatGeantwortet As Boolean
        Get
            Return _hatGeantwortet
        End Get
        Set(value As Boolean)
            If IsDBNull(value) Then
                value = False
                Exit Property
            End If
            _hatGeantwortet = value
        End Set
    End Property
    Private _istWeitergeleitet As Boolean

    Public Property IstWeitergeleitet As Boolean
        Get
            Return _istWeitergeleitet
        End Get
        Set(value As Boolean)
            If IsDBNull(value) Then
                value = False
                Exit Property
            End If
            _istWeitergeleitet = value
        End Set
    End Property

    Private _firmenbezeichnung1 As String = String.Empty

    Public Property Firmenbezeichnung1 As String
        Get
            Return _firmenbezeichnung1
        End Get
        Set(value As String)
            If IsDBNull(value) Then
                _firmenbezeichnung1 = String.Empty
            Else
                _firmenbezeichnung1 = value
            End If
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Firmenbezeichnung1"))
        End Set
    End Property


    Private _ASP_FB1_FB2_FB3 As String = String.Empty

    Public Property ASP_FB1_FB2_FB3 As String
        Get
            Return _ASP_FB1_FB2_FB3
        End Get
        Set(value As String)
            If IsDBNull(value) Then
                _ASP_FB1_FB2_FB3 = String.Empty
            Else
                _ASP_FB1_FB2_FB3 = value
            End If
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ASP_FB1_FB2_FB3"))
        End Set
    End Property

    Private _firmenbezeichnung2 As String = String.Empty
    ''' <summary>
    ''' Ergänzung zu Firmenbezeichnung1
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Firmenbezeichnung2 As String
        Get
            Return _firmenbezeichnung2
        End Get
        Set(value As String)
            If IsDBNull(value) Then
                _firmenbezeichnung2 = String.Empty
                Exit Property
            End If
            _firmenbezeichnung2 = value
        End Set
    End Property
#End Region 'altatec Properties
    ''' <summary>
    ''' Only some setters raise this event. Properties such as Nummer, kz, Status, Uhrzeit and
    ''' Zeitgruppe change without notice, so bound cells keep their old content until rebound.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged


    Private _firmenbezeichnung3 As String
    ''' <summary>
    ''' Ergänzung zu Firmenbezeichnung2
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Firmenbezeichnung3 As String
        Get
            Return _firmenbezeichnung3
        End Get
        Set(value As String)
            If IsDBNull(value) Then
                _firmenbezeichnung3 = String.Empty
                Exit Property
            End If
            _firmenbezeichnung3 = value
        End Set
    End Property

    Private _bild As BitmapImage
    Public ReadOnly Property Bild As BitmapImage
        Get
            If _bild Is Nothing Then
                ' Loaded once on the first read from AnsprechpartnerNummer and ALTATECNummer.
                ' Changing those numbers afterwards does not reload the picture, so set them
                ' before the grid reads Bild.
                _bild = imgHelper.getASPPic(AnsprechpartnerNummer, 10, ALTATECNummer, True)
            End If
            Return _bild
        End Get
    End Property

#End Region 'Properties

    ''' <summary>
    ''' Joins only parts 1 and 2 with a space; part 3 is left out. "Muster" and "GmbH" give "Muster
    ''' GmbH", and an empty part 2 leaves a trailing space. No change notification is raised when
    ''' either part changes.
    ''' </summary>
    Public ReadOnly Property Firmenbezeichnung As String
        Get
            Return Firmenbezeichnung1 & " " & Firmenbezeichnung2
        End Get
    End Property

    Private _projektNr As String = String.Empty
    Public Property Projektnummer As String
        Get
            Return _projektNr
        End Get
        Set(value As String)
            _projektNr = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Projektnummer"))
        End Set
    End Property


    Private _bemerkungen As String = Nothing
    Public Property Bemerkungen As String
        Get
            If _bemerkungen Is Nothing Then
                ' Fetched from ComcenterSQL on the first read using Nummer, then cached, so Nummer
                ' must be set before the first read. Setting Nothing makes the next read fetch
                ' again.
                _bemerkungen = ComcenterSQL.gibBemerkungen(Nummer)
            End If
            Return _bemerkungen
        End Get
        Set(value As String)
            _bemerkungen = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Bemerkungen"))

        End Set
    End Property

    Private _berechtigungsstufe As Integer
    ''' <summary>
    ''' Setzt den Level an Verantwortung, die der ausgewählte Anwender in den verschiedenen
    ''' Kategorien in Bezug zu dieser Mail hat
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Berechtigungsstufe As Integer
        Get
            Return _berechtigungsstufe
        End Get
        Set(value As Integer)
            _berechtigungsstufe = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Berechtigungsstufe"))
        End Set
    End Property

    Private _eText As String = String.Empty
    ''' <summary>
    ''' Klartexterstellung
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property eText As String
        Get
            Try
                ' Not cached: while _eText is empty and Nummer is positive, every read queries
                ' GibKlarText again. With Nummer zero or negative, the stored value is returned.
                ' Errors are logged and give an empty string.
                If String.IsNullOrEmpty(_eText) And Nummer > 0 Then
                    Return ComcenterSQL.GibKlarText(Nummer)
                End If
                Return _eText
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "eText", "")
            End Try
            Return String.Empty
        End Get
        Set(value As String)
            _eText = value
        End Set
    End Property

    Private _aliasname As String = String.Empty
    ''' <summary>
    ''' Der Benutzername, der ihn identifiziert
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Aliasname As String
        Get
            Return _aliasname
        End Get
        Set(value As String)
            _aliasname = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Aliasname"))
        End Set
    End Property

    Private _printCommand As ICommand
    <System.Xml.Serialization.XmlIgnore>
    Public Property PrintCommand As ICommand
        Get
            Return _printCommand
        End Get
        Private Set(value As ICommand)
            _printCommand = value
        End Set
    End Property

End Class
