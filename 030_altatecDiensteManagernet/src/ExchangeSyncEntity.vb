' Loads, holds and writes back the rows of the s_exchange_sync table as objects whose setters
' raise PropertyChanged for data binding. The shared getExchangeSyncEntities reads every row into
' a list, decrypts the stored password and fills only the non-NULL columns, so NULL columns keep
' the field defaults. Save and Update copy the properties onto the shared
' altatecSET_ExchangeSync.Instance and then call its run method, so the copying must be finished
' before that call. Delete and Duplicate act on the entity's current values.
Imports System.ComponentModel
Imports brinoFen

''' <summary>
''' Settings of one row in s_exchange_sync, bindable in WPF. Save and Update send every property
''' through the shared altatecSET_ExchangeSync.Instance rather than writing SQL here. Delete issues
''' its statement directly.
''' </summary>
Public Class ExchangeSyncEntity
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Every setter raises this event, even when the new value equals the old one, so a binding
    ''' refreshes on every assignment, including each column the loader fills.
    ''' </summary>
    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    Private _nummer As Long
    Private _anwender As String
    Private _emailadresse As String
    Private _passwort As String
    Private _domain As String
    Private _myUrl As String
    Private _Mailordner As String
    Private _TeamURL As String
    Private _TeamEmail As String
    Private _trace As Boolean
    Private _defaultCredentials As Boolean
    Private _termine As Boolean
    Private _wiedervorlagen As Boolean
    Private _adressen As Boolean
    ''' <summary>
    ''' This field and the other fields initialized to True or 1 keep that value when the loaded
    ''' column is NULL, because the loader skips DBNull columns. Fields without an initializer fall
    ''' back to False, 0 or Nothing.
    ''' </summary>
    Private _aSPBild As Boolean = True
    Private _emailPosteingang As Boolean
    Private _dateianhaengePosteingang As Boolean = True
    Private _eMLFilePosteingang As Boolean = True
    Private _emailGesendeteElemente As Boolean
    Private _dateianhaengeGesendeteElemente As Boolean = True
    Private _TermineInALTATEC_Loeschen As Boolean = True
    Private _TermineInOL_Loeschen As Boolean = True
    Private _eMLFileGesendeteElemente As Boolean = True
    Private _eMailsLoeschen As Boolean
    Private _sort As Long
    ''' <summary>
    ''' The default is 1 rather than 0, so a new entity, or a row whose ExchangeVersion is NULL,
    ''' reports 1.
    ''' </summary>
    Private _exchangeVersion As Long = 1
    Private _fSchluessel As String

    Public Property Nummer As Long
        Get
            Return _nummer
        End Get
        Set(value As Long)
            _nummer = value
            ' The string passed to PropertyChangedEventArgs must match the property name exactly,
            ' or bindings on that property stop updating. Keep each string in step if a property
            ' is renamed.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Nummer"))
        End Set
    End Property

    Public Property Anwender As String
        Get
            Return _anwender
        End Get
        Set(value As String)
            _anwender = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Anwender"))
        End Set
    End Property

    Public Property Emailadresse As String
        Get
            Return _emailadresse
        End Get
        Set(value As String)
            _emailadresse = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Emailadresse"))
        End Set
    End Property

    Public Property Passwort As String
        Get
            Return _passwort
        End Get
        Set(value As String)
            _passwort = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Passwort"))
        End Set
    End Property

    Public Property Domain As String
        Get
            Return _domain
        End Get
        Set(value As String)
            _domain = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Domain"))
        End Set
    End Property

    Public Property myURL As String
        Get
            Return _myUrl
        End Get
        Set(value As String)
            _myUrl = value
            ' The event name is "myURL" because the property is named myURL. The database column
            ' it maps to is URL.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("myURL"))
        End Set
    End Property

    Public Property Mailordner As String
        Get
            Return _Mailordner
        End Get
        Set(value As String)
            _Mailordner = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Mailordner"))
        End Set
    End Property

    Public Property TeamURL As String
        Get
            Return _TeamURL
        End Get
        Set(value As String)
            _TeamURL = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("TeamURL"))
        End Set
    End Property

    Public Property TeamEmail As String
        Get
            Return _TeamEmail
        End Get
        Set(value As String)
            _TeamEmail = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("TeamEmail"))
        End Set
    End Property

    Public Property Trace As Boolean
        Get
            Return _trace
        End Get
        Set(value As Boolean)
            _trace = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Trace"))
        End Set
    End Property

    Public Property DefaultCredentials As Boolean
        Get
            Return _defaultCredentials
        End Get
        Set(value As Boolean)
            _defaultCredentials = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("DefaultCredentials"))
        End Set
    End Property

    Public Property Termine As Boolean
        Get
            Return _termine
        End Get
        Set(value As Boolean)
            _termine = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Termine"))
        End Set
    End Property

    Public Property Wiedervorlagen As Boolean
        Get
            Return _wiedervorlagen
        End Get
        Set(value As Boolean)
            _wiedervorlagen = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Wiedervorlagen"))
        End Set
    End Property

    Public Property Adressen As Boolean
        Get
            Return _adressen
        End Get
        Set(value As Boolean)
            _adressen = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Adressen"))
        End Set
    End Property

    Public Property ASPBild As Boolean
        Get
            Return _aSPBild
        End Get
        Set(value As Boolean)
            _aSPBild = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ASPBild"))
        End Set
    End Property

    Public Property EmailPosteingang As Boolean
        Get
            Return _emailPosteingang
        End Get
        Set(value As Boolean)
            _emailPosteingang = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("EmailPosteingang"))
        End Set
    End Property

    Public Property DateianhaengePosteingang As Boolean
        Get
            Return _dateianhaengePosteingang
        End Get
        Set(value As Boolean)
            _dateianhaengePosteingang = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("DateianhaengePosteingang"))
        End Set
    End Property

    Public Property EMLFilePosteingang As Boolean
        Get
            Return _eMLFilePosteingang
        End Get
        Set(value As Boolean)
            _eMLFilePosteingang = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("EMLFilePosteingang"))
        End Set
    End Property

    Public Property EmailGesendeteElemente As Boolean
        Get
            Return _emailGesendeteElemente
        End Get
        Set(value As Boolean)
            _emailGesendeteElemente = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("EmailGesendeteElemente"))
        End Set
    End Property

    Public Property DateianhaengeGesendeteElemente As Boolean
        Get
            Return _dateianhaengeGesendeteElemente
        End Get
        Set(value As Boolean)
            _dateianhaengeGesendeteElemente = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("DateianhaengeGesendeteElemente"))
        End Set
    End Property

    Public Property TermineInALTATEC_Loeschen As Boolean
        Get
            Return _TermineInALTATEC_Loeschen
        End Get
        Set(value As Boolean)
            _TermineInALTATEC_Loeschen = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("TermineInALTATEC_Loeschen"))
        End Set
    End Property

    Public Property TermineInOL_Loeschen As Boolean
        Get
            Return _TermineInOL_Loeschen
        End Get
        Set(value As Boolean)
            _TermineInOL_Loeschen = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("TermineInOL_Loeschen"))
        End Set
    End Property

    Public Property EMLFileGesendeteElemente As Boolean
        Get
            Return _eMLFileGesendeteElemente
        End Get
        Set(value As Boolean)
            _eMLFileGesendeteElemente = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("EMLFileGesendeteElemente"))
        End Set
    End Property

    Public Property EMailsLoeschen As Boolean
        Get
            Return _eMailsLoeschen
        End Get
        Set(value As Boolean)
            _eMailsLoeschen = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("EMailsLoeschen"))
        End Set
    End Property


    Public Property Sort As Long
        Get
            Return _sort
        End Get
        Set(value As Long)
            _sort = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Sort"))
        End Set
    End Property

    Public Property ExchangeVersion As Long
        Get
            Return _exchangeVersion
        End Get
        Set(value As Long)
            _exchangeVersion = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ExchangeVersion"))
        End Set
    End Property

    Public Property FSchluessel As String
        Get
            Return _fSchluessel
        End Get
        Set(value As String)
            _fSchluessel = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("FSchluessel"))
        End Set
    End Property

    ''' <summary>
    ''' Returns all rows ordered by Sort. If the query fails, it throws with the error text.
    ''' </summary>
    Public Shared Function getExchangeSyncEntities() As List(Of ExchangeSyncEntity)
        ' An empty list is returned, not Nothing, when the query yields no table or no rows.
        Dim entities = New List(Of ExchangeSyncEntity)

        ' Starts empty. After the call, any non-empty text is treated as a failure, which relies
        ' on getDataTable writing its error text back into this variable.
        Dim t_temp_error As String = ""
        ' The column names differ from some property names. PWD feeds Passwort, URL feeds myURL,
        ' TeamMailboxEmailAdress feeds TeamEmail and TeamMailboxURL feeds TeamURL. A column named
        ' here but not read below has no effect on the entity.
        Dim dt_temp As DataTable = brinoFen.altatecClass.getDataTable("SELECT Nummer, Anwender, Emailadresse, PWD, Domain, URL, " &
                                                              "Trace, DefaultCredentials, Termine, Wiedervorlagen, Adressen, ASPBild, " &
                                                              "EmailPosteingang, DateianhaengePosteingang, TeamMailboxEmailAdress, TeamMailboxURL, TeamMailboxLifecycleState, Mailordner, " &
                                                              "EMLFilePosteingang, EmailGesendeteElemente, DateianhaengeGesendeteElemente, " &
                                                              "EMLFileGesendeteElemente, Sort, ExchangeVersion, FSchluessel, " &
                                                              "EmailsLoeschen, TermineInOL_Loeschen, TermineInALTATEC_Loeschen " &
                                                              "FROM s_exchange_sync ORDER BY Sort;", t_temp_error, "")
        ' A reported error takes precedence over any table that came back, so a partial result is
        ' never turned into entities.
        If Not String.IsNullOrEmpty(t_temp_error) Then
            Throw New InvalidOperationException(t_temp_error)
        End If

        ' With no error and no table, the loop is skipped and the caller gets an empty list.
        If Not dt_temp Is Nothing Then

            For Each dr_temp As DataRow In dt_temp.Rows

                ' Each row gets a fresh entity, so field defaults apply per row. For example, a
                ' row with NULL ASPBild and NULL Trace yields ASPBild = True and Trace = False.
                Dim o_entity = New ExchangeSyncEntity
                ' Each assignment converts the Object cell implicitly to the property's type. A
                ' cell that cannot convert, such as non-numeric text going to a Long, throws out
                ' of this function.
                If Not IsDBNull(dr_temp("Nummer")) Then o_entity.Nummer = dr_temp("Nummer")
                If Not IsDBNull(dr_temp("Anwender")) Then o_entity.Anwender = dr_temp("Anwender")
                ' The entity holds the result of Entschlüsseln, not the stored column value. Save
                ' and Update later hand this same Passwort value to the singleton as sPWD.
                If Not IsDBNull(dr_temp("PWD")) Then o_entity.Passwort = brinoFen.altatecClass.Entschlüsseln(dr_temp("PWD"), 1)
                If Not IsDBNull(dr_temp("Domain")) Then o_entity.Domain = dr_temp("Domain")
                If Not IsDBNull(dr_temp("TeamMailboxEmailAdress")) Then o_entity.TeamEmail = dr_temp("TeamMailboxEmailAdress")
                If Not IsDBNull(dr_temp("TeamMailboxURL")) Then o_entity.TeamURL = dr_temp("TeamMailboxURL")
                If Not IsDBNull(dr_temp("Mailordner")) Then o_entity.Mailordner = dr_temp("Mailordner")
                If Not IsDBNull(dr_temp("URL")) Then o_entity.myURL = dr_temp("URL")
                If Not IsDBNull(dr_temp("Trace")) Then o_entity.Trace = dr_temp("Trace")
                If Not IsDBNull(dr_temp("DefaultCredentials")) Then o_entity.DefaultCredentials = dr_temp("DefaultCredentials")
                If Not IsDBNull(dr_temp("Termine")) Then o_entity.Termine = dr_temp("Termine")
                If Not IsDBNull(dr_temp("Wiedervorlagen")) Then o_entity.Wiedervorlagen = dr_temp("Wiedervorlagen")
                If Not IsDBNull(dr_temp("Adressen")) Then o_entity.Adressen = dr_temp("Adressen")
                If Not IsDBNull(dr_temp("ASPBild")) Then o_entity.ASPBild = dr_temp("ASPBild")
                If Not IsDBNull(dr_temp("EmailPosteingang")) Then o_entity.EmailPosteingang = dr_temp("EmailPosteingang")
                If Not IsDBNull(dr_temp("DateianhaengePosteingang")) Then o_entity.DateianhaengePosteingang = dr_temp("DateianhaengePosteingang")
                If Not IsDBNull(dr_temp("EMLFilePosteingang")) Then o_entity.EMLFilePosteingang = dr_temp("EMLFilePosteingang")
                If Not IsDBNull(dr_temp("EmailGesendeteElemente")) Then o_entity.EmailGesendeteElemente = dr_temp("EmailGesendeteElemente")
                If Not IsDBNull(dr_temp("DateianhaengeGesendeteElemente")) Then o_entity.DateianhaengeGesendeteElemente = dr_temp("DateianhaengeGesendeteElemente")
                If Not IsDBNull(dr_temp("TermineInOL_Loeschen")) Then o_entity.TermineInOL_Loeschen = dr_temp("TermineInOL_Loeschen")
                If Not IsDBNull(dr_temp("TermineInALTATEC_Loeschen")) Then o_entity.TermineInALTATEC_Loeschen = dr_temp("TermineInALTATEC_Loeschen")
                If Not IsDBNull(dr_temp("EMLFileGesendeteElemente")) Then o_entity.EMLFileGesendeteElemente = dr_temp("EMLFileGesendeteElemente")
                ' The rows already arrive ordered by Sort. Assigning it here only keeps the value,
                ' so later saves write the same order back.
                If Not IsDBNull(dr_temp("Sort")) Then o_entity.Sort = dr_temp("Sort")
                If Not IsDBNull(dr_temp("ExchangeVersion")) Then o_entity.ExchangeVersion = dr_temp("ExchangeVersion")
                If Not IsDBNull(dr_temp("FSchluessel")) Then o_entity.FSchluessel = dr_temp("FSchluessel")
                If Not IsDBNull(dr_temp("EmailsLoeschen")) Then o_entity.EMailsLoeschen = dr_temp("EmailsLoeschen")
                If Not IsDBNull(dr_temp("Emailadresse")) Then o_entity.Emailadresse = dr_temp("Emailadresse")

                ' Entities are added in query order, so the list order matches ascending Sort.
                entities.Add(o_entity)
            Next
        End If

        Return entities
    End Function

    ''' <summary>
    ''' Writes onto the shared singleton, so any value left there by an earlier Save or Update is
    ''' overwritten before RunSaveExchangeSync reads it.
    ''' </summary>
    Public Sub Save()
        ' Nummer is a Long and the singleton expects text. For example, 42 is sent as "42", and a
        ' new entity sends "0".
        altatecSET_ExchangeSync.Instance.sNummer = CStr(Me.Nummer)
        altatecSET_ExchangeSync.Instance.sAnwender = Me.Anwender
        altatecSET_ExchangeSync.Instance.sEmailadresse = Me.Emailadresse
        ' The decrypted password from the loader, or whatever was set later, is passed on as it
        ' stands.
        altatecSET_ExchangeSync.Instance.sPWD = Me.Passwort
        altatecSET_ExchangeSync.Instance.sDomain = Me.Domain
        altatecSET_ExchangeSync.Instance.sURL = Me.myURL
        altatecSET_ExchangeSync.Instance.sTeamEmail = Me.TeamEmail
        altatecSET_ExchangeSync.Instance.sTeamURL = Me.TeamURL
        altatecSET_ExchangeSync.Instance.sMailordner = Me.Mailordner
        altatecSET_ExchangeSync.Instance.bTrace = Me.Trace
        altatecSET_ExchangeSync.Instance.bDefaultCredentials = Me.DefaultCredentials
        altatecSET_ExchangeSync.Instance.bTermine = Me.Termine
        altatecSET_ExchangeSync.Instance.bWiedervorlagen = Me.Wiedervorlagen
        altatecSET_ExchangeSync.Instance.bAdressen = Me.Adressen
        altatecSET_ExchangeSync.Instance.bASPBild = Me.ASPBild
        altatecSET_ExchangeSync.Instance.bEmailPosteingang = Me.EmailPosteingang
        altatecSET_ExchangeSync.Instance.bDateianhaengePosteingang = Me.DateianhaengePosteingang
        altatecSET_ExchangeSync.Instance.bEMLFilePosteingang = Me.EMLFilePosteingang
        altatecSET_ExchangeSync.Instance.bEmailGesendeteElemente = Me.EmailGesendeteElemente
        altatecSET_ExchangeSync.Instance.bDateianhaengeGesendeteElemente = Me.DateianhaengeGesendeteElemente
        altatecSET_ExchangeSync.Instance.bEMLFileGesendeteElemente = Me.EMLFileGesendeteElemente
        altatecSET_ExchangeSync.Instance.bTermineInOL_Loeschen = Me.TermineInOL_Loeschen
        altatecSET_ExchangeSync.Instance.bTermineInALTATEC_Loeschen = Me.TermineInALTATEC_Loeschen
        ' Sort and ExchangeVersion stay Long on the singleton, unlike Nummer, which is sent as
        ' text.
        altatecSET_ExchangeSync.Instance.lSort = Me.Sort
        altatecSET_ExchangeSync.Instance.lExchangeVersion = Me.ExchangeVersion
        ' Save always sends an empty FSchluessel, whatever the entity holds. Update is the only
        ' path that passes the entity's own FSchluessel.
        altatecSET_ExchangeSync.Instance.sFSchluessel = ""
        altatecSET_ExchangeSync.Instance.bEmailsLoeschen = Me.EMailsLoeschen

        ' Must stay after all the assignments above, since the run method works from the
        ' singleton's fields and not from this entity.
        altatecSET_ExchangeSync.Instance.RunSaveExchangeSync()
    End Sub

    ''' <summary>
    ''' Copies the same properties as Save onto the singleton, then calls RunUpdateExchangeSync
    ''' instead of RunSaveExchangeSync. The one difference in the copied values is that FSchluessel
    ''' is passed through unchanged.
    ''' </summary>
    Public Sub Update()
        altatecSET_ExchangeSync.Instance.sNummer = CStr(Me.Nummer)
        altatecSET_ExchangeSync.Instance.sAnwender = Me.Anwender
        altatecSET_ExchangeSync.Instance.sEmailadresse = Me.Emailadresse
        altatecSET_ExchangeSync.Instance.sPWD = Me.Passwort
        altatecSET_ExchangeSync.Instance.sDomain = Me.Domain
        altatecSET_ExchangeSync.Instance.sURL = Me.myURL
        altatecSET_ExchangeSync.Instance.sTeamEmail = Me.TeamEmail
        altatecSET_ExchangeSync.Instance.sTeamURL = Me.TeamURL
        altatecSET_ExchangeSync.Instance.sMailordner = Me.Mailordner
        altatecSET_ExchangeSync.Instance.bTrace = Me.Trace
        altatecSET_ExchangeSync.Instance.bDefaultCredentials = Me.DefaultCredentials
        altatecSET_ExchangeSync.Instance.bTermine = Me.Termine
        altatecSET_ExchangeSync.Instance.bWiedervorlagen = Me.Wiedervorlagen
        altatecSET_ExchangeSync.Instance.bAdressen = Me.Adressen
        altatecSET_ExchangeSync.Instance.bASPBild = Me.ASPBild
        altatecSET_ExchangeSync.Instance.bEmailPosteingang = Me.EmailPosteingang
        altatecSET_ExchangeSync.Instance.bDateianhaengePosteingang = Me.DateianhaengePosteingang
        altatecSET_ExchangeSync.Instance.bEMLFilePosteingang = Me.EMLFilePosteingang
        altatecSET_ExchangeSync.Instance.bEmailGesendeteElemente = Me.EmailGesendeteElemente
        altatecSET_ExchangeSync.Instance.bDateianhaengeGesendeteElemente = Me.DateianhaengeGesendeteElemente
        altatecSET_ExchangeSync.Instance.bEMLFileGesendeteElemente = Me.EMLFileGesendeteElemente
        altatecSET_ExchangeSync.Instance.bTermineInOL_Loeschen = Me.TermineInOL_Loeschen
        altatecSET_ExchangeSync.Instance.bTermineInALTATEC_Loeschen = Me.TermineInALTATEC_Loeschen
        altatecSET_ExchangeSync.Instance.lSort = Me.Sort
        altatecSET_ExchangeSync.Instance.lExchangeVersion = Me.ExchangeVersion
        ' Unlike Save, which blanks this value, Update keeps the entity's FSchluessel.
        altatecSET_ExchangeSync.Instance.sFSchluessel = Me.FSchluessel
        altatecSET_ExchangeSync.Instance.bEmailsLoeschen = Me.EMailsLoeschen

        ' Called only after every field is set, for the same reason as in Save.
        altatecSET_ExchangeSync.Instance.RunUpdateExchangeSync()
    End Sub

    ''' <summary>
    ''' Removes the row matching this Nummer directly, without going through
    ''' altatecSET_ExchangeSync. The object itself keeps all its values afterwards.
    ''' </summary>
    Public Sub Delete()
        ' Because Nummer is a Long, the concatenation produces plain digits. For example, Nummer 7
        ' gives "DELETE FROM s_exchange_sync WHERE Nummer = 7", and an entity never loaded with a
        ' Nummer targets 0.
        brinoFen.altatecClass.SQLExecute("DELETE FROM s_exchange_sync WHERE Nummer = " & Me.Nummer, "", False)
    End Sub

    ''' <summary>
    ''' Only calls Save, so it sends the current values, including the current Nummer and an empty
    ''' FSchluessel, through RunSaveExchangeSync. Whether this adds a new row depends on that
    ''' method.
    ''' </summary>
    Public Sub Duplicate()
        Me.Save()
    End Sub

End Class
