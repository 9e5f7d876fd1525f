Imports altatec.Database
Imports altatec
Imports System.Collections.ObjectModel

''' <summary>
''' Maps rows of the schulungenpos table onto bindable objects and writes single objects back. Each
''' property setter stores its value and raises a change notification through the base class, so
''' bound views follow field changes. Getschulungenpos builds a SELECT from a column list and a
''' WHERE text and reads each row into a fresh object through those setters. It then attaches the
''' Database the row came from to that object. Update and Delete act on the one row whose Nummer
''' matches, with -1 marking an object that has no key yet. Text values pass through SqlText before
''' they are placed inside quoted SQL literals.
''' </summary>
Public Class schulungenpos
	Inherits altatec.MVVM.EntitieBase

	''' <summary>
	''' Starts at -1 so that Update can tell an object without a key from a stored one; Update draws
	''' a fresh number only while the value is still -1.
	''' </summary>
	Private _Nummer As Long = -1
    Private _KopfNummer As Long
    Private _ALTATECNummer As Long
    Private _ASPNummer As Long
    Private _Firma As String
    Private _ASPName As String
    Private _Telefon As String
    Private _Telefax As String
    Private _Email As String
    ''' <summary>
    ''' These integer fields are written into SQL as bare numbers without quotes, so whatever
    ''' integer they hold reaches the column unchanged.
    ''' </summary>
    Private _BezahltJN As Integer
    Private _ZusageJN As Integer
    Private _TeilgenommenJN As Integer
    Private _EinladungGesendetJN As Integer
    Private _AngelegtAm As DateTime
    Private _AngelegtVon As String
    Private _GeändertAm As DateTime
    Private _GeändertVon As String
    ''' <summary>
    ''' TStamp is filled by Getschulungenpos but is left out of both the INSERT and the UPDATE
    ''' column lists, so changing it here never reaches the table.
    ''' </summary>
    Private _TStamp As DateTime
    Private _InterneBemerkung As String
    Private _Teilnahmebestätigung As Integer

    ''' <summary>
    ''' Getschulungenpos uses this constructor for every row it reads, so any column not read keeps
    ''' its default, and Nummer in that case stays -1.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigns straight to the backing fields, so no change notifications are raised while the
    ''' object is built. The emisnummer argument fills the third number field.
    ''' </summary>
    Public Sub New( _
	    ByVal nummer As Long,  _
	    ByVal kopfnummer As Long,  _
	    ByVal emisnummer As Long,  _
	    ByVal aspnummer As Long,  _
	    ByVal firma As String,  _
	    ByVal aspname As String,  _
	    ByVal telefon As String,  _
	    ByVal telefax As String,  _
	    ByVal email As String,  _
	    ByVal bezahltjn As Integer,  _
	    ByVal zusagejn As Integer,  _
	    ByVal teilgenommenjn As Integer,  _
	    ByVal einladunggesendetjn As Integer,  _
	    ByVal angelegtam As DateTime,  _
	    ByVal angelegtvon As String,  _
	    ByVal geändertam As DateTime,  _
	    ByVal geändertvon As String,  _
	    ByVal tstamp As DateTime,  _
	    ByVal internebemerkung As String,  _
	    ByVal teilnahmebestätigung As Integer)

        Me._Nummer = nummer
        Me._KopfNummer = kopfnummer
        Me._ALTATECNummer = emisnummer
        Me._ASPNummer = aspnummer
        Me._Firma = firma
        Me._ASPName = aspname
        Me._Telefon = telefon
        Me._Telefax = telefax
        Me._Email = email
        Me._BezahltJN = bezahltjn
        Me._ZusageJN = zusagejn
        Me._TeilgenommenJN = teilgenommenjn
        Me._EinladungGesendetJN = einladunggesendetjn
        Me._AngelegtAm = angelegtam
        Me._AngelegtVon = angelegtvon
        Me._GeändertAm = geändertam
        Me._GeändertVon = geändertvon
        Me._TStamp = tstamp
        Me._InterneBemerkung = internebemerkung
        Me._Teilnahmebestätigung = teilnahmebestätigung
