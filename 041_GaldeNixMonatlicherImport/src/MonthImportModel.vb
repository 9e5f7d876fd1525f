Imports System.Globalization
Imports brinoFen

''' <summary>
''' Holds one failed import row. Insert replays it as a gruppen row, creating the address first if
''' none is found.
''' </summary>
Public Class MonthImportModel

    ''' <summary>
    ''' Speichert den Namen des Imports
    ''' </summary>
    Private _importName As String

    ''' <summary>
    ''' Speichert den Namen des Imports
    ''' </summary>
    Public Property ImportName As String
        Get
            Return _importName
        End Get
        Set(value As String)
            _importName = value
        End Set
    End Property

    ''' <summary>
    ''' Speichert den Namen der Kundennummer
    ''' </summary>
    Private _kundennummer As Integer

    ''' <summary>
    ''' Speichert den Namen der Kundennummer
    ''' </summary>
    Public Property Kundennummer As Integer
        Get
            Return _kundennummer
        End Get
        Set(value As Integer)
            ' Integer, unlike the Long used in Start. -999999 marks a number that could not be
            ' converted.
            _kundennummer = value
        End Set
    End Property

    ''' <summary>
    ''' Speichert den Namen des Kunden
    ''' </summary>
    Private _kundenname As String

    ''' <summary>
    ''' Speichert den Namen des Kunden
    ''' </summary>
    Public Property Kundenname As String
        Get
            Return _kundenname
        End Get
        Set(value As String)
            _kundenname = value
        End Set
    End Property

    ''' <summary>
    ''' Speichert die PLZ
    ''' </summary>
    Private _plz As String

    ''' <summary>
    ''' Speichert die PLZ
    ''' </summary>
    Public Property PLZ As String
        Get
            Return _plz
        End Get
        Set(value As String)
            _plz = value
        End Set
    End Property

    ''' <summary>
    ''' Speichert den Ort
    ''' </summary>
    Private _ort As String

    ''' <summary>
    ''' Speichert den Ort
    ''' </summary>
    Public Property Ort As String
        Get
            Return _ort
        End Get
        Set(value As String)
            _ort = value
        End Set
    End Property

    ''' <summary>
    ''' Speichert das Import datum als string 
    ''' </summary>
    Private _angelegtAm As String

    ''' <summary>
    ''' Speichert das Import datum als string 
    ''' </summary>
    Public Property AngelegtAm As String
        Get
            Return _angelegtAm
        End Get
        Set(value As String)
            ' Holds the time of the first attempt, so a retry keeps it.
            _angelegtAm = value
        End Set
    End Property

    ''' <summary>
    ''' Speichert den User als string 
    ''' </summary>
    Private _angelegtVon As String

    ''' <summary>
    ''' Speichert den User als string 
    ''' </summary>
    Public Property AngelegtVon As String
        Get
            Return _angelegtVon
        End Get
        Set(value As String)
            _angelegtVon = value
        End Set
    End Property


    ''' <summary>
    ''' Speichert die Rechnungsnummer als string 
    ''' </summary>
    Private _rechnungsnummer As String

    ''' <summary>
    ''' Speichert die Rechnungsnummer als string 
    ''' </summary>
    Public Property Rechnungsnummer As String
        Get
            Return _rechnungsnummer
        End Get
        Set(value As String)
            _rechnungsnummer = value
        End Set
    End Property

    ''' <summary>
    ''' Speichert das Rechnungsdatum als string 
    ''' </summary>
    Private _rechnungsdatum As String

    ''' <summary>
    ''' Speichert das Rechnungsdatum als string 
    ''' </summary>
    Public Property Rechnungsdatum As String
        Get
            Return _rechnungsdatum
        End Get
        Set(value As String)
            ' Kept as raw text and inserted verbatim, so unparsable text reaches Datum2 instead of
            ' NULL.
            _rechnungsdatum = value
        End Set
    End Property

    ''' <summary>
    ''' Speichert die Artikelnummer als string 
    ''' </summary>
    Private _artikelnummer As String

    ''' <summary>
    ''' Speichert die Artikelnummer als string 
    ''' </summary>
    Public Property Artikelnummer As String
        Get
            Return _artikelnummer
        End Get
        Set(value As String)
            _artikelnummer = value
        End Set
    End Property

    ''' <summary>
    ''' Speichert die Artikelbezeichnung als string 
    ''' </summary>
    Private _artikelbezeichnung As String

    ''' <summary>
    ''' Speichert die Artikelbezeichnung als string 
    ''' </summary>
    Public Property Artikelbezeichnung As String
        Get
            Return _artikelbezeichnung
        End Get
        Set(value As String)
            _artikelbezeichnung = value
        End Set
    End Property

    ''' <summary>
    ''' Speichert die Menge
    ''' </summary>
    Private _menge As Double

    ''' <summary>
    ''' Speichert die Menge
    ''' </summary>
    Public Property Menge As Double
        Get
            Return _menge
        End Get
        Set(value As Double)
            _menge = value
        End Set
    End Property

    ''' <summary>
    ''' Speichert den Vk Netto Preis 
    ''' </summary>
    Private _vKNetto As Double

    ''' <summary>
    ''' Speichert den Vk Netto Preis 
    ''' </summary>
    Public Property VKNetto As Double
        Get
            Return _vKNetto
        End Get
        Set(value As Double)
            _vKNetto = value
        End Set
    End Property

    ''' <summary>
    ''' Speichert den Provisionssatz
    ''' </summary>
    Private _provisionssatz As Double

    ''' <summary>
    ''' Speichert den Provisionssatz
    ''' </summary>
    Public Property Provisionssatz As Double
        Get
            Return _provisionssatz
        End Get
        Set(value As Double)
            _provisionssatz = value
        End Set
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Verdoppelt Hochkommas, damit der Text als SQL Zeichenkette eingefügt werden kann
    ''' </summary>
    Friend Shared Function SqlText(ByVal value As String) As String
        ' Nothing is returned as is, and VB concatenation then turns it into an empty string.
        ' Example: it's becomes it''s.
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    Public Function Insert() As String


        ' Der eigentlichen SQL Insert 
        ' Adress Nummer ermitteln
        Dim sql As String
        Dim importSQLErg As String

        ' Column order matches the values appended below and the statement built in
        ' MonthImport.Start.
        sql = "INSERT INTO gruppen (Nummer,Gruppe,Gruppennummer,Name1,Gruppennummer3,PLZ,Ort,Datum,SonstigesMemo01,SonstigesMemo02,Datum2,SonstigesMemo03,SonstigesMemo04,dblSonstiges01,dblSonstiges02,dblSonstiges03) VALUES "
        sql &= "("
        sql &= altatecClass.getZählerID("gruppen").ToString & ","
        sql &= "'" & SqlText(Me.ImportName) & "',"
        sql &= Me.Kundennummer.ToString & ","

        'Adresse abfragen ob vorhanden sonst anlegen

        Dim altatecNummer As String = "NULL"
        Dim dtemp As DataTable
        Dim dataTemp As String = ""

        If Not String.IsNullOrEmpty(Me.Kundenname) Then
            dataTemp = Me.Kundenname.ToUpper
        End If

        ' As in Start, the lookup is skipped for -999999, so no address is linked to it.
        If Me.Kundennummer <> -999999 Then
            dtemp = altatecClass.GetDataTable("SELECT ALTATECNummer,Kundennummer FROM adressen WHERE Kundennummer = " & Kundennummer, altatecClass.getDBConn(), "")
        End If
        Try
            ' If no table comes back, the address number stays SQL NULL.
            If Not dtemp Is Nothing Then
                If dtemp.Rows.Count > 0 Then
                    altatecNummer = dtemp.Rows(0)("ALTATECNummer").ToString
                Else
                    altatecNummer = altatecClass.getZählerID("Adressenzaehler").ToString

                    ' An empty or -1 counter value creates no address.
                    If Not String.IsNullOrEmpty(altatecNummer) AndAlso altatecNummer <> "-1" AndAlso Not String.IsNullOrEmpty(altatecNummer) Then
                        ' Adressgruppe gets ImportName here, not the Adressgruppe property of
                        ' MonthImport. MatchCode is the upper-cased name.
                        importSQLErg = altatecClass.SQLExecute("INSERT INTO adressen (ALTATECNummer,MatchCode,Adressgruppe,Kundennummer,FB1,Land,PLZ,Ort,Angelegt_von,Angelegt_am) VALUES (" & altatecNummer & ",'" & SqlText(dataTemp) & "','" & SqlText(Me.ImportName) & "'," & Me.Kundennummer.ToString & ",'" & SqlText(Kundenname) & "','DE','" & SqlText(PLZ) & "','" & SqlText(Ort) & "','" & SqlText(altatecClass.Username) & "','" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "')", "")
                        If Not String.IsNullOrEmpty(importSQLErg) Then Return importSQLErg

                        'Gleich darauf ASP anwerfen
                        altatecSET_ASP.Instance.sALTATECNummer = altatecNummer
                        ' Runs only for an address created here.
                        Call altatecSET_ASP.Instance.RunSaveASP()
                    Else
                        altatecNummer = "NULL"
                    End If
                End If
            End If
        Finally
            If Not dtemp Is Nothing Then dtemp.Dispose()
        End Try


        sql &= "'" & SqlText(Me.Kundenname) & "',"
        sql &= altatecNummer & ","
        sql &= "'" & SqlText(PLZ) & "',"
        sql &= "'" & SqlText(Ort) & "',"
        sql &= "'" & SqlText(AngelegtAm) & "',"
        sql &= "'" & SqlText(AngelegtVon) & "',"
        sql &= "'" & SqlText(Rechnungsnummer) & "',"
        sql &= "'" & SqlText(Rechnungsdatum) & "',"
        sql &= "'" & SqlText(Artikelnummer) & "',"
        sql &= "'" & SqlText(Artikelbezeichnung) & "',"
        ' Invariant culture keeps a point as decimal separator, so 1.5 is written, not 1,5.
        sql &= "" & Menge.ToString(CultureInfo.InvariantCulture) & ","
        sql &= "" & VKNetto.ToString(CultureInfo.InvariantCulture) & ","
        sql &= "" & Provisionssatz.ToString(CultureInfo.InvariantCulture) & ""


        sql &= ");"

        ' Der eigentlichen SQL Insert 

        importSQLErg = altatecClass.SQLExecute(sql, "")
        ' A non-empty result is taken by the caller as failure.
        Return importSQLErg

    End Function

End Class
