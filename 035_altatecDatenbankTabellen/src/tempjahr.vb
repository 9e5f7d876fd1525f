''' <summary>
''' Maps rows of the tempjahr table to observable objects and back. Each instance holds one row: a
''' Long key Nummer, a Jahr value, twelve values M01 to M12, a Gesamt value and a time stamp, and
''' every property setter raises a change notification through the inherited NotifyPropertyChanged.
''' Gettempjahr builds a SELECT from a field list and a WHERE text, reads the rows through the
''' altatec MySql helper and fills new instances. Update and Delete then write one instance back,
''' keyed by its Nummer.
''' </summary>
Public Class tempjahr

    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Minus one marks an object that has no key yet. Update replaces it with a counter value
    ''' before inserting, and a row read without a Nummer column keeps it.
    ''' </summary>
    Private _Nummer As Long = -1

    ''' <summary>
    ''' Gettempjahr creates each row object through this constructor and then fills it through the
    ''' property setters.
    ''' </summary>
    Public Sub New()
        'leerer Konstruktor für Objektgenerator
    End Sub
    ''' <summary>
    ''' Writes the backing fields directly rather than the properties, so building an object this
    ''' way raises no change notifications.
    ''' </summary>
    Public Sub New(nummer As Long, jahr As Double, m01 As Double, m02 As Double, m03 As Double, m04 As Double, m05 As Double, m06 As Double, m07 As Double, m08 As Double, m09 As Double, m10 As Double, m11 As Double, m12 As Double, gesamt As Double, tstamp As DateTime)
        'Konstruktor für Objektgenerator mit allen Feldern
        Me._Nummer = nummer
        Me._Jahr = jahr
        Me._M01 = m01
        Me._M02 = m02
        Me._M03 = m03
        Me._M04 = m04
        Me._M05 = m05
        Me._M06 = m06
        Me._M07 = m07
        Me._M08 = m08
        Me._M09 = m09
        Me._M10 = m10
        Me._M11 = m11
        Me._M12 = m12
        Me._Gesamt = gesamt
        Me._TStamp = tstamp
    End Sub

    ''' <summary>
    '''Eindeutiger Name oder Wert, der die Zeile definiert, in der angegebenen Spalte.
    ''' </summary>
    ''' <value>Long</value>
    ''' <returns>Long</returns>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            ' Stores the value and then notifies, the same pattern as every setter below. The
            ' notification is raised even when the new value equals the old one, and the string
            ' passed must match the property name exactly for bound views to refresh.
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Private _Jahr As Double
    Public Property Jahr() As Double
        Get
            Return _Jahr
        End Get
        Set(value As Double)
            _Jahr = value
            NotifyPropertyChanged("Jahr")
        End Set
    End Property
    Private _M01 As Double
    Public Property M01() As Double
        Get
            Return _M01
        End Get
        Set(value As Double)
            _M01 = value
            NotifyPropertyChanged("M01")
        End Set
    End Property
    Private _M02 As Double
    Public Property M02() As Double
        Get
            Return _M02
        End Get
        Set(value As Double)
            _M02 = value
            NotifyPropertyChanged("M02")
        End Set
    End Property
    Private _M03 As Double
    Public Property M03() As Double
        Get
            Return _M03
        End Get
        Set(value As Double)
            _M03 = value
            NotifyPropertyChanged("M03")
        End Set
    End Property
    Private _M04 As Double
    Public Property M04() As Double
        Get
            Return _M04
        End Get
        Set(value As Double)
            _M04 = value
            NotifyPropertyChanged("M04")
        End Set
    End Property
    Private _M05 As Double
    Public Property M05() As Double
        Get
            Return _M05
        End Get
        Set(value As Double)
            _M05 = value
            NotifyPropertyChanged("M05")
        End Set
    End Property
    Private _M06 As Double
    Public Property M06() As Double
        Get
            Return _M06
        End Get
        Set(value As Double)
            _M06 = value
            NotifyPropertyChanged("M06")
        End Set
    End Property
    Private _M07 As Double
    Public Property M07() As Double
        Get
            Return _M07
        End Get
        Set(value As Double)
            _M07 = value
            NotifyPropertyChanged("M07")
        End Set
    End Property
    Private _M08 As Double
    Public Property M08() As Double
        Get
            Return _M08
        End Get
        Set(value As Double)
            _M08 = value
            NotifyPropertyChanged("M08")
        End Set
    End Property
    Private _M09 As Double
    Public Property M09() As Double
        Get
            Return _M09
        End Get
        Set(value As Double)
            _M09 = value
            NotifyPropertyChanged("M09")
        End Set
    End Property
    Private _M10 As Double
    Public Property M10() As Double
        Get
            Return _M10
        End Get
        Set(value As Double)
            _M10 = value
            NotifyPropertyChanged("M10")
        End Set
    End Property
    Private _M11 As Double
    Public Property M11() As Double
        Get
            Return _M11
        End Get
        Set(value As Double)
            _M11 = value
            NotifyPropertyChanged("M11")
        End Set
    End Property
    Private _M12 As Double
    Public Property M12() As Double
        Get
            Return _M12
        End Get
        Set(value As Double)
            _M12 = value
            NotifyPropertyChanged("M12")
        End Set
    End Property
    ''' <summary>
    ''' Gesamt is stored as given; nothing in this class computes it from M01 to M12.
    ''' </summary>
    Private _Gesamt As Double
    Public Property Gesamt() As Double
        Get
            Return _Gesamt
        End Get
        Set(value As Double)
            _Gesamt = value
            NotifyPropertyChanged("Gesamt")
        End Set
    End Property
    Private _TStamp As DateTime
    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property


    ''' <summary>
    '''Liest Datensätze aus der Datenbank
    ''' </summary>
    ''' <returns>Liste von tempjahr</returns>
    Public Function Gettempjahr(sFelder As String,
                                WhereBediengung As String,
                                Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of tempjahr)
        ' Returned empty when the query yields no rows.
        Dim retVal As New ObjectModel.ObservableCollection(Of tempjahr)
        altatec.altatecClient.Init(Nothing)
        Dim sSQL As String = String.Empty

        ' Normalises the field list for the name matching in the loop below. For example,
        ' "tempjahr.Jahr, m01" becomes the entries "JAHR" and " M01", and the Trim at the Select
        ' Case removes the leading space.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("TEMPJAHR.", ""), ",")

        'Select Statement dynamisch zusammensetzen
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM tempjahr;"
            Else
                sSQL = String.Format("SELECT * FROM tempjahr WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM tempjahr;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM tempjahr WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This is the statement that is executed. For example, sFelder "Jahr, M01" with
        ' WhereBediengung "Nummer = 5" gives "SELECT Jahr, M01 FROM tempjahr WHERE Nummer = 5; ".
        ' The original, non-uppercased sFelder goes into the SQL, while the uppercased Felder only
        ' drives the mapping.
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM tempjahr;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM tempjahr WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' The Using block disposes the container, and with it the reader, once all rows are read
        ' or an exception leaves the block.
        Using DBResult As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            If DBResult.Reader.HasRows Then
                While DBResult.Reader.Read
                    Dim TempItem As New tempjahr
                    ' Only the exact string "*" takes this branch; any other text, even "*" with
                    ' spaces, goes through the per-field mapping.
                    If sFelder = "*" Then
                        'Fall 1: Alle Felder als Stern
                        If Not DBResult.Reader.IsDBNull(0) Then TempItem.Nummer = DBResult.Reader.Item("Nummer")
                        ' The null checks use fixed positions 0 to 15 while the values are read by
                        ' name, so this branch expects the table's columns in exactly this order.
                        ' A NULL column leaves the property at its default: -1 for Nummer, 0 for
                        ' the Double values.
                        If Not DBResult.Reader.IsDBNull(1) Then TempItem.Jahr = DBResult.Reader.Item("Jahr")
                        If Not DBResult.Reader.IsDBNull(2) Then TempItem.M01 = DBResult.Reader.Item("M01")
                        If Not DBResult.Reader.IsDBNull(3) Then TempItem.M02 = DBResult.Reader.Item("M02")
                        If Not DBResult.Reader.IsDBNull(4) Then TempItem.M03 = DBResult.Reader.Item("M03")
                        If Not DBResult.Reader.IsDBNull(5) Then TempItem.M04 = DBResult.Reader.Item("M04")
                        If Not DBResult.Reader.IsDBNull(6) Then TempItem.M05 = DBResult.Reader.Item("M05")
                        If Not DBResult.Reader.IsDBNull(7) Then TempItem.M06 = DBResult.Reader.Item("M06")
                        If Not DBResult.Reader.IsDBNull(8) Then TempItem.M07 = DBResult.Reader.Item("M07")
                        If Not DBResult.Reader.IsDBNull(9) Then TempItem.M08 = DBResult.Reader.Item("M08")
                        If Not DBResult.Reader.IsDBNull(10) Then TempItem.M09 = DBResult.Reader.Item("M09")
                        If Not DBResult.Reader.IsDBNull(11) Then TempItem.M10 = DBResult.Reader.Item("M10")
                        If Not DBResult.Reader.IsDBNull(12) Then TempItem.M11 = DBResult.Reader.Item("M11")
                        If Not DBResult.Reader.IsDBNull(13) Then TempItem.M12 = DBResult.Reader.Item("M12")
                        If Not DBResult.Reader.IsDBNull(14) Then TempItem.Gesamt = DBResult.Reader.Item("Gesamt")
                        ' The time stamp is read with GetDateTime rather than Item, so the value
                        ' arrives already typed as DateTime.
                        If Not DBResult.Reader.IsDBNull(15) Then TempItem.TStamp = DBResult.Reader.GetDateTime("TStamp")
                    Else
                        'Fall 2: Nur angegebene Felder in exakt der Reihenfolge
                        For Each FeldName As String In Felder
                            'Select-Case für den Sonderfall des Gebrauchs von Alias-Feldern im Statement
                            Select Case FeldName.Trim
                                Case "NUMMER"
                                    ' GetOrdinal looks the column up by name in the result, so the
                                    ' SELECT must return a column called Nummer, through an alias
                                    ' if needed. A NULL value skips to the next field name and
                                    ' keeps the default.
                                    If DBResult.Reader.IsDBNull(DBResult.Reader.GetOrdinal("Nummer")) Then Continue For
                                    TempItem.Nummer = DBResult.Reader.Item("Nummer")
                                Case "JAHR"
                                    If DBResult.Reader.IsDBNull(DBResult.Reader.GetOrdinal("Jahr")) Then Continue For
                                    TempItem.Jahr = DBResult.Reader.Item("Jahr")
                                Case "M01"
                                    If DBResult.Reader.IsDBNull(DBResult.Reader.GetOrdinal("M01")) Then Continue For
                                    TempItem.M01 = DBResult.Reader.Item("M01")
                                Case "M02"
                                    If DBResult.Reader.IsDBNull(DBResult.Reader.GetOrdinal("M02")) Then Continue For
                                    TempItem.M02 = DBResult.Reader.Item("M02")
                                Case "M03"
                                    If DBResult.Reader.IsDBNull(DBResult.Reader.GetOrdinal("M03")) Then Continue For
                                    TempItem.M03 = DBResult.Reader.Item("M03")
                                Case "M04"
                                    If DBResult.Reader.IsDBNull(DBResult.Reader.GetOrdinal("M04")) Then Continue For
                                    TempItem.M04 = DBResult.Reader.Item("M04")
                                Case "M05"
                                    If DBResult.Reader.IsDBNull(DBResult.Reader.GetOrdinal("M05")) Then Continue For
                                    TempItem.M05 = DBResult.Reader.Item("M05")
                                Case "M06"
                                    If DBResult.Reader.IsDBNull(DBResult.Reader.GetOrdinal("M06")) Then Continue For
                                    TempItem.M06 = DBResult.Reader.Item("M06")
                                Case "M07"
                                    If DBResult.Reader.IsDBNull(DBResult.Reader.GetOrdinal("M07")) Then Continue For
                                    TempItem.M07 = DBResult.Reader.Item("M07")
                                Case "M08"
                                    If DBResult.Reader.IsDBNull(DBResult.Reader.GetOrdinal("M08")) Then Continue For
                                    TempItem.M08 = DBResult.Reader.Item("M08")
                                Case "M09"
                                    If DBResult.Reader.IsDBNull(DBResult.Reader.GetOrdinal("M09")) Then Continue For
                                    TempItem.M09 = DBResult.Reader.Item("M09")
                                Case "M10"
                                    If DBResult.Reader.IsDBNull(DBResult.Reader.GetOrdinal("M10")) Then Continue For
                                    TempItem.M10 = DBResult.Reader.Item("M10")
                                Case "M11"
                                    If DBResult.Reader.IsDBNull(DBResult.Reader.GetOrdinal("M11")) Then Continue For
                                    TempItem.M11 = DBResult.Reader.Item("M11")
                                Case "M12"
                                    If DBResult.Reader.IsDBNull(DBResult.Reader.GetOrdinal("M12")) Then Continue For
                                    TempItem.M12 = DBResult.Reader.Item("M12")
                                Case "GESAMT"
                                    If DBResult.Reader.IsDBNull(DBResult.Reader.GetOrdinal("Gesamt")) Then Continue For
                                    TempItem.Gesamt = DBResult.Reader.Item("Gesamt")
                                Case "TSTAMP"
                                    ' Unlike the other cases, this one uses an If Not guard
                                    ' instead of Continue For; the effect is the same, since it is
                                    ' the last case.
                                    If Not DBResult.Reader.IsDBNull(DBResult.Reader.GetOrdinal("TStamp")) Then TempItem.TStamp = DBResult.Reader.GetDateTime("TStamp")
                            End Select
                        Next

                    End If
                    ' Each returned object carries the Database it was read from.
                    TempItem.Database = Datenbank
                    retVal.Add(TempItem)
                End While
            End If
        End Using

        Return retVal
    End Function
    ''' <summary>
    '''Speichert den Datensatz
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Function Update(AnlegenWennNeu As Boolean,
                           Datenbank As altatec.Database.Database) As Boolean
        ' Holds the Boolean returned by ExecuteNonQuery, passed on unchanged to the caller.
        Dim result As Boolean
        Dim Actualizar As Boolean
        ' The existence check uses the current Nummer. If a loaded row with Nummer 5 is changed to
        ' 7 and then saved with AnlegenWennNeu True, no row 7 exists yet, so a new row 7 is
        ' inserted and row 5 stays as it was.
        Actualizar = altatec.Database.MySql.existsRecord("tempjahr", "Nummer", Me.Nummer, Datenbank)
        Dim sSQL As String = String.Empty
        'Select Statement dynamisch zusammensetzen
        If Not Actualizar And AnlegenWennNeu Then
            ' A new key is drawn only for an unsaved object; when Datenbank is Nothing, the
            ' counter comes from a freshly created Database instance. Assigning through the
            ' property raises the Nummer notification.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("tempjahr")
            ' Each Double is formatted through SqlZahl before it is joined into the statement
            ' text.
            sSQL = "INSERT INTO tempjahr(Nummer, Jahr, M01, M02, M03, M04, M05, M06, M07, M08, M09, M10, M11, M12, Gesamt) " _
                & "VALUES (" & Nummer & ", " & SqlZahl(Jahr) & ", " & SqlZahl(M01) & ", " & SqlZahl(M02) & ", " & SqlZahl(M03) & ", " & SqlZahl(M04) & ", " & SqlZahl(M05) & "" _
                & ", " & SqlZahl(M06) & ", " & SqlZahl(M07) & ", " & SqlZahl(M08) & ", " & SqlZahl(M09) & ", " & SqlZahl(M10) & ", " & SqlZahl(M11) & ", " & SqlZahl(M12) & ", " & SqlZahl(Gesamt) & "" _
                & ");"
        Else
            ' This branch also runs when the row does not exist and AnlegenWennNeu is False; the
            ' WHERE clause then matches no row.
            sSQL = "UPDATE tempjahr SET Nummer = " & Nummer & ", Jahr = " & SqlZahl(Jahr) & ", M01 = " & SqlZahl(M01) & "" _
                & ", M02 = " & SqlZahl(M02) & ", M03 = " & SqlZahl(M03) & ", M04 = " & SqlZahl(M04) & ", M05 = " & SqlZahl(M05) & ", M06 = " & SqlZahl(M06) & "" _
                & ", M07 = " & SqlZahl(M07) & ", M08 = " & SqlZahl(M08) & ", M09 = " & SqlZahl(M09) & ", M10 = " & SqlZahl(M10) & ", M11 = " & SqlZahl(M11) & "" _
                & ", M12 = " & SqlZahl(M12) & ", Gesamt = " & SqlZahl(Gesamt) & " WHERE Nummer = " & Nummer & ";"
        End If
        result = altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank)

        Return result
    End Function
    ''' <summary>
    '''Löscht den Datensatz
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        Dim result As Boolean
        ' The key is joined into the statement as plain text. An object still holding -1 produces
        ' "DELETE FROM tempjahr WHERE Nummer = -1".
        Dim sSQL As String = "DELETE FROM tempjahr WHERE Nummer = " & Nummer

        result = altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank)

        Return result
    End Function


End Class
