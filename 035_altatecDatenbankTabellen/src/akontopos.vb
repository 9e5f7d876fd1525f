Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient

''' <summary>
''' Holds one row of the akontopos table as properties that raise change notifications. Getakontopos
''' builds instances from a query. Update and Delete write a single instance back and always address
''' the row by its Nummer column.
''' </summary>
Public Class akontopos
   Inherits altatec.MVVM.EntitieBase

   ''' <summary>
   ''' Leaves every field at its default, so Nummer stays -1 and Update will draw a new number from
   ''' the counter before inserting. Getakontopos uses this constructor and then fills only the
   ''' columns it reads.
   ''' </summary>
   Sub New()
   End Sub


   ''' <summary>
   ''' Copies every argument straight into its backing field, so unlike the property setters it
   ''' raises no NotifyPropertyChanged events. Passing -1 as nummer keeps the marker that Update
   ''' checks before asking ZählerID for a number.
   ''' </summary>
   Sub New(nummer As long, auftragsnummer As long, akontonummer As long, positionsnummer As string, auftragposnr As long, interneartikelnummer As long, artikelnummerkunde As string, artikelbezeichnung As string, einzelpreis As string, gesamtpreis As string, menge As string, mengeneinheit As string, dblmenge As double, dbleinzelpreiseuro As double, dblgesamtpreiseuro As double, mwst As string, dblrabatt As double, dblek As double, vortext As string, nachtext As string, dblbreite As double, dbllaenge As double, dbltiefe As double, aznummer As long, azprozent As double, tstamp As datetime)
      _Nummer = nummer
      _AuftragsNummer = auftragsnummer
      _AkontoNummer = akontonummer
      _Positionsnummer = positionsnummer
      _AuftragPosNr = auftragposnr
      _InterneArtikelnummer = interneartikelnummer
      _ArtikelnummerKunde = artikelnummerkunde
      _ArtikelBezeichnung = artikelbezeichnung
      _EinzelPreis = einzelpreis
      _GesamtPreis = gesamtpreis
      _Menge = menge
      _MengenEinheit = mengeneinheit
      _dblMenge = dblmenge
      _dblEinzelPreisEuro = dbleinzelpreiseuro
      _dblGesamtPreisEuro = dblgesamtpreiseuro
      _MwSt = mwst
      _dblRabatt = dblrabatt
      _dblEK = dblek
      _VorText = vortext
      _NachText = nachtext
      _dblBreite = dblbreite
      _dblLaenge = dbllaenge
      _dblTiefe = dbltiefe
      _AZNummer = aznummer
      _AZProzent = azprozent
      _TStamp = tstamp
   End Sub


   ''' <summary>
   ''' -1 is the marker Update tests for: a record with this Nummer that is not yet in the table
   ''' gets a fresh number from ZählerID before the INSERT is built.
   ''' </summary>
   Private _Nummer As long = -1
   ''' <summary>
   ''' Every setter below follows the same pattern: store the value, then raise
   ''' NotifyPropertyChanged with the property's own name as a string literal. Renaming a property
   ''' therefore also means renaming that literal, or bound views stop updating.
   ''' </summary>
   Public Property Nummer As long
      Get
         Return _Nummer
      End Get
      Set(value As long)
         _Nummer = value
         NotifyPropertyChanged("Nummer")
      End Set
   End Property

   Private _AuftragsNummer As long
   Public Property AuftragsNummer As long
      Get
         Return _AuftragsNummer
      End Get
      Set(value As long)
         _AuftragsNummer = value
         NotifyPropertyChanged("AuftragsNummer")
      End Set
   End Property

   Private _AkontoNummer As long
   Public Property AkontoNummer As long
      Get
         Return _AkontoNummer
      End Get
      Set(value As long)
         _AkontoNummer = value
         NotifyPropertyChanged("AkontoNummer")
      End Set
   End Property

   Private _Positionsnummer As string
   Public Property Positionsnummer As string
      Get
         Return _Positionsnummer
      End Get
      Set(value As string)
         _Positionsnummer = value
         NotifyPropertyChanged("Positionsnummer")
      End Set
   End Property

   Private _AuftragPosNr As long
   Public Property AuftragPosNr As long
      Get
         Return _AuftragPosNr
      End Get
      Set(value As long)
         _AuftragPosNr = value
         NotifyPropertyChanged("AuftragPosNr")
      End Set
   End Property

   Private _InterneArtikelnummer As long
   Public Property InterneArtikelnummer As long
      Get
         Return _InterneArtikelnummer
      End Get
      Set(value As long)
         _InterneArtikelnummer = value
         NotifyPropertyChanged("InterneArtikelnummer")
      End Set
   End Property

   Private _ArtikelnummerKunde As string
   Public Property ArtikelnummerKunde As string
      Get
         Return _ArtikelnummerKunde
      End Get
      Set(value As string)
         _ArtikelnummerKunde = value
         NotifyPropertyChanged("ArtikelnummerKunde")
      End Set
   End Property

   Private _ArtikelBezeichnung As string
   Public Property ArtikelBezeichnung As string
      Get
         Return _ArtikelBezeichnung
      End Get
      Set(value As string)
         _ArtikelBezeichnung = value
         NotifyPropertyChanged("ArtikelBezeichnung")
      End Set
   End Property

   ''' <summary>
   ''' EinzelPreis, GesamtPreis and Menge are text columns kept alongside dblEinzelPreisEuro,
   ''' dblGesamtPreisEuro and dblMenge. Nothing in this class derives one form from the other, so
   ''' Update writes whatever each of them currently holds.
   ''' </summary>
   Private _EinzelPreis As string
   Public Property EinzelPreis As string
      Get
         Return _EinzelPreis
      End Get
      Set(value As string)
         _EinzelPreis = value
         NotifyPropertyChanged("EinzelPreis")
      End Set
   End Property

   Private _GesamtPreis As string
   Public Property GesamtPreis As string
      Get
         Return _GesamtPreis
      End Get
      Set(value As string)
         _GesamtPreis = value
         NotifyPropertyChanged("GesamtPreis")
      End Set
   End Property

   Private _Menge As string
   Public Property Menge As string
      Get
         Return _Menge
      End Get
      Set(value As string)
         _Menge = value
         NotifyPropertyChanged("Menge")
      End Set
   End Property

   Private _MengenEinheit As string
   Public Property MengenEinheit As string
      Get
         Return _MengenEinheit
      End Get
      Set(value As string)
         _MengenEinheit = value
         NotifyPropertyChanged("MengenEinheit")
      End Set
   End Property

   Private _dblMenge As double
   Public Property dblMenge As double
      Get
         Return _dblMenge
      End Get
      Set(value As double)
         _dblMenge = value
         NotifyPropertyChanged("dblMenge")
      End Set
   End Property

   Private _dblEinzelPreisEuro As double
   Public Property dblEinzelPreisEuro As double
      Get
         Return _dblEinzelPreisEuro
      End Get
      Set(value As double)
         _dblEinzelPreisEuro = value
         NotifyPropertyChanged("dblEinzelPreisEuro")
      End Set
   End Property

   Private _dblGesamtPreisEuro As double
   Public Property dblGesamtPreisEuro As double
      Get
         Return _dblGesamtPreisEuro
      End Get
      Set(value As double)
         _dblGesamtPreisEuro = value
         NotifyPropertyChanged("dblGesamtPreisEuro")
      End Set
   End Property

   Private _MwSt As string
   Public Property MwSt As string
      Get
         Return _MwSt
      End Get
      Set(value As string)
         _MwSt = value
         NotifyPropertyChanged("MwSt")
      End Set
   End Property

   Private _dblRabatt As double
   Public Property dblRabatt As double
      Get
         Return _dblRabatt
      End Get
      Set(value As double)
         _dblRabatt = value
         NotifyPropertyChanged("dblRabatt")
      End Set
   End Property

   Private _dblEK As double
   Public Property dblEK As double
      Get
         Return _dblEK
      End Get
      Set(value As double)
         _dblEK = value
         NotifyPropertyChanged("dblEK")
      End Set
   End Property

   Private _VorText As string
   Public Property VorText As string
      Get
         Return _VorText
      End Get
      Set(value As string)
         _VorText = value
         NotifyPropertyChanged("VorText")
      End Set
   End Property

   Private _NachText As string
   Public Property NachText As string
      Get
         Return _NachText
      End Get
      Set(value As string)
         _NachText = value
         NotifyPropertyChanged("NachText")
      End Set
   End Property

   Private _dblBreite As double
   Public Property dblBreite As double
      Get
         Return _dblBreite
      End Get
      Set(value As double)
         _dblBreite = value
         NotifyPropertyChanged("dblBreite")
      End Set
   End Property

   Private _dblLaenge As double
   Public Property dblLaenge As double
      Get
         Return _dblLaenge
      End Get
      Set(value As double)
         _dblLaenge = value
         NotifyPropertyChanged("dblLaenge")
      End Set
   End Property

   Private _dblTiefe As double
   Public Property dblTiefe As double
      Get
         Return _dblTiefe
      End Get
      Set(value As double)
         _dblTiefe = value
         NotifyPropertyChanged("dblTiefe")
      End Set
   End Property

   Private _AZNummer As long
   Public Property AZNummer As long
      Get
         Return _AZNummer
      End Get
      Set(value As long)
         _AZNummer = value
         NotifyPropertyChanged("AZNummer")
      End Set
   End Property

   Private _AZProzent As double
   Public Property AZProzent As double
      Get
         Return _AZProzent
      End Get
      Set(value As double)
         _AZProzent = value
         NotifyPropertyChanged("AZProzent")
      End Set
   End Property

   ''' <summary>
   ''' Only filled from query results; neither statement built in Update includes the TStamp column,
   ''' so a value set here is not written back by Update.
   ''' </summary>
   Private _TStamp As DateTime
   Public Property TStamp As DateTime
      Get
         Return _TStamp
      End Get
      Set(value As DateTime)
         _TStamp = value
         NotifyPropertyChanged("TStamp")
      End Set
   End Property


   ''' <summary>
   ''' Returns one akontopos per result row. sFelder is either "*" or a comma-separated column list,
   ''' optionally prefixed with "akontopos.". WhereBediengung is placed after WHERE as written, so
   ''' it must be a complete SQL condition with its literals already quoted. An empty string or
   ''' Nothing, which VB compares equal to String.Empty, drops the WHERE clause. A Nothing sFelder
   ''' throws at the ToUpper call. The method reads no state of the instance it is called on.
   ''' </summary>
   Public Function Getakontopos(sFelder As string, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of akontopos)

      Dim sql As String
      Dim liste As New ObservableCollection(Of akontopos)

      altatecClient.Init(Nothing)

      sql = String.Empty

      ' Normalises the requested columns for the Select Case below: "akontopos.Nummer, dblMenge"
      ' becomes {"NUMMER", " DBLMENGE"}, and the leading blank left by the split is removed later
      ' by Feld.Trim. For "*" the list is just {"*"} and is not consulted.
      Dim Felderliste() As String = Split(sFelder.ToUpper.Replace("AKONTOPOS.", ""), ",")

      If sFelder = "*" Then

         If WhereBediengung = String.Empty Then
            sql = "SELECT * FROM akontopos;"
         Else
            sql = String.Format("SELECT * FROM akontopos WHERE {0}; ", WhereBediengung)
         End If

      Else

         If WhereBediengung = String.Empty Then
            sql = String.Format("SELECT {0} FROM akontopos;", sFelder)
         Else
            sql = String.Format("SELECT {0} FROM akontopos WHERE {1}; ", sFelder, WhereBediengung)
         End If

      End If


      If WhereBediengung = String.Empty Then
         sql = String.Format("SELECT {0} FROM akontopos;", sFelder)
      Else
         sql = String.Format("SELECT {0} FROM akontopos WHERE {1}; ", sFelder, WhereBediengung)
      End If

      ' Using guarantees that the container's Dispose runs at End Using, also when a conversion
      ' inside the loop throws.
      Using container As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sql, Datenbank)

         ' With no rows the loop is skipped and the caller gets an empty collection, never
         ' Nothing.
         If container.Reader.HasRows Then

            While container.Reader.Read

               ' Each row gets a fresh instance, so a column that is NULL or not selected leaves
               ' that property at its default: Nummer -1, other numbers 0, strings Nothing, TStamp
               ' DateTime.MinValue.
               Dim n As new akontopos

               ' The "*" branch checks for NULL by position 0 to 25 but reads values by name. It
               ' relies on the table's column order being exactly Nummer, AuftragsNummer, and so
               ' on through TStamp; a reordered or extra column would pair each NULL check with a
               ' different column than the one read.
               If sFelder = "*" Then

               ' Values come back as Object and are converted into the property type by VB's
               ' implicit conversion. A value that cannot convert, for example text in a Long
               ' column, throws InvalidCastException and ends the whole call without a result.
               If Not container.Reader.IsDBNull(0) Then n.Nummer = container.Reader.Item("Nummer")
               If Not container.Reader.IsDBNull(1) Then n.AuftragsNummer = container.Reader.Item("AuftragsNummer")
               If Not container.Reader.IsDBNull(2) Then n.AkontoNummer = container.Reader.Item("AkontoNummer")
               If Not container.Reader.IsDBNull(3) Then n.Positionsnummer = container.Reader.Item("Positionsnummer").ToString()
               If Not container.Reader.IsDBNull(4) Then n.AuftragPosNr = container.Reader.Item("AuftragPosNr")
               If Not container.Reader.IsDBNull(5) Then n.InterneArtikelnummer = container.Reader.Item("InterneArtikelnummer")
               If Not container.Reader.IsDBNull(6) Then n.ArtikelnummerKunde = container.Reader.Item("ArtikelnummerKunde").ToString()
               If Not container.Reader.IsDBNull(7) Then n.ArtikelBezeichnung = container.Reader.Item("ArtikelBezeichnung").ToString()
               If Not container.Reader.IsDBNull(8) Then n.EinzelPreis = container.Reader.Item("EinzelPreis").ToString()
               If Not container.Reader.IsDBNull(9) Then n.GesamtPreis = container.Reader.Item("GesamtPreis").ToString()
               If Not container.Reader.IsDBNull(10) Then n.Menge = container.Reader.Item("Menge").ToString()
               If Not container.Reader.IsDBNull(11) Then n.MengenEinheit = container.Reader.Item("MengenEinheit").ToString()
               If Not container.Reader.IsDBNull(12) Then n.dblMenge = container.Reader.Item("dblMenge")
               If Not container.Reader.IsDBNull(13) Then n.dblEinzelPreisEuro = container.Reader.Item("dblEinzelPreisEuro")
               If Not container.Reader.IsDBNull(14) Then n.dblGesamtPreisEuro = container.Reader.Item("dblGesamtPreisEuro")
               If Not container.Reader.IsDBNull(15) Then n.MwSt = container.Reader.Item("MwSt").ToString()
               If Not container.Reader.IsDBNull(16) Then n.dblRabatt = container.Reader.Item("dblRabatt")
               If Not container.Reader.IsDBNull(17) Then n.dblEK = container.Reader.Item("dblEK")
               If Not container.Reader.IsDBNull(18) Then n.VorText = container.Reader.Item("VorText").ToString()
               If Not container.Reader.IsDBNull(19) Then n.NachText = container.Reader.Item("NachText").ToString()
               If Not container.Reader.IsDBNull(20) Then n.dblBreite = container.Reader.Item("dblBreite")
               If Not container.Reader.IsDBNull(21) Then n.dblLaenge = container.Reader.Item("dblLaenge")
               If Not container.Reader.IsDBNull(22) Then n.dblTiefe = container.Reader.Item("dblTiefe")
               If Not container.Reader.IsDBNull(23) Then n.AZNummer = container.Reader.Item("AZNummer")
               If Not container.Reader.IsDBNull(24) Then n.AZProzent = container.Reader.Item("AZProzent")
               ' TStamp is read through GetDateTime rather than Item, so it arrives as a DateTime
               ' instead of relying on implicit conversion from Object.
               If Not container.Reader.IsDBNull(25) Then n.TStamp = container.Reader.GetDateTime("TStamp")

               Else

               ' Only names that appear in the list are copied. A name with no matching Case, such
               ' as an alias or a misspelt column, is skipped silently because there is no Case
               ' Else. A name listed twice just assigns the same value twice.
               For Each Feld As String In Felderliste
                  Select Case Feld.Trim
                  Case "NUMMER"
                     ' GetOrdinal looks the column up by name in the current result, so a listed
                     ' column that the SELECT did not return throws instead of being skipped.
                     ' Continue For moves on to the next requested field, leaving a NULL column at
                     ' its default.
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then Continue For
                     n.Nummer = container.Reader.Item("Nummer")
                  Case "AUFTRAGSNUMMER"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragsNummer")) Then Continue For
                     n.AuftragsNummer = container.Reader.Item("AuftragsNummer")
                  Case "AKONTONUMMER"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("AkontoNummer")) Then Continue For
                     n.AkontoNummer = container.Reader.Item("AkontoNummer")
                  Case "POSITIONSNUMMER"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("Positionsnummer")) Then Continue For
                     n.Positionsnummer = container.Reader.Item("Positionsnummer").ToString()
                  Case "AUFTRAGPOSNR"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragPosNr")) Then Continue For
                     n.AuftragPosNr = container.Reader.Item("AuftragPosNr")
                  Case "INTERNEARTIKELNUMMER"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("InterneArtikelnummer")) Then Continue For
                     n.InterneArtikelnummer = container.Reader.Item("InterneArtikelnummer")
                  Case "ARTIKELNUMMERKUNDE"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelnummerKunde")) Then Continue For
                     n.ArtikelnummerKunde = container.Reader.Item("ArtikelnummerKunde").ToString()
                  Case "ARTIKELBEZEICHNUNG"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelBezeichnung")) Then Continue For
                     n.ArtikelBezeichnung = container.Reader.Item("ArtikelBezeichnung").ToString()
                  Case "EINZELPREIS"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("EinzelPreis")) Then Continue For
                     n.EinzelPreis = container.Reader.Item("EinzelPreis").ToString()
                  Case "GESAMTPREIS"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("GesamtPreis")) Then Continue For
                     n.GesamtPreis = container.Reader.Item("GesamtPreis").ToString()
                  Case "MENGE"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("Menge")) Then Continue For
                     n.Menge = container.Reader.Item("Menge").ToString()
                  Case "MENGENEINHEIT"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("MengenEinheit")) Then Continue For
                     n.MengenEinheit = container.Reader.Item("MengenEinheit").ToString()
                  Case "DBLMENGE"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("dblMenge")) Then Continue For
                     n.dblMenge = container.Reader.Item("dblMenge")
                  Case "DBLEINZELPREISEURO"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("dblEinzelPreisEuro")) Then Continue For
                     n.dblEinzelPreisEuro = container.Reader.Item("dblEinzelPreisEuro")
                  Case "DBLGESAMTPREISEURO"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("dblGesamtPreisEuro")) Then Continue For
                     n.dblGesamtPreisEuro = container.Reader.Item("dblGesamtPreisEuro")
                  Case "MWST"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("MwSt")) Then Continue For
                     n.MwSt = container.Reader.Item("MwSt").ToString()
                  Case "DBLRABATT"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("dblRabatt")) Then Continue For
                     n.dblRabatt = container.Reader.Item("dblRabatt")
                  Case "DBLEK"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("dblEK")) Then Continue For
                     n.dblEK = container.Reader.Item("dblEK")
                  Case "VORTEXT"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("VorText")) Then Continue For
                     n.VorText = container.Reader.Item("VorText").ToString()
                  Case "NACHTEXT"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("NachText")) Then Continue For
                     n.NachText = container.Reader.Item("NachText").ToString()
                  Case "DBLBREITE"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("dblBreite")) Then Continue For
                     n.dblBreite = container.Reader.Item("dblBreite")
                  Case "DBLLAENGE"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("dblLaenge")) Then Continue For
                     n.dblLaenge = container.Reader.Item("dblLaenge")
                  Case "DBLTIEFE"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("dblTiefe")) Then Continue For
                     n.dblTiefe = container.Reader.Item("dblTiefe")
                  Case "AZNUMMER"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("AZNummer")) Then Continue For
                     n.AZNummer = container.Reader.Item("AZNummer")
                  Case "AZPROZENT"
                     If container.Reader.IsDBNull(container.Reader.GetOrdinal("AZProzent")) Then Continue For
                     n.AZProzent = container.Reader.Item("AZProzent")
                  Case "TSTAMP"
                     ' Written as a single If Not rather than Continue For, but with the same
                     ' effect: a NULL timestamp leaves TStamp at DateTime.MinValue.
                     If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then n.TStamp = container.Reader.GetDateTime("TStamp")
                end select
               Next

           End If

            ' Every returned record carries the database handle it was read from, set after its
            ' columns are filled and before it joins the list.
            n.Database = Datenbank
            liste.Add(n)

         End While

      End If

      End Using

      ' The collection keeps the row order of the reader; an exception from the query or a
      ' conversion propagates to the caller instead, so no partial list is ever returned.
      Return liste

   End Function


   ''' <summary>
   ''' Chooses between INSERT and UPDATE by asking existsRecord whether a row with the current
   ''' Nummer exists. Only a missing row with AnlegenWennNeu True is inserted; in every other case
   ''' an UPDATE with WHERE Nummer = &lt;Nummer&gt; is sent, which for a missing row matches
   ''' nothing. Text properties go through SqlText and are wrapped in single quotes, doubles go
   ''' through SqlZahl, and Long values are concatenated as plain digits.
   ''' </summary>
   Public Function Update(AnlegenWennNeu as boolean, Datenbank As altatec.Database.Database) As Boolean
      Dim ID As Boolean= altatec.Database.MySql.existsRecord("akontopos", "Nummer", Nummer, Datenbank)
      Dim sql As String = String.Empty

      If ID = False And AnlegenWennNeu Then
         ' When Datenbank is Nothing, the counter is asked on a new Database instance via If(a,
         ' b). Nummer is set through the property, so listeners see the new number before the
         ' INSERT runs. A record created with New akontopos() has Nummer -1, receives, say, 1042
         ' here, and 1042 then appears first in the VALUES list.
         If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("akontopos")
         ' A Nothing string passes SqlText unchanged and VB's & turns it into "", so the value
         ' sent is '' and the column stores an empty string rather than NULL.
         sql = "INSERT INTO akontopos(Nummer, AuftragsNummer, AkontoNummer, Positionsnummer, AuftragPosNr, InterneArtikelnummer, ArtikelnummerKunde, ArtikelBezeichnung, EinzelPreis, GesamtPreis, Menge, MengenEinheit, dblMenge, dblEinzelPreisEuro, dblGesamtPreisEuro, MwSt, dblRabatt, dblEK, VorText, NachText, dblBreite, dblLaenge, dblTiefe, AZNummer, AZProzent) VALUES (" & Nummer & ", " & AuftragsNummer & ", " & AkontoNummer & ", '" & SqlText(Positionsnummer) & "', " & AuftragPosNr & ", " & InterneArtikelnummer & ", '" & SqlText(ArtikelnummerKunde) & "', '" & SqlText(ArtikelBezeichnung) & "', '" & SqlText(EinzelPreis) & "', '" & SqlText(GesamtPreis) & "', '" & SqlText(Menge) & "', '" & SqlText(MengenEinheit) & "', " & SqlZahl(dblMenge) & ", " & SqlZahl(dblEinzelPreisEuro) & ", " & SqlZahl(dblGesamtPreisEuro) & ", '" & SqlText(MwSt) & "', " & SqlZahl(dblRabatt) & ", " & SqlZahl(dblEK) & ", '" & SqlText(VorText) & "', '" & SqlText(NachText) & "', " & SqlZahl(dblBreite) & ", " & SqlZahl(dblLaenge) & ", " & SqlZahl(dblTiefe) & ", " & AZNummer & ", " & SqlZahl(AZProzent) & ");"
      Else
         ' Nummer itself is in the SET list, but the WHERE clause uses the same value, so this
         ' statement never changes a row's number.
         sql = "UPDATE akontopos SET Nummer = " & Nummer & ", AuftragsNummer = " & AuftragsNummer & ", AkontoNummer = " & AkontoNummer & ", Positionsnummer = '" & SqlText(Positionsnummer) & "', AuftragPosNr = " & AuftragPosNr & ", InterneArtikelnummer = " & InterneArtikelnummer & ", ArtikelnummerKunde = '" & SqlText(ArtikelnummerKunde) & "', ArtikelBezeichnung = '" & SqlText(ArtikelBezeichnung) & "', EinzelPreis = '" & SqlText(EinzelPreis) & "', GesamtPreis = '" & SqlText(GesamtPreis) & "', Menge = '" & SqlText(Menge) & "', MengenEinheit = '" & SqlText(MengenEinheit) & "', dblMenge = " & SqlZahl(dblMenge) & ", dblEinzelPreisEuro = " & SqlZahl(dblEinzelPreisEuro) & ", dblGesamtPreisEuro = " & SqlZahl(dblGesamtPreisEuro) & ", MwSt = '" & SqlText(MwSt) & "', dblRabatt = " & SqlZahl(dblRabatt) & ", dblEK = " & SqlZahl(dblEK) & ", VorText = '" & SqlText(VorText) & "', NachText = '" & SqlText(NachText) & "', dblBreite = " & SqlZahl(dblBreite) & ", dblLaenge = " & SqlZahl(dblLaenge) & ", dblTiefe = " & SqlZahl(dblTiefe) & ", AZNummer = " & AZNummer & ", AZProzent = " & SqlZahl(AZProzent) & " WHERE Nummer = " & Nummer & ";"
      End If

      ' Convert.ToBoolean maps a numeric result of 0 to False and any other number to True, so the
      ' returned flag follows the value ExecuteNonQuery hands back.
      Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank))

   End Function

   ''' <summary>
   ''' Removes the row whose Nummer equals this instance's Nummer. The instance itself, including
   ''' its Nummer, is left unchanged, and the result is turned into a Boolean the same way as in
   ''' Update.
   ''' </summary>
   Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
      Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM akontopos WHERE Nummer = " & Nummer, Datenbank))
   End Function

   ''' <summary>
   ''' Returns Nothing or "" unchanged; any other text goes through MySqlHelper.EscapeString, which
   ''' backslash-escapes quotes and other special characters so the value can sit between the single
   ''' quotes Update puts around it. Example: Rohr 3/4' becomes Rohr 3/4\'.
   ''' </summary>
   Private Shared Function SqlText(value As String) As String
      If String.IsNullOrEmpty(value) Then Return value
      Return MySqlHelper.EscapeString(value)
   End Function

End Class
