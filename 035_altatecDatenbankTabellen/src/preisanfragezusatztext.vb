Imports System.Collections.ObjectModel
Imports altatec.Database
Imports altatec.MVVM
'''<summary>
'''Preisanfrage Zusatztext
'''</summary>
Public Class preisanfragezusatztext
    Inherits EntitieBase


#Region "Eigenschaften"

    ''' <summary>
    ''' Stays -1 until a number is assigned. Update takes -1 as the sign to fetch a new number from
    ''' ZählerID, and Update and Delete use this value as the row key.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _IPosNr As Long
    Private _ZText1 As String
    Private _ZText2 As String
    Private _ZText3 As String
    Private _ZText4 As String
    ''' <summary>
    ''' The reader fills this, but neither the INSERT nor the UPDATE of this class names the column,
    ''' so a value set here is not saved by Update.
    ''' </summary>
    Private _TStamp As DateTime
#End Region

#Region "Initialisiern"
    'Parameterloser Konstruktor
    Public Sub New()

    End Sub
    'Konstruktor mit den Eigenschaften der Tabelle
    Public Sub New(nummer As Long, _
              iposnr As Long, _
              ztext1 As String, _
              ztext2 As String, _
              ztext3 As String, _
              ztext4 As String, _
              tstamp As DateTime)
        ' Fields are set directly, so no property change notifications are raised while the object
        ' is built this way.
        _Nummer = nummer
        _IPosNr = iposnr
        _ZText1 = ztext1
        _ZText2 = ztext2
        _ZText3 = ztext3
        _ZText4 = ztext4
        _TStamp = tstamp
    End Sub

#End Region

#Region "Eigenschaften Öffentlich"

    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            ' Each setter notifies under its own name on every assignment, even with an unchanged
            ' value, so loading a row raises one notification for each non-null column filled.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property IPosNr As Long
        Get
            Return _IPosNr
        End Get
        Set(value As Long)
            _IPosNr = value
            NotifyPropertyChanged("IPosNr")
        End Set
    End Property

    Public Property ZText1 As String
        Get
            Return _ZText1
        End Get
        Set(value As String)
            _ZText1 = value
            NotifyPropertyChanged("ZText1")
        End Set
    End Property

    Public Property ZText2 As String
        Get
            Return _ZText2
        End Get
        Set(value As String)
            _ZText2 = value
            NotifyPropertyChanged("ZText2")
        End Set
    End Property

    Public Property ZText3 As String
        Get
            Return _ZText3
        End Get
        Set(value As String)
            _ZText3 = value
            NotifyPropertyChanged("ZText3")
        End Set
    End Property

    Public Property ZText4 As String
        Get
            Return _ZText4
        End Get
        Set(value As String)
            _ZText4 = value
            NotifyPropertyChanged("ZText4")
        End Set
    End Property

    Public Property TStamp As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

#End Region

