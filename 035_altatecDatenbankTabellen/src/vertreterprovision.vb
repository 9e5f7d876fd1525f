Imports altatec.MVVM
Imports Microsoft.VisualBasic.CompilerServices
Imports altatec.Database
Imports System.Collections.ObjectModel
Imports altatec.Datenbank


''' <summary>
''' Eine Vertreterprovision-Klasse
''' </summary>
Public Class vertreterprovision
    Inherits EntitieBase


#Region "Variablen und Eigenschaften"
    ''' <summary>
    ''' Minus one marks a record without an assigned number; Update then draws a new one through
    ''' ZählerID before inserting, and a record built by the parameterless constructor keeps this
    ''' value.
    ''' </summary>
    Private _Nummer As Int64 = -1
    Private _AuftragsNrummer As Int64
    Private _AuftragsPosNummer As Int64
    Private _Vertreter As String
    Private _Provision As Double
    Private _GedrucktJN As Int32
    Private _Menge As Int64
    Private _TStamp As DateTime


    ''' <summary>
    ''' Each setter stores the value and then raises NotifyPropertyChanged with the property's own
    ''' name, so bound views see every assignment, including those made while Getvertreterprovision
    ''' fills a record.
    ''' </summary>
    Public Property Nummer As Int64
        Set(ByVal value As Int64)
            Me._Nummer = value
            Me.NotifyPropertyChanged("Nummer")
        End Set
        Get
            Return Me._Nummer
        End Get
    End Property
    Public Property AuftragsNrummer As Int64
        Set(ByVal value As Int64)
            Me._AuftragsNrummer = value
            Me.NotifyPropertyChanged("AuftragsNrummer")
        End Set
        Get
            Return Me._AuftragsNrummer
        End Get
    End Property
    Public Property AuftragsPosNummer As Int64
        Set(ByVal value As Int64)
            Me._AuftragsPosNummer = value
            Me.NotifyPropertyChanged("AuftragsPosNummer")
        End Set
        Get
            Return Me._AuftragsPosNummer
        End Get
    End Property
    Public Property Vertreter As String
        Set(ByVal value As String)
            Me._Vertreter = value
            Me.NotifyPropertyChanged("Vertreter")
        End Set
        Get
            Return Me._Vertreter
        End Get
    End Property
    Public Property Provision As Double
        Set(ByVal value As Double)
            Me._Provision = value
            Me.NotifyPropertyChanged("Provision")
        End Set
        Get
            Return Me._Provision
        End Get
    End Property
    Public Property GedrucktJN As Int32
        Set(ByVal value As Int32)
            Me._GedrucktJN = value
            Me.NotifyPropertyChanged("GedrucktJN")
        End Set
        Get
            Return Me._GedrucktJN
        End Get
    End Property
    Public Property Menge As Int64
        Set(ByVal value As Int64)
            Me._Menge = value
            Me.NotifyPropertyChanged("Menge")
        End Set
        Get
            Return Me._Menge
        End Get
    End Property
    Public Property TStamp As DateTime
        Set(ByVal value As DateTime)
            Me._TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
        Get
            Return Me._TStamp
        End Get
    End Property
#End Region
#Region "Konstruktoren"
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Writes the backing fields directly, so unlike the property setters it raises no change
    ''' notifications.
    ''' </summary>
    Public Sub New(nummer As Int64, auftragsnrummer As Int64, auftragsposnummer As Int64, vertreter As String, provision As Double, gedrucktjn As Int32, menge As Int64, tstamp As DateTime)

        Me._Nummer = nummer
        Me._AuftragsNrummer = auftragsnrummer
        Me._AuftragsPosNummer = auftragsposnummer
        Me._Vertreter = vertreter
        Me._Provision = provision
        Me._GedrucktJN = gedrucktjn
        Me._Menge = menge
        Me._TStamp = tstamp

    End Sub
#End Region

#Region "Methoden"
    ''' <summary>
    ''' Gibt eine Liste vom Typ vertreterprovision zurück, auf die folgenden Bedingungen zutreffend, sortiert nach Auswahl.
    ''' </summary>
    ''' <param name="sFelder">Mit Feldnamen, die auszugeben sind, oder mit Wert '*= alle</param>
    ''' <param name="WhereBediengung">Bedingung, auf die die Datensätze zutreffen, inklusive des "Where"</param>
    ''' <param name="Datenbank">Datenbank, von welcher die Liste kommen soll</param>
    ''' <returns>Die Datensätze als Liste vom Typ vertreterprovision, optional sortiert nach Auswahl</returns>
    Public Function Getvertreterprovision(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of vertreterprovision)
        ' An empty result set leaves this collection empty; the method returns it rather than
        ' Nothing.
        Dim res As New ObservableCollection(Of vertreterprovision)
        altatecClient.Init(Nothing)
        Dim strSQL As String = String.Empty
        ' Normalises the requested field list for matching in the column branch, e.g.
        ' "vertreterprovision.Nummer, Menge" becomes "NUMMER" and " MENGE", and the stray space is
        ' removed by Trim later.
        Dim Spalten As String() = Split(sFelder.ToUpper.Replace("VERTRETERPROVISION.", ""), ",")
        ' Only the exact text "*" takes the all-columns path; a variant such as " *" or "a.*" goes
        ' to the per-column branch.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                strSQL = "SELECT * FROM vertreterprovision;"
            Else
                strSQL = String.Format("SELECT * FROM vertreterprovision WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                strSQL = String.Format("SELECT {0} FROM vertreterprovision;", sFelder)
            Else
                strSQL = String.Format("SELECT {0} FROM vertreterprovision WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' The statement handed to GetContainer is the one formed here from sFelder and
        ' WhereBediengung; an empty WhereBediengung drops the WHERE clause, and WhereBediengung is
        ' inserted after the keyword WHERE.
        If WhereBediengung = String.Empty Then
            strSQL = String.Format("SELECT {0} FROM vertreterprovision;", sFelder)
        Else
            strSQL = String.Format("SELECT {0} FROM vertreterprovision WHERE {1}; ", sFelder, WhereBediengung)
        End If
        Using Cont = altatec.Database.MySql.GetContainer(strSQL, Datenbank)
            ' HasRows short-circuits the read loop, so a query with no matches yields an empty
            ' collection.
            If Cont.Reader.HasRows Then
                While Cont.Reader.Read
                    Dim Rec As New vertreterprovision
                    ' For "*", nulls are tested by fixed ordinals 0 to 7 while values are read by
                    ' name, so the table's column order must be Nummer, AuftragsNrummer,
                    ' AuftragsPosNummer, Vertreter, Provision, GedrucktJN, Menge, TStamp for the
                    ' null checks to hit the right columns.
                    If sFelder = "*" Then


                        ' A null column leaves the property at its default, so a null Nummer stays
                        ' -1 and a later Update would treat the record as unnumbered.
                        If Not Cont.Reader.IsDBNull(0) Then Rec.Nummer = CLng(Cont.Reader("Nummer"))

                        If Not Cont.Reader.IsDBNull(1) Then Rec.AuftragsNrummer = CLng(Cont.Reader("AuftragsNrummer"))

                        If Not Cont.Reader.IsDBNull(2) Then Rec.AuftragsPosNummer = CLng(Cont.Reader("AuftragsPosNummer"))

                        If Not Cont.Reader.IsDBNull(3) Then Rec.Vertreter = (Cont.Reader("Vertreter")).ToString

                        If Not Cont.Reader.IsDBNull(4) Then Rec.Provision = CDbl(Cont.Reader("Provision"))

                        If Not Cont.Reader.IsDBNull(5) Then Rec.GedrucktJN = CInt(Cont.Reader("GedrucktJN"))

                        If Not Cont.Reader.IsDBNull(6) Then Rec.Menge = CLng(Cont.Reader("Menge"))

                        If Not Cont.Reader.IsDBNull(7) Then Rec.TStamp = Cont.Reader.GetDateTime("TStamp")

                    Else
                        'Felder an festen Index zuordnen
                        'Alternativ kann auch immer als List(Of String) gefunden werden... also mit Spaltennamen... kann aber
                        'bei Spaltennamen-Verwendung dann auch sein, dass einzelne Spaltennamen nicht abgefragt sind...
                        '... wobei die Performance steigt mit Index-Nutzung anstatt Spaltennamen (findet doppelte Arbeit) ... 
                        'ist aber erst bei deutlich größerer Anzahl an Datensätzen und/oder Spalten spürbar
                        For Each s As String In Spalten
                            ' Names not listed here are skipped, and columns not requested keep
                            ' their defaults (Nummer -1, numbers 0, Vertreter Nothing, TStamp
                            ' DateTime.MinValue).
                            Select Case s.Trim
                                Case "NUMMER"
                                    ' GetOrdinal finds the column by name, so this branch works
                                    ' whatever order sFelder lists the fields in, but a name
                                    ' absent from the result set makes GetOrdinal throw.
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Nummer")) Then Rec.Nummer = CLng(Cont.Reader("Nummer"))

                                Case "AUFTRAGSNRUMMER"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("AuftragsNrummer")) Then Rec.AuftragsNrummer = CLng(Cont.Reader("AuftragsNrummer"))

                                Case "AUFTRAGSPOSNUMMER"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("AuftragsPosNummer")) Then Rec.AuftragsPosNummer = CLng(Cont.Reader("AuftragsPosNummer"))

                                Case "VERTRETER"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Vertreter")) Then Rec.Vertreter = (Cont.Reader("Vertreter")).ToString

                                Case "PROVISION"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Provision")) Then Rec.Provision = CDbl(Cont.Reader("Provision"))

                                Case "GEDRUCKTJN"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("GedrucktJN")) Then Rec.GedrucktJN = CInt(Cont.Reader("GedrucktJN"))

                                Case "MENGE"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Menge")) Then Rec.Menge = CLng(Cont.Reader("Menge"))

                                Case "TSTAMP"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("TStamp")) Then Rec.TStamp = Cont.Reader.GetDateTime("TStamp")

                            End Select
                        Next
                    End If
                    ' Each record keeps the database it was read from in the Database member
                    ' inherited from EntitieBase.
                    Rec.Database = Datenbank
                    res.Add(Rec)

                End While
            End If

        End Using
        Return res
    End Function


    ''' <summary>
    ''' Speichert den aktuellen Datensatz in die Datenbank - ggf. werden einzelne Attributwerte um ' ergänzt. Falls der Datensatz noch nicht existiert, kann er angelegt werden.
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Gibt an, ob der Datensatz angelegt werden soll, wenn er noch nicht existiert</param>
    ''' <param name="Datenbank">Datenbank, in dieser der Datensatz gespeichert werden muß</param>
    ''' <returns>Der Pass aktuellen Datensatzes in der Datenbank</returns>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        Dim Neu As Boolean = False
        ' Neu holds whether a row with this Nummer already exists, not whether the record is new;
        ' it is True when the row is found.
        Neu = altatec.Database.MySql.existsRecord("vertreterprovision", "Nummer", Me.Nummer, Datenbank)

        Dim res As Boolean
        Dim strSQL As String = String.Empty
        ' Backslashes are doubled and single quotes doubled so the name survives inside the quoted
        ' SQL literal, e.g. O'Neil\x becomes O''Neil\\x.
        Dim sVertreter As String = Replace(Replace(Me.Vertreter, "\", "\\"), "'", "''")
        ' Invariant culture keeps a dot as decimal separator, e.g. 2.5 rather than "2,5", which
        ' under a German culture would add an extra value to the SQL list.
        Dim sProvision As String = Me.Provision.ToString(System.Globalization.CultureInfo.InvariantCulture)
        ' INSERT runs only when no row exists and AnlegenWennNeu is True; in every other case an
        ' UPDATE is sent, which changes nothing when the row does not exist.
        If Not Neu And AnlegenWennNeu Then
            If Me.Nummer = -1 Then
                ' With a Nothing Datenbank the counter is taken from a freshly created Database
                ' object; the assigned number goes through the setter and so raises a change
                ' notification.
                Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("vertreterprovision")
            End If
            ' TStamp is not part of the column list, so neither this INSERT nor the UPDATE below
            ' writes it.
            strSQL = "INSERT INTO vertreterprovision(Nummer, AuftragsNrummer, AuftragsPosNummer, Vertreter, Provision, GedrucktJN, Menge) VALUES (" & Me.Nummer & ", " & Me.AuftragsNrummer & ", " & Me.AuftragsPosNummer & ", '" & sVertreter & "', " & sProvision & ", " & Me.GedrucktJN & ", " & Me.Menge & ");"
        Else
            ' The WHERE clause uses the current Nummer, so setting Nummer to a different value
            ' before Update targets the row with that new number, not the one originally read.
            strSQL = "UPDATE vertreterprovision SET Nummer = " & Me.Nummer & ", AuftragsNrummer = " & Me.AuftragsNrummer & ", AuftragsPosNummer = " & Me.AuftragsPosNummer & ", Vertreter = '" & sVertreter & "', Provision = " & sProvision & ", GedrucktJN = " & Me.GedrucktJN & ", Menge = " & Me.Menge & " WHERE Nummer = " & Me.Nummer & ";"
        End If
        ' The result of ExecuteNonQuery is turned into a Boolean, so a nonzero result gives True
        ' and zero gives False.
        res = Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(strSQL, Datenbank))
        Return res
    End Function


    ''' <summary>
    ''' Löscht den aktuellen Datensatz aus der Datenbank
    ''' </summary>
    ''' <param name="Datenbank">Datenbank, aus dieser der Datensatz gelöscht werden soll</param>
    ''' <returns>Den Pass, ob das Löschen erfolgreich war</returns>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by the current Nummer; for an unsaved record with Nummer -1 no row matches
        ' unless one has that number, and the result follows the same nonzero-is-True conversion
        ' as Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM vertreterprovision WHERE Nummer = " & Nummer, Datenbank))
    End Function

#End Region
End Class