End Sub

    ''' <summary>
    ''' Every setter raises its notification even when the new value equals the old one. Because
    ''' Getschulungenpos fills objects through these setters, each loaded column fires one
    ''' notification.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return Me._Nummer
        End Get
        Set(ByVal value As Long)
            Me._Nummer = value
			' The string passed must match the property name exactly, or bindings listening for
			' this property will not refresh; the same rule holds for every setter below.
			MyBase.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property KopfNummer() As Long
        Get
            Return Me._KopfNummer
        End Get
        Set(ByVal value As Long)
            Me._KopfNummer = value
			MyBase.NotifyPropertyChanged("KopfNummer")
        End Set
    End Property

    Public Property ALTATECNummer() As Long
        Get
            Return Me._ALTATECNummer
        End Get
        Set(ByVal value As Long)
            Me._ALTATECNummer = value
			MyBase.NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    Public Property ASPNummer() As Long
        Get
            Return Me._ASPNummer
        End Get
        Set(ByVal value As Long)
            Me._ASPNummer = value
			MyBase.NotifyPropertyChanged("ASPNummer")
        End Set
    End Property

    Public Property Firma() As String
        Get
            Return Me._Firma
        End Get
        Set(ByVal value As String)
            Me._Firma = value
			MyBase.NotifyPropertyChanged("Firma")
        End Set
    End Property

    Public Property ASPName() As String
        Get
            Return Me._ASPName
        End Get
        Set(ByVal value As String)
            Me._ASPName = value
			MyBase.NotifyPropertyChanged("ASPName")
        End Set
    End Property

    Public Property Telefon() As String
        Get
            Return Me._Telefon
        End Get
        Set(ByVal value As String)
            Me._Telefon = value
			MyBase.NotifyPropertyChanged("Telefon")
        End Set
    End Property

    Public Property Telefax() As String
        Get
            Return Me._Telefax
        End Get
        Set(ByVal value As String)
            Me._Telefax = value
			MyBase.NotifyPropertyChanged("Telefax")
        End Set
    End Property

    Public Property Email() As String
        Get
            Return Me._Email
        End Get
        Set(ByVal value As String)
            Me._Email = value
			MyBase.NotifyPropertyChanged("Email")
        End Set
    End Property

    Public Property BezahltJN() As Integer
        Get
            Return Me._BezahltJN
        End Get
        Set(ByVal value As Integer)
            Me._BezahltJN = value
			MyBase.NotifyPropertyChanged("BezahltJN")
        End Set
    End Property

    Public Property ZusageJN() As Integer
        Get
            Return Me._ZusageJN
        End Get
        Set(ByVal value As Integer)
            Me._ZusageJN = value
			MyBase.NotifyPropertyChanged("ZusageJN")
        End Set
    End Property

    Public Property TeilgenommenJN() As Integer
        Get
            Return Me._TeilgenommenJN
        End Get
        Set(ByVal value As Integer)
            Me._TeilgenommenJN = value
			MyBase.NotifyPropertyChanged("TeilgenommenJN")
        End Set
    End Property

    Public Property EinladungGesendetJN() As Integer
        Get
            Return Me._EinladungGesendetJN
        End Get
        Set(ByVal value As Integer)
            Me._EinladungGesendetJN = value
			MyBase.NotifyPropertyChanged("EinladungGesendetJN")
        End Set
    End Property

    Public Property AngelegtAm() As DateTime
        Get
            Return Me._AngelegtAm
        End Get
        Set(ByVal value As DateTime)
            Me._AngelegtAm = value
			MyBase.NotifyPropertyChanged("AngelegtAm")
        End Set
    End Property

    Public Property AngelegtVon() As String
        Get
            Return Me._AngelegtVon
        End Get
        Set(ByVal value As String)
            Me._AngelegtVon = value
			MyBase.NotifyPropertyChanged("AngelegtVon")
        End Set
    End Property

    Public Property GeändertAm() As DateTime
        Get
            Return Me._GeändertAm
        End Get
        Set(ByVal value As DateTime)
            Me._GeändertAm = value
			MyBase.NotifyPropertyChanged("GeändertAm")
        End Set
    End Property

    Public Property GeändertVon() As String
        Get
            Return Me._GeändertVon
        End Get
        Set(ByVal value As String)
            Me._GeändertVon = value
			MyBase.NotifyPropertyChanged("GeändertVon")
        End Set
    End Property

    Public Property TStamp() As DateTime
        Get
            Return Me._TStamp
        End Get
        Set(ByVal value As DateTime)
            Me._TStamp = value
			MyBase.NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Public Property InterneBemerkung() As String
        Get
            Return Me._InterneBemerkung
        End Get
        Set(ByVal value As String)
            Me._InterneBemerkung = value
			MyBase.NotifyPropertyChanged("InterneBemerkung")
        End Set
    End Property

    Public Property Teilnahmebestätigung() As Integer
        Get
            Return Me._Teilnahmebestätigung
        End Get
        Set(ByVal value As Integer)
            Me._Teilnahmebestätigung = value
			MyBase.NotifyPropertyChanged("Teilnahmebestätigung")
        End Set
    End Property

    ''' <summary>
    ''' sFelder is either "*" or a comma-separated column list, optionally prefixed with the table
    ''' name. WhereBediengung is placed after WHERE exactly as given, and an empty value means no
    ''' filter. The result is a new collection with one object per row in reader order, and it is
    ''' empty, never Nothing, when no row matches.
    ''' </summary>
    Public Function Getschulungenpos(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of schulungenpos)
        Dim разультат As New ObservableCollection(Of schulungenpos)()
        Dim sSQL As String = String.Empty
        altatecClient.Init(Nothing)
        Dim aFelder As String()
        ' The text is upper-cased before the table prefix is removed, so the prefix is matched in
        ' any letter case. Example: "schulungenpos.Nummer, Firma" becomes {"NUMMER", " FIRMA"},
        ' and the leading space is trimmed later in the Select Case.
        aFelder = Split(sFelder.ToUpper.Replace("SCHULUNGENPOS.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM schulungenpos;"
            Else
                sSQL = String.Format("SELECT * FROM schulungenpos WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM schulungenpos;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM schulungenpos WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' sFelder is inserted unchanged, so "*" gives SELECT *. Example: sFelder "Nummer,Firma"
        ' with WhereBediengung "KopfNummer = 5" gives "SELECT Nummer,Firma FROM schulungenpos
        ' WHERE KopfNummer = 5; ". The VB "=" string comparison treats Nothing as equal to
        ' String.Empty, so a Nothing filter also produces no WHERE clause.
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM schulungenpos;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM schulungenpos WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container when the loop finishes, and also when an
        ' exception leaves it partway, so the reader is not left open.
        Using Dispo As DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            ' When the query returns no rows the loop is skipped and the collection is returned
            ' empty.
            If Dispo.Reader.HasRows Then
                Do While Dispo.Reader.Read()
                    Dim tmpschulungenpos As New schulungenpos()
                    ' For "*" the null checks use positions 0 to 19, while the values are read by
                    ' name. This depends on the table's physical column order matching the order
                    ' shown here; if a column is added or moved, the null check tests a different
                    ' column than the one read.
                    If sFelder = "*" Then
                        If Dispo.Reader.IsDBNull(0) = False Then
                            ' The reader returns Object, and it is converted implicitly to the
                            ' property type. A stored value that cannot be converted throws here
                            ' and ends the whole call.
                            tmpschulungenpos.Nummer = Dispo.Reader("Nummer")
                        End If
                        If Dispo.Reader.IsDBNull(1) = False Then
                            tmpschulungenpos.KopfNummer = Dispo.Reader("KopfNummer")
                        End If
                        If Dispo.Reader.IsDBNull(2) = False Then
                            tmpschulungenpos.ALTATECNummer = Dispo.Reader("ALTATECNummer")
                        End If
                        If Dispo.Reader.IsDBNull(3) = False Then
                            tmpschulungenpos.ASPNummer = Dispo.Reader("ASPNummer")
                        End If
                        If Dispo.Reader.IsDBNull(4) = False Then
                            tmpschulungenpos.Firma = Dispo.Reader("Firma").ToString()
                        End If
                        If Dispo.Reader.IsDBNull(5) = False Then
                            tmpschulungenpos.ASPName = Dispo.Reader("ASPName").ToString()
                        End If
                        If Dispo.Reader.IsDBNull(6) = False Then
                            tmpschulungenpos.Telefon = Dispo.Reader("Telefon").ToString()
                        End If
                        If Dispo.Reader.IsDBNull(7) = False Then
                            tmpschulungenpos.Telefax = Dispo.Reader("Telefax").ToString()
                        End If
                        If Dispo.Reader.IsDBNull(8) = False Then
                            tmpschulungenpos.Email = Dispo.Reader("Email").ToString()
                        End If
                        If Dispo.Reader.IsDBNull(9) = False Then
                            tmpschulungenpos.BezahltJN = Dispo.Reader("BezahltJN")
                        End If
                        If Dispo.Reader.IsDBNull(10) = False Then
                            tmpschulungenpos.ZusageJN = Dispo.Reader("ZusageJN")
                        End If
                        If Dispo.Reader.IsDBNull(11) = False Then
                            tmpschulungenpos.TeilgenommenJN = Dispo.Reader("TeilgenommenJN")
                        End If
                        If Dispo.Reader.IsDBNull(12) = False Then
                            tmpschulungenpos.EinladungGesendetJN = Dispo.Reader("EinladungGesendetJN")
                        End If
                        If Dispo.Reader.IsDBNull(13) = False Then
                            ' Date columns are read with GetDateTime rather than through the
                            ' Object indexer, so the value arrives already typed as DateTime.
                            tmpschulungenpos.AngelegtAm = Dispo.Reader.GetDateTime("AngelegtAm")
                        End If
                        If Dispo.Reader.IsDBNull(14) = False Then
                            tmpschulungenpos.AngelegtVon = Dispo.Reader("AngelegtVon").ToString()
                        End If
                        If Dispo.Reader.IsDBNull(15) = False Then
                            tmpschulungenpos.GeändertAm = Dispo.Reader.GetDateTime("GeändertAm")
                        End If
                        If Dispo.Reader.IsDBNull(16) = False Then
                            tmpschulungenpos.GeändertVon = Dispo.Reader("GeändertVon").ToString()
                        End If
                        If Dispo.Reader.IsDBNull(17) = False Then
                            tmpschulungenpos.TStamp = Dispo.Reader.GetDateTime("TStamp")
                        End If
                        If Dispo.Reader.IsDBNull(18) = False Then
                            tmpschulungenpos.InterneBemerkung = Dispo.Reader("InterneBemerkung").ToString()
                        End If
                        If Dispo.Reader.IsDBNull(19) = False Then
                            tmpschulungenpos.Teilnahmebestätigung = Dispo.Reader("Teilnahmebestätigung")
                        End If

                    Else
                        ' Only names with a matching Case are read; unknown names are skipped
                        ' without an error. For a listed name that is missing from the result set,
                        ' GetOrdinal throws. Properties that are not listed keep their defaults:
                        ' an object loaded without Nummer has -1 and would be inserted as a new
                        ' row by Update.
                        For Each Feldname As String In aFelder
                            Select Case Feldname.Trim()
                                Case "NUMMER"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("Nummer")) = False Then
                                    tmpschulungenpos.Nummer = Dispo.Reader("Nummer")
                                    End If
                                Case "KOPFNUMMER"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("KopfNummer")) = False Then
                                    tmpschulungenpos.KopfNummer = Dispo.Reader("KopfNummer")
                                    End If
                                ' Either spelling in sFelder fills the same property from the same
                                ' column.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("ALTATECNummer")) = False Then
                                    tmpschulungenpos.ALTATECNummer = Dispo.Reader("ALTATECNummer")
                                    End If
                                Case "ASPNUMMER"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("ASPNummer")) = False Then
                                    tmpschulungenpos.ASPNummer = Dispo.Reader("ASPNummer")
                                    End If
                                Case "FIRMA"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("Firma")) = False Then
                                    tmpschulungenpos.Firma = Dispo.Reader("Firma").ToString()
                                    End If
                                Case "ASPNAME"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("ASPName")) = False Then
                                    tmpschulungenpos.ASPName = Dispo.Reader("ASPName").ToString()
                                    End If
                                Case "TELEFON"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("Telefon")) = False Then
                                    tmpschulungenpos.Telefon = Dispo.Reader("Telefon").ToString()
                                    End If
                                Case "TELEFAX"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("Telefax")) = False Then
                                    tmpschulungenpos.Telefax = Dispo.Reader("Telefax").ToString()
                                    End If
                                Case "EMAIL"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("Email")) = False Then
                                    tmpschulungenpos.Email = Dispo.Reader("Email").ToString()
                                    End If
                                Case "BEZAHLTJN"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("BezahltJN")) = False Then
                                    tmpschulungenpos.BezahltJN = Dispo.Reader("BezahltJN")
                                    End If
                                Case "ZUSAGEJN"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("ZusageJN")) = False Then
                                    tmpschulungenpos.ZusageJN = Dispo.Reader("ZusageJN")
                                    End If
                                Case "TEILGENOMMENJN"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("TeilgenommenJN")) = False Then
                                    tmpschulungenpos.TeilgenommenJN = Dispo.Reader("TeilgenommenJN")
                                    End If
                                Case "EINLADUNGGESENDETJN"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("EinladungGesendetJN")) = False Then
                                    tmpschulungenpos.EinladungGesendetJN = Dispo.Reader("EinladungGesendetJN")
                                    End If
                                Case "ANGELEGTAM"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("AngelegtAm")) = False Then
                                    tmpschulungenpos.AngelegtAm = Dispo.Reader.GetDateTime("AngelegtAm")
                                    End If
                                Case "ANGELEGTVON"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("AngelegtVon")) = False Then
                                    tmpschulungenpos.AngelegtVon = Dispo.Reader("AngelegtVon").ToString()
                                    End If
                                ' This label only matches because ToUpper turns "ä" into "Ä", so a
                                ' column list written with "geändertam" still finds this case.
                                Case "GEÄNDERTAM"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("GeändertAm")) = False Then
                                    tmpschulungenpos.GeändertAm = Dispo.Reader.GetDateTime("GeändertAm")
                                    End If
                                Case "GEÄNDERTVON"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("GeändertVon")) = False Then
                                    tmpschulungenpos.GeändertVon = Dispo.Reader("GeändertVon").ToString()
                                    End If
                                Case "TSTAMP"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("TStamp")) = False Then
                                    tmpschulungenpos.TStamp = Dispo.Reader.GetDateTime("TStamp")
                                    End If
                                Case "INTERNEBEMERKUNG"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("InterneBemerkung")) = False Then
                                    tmpschulungenpos.InterneBemerkung = Dispo.Reader("InterneBemerkung").ToString()
                                    End If
                                Case "TEILNAHMEBESTÄTIGUNG"
                                    If Dispo.Reader.IsDBNull(Dispo.Reader.GetOrdinal("Teilnahmebestätigung")) = False Then
                                    tmpschulungenpos.Teilnahmebestätigung = Dispo.Reader("Teilnahmebestätigung")
                                    End If
                            End Select

                        Next

                    End If
                    ' Each loaded object keeps a reference to the Database it was read from,
                    ' through the base-class property.
                    tmpschulungenpos.Database = Datenbank
                    разультат.Add(tmpschulungenpos)
                Loop
            End If
        End Using
        Return разультат
    End Function

    ''' <summary>
    ''' Checks whether a row with the current Nummer exists. It runs an INSERT only when the row is
    ''' missing and AnlegenWennNeu is True, and an UPDATE in every other case. If the row is missing
    ''' and AnlegenWennNeu is False, the UPDATE matches no row.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' For a new object this checks Nummer -1 before any number is assigned, so the existence
        ' result refers to -1, not to the number drawn below.
        Dim bVorhanden As Boolean = altatec.Database.MySql.existsRecord("schulungenpos", "Nummer", Nummer, Datenbank)
        Dim sSQL As String = String.Empty
        If bVorhanden = False And AnlegenWennNeu = True Then
            ' Example: Nummer -1, no row found, AnlegenWennNeu True. Nummer is replaced by the
            ' counter value, which raises a change notification, and the INSERT uses that new
            ' number. When Datenbank is Nothing, a new Database instance serves only for this
            ' counter call; the queries still receive the original argument.
            If Nummer = -1 Then
                Nummer = If(Datenbank, New altatec.Database.Database).ZählerID("schulungenpos")

            End If
            ' Text columns are quoted and escaped through SqlText, date columns go through
            ' SqlDatum inside quotes, and numbers are concatenated bare. A Nothing text value is
            ' stored as an empty string, not NULL.
            sSQL = "INSERT INTO schulungenpos(Nummer, KopfNummer, ALTATECNummer, ASPNummer, Firma, ASPName, Telefon, Telefax, Email, BezahltJN, ZusageJN, TeilgenommenJN, EinladungGesendetJN, AngelegtAm, AngelegtVon, GeändertAm, GeändertVon, InterneBemerkung, Teilnahmebestätigung) VALUES (" & Nummer & ", " & KopfNummer & ", " & ALTATECNummer & ", " & ASPNummer & ", '" & SqlText(Firma) & "', '" & SqlText(ASPName) & "', '" & SqlText(Telefon) & "', '" & SqlText(Telefax) & "', '" & SqlText(Email) & "', " & BezahltJN & ", " & ZusageJN & ", " & TeilgenommenJN & ", " & EinladungGesendetJN & ", '" & SqlDatum(AngelegtAm) & "', '" & SqlText(AngelegtVon) & "', '" & SqlDatum(GeändertAm) & "', '" & SqlText(GeändertVon) & "', '" & SqlText(InterneBemerkung) & "', " & Teilnahmebestätigung & ");"
        Else
            ' The SET list writes Nummer to the same value used in the WHERE clause, so the key
            ' itself never changes through this statement.
            sSQL = "UPDATE schulungenpos SET Nummer = " & Nummer & ", KopfNummer = " & KopfNummer & ", ALTATECNummer = " & ALTATECNummer & ", ASPNummer = " & ASPNummer & ", Firma = '" & SqlText(Firma) & "', ASPName = '" & SqlText(ASPName) & "', Telefon = '" & SqlText(Telefon) & "', Telefax = '" & SqlText(Telefax) & "', Email = '" & SqlText(Email) & "', BezahltJN = " & BezahltJN & ", ZusageJN = " & ZusageJN & ", TeilgenommenJN = " & TeilgenommenJN & ", EinladungGesendetJN = " & EinladungGesendetJN & ", AngelegtAm = '" & SqlDatum(AngelegtAm) & "', AngelegtVon = '" & SqlText(AngelegtVon) & "', GeändertAm = '" & SqlDatum(GeändertAm) & "', GeändertVon = '" & SqlText(GeändertVon) & "', InterneBemerkung = '" & SqlText(InterneBemerkung) & "', Teilnahmebestätigung = " & Teilnahmebestätigung & " WHERE Nummer = " & Nummer & ";"
        End If

        ' Convert.ToBoolean maps any nonzero result to True. If ExecuteNonQuery returns an
        ' affected-row count, an UPDATE that hit no row reports False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function


    ''' <summary>
    ''' Deletes by the current Nummer only. The object in memory keeps all its values, including
    ''' Nummer, so a later Update with AnlegenWennNeu True would insert it again under the same
    ''' number.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM schulungenpos WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Returns an empty string for Nothing, so callers can always wrap the result in quotes. Any
    ''' other value goes through the MySQL connector's EscapeString, which escapes quote and
    ''' backslash characters so they stay inside the literal.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
    End Function

End Class