#Region "Methoden"

    ''' <summary>
    '''  Holt alle Datenbankeinträge und gibt sie als Objekte in einer Liste zurück
    ''' </summary>
    ''' <returns>Liste mit preisanfragezusatztext-Objekten</returns>
    Public Function Getpreisanfragezusatztext(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As ObservableCollection(Of preisanfragezusatztext)

        'Liste zum Zurückgeben der ermittelten Einträge als preisanfragezusatztext-Objekte
        Dim ergList As ObservableCollection(Of preisanfragezusatztext) = New ObservableCollection(Of preisanfragezusatztext)

        altatecClient.Init()

        'SQL-Statement zum Lesen der Felder
        Dim SQL_SELC As String = String.Empty
        ' Only the per-field branch uses this list. Example:
        ' "preisanfragezusatztext.ZText1,IPosNr" becomes "ZTEXT1" and "IPOSNR" after upper-casing,
        ' prefix removal and the split on commas. A sFelder of Nothing fails here on ToUpper.
        Dim CurrentFields As String() = Split(sFelder.ToUpper.Replace("PREISANFRAGEZUSATZTEXT.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQL_SELC = "SELECT * FROM preisanfragezusatztext;"
            Else
                SQL_SELC = String.Format("SELECT * FROM preisanfragezusatztext WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQL_SELC = String.Format("SELECT {0} FROM preisanfragezusatztext;", sFelder)
            Else
                SQL_SELC = String.Format("SELECT {0} FROM preisanfragezusatztext WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This replaces the statement chosen above in every case; for sFelder "*" the text comes
        ' out the same. A WhereBediengung of Nothing counts as equal to String.Empty in VB and
        ' gives the form without WHERE. Otherwise the condition is inserted as it stands.
        If WhereBediengung = String.Empty Then
            SQL_SELC = String.Format("SELECT {0} FROM preisanfragezusatztext;", sFelder)
        Else
            SQL_SELC = String.Format("SELECT {0} FROM preisanfragezusatztext WHERE {1}; ", sFelder, WhereBediengung)
        End If


        ' The container is disposed when the block ends, whether normally or through an exception.
        Using DBC As DisposableContainer = altatec.Database.MySql.GetContainer(SQL_SELC, Datenbank)
            ' No rows means an empty collection is returned, never Nothing.
            If DBC.Reader.HasRows = True Then
                While DBC.Reader.Read
                    Dim preisanfragezusatztext As preisanfragezusatztext = New preisanfragezusatztext()


                    ' With "*" the null tests go by positions 0 to 6 while values are read by
                    ' name, so the column order of the table must be Nummer, IPosNr, ZText1 to
                    ' ZText4, TStamp.
                    If sFelder = "*" Then
                        If Not DBC.Reader.IsDBNull(0) Then
                            preisanfragezusatztext.Nummer = DBC.Reader.Item("Nummer")
                        End If
                        If Not DBC.Reader.IsDBNull(1) Then
                            preisanfragezusatztext.IPosNr = DBC.Reader.Item("IPosNr")
                        End If
                        If Not DBC.Reader.IsDBNull(2) Then
                            preisanfragezusatztext.ZText1 = DBC.Reader.Item("ZText1").ToString()
                        End If
                        If Not DBC.Reader.IsDBNull(3) Then
                            preisanfragezusatztext.ZText2 = DBC.Reader.Item("ZText2").ToString()
                        End If
                        If Not DBC.Reader.IsDBNull(4) Then
                            preisanfragezusatztext.ZText3 = DBC.Reader.Item("ZText3").ToString()
                        End If
                        If Not DBC.Reader.IsDBNull(5) Then
                            preisanfragezusatztext.ZText4 = DBC.Reader.Item("ZText4").ToString()
                        End If
                        If Not DBC.Reader.IsDBNull(6) Then
                            preisanfragezusatztext.TStamp = DBC.Reader.GetDateTime("TStamp")
                        End If

                    Else
                        ' Fields not matched by a Case, including aliases and expressions, are
                        ' passed over silently. A matched field must be present in the result
                        ' under the column name given to GetOrdinal.
                        For Each field As String In CurrentFields

                            Select Case field.Trim

                                Case "NUMMER"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("Nummer")) Then
                                        preisanfragezusatztext.Nummer = DBC.Reader.Item("Nummer")
                                    End If

                                Case "IPOSNR"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("IPosNr")) Then
                                        preisanfragezusatztext.IPosNr = DBC.Reader.Item("IPosNr")
                                    End If

                                Case "ZTEXT1"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("ZText1")) Then
                                        preisanfragezusatztext.ZText1 = DBC.Reader.Item("ZText1").ToString()
                                    End If

                                Case "ZTEXT2"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("ZText2")) Then
                                        preisanfragezusatztext.ZText2 = DBC.Reader.Item("ZText2").ToString()
                                    End If

                                Case "ZTEXT3"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("ZText3")) Then
                                        preisanfragezusatztext.ZText3 = DBC.Reader.Item("ZText3").ToString()
                                    End If

                                Case "ZTEXT4"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("ZText4")) Then
                                        preisanfragezusatztext.ZText4 = DBC.Reader.Item("ZText4").ToString()
                                    End If

                                Case "TSTAMP"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("TStamp")) Then
                                        preisanfragezusatztext.TStamp = DBC.Reader.GetDateTime("TStamp")
                                    End If

                            End Select

                        Next
                    End If


                    ' Each returned object receives the Datenbank used for this query through its
                    ' Database property.
                    preisanfragezusatztext.Database = Datenbank

                    'preisanfragezusatztext-Objekt zu Liste hinzufügen
                    ergList.Add(preisanfragezusatztext)
                End While
            End If
        End Using

        Return ergList

    End Function

    ''' <summary>
    '''  Speichert Eigenschaften des Objektes in die Datenbank. Wenn AnlegenWennNeu gleich true ist, wird ermittelt, ob dieser Datensatz bereits existiert. 
    '''  Wenn er nicht existiert, wird er neu angelegt. Existiert er, werden die Felder übertragen (Update). Wenn AnlegenWennNeu gleich false ist, wird
    '''  der Datensatz grundsätzlich per Update übertragen.
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Bool. Gibt an ob der Datensatz angelegt werden soll, wenn er noch nicht existiert.</param>
    ''' <param name="Datenbank">ALTATEC Datenbankobjekt (altatec.Database.Database)</param>
    ''' <returns>Bool. True wenn Operation erfolgreich, false wenn Operation nicht erfolgreich.</returns>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean

        'Bool zur Prüfung ob Datensatz bereits existiert
        Dim schonVorhanden As Boolean = altatec.Database.MySql.existsRecord("preisanfragezusatztext", "Nummer", Me.Nummer, Datenbank)

        'String mit SQL-Update Statement erzeugen
        Dim sql_insert As String = String.Empty

        'INSERT oder UPDATE, je nachdem ob der Datensatz bereits existiert
        If schonVorhanden = False And AnlegenWennNeu Then

            ' Only an object still at -1 gets a counter number; a Nummer set by the caller is
            ' inserted as given.
            If Me.Nummer = -1 Then
                ' With Datenbank Nothing, the counter comes from a new Database.Database instance,
                ' while existsRecord and ExecuteNonQuery are still passed Nothing.
                Me.Nummer = If(Datenbank, New Database.Database()).ZählerID("preisanfragezusatztext")
            End If

            ' Example: Nummer 7, IPosNr 3 and ZText1 Nothing give VALUES (7, 3, '', ...), so a
            ' missing text is stored as an empty string, not NULL.
            sql_insert = "INSERT INTO preisanfragezusatztext(Nummer, IPosNr, ZText1, ZText2, ZText3, ZText4) VALUES (" & CStr(Me.Nummer) & ", " & CStr(Me.IPosNr) & ", '" & SqlText(Me.ZText1) & "', '" & SqlText(Me.ZText2) & "', '" & SqlText(Me.ZText3) & "', '" & SqlText(Me.ZText4) & "');"
        Else
            ' Used when the row exists or when AnlegenWennNeu is False. In the second case, with
            ' no row for this Nummer, the UPDATE matches nothing. The key in SET equals the key in
            ' WHERE, so Nummer itself is not changed.
            sql_insert = "UPDATE preisanfragezusatztext SET Nummer = " & CStr(Me.Nummer) & ", IPosNr = " & CStr(Me.IPosNr) & ", ZText1 = '" & SqlText(Me.ZText1) & "', ZText2 = '" & SqlText(Me.ZText2) & "', ZText3 = '" & SqlText(Me.ZText3) & "', ZText4 = '" & SqlText(Me.ZText4) & "' WHERE Nummer = " & CStr(Me.Nummer) & ";"
        End If

        ' A numeric result of 0 converts to False and any other number to True. If the result is
        ' an affected-row count, an UPDATE on a missing row therefore returns False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql_insert, Datenbank))

    End Function

    ''' <summary>
    '''  Löscht einen Datensatz, welcher durch die Eigenschaften des Objektes bestimmt wird, in der Datenbank. Objekt sollte verworfen werden.
    ''' </summary>
    ''' <param name="Datenbank">ALTATEC Datenbank Objekt (altatec.Database.Database)</param>
    ''' <returns>Bool. True wenn Operation erfolgreich, false wenn Operation nicht erfolgreich.</returns>
    Public Function Delete(Datenbank As Database.Database) As Boolean

        ' Deletes only by Nummer; an unsaved object with -1 targets Nummer -1.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM preisanfragezusatztext WHERE Nummer = " & Me.Nummer, Datenbank))

    End Function

    'Maskiert einen Text für die Verwendung in einem SQL-Statement
    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then Return String.Empty
        ' The escaped text contains no surrounding quotes; the INSERT and UPDATE strings supply
        ' them.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

#End Region

End Class
