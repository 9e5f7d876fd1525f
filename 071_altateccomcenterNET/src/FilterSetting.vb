' Holds the search-filter state of the mail list: folder names, user, sender, search text, date
' range, status and which fields the text search covers. Several properties raise PropertyChanged
' from their setters so bound UI can follow changes. FilterHintVisibility derives from the current
' values whether any criterion differs from its default.
Imports System.ComponentModel
Imports System.Windows

Public Class FilterSetting
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Folder names selectable in the filter; nested folders are written with "/". ORD_AKTUELL is
    ''' the default for Ordner.
    ''' </summary>
    Public Const ORD_AKTUELL As String = "Aktueller Ordner"
    Public Const ORD_ALLE As String = "Alle Ordner"
    Public Const ORD_POSTEINGANG As String = "Posteingang"
    Public Const ORD_SMS As String = "SMS/SMS-Log"
    Public Const ORD_PRIVAT As String = "Posteingang/Privat"
    Public Const ORD_ERLEDIGT As String = "Posteingang/Erledigt"
    Public Const ORD_GESENDET As String = "Gesendete Objekte"

    ''' <summary>
    ''' Ordner, Anwender, EmailAdresse, ALTATECNummer and Status are auto-properties, so changing
    ''' them raises no PropertyChanged.
    ''' </summary>
    Public Property Ordner As String = ORD_AKTUELL
    Public Property Anwender As String
    Public Property EmailAdresse As String
    ''' <summary>
    ''' Nothing means no number filter. FilterHintVisibility tests only HasValue.
    ''' </summary>
    Public Property ALTATECNummer As Nullable(Of Int64) = Nothing
    Public Property Status As Status
    Private _absender As String
    Public Property Absender As String
        Get
            Return Me._absender
        End Get
        Set(ByVal value As String)
            Me._absender = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Absender"))
        End Set
    End Property

    ''' <summary>
    ''' generelle Angabe ob User einen Filterausdruck geändert hat
    ''' Auswertung in MainWindow.ptoZeitraum die Anzeige
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property HasUserChanged As Boolean = False

    Private _suche As String
    Public Property Suchtext As String
        Get
            Return Me._suche
        End Get
        Set(ByVal value As String)
            Me._suche = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Suchtext"))
        End Set
    End Property

    ''' <summary>
    ''' Nothing means no lower date bound, which counts as the default state in
    ''' FilterHintVisibility.
    ''' </summary>
    Private _datumVon As Nullable(Of Date)

    Public Property DatumVon As Nullable(Of Date)
        Get
            Return Me._datumVon
        End Get
        Set(ByVal value As Nullable(Of Date))
            ' The Try covers the event raise as well, so an exception thrown by a PropertyChanged
            ' handler is logged instead of reaching the caller of the setter.
            Try
                Me._datumVon = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("DatumVon"))
            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "DatumVon", "")
            End Try
        End Set
    End Property

    Private _datumBis As Nullable(Of Date)
    Public Property DatumBis As Nullable(Of Date)
        Get
            Return Me._datumBis
        End Get
        Set(ByVal value As Nullable(Of Date))
            Me._datumBis = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("DatumBis"))
        End Set
    End Property

    Private _nachFirmenbezeichnungSuchen As Boolean
    Public Property nachFirmenbezeichnungSuchen As Boolean
        Get
            Return Me._nachFirmenbezeichnungSuchen
        End Get
        Set(ByVal value As Boolean)
            Me._nachFirmenbezeichnungSuchen = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("nachFirmenbezeichnungSuchen"))
        End Set
    End Property

    Private _nachEmailadresseSuchen As Boolean
    Public Property nachEmailadresseSuchen As Boolean
        Get
            Return Me._nachEmailadresseSuchen
        End Get
        Set(ByVal value As Boolean)
            Me._nachEmailadresseSuchen = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("nachEmailadresseSuchen"))
        End Set
    End Property

    Private _nachBetreffSuchen As Boolean
    Public Property nachBetreffSuchen As Boolean
        Get
            Return Me._nachBetreffSuchen
        End Get
        Set(ByVal value As Boolean)
            Me._nachBetreffSuchen = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("nachBetreffSuchen"))
        End Set
    End Property

    ''' <summary>
    ''' True is the default, and FilterHintVisibility expects this field to be True for the hint to
    ''' stay collapsed.
    ''' </summary>
    Private _nachEmailTextSuchen As Boolean = True
    Public Property nachEmailTextSuchen As Boolean
        Get
            Return Me._nachEmailTextSuchen
        End Get
        Set(ByVal value As Boolean)
            Me._nachEmailTextSuchen = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("nachEmailTextSuchen"))
        End Set
    End Property

    Private _nachAnhangSuchen As Boolean = False
    Public Property nachAnhangSuchen As Boolean
        Get
            Return Me._nachAnhangSuchen
        End Get
        Set(ByVal value As Boolean)
            ' Raises PropertyChanged, so listeners also learn of changes made in code.
            Me._nachAnhangSuchen = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("nachAnhangSuchen"))
        End Set
    End Property

    ''' <summary>
    ''' generierter Event 
    ''' in Suchfiltererklärung bzw Hint (visibility) auzufrischen
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <remarks></remarks>
    Public Event PropertyChanged(ByVal obj As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Both dates are already Nothing. Going through the setters raises PropertyChanged, which has
    ''' no subscribers yet inside the constructor.
    ''' </summary>
    Public Sub New()
        Me.DatumVon = Nothing
        Me.DatumBis = Nothing
    End Sub

    ''' <summary>
    ''' Collapsed only when all of these hold: no number, Status alle, neither date set, and email
    ''' text as the only enabled search field. For example, turning on nachBetreffSuchen alone gives
    ''' Visible. Suchtext, Absender, Ordner, Anwender, EmailAdresse and HasUserChanged are not
    ''' considered. No PropertyChanged is raised for this property, so bindings re-read it only when
    ''' notified some other way.
    ''' </summary>
    Public ReadOnly Property FilterHintVisibility As System.Windows.Visibility
        Get
            If Not Me.ALTATECNummer.HasValue _
            And Me.Status = comcenter.NET.Status.alle _
            And Not Me.DatumVon.HasValue _
            And Not Me.DatumBis.HasValue _
            And Not Me.nachFirmenbezeichnungSuchen _
            And Not Me.nachEmailadresseSuchen _
            And Not Me.nachBetreffSuchen _
            And Me.nachEmailTextSuchen _
            And Not Me.nachAnhangSuchen Then
                Return Visibility.Collapsed
            Else
                Return Visibility.Visible
            End If
        End Get
    End Property
End Class
