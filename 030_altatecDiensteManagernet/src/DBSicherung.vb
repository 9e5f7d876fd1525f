' Holds one scheduled database backup setting (connection data, target file, notification
' recipients, weekdays and time of day) and moves it to and from the table s_db_sicherung_spooler.
' Reading goes through the lazily filled Einstellungen list, which queries every stored row
' ordered by Uhrzeit and builds one new DBSicherung per row. Writing goes through the shared
' altatecSET_DB_SicherungsSpooler.Instance: insertSicherung and updateSicherung copy every
' property onto it and then run its save or update, while Delete_Sicherung sends a DELETE by
' Nummer directly. updateSicherung and Delete_Sicherung find their row only once Nummer has been
' set by a load or by insertSicherung.
Imports brinoFen

''' <summary>
''' Only Zieldatei and Uhrzeit raise PropertyChanged; changes to the other, auto-implemented
''' properties are not reported to bound views.
''' </summary>
Public Class DBSicherung
    Implements System.ComponentModel.INotifyPropertyChanged

    Public Property Nummer As Long
    Public Property Bezeichnung As String
    Public Property DB_Name As String
    Public Property DB_Server As String
    Public Property DB_Port As String
    Public Property DB_User As String
    Public Property DB_PWD As String
    ''' <summary>
    ''' The setter raises PropertyChanged on every assignment, even when the new value equals the
    ''' old one.
    ''' </summary>
    Public Property Zieldatei As String
        Get
            Return _zieldatei
        End Get
        Set(ByVal value As String)
            _zieldatei = value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("Zieldatei"))
        End Set
    End Property
    Public Property Email_fuer_Benachrichtigung As String
    Public Property Anwender_fuer_WVBenachrichtigung As String
    Public Property Nur_Fehler_melden As Boolean
    Public Property Montag As Boolean
    Public Property Dienstag As Boolean
    Public Property Mittwoch As Boolean
    Public Property Donnerstag As Boolean
    Public Property Freitag As Boolean
    Public Property Samstag As Boolean
    Public Property Sonntag As Boolean
    ''' <summary>
    ''' Holds a time of day; when saving, only hours and minutes are kept, because it is formatted
    ''' as "HH:mm".
    ''' </summary>
    Public Property Uhrzeit As TimeSpan
        Get
            Return _uhrzeit
        End Get
        Set(ByVal value As TimeSpan)
            _uhrzeit = value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("Uhrzeit"))
        End Set
    End Property
    Public Property Inaktiv As Boolean
    Public Property Computer As String
    Public Property Email_fuer_Benachrichtigung_cc As String

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' The first Get runs the query and caches the result in _einstellungen, so later reads return
    ''' the same list without querying again. Setting Nothing makes the next Get query again. Each
    ''' loaded item starts with its own Einstellungen empty, so reading it from an item triggers a
    ''' separate query.
    ''' </summary>
    Public Property Einstellungen As List(Of altatec.DiensteManager.net.DBSicherung)
        Get
            If IsNothing(_einstellungen) Then _einstellungen = GibSicherungsEinstellungen()
            Return _einstellungen
        End Get
        Set(ByVal value As List(Of altatec.DiensteManager.net.DBSicherung))
            _einstellungen = value
        End Set
    End Property

    Private _zieldatei As String
    Private _uhrzeit As TimeSpan
    Private _einstellungen As List(Of altatec.DiensteManager.net.DBSicherung)

    Public Sub New()
        MyBase.New()
        ' A new object carries 999999999 as Nummer until insertSicherung replaces it with the
        ' number returned by the save run, or until a load sets it from the table.
        Nummer = 999999999
    End Sub

    ''' <summary>
    ''' Throws with the error text when the query reports an error; otherwise returns an empty
    ''' list when no table comes back.
    ''' </summary>
    Private Function GibSicherungsEinstellungen() As List(Of altatec.DiensteManager.net.DBSicherung)

        Dim einstellungen As New List(Of altatec.DiensteManager.net.DBSicherung)
        Dim Fehler As String = String.Empty
        Dim SQL1 As String

        ' SQL zur Feststellung aller bereits gespeicherten Einstellungen
        SQL1 = "SELECT " &
               "Nummer, " &
               "Bezeichnung, " &
               "DB_Name, " &
               "DB_Server, " &
               "DB_Port, " &
               "DB_User, " &
               "DB_PWD, " &
               "Zieldatei, " &
               "Email_fuer_Benachrichtigung, " &
               "Anwender_fuer_WVBenachrichtigung, " &
               "Nur_Fehler_melden, " &
               "Montag, " &
               "Dienstag, " &
               "Mittwoch, " &
               "Donnerstag, " &
               "Freitag, " &
               "Samstag, " &
               "Sonntag, " &
               "Uhrzeit, " &
               "Inaktiv, " &
               "Computer, " &
               "Email_fuer_Benachrichtigung_cc " &
               "FROM s_db_sicherung_spooler " &
               "ORDER BY Uhrzeit;"
        ' Fehler is read after the call to tell a failed query apart from one that simply returned
        ' no table.
        Dim dt As DataTable = altatecClass.getDataTable(SQL1, Fehler, "")
        ' An exception is thrown only when both conditions hold. A missing table with empty error
        ' text falls through and yields the empty list created above.
        If IsNothing(dt) AndAlso Not String.IsNullOrEmpty(Fehler) Then
            Throw New InvalidOperationException(Fehler)
        End If
        If Not IsNothing(dt) Then

            ' Rows arrive sorted by Uhrzeit, so the returned list is in order of scheduled time.
            For Each Row As DataRow In dt.Rows

                Dim einstellung As New altatec.DiensteManager.net.DBSicherung
                ' Nummer is cast without a DBNull check, unlike every other column, so each row is
                ' expected to carry a number.
                einstellung.Nummer = CType(Row.Item("Nummer"), Long)
                If Not IsDBNull(Row.Item("Bezeichnung")) Then
                    einstellung.Bezeichnung = CType(Row.Item("Bezeichnung"), String)
                End If
                If Not IsDBNull(Row.Item("DB_Name")) Then
                    einstellung.DB_Name = CType(Row.Item("DB_Name"), String)
                End If
                If Not IsDBNull(Row.Item("DB_Server")) Then
                    einstellung.DB_Server = CType(Row.Item("DB_Server"), String)
                End If
                If Not IsDBNull(Row.Item("DB_Port")) Then
                    einstellung.DB_Port = CType(Row.Item("DB_Port"), String)
                End If
                If Not IsDBNull(Row.Item("DB_User")) Then
                    einstellung.DB_User = CType(Row.Item("DB_User"), String)
                End If
                If Not IsDBNull(Row.Item("DB_PWD")) Then
                    ' The stored value goes through altatecClass.Entschlüsseln before it is
                    ' assigned. DB_PWD therefore holds the decrypted form, and that is what
                    ' insertSicherung and updateSicherung pass on.
                    einstellung.DB_PWD = altatecClass.Entschlüsseln(CType(Row.Item("DB_PWD"), String), 1)
                End If
                If Not IsDBNull(Row.Item("Zieldatei")) Then
                    einstellung.Zieldatei = CType(Row.Item("Zieldatei"), String)
                End If
                If Not IsDBNull(Row.Item("Email_fuer_Benachrichtigung")) Then
                    einstellung.Email_fuer_Benachrichtigung = CType(Row.Item("Email_fuer_Benachrichtigung"), String)
                End If
                If Not IsDBNull(Row.Item("Anwender_fuer_WVBenachrichtigung")) Then
                    einstellung.Anwender_fuer_WVBenachrichtigung = CType(Row.Item("Anwender_fuer_WVBenachrichtigung"), String)
                End If
                If Not IsDBNull(Row.Item("Email_fuer_Benachrichtigung_cc")) Then
                    einstellung.Email_fuer_Benachrichtigung_cc = CType(Row.Item("Email_fuer_Benachrichtigung_cc"), String)
                End If
                ' For this and the weekday flags, a DBNull column leaves the property at its
                ' default of False.
                If Not IsDBNull(Row.Item("Nur_Fehler_melden")) Then
                    einstellung.Nur_Fehler_melden = CType(Row.Item("Nur_Fehler_melden"), Boolean)
                End If
                If Not IsDBNull(Row.Item("Montag")) Then
                    einstellung.Montag = CType(Row.Item("Montag"), Boolean)
                End If
                If Not IsDBNull(Row.Item("Dienstag")) Then
                    einstellung.Dienstag = CType(Row.Item("Dienstag"), Boolean)
                End If
                If Not IsDBNull(Row.Item("Mittwoch")) Then
                    einstellung.Mittwoch = CType(Row.Item("Mittwoch"), Boolean)
                End If
                If Not IsDBNull(Row.Item("Donnerstag")) Then
                    einstellung.Donnerstag = CType(Row.Item("Donnerstag"), Boolean)
                End If
                If Not IsDBNull(Row.Item("Freitag")) Then
                    einstellung.Freitag = CType(Row.Item("Freitag"), Boolean)
                End If
                If Not IsDBNull(Row.Item("Samstag")) Then
                    einstellung.Samstag = CType(Row.Item("Samstag"), Boolean)
                End If
                If Not IsDBNull(Row.Item("Sonntag")) Then
                    einstellung.Sonntag = CType(Row.Item("Sonntag"), Boolean)
                End If
                If Not IsDBNull(Row.Item("Uhrzeit")) Then
                    ' The cast succeeds only when the column comes back as a TimeSpan. Going
                    ' through the Uhrzeit setter also raises PropertyChanged on the freshly
                    ' created object.
                    einstellung.Uhrzeit = CType(Row.Item("Uhrzeit"), TimeSpan)
                End If
                If Not IsDBNull(Row.Item("Inaktiv")) Then
                    einstellung.Inaktiv = CType(Row.Item("Inaktiv"), Boolean)
                End If
                If Not IsDBNull(Row.Item("Computer")) Then
                    einstellung.Computer = CType(Row.Item("Computer"), String)
                End If

                einstellungen.Add(einstellung)

            Next

        End If

        Return einstellungen

    End Function

    Public Sub insertSicherung()

        ' All properties are written onto the one shared Instance before the run call reads them.
        ' Any field not set here keeps whatever an earlier call left on that instance.
        With altatecSET_DB_SicherungsSpooler.Instance

            .sBezeichnung = Bezeichnung
            .sDB_Name = DB_Name
            .sDB_Server = DB_Server
            ' The port is stored as text but is converted to Integer here. Text that is not
            ' numeric makes CInt throw InvalidCastException before anything is saved.
            .sDB_Port = CInt(DB_Port)
            .sDB_User = DB_User
            .sDB_PWD = DB_PWD
            .sZieldatei = Zieldatei
            .sEmail_fuer_Benachrichtigung = Email_fuer_Benachrichtigung
            .sAnwender_fuer_WVBenachrichtigung = Anwender_fuer_WVBenachrichtigung
            .jNur_Fehler_melden = Nur_Fehler_melden
            .jMontag = Montag
            .jDienstag = Dienstag
            .jMittwoch = Mittwoch
            .jDonnerstag = Donnerstag
            .jFreitag = Freitag
            .jSamstag = Samstag
            .jSonntag = Sonntag
            ' The TimeSpan's ticks become a Date on the first day of year 1, and its clock part is
            ' formatted. For example, 7:05:30 gives "07:05", with the seconds dropped, and 25:00
            ' wraps to "01:00".
            .sUhrzeit = Format(New Date(Uhrzeit.Ticks), "HH:mm")
            .jInaktiv = Inaktiv
            .sComputer = Computer
            .sEmail_fuer_Benachrichtigung_cc = Email_fuer_Benachrichtigung_cc

            ' The value returned by the save run becomes this object's Nummer, which later update
            ' and delete calls rely on.
            Nummer = CLng(.RunSaveemisSET_DB_SicherungsSpooler())

        End With

    End Sub

    Public Sub updateSicherung()

        With altatecSET_DB_SicherungsSpooler.Instance

            ' Unlike insertSicherung, the existing Nummer is handed over so that the update can
            ' address the stored row. Nummer itself is not changed by this method.
            .lNummer = Nummer
            .sBezeichnung = Bezeichnung
            .sDB_Name = DB_Name
            .sDB_Server = DB_Server
            .sDB_Port = CInt(DB_Port)
            .sDB_User = DB_User
            .sDB_PWD = DB_PWD
            .sZieldatei = Zieldatei
            .sEmail_fuer_Benachrichtigung = Email_fuer_Benachrichtigung
            .sAnwender_fuer_WVBenachrichtigung = Anwender_fuer_WVBenachrichtigung
            .jNur_Fehler_melden = Nur_Fehler_melden
            .jMontag = Montag
            .jDienstag = Dienstag
            .jMittwoch = Mittwoch
            .jDonnerstag = Donnerstag
            .jFreitag = Freitag
            .jSamstag = Samstag
            .jSonntag = Sonntag
            ' Uses the same "HH:mm" conversion as insertSicherung, so an update also drops
            ' seconds.
            .sUhrzeit = Format(New Date(Uhrzeit.Ticks), "HH:mm")
            .jInaktiv = Inaktiv
            .sComputer = Computer
            .sEmail_fuer_Benachrichtigung_cc = Email_fuer_Benachrichtigung_cc

            .RunUpdateemisSET_DB_SicherungsSpooler()

        End With

    End Sub

    Public Sub Delete_Sicherung()
        Dim SQL1 As String = String.Empty

        ' SQL zum löschen von Sicherungen
        SQL1 = String.Format("DELETE FROM s_db_sicherung_spooler WHERE Nummer = {0};",
                             Nummer)

        ' The statement runs directly through altatecClass rather than through the spooler
        ' instance used by insert and update. Nothing in this class checks its outcome, and the
        ' Einstellungen cache is not refreshed afterwards.
        altatecClass.SQLExecute(SQL1, "", False)

    End Sub

End Class
