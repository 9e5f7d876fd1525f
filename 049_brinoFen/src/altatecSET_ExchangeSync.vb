''' <summary>
''' Holds the settings of one Exchange synchronisation row in public fields and writes them to the
''' s_exchange_sync table. A caller fills the fields, usually on the shared Instance, and then calls
''' RunSaveExchangeSync to insert a row or RunUpdateExchangeSync to update the row keyed by sNummer.
''' Both methods encode each column as a Chr(7)-separated descriptor and pass the array to
''' MakeInsertString or MakeUpdateString and then SQLExecute. Both then return sNummer and clear
''' every field, so the fields must be set again before the next write.
''' </summary>
Public Class altatecSET_ExchangeSync
		''' <summary>
		''' _instance is created when the class loads, so the first read already finds it and the
		''' Nothing check creates nothing then.
		''' </summary>
		Public Shared ReadOnly Property Instance As altatecSET_ExchangeSync
        Get
        If _instance Is Nothing Then
        _instance = New altatecSET_ExchangeSync()
        End If
        Return _instance
        End Get
		End Property
		Private Shared _instance As altatecSET_ExchangeSync = New altatecSET_ExchangeSync()
 
		''' <summary>
		''' Resets every field to its empty value so the next use of the shared instance does not
		''' carry over the last row's settings.
		''' </summary>
		Private Sub Clear()
		sNummer = ""
		sAnwender = ""
		sEmailadresse = ""
		sPWD = ""
		sDomain = ""
		sURL = ""
		sTeamEmail = ""
		sTeamURL = ""
		sMailordner = ""
		bTrace = False
		bDefaultCredentials = False
		bTermine = False
		bWiedervorlagen = False
		bAdressen = False
		bASPBild = False
		bEmailPosteingang = False
		bDateianhaengePosteingang = False
		bEMLFilePosteingang = False
		bEmailGesendeteElemente = False
		bDateianhaengeGesendeteElemente = False
		bEMLFileGesendeteElemente = False
		bTermineInOL_Loeschen = False
		bTermineInALTATEC_Loeschen = False
		lSort = 0
		lExchangeVersion = 0
		sFSchluessel = ""
		bEmailsLoeschen = False
		End Sub

Public Function RunSaveExchangeSync() As String
    ' Each entry holds a type letter, the column, the value and, for T and L, a length, all joined
    ' with Chr(7). String fields go with T, Boolean fields with J and written through CStr as
    ' "True"/"False", and Long fields with L and length 11. The bound of 25 gives slots 0 to 25,
    ' so a new column needs the bound raised.
    Dim sSQL1(25) As String
    sSQL1(0) = "T" & Chr(7) & "Anwender" & Chr(7) & sAnwender & Chr(7) & "50"
    sSQL1(1) = "T" & Chr(7) & "Emailadresse" & Chr(7) & sEmailadresse & Chr(7) & "255"
    ' The password is passed through Verschlüsseln with argument 1 before it is stored; the update
    ' does the same.
    sSQL1(2) = "T" & Chr(7) & "PWD" & Chr(7) & Verschlüsseln(sPWD, 1) & Chr(7) & "50"
    sSQL1(3) = "T" & Chr(7) & "Domain" & Chr(7) & sDomain & Chr(7) & "50"
    sSQL1(4) = "T" & Chr(7) & "URL" & Chr(7) & sURL & Chr(7) & "255"
    sSQL1(5) = "J" & Chr(7) & "Trace" & Chr(7) & CStr(bTrace)
    sSQL1(6) = "J" & Chr(7) & "DefaultCredentials" & Chr(7) & CStr(bDefaultCredentials)
    sSQL1(7) = "J" & Chr(7) & "Termine" & Chr(7) & CStr(bTermine)
    sSQL1(8) = "J" & Chr(7) & "Wiedervorlagen" & Chr(7) & CStr(bWiedervorlagen)
    sSQL1(9) = "J" & Chr(7) & "Adressen" & Chr(7) & CStr(bAdressen)
    sSQL1(10) = "J" & Chr(7) & "ASPBild" & Chr(7) & CStr(bASPBild)
    sSQL1(11) = "J" & Chr(7) & "EmailPosteingang" & Chr(7) & CStr(bEmailPosteingang)
    sSQL1(12) = "J" & Chr(7) & "DateianhaengePosteingang" & Chr(7) & CStr(bDateianhaengePosteingang)
    sSQL1(13) = "J" & Chr(7) & "EMLFilePosteingang" & Chr(7) & CStr(bEMLFilePosteingang)
    sSQL1(14) = "J" & Chr(7) & "EmailGesendeteElemente" & Chr(7) & CStr(bEmailGesendeteElemente)
    sSQL1(15) = "J" & Chr(7) & "DateianhaengeGesendeteElemente" & Chr(7) & CStr(bDateianhaengeGesendeteElemente)
    sSQL1(16) = "J" & Chr(7) & "EMLFileGesendeteElemente" & Chr(7) & CStr(bEMLFileGesendeteElemente)
    sSQL1(17) = "L" & Chr(7) & "Sort" & Chr(7) & CStr(lSort) & Chr(7) & "11"
    sSQL1(18) = "L" & Chr(7) & "ExchangeVersion" & Chr(7) & CStr(lExchangeVersion) & Chr(7) & "11"
    sSQL1(19) = "T" & Chr(7) & "FSchluessel" & Chr(7) & sFSchluessel & Chr(7) & "255"
    sSQL1(20) = "J" & Chr(7) & "EmailsLoeschen" & Chr(7) & CStr(bEmailsLoeschen)
    sSQL1(21) = "T" & Chr(7) & "TeamMailboxEmailAdress" & Chr(7) & sTeamEmail & Chr(7) & "250"
    sSQL1(22) = "T" & Chr(7) & "TeamMailboxURL" & Chr(7) & sTeamURL & Chr(7) & "250"
    sSQL1(23) = "T" & Chr(7) & "Mailordner" & Chr(7) & sMailordner & Chr(7) & "250"
    sSQL1(24) = "J" & Chr(7) & "TermineInOL_Loeschen" & Chr(7) & CStr(bTermineInOL_Loeschen)
    sSQL1(25) = "J" & Chr(7) & "TermineInALTATEC_Loeschen" & Chr(7) & CStr(bTermineInALTATEC_Loeschen)
    ' Nummer is not part of the insert, so the value returned is whatever the caller put in
    ' sNummer, "" if it was never set.
    SQLExecute(MakeInsertString("s_exchange_sync", sSQL1), "", False)
    ' sNummer is copied before Clear empties it; swapping these steps would return "".
    Dim sResult As String = sNummer
    Clear()
    Return sResult
End Function

Public Function RunUpdateExchangeSync() As String
    ' Same columns as the insert plus Nummer at index 0, so every later index moves up by one and
    ' the bound becomes 26.
    Dim sSQL1(26) As String
    sSQL1(0) = "L" & Chr(7) & "Nummer" & Chr(7) & sNummer & Chr(7) & "11"
    sSQL1(1) = "T" & Chr(7) & "Anwender" & Chr(7) & sAnwender & Chr(7) & "50"
    sSQL1(2) = "T" & Chr(7) & "Emailadresse" & Chr(7) & sEmailadresse & Chr(7) & "255"
    sSQL1(3) = "T" & Chr(7) & "PWD" & Chr(7) & Verschlüsseln(sPWD, 1) & Chr(7) & "50"
    sSQL1(4) = "T" & Chr(7) & "Domain" & Chr(7) & sDomain & Chr(7) & "50"
    sSQL1(5) = "T" & Chr(7) & "URL" & Chr(7) & sURL & Chr(7) & "255"
    sSQL1(6) = "J" & Chr(7) & "Trace" & Chr(7) & CStr(bTrace)
    sSQL1(7) = "J" & Chr(7) & "DefaultCredentials" & Chr(7) & CStr(bDefaultCredentials)
    sSQL1(8) = "J" & Chr(7) & "Termine" & Chr(7) & CStr(bTermine)
    sSQL1(9) = "J" & Chr(7) & "Wiedervorlagen" & Chr(7) & CStr(bWiedervorlagen)
    sSQL1(10) = "J" & Chr(7) & "Adressen" & Chr(7) & CStr(bAdressen)
    sSQL1(11) = "J" & Chr(7) & "ASPBild" & Chr(7) & CStr(bASPBild)
    sSQL1(12) = "J" & Chr(7) & "EmailPosteingang" & Chr(7) & CStr(bEmailPosteingang)
    sSQL1(13) = "J" & Chr(7) & "DateianhaengePosteingang" & Chr(7) & CStr(bDateianhaengePosteingang)
    sSQL1(14) = "J" & Chr(7) & "EMLFilePosteingang" & Chr(7) & CStr(bEMLFilePosteingang)
    sSQL1(15) = "J" & Chr(7) & "EmailGesendeteElemente" & Chr(7) & CStr(bEmailGesendeteElemente)
    sSQL1(16) = "J" & Chr(7) & "DateianhaengeGesendeteElemente" & Chr(7) & CStr(bDateianhaengeGesendeteElemente)
    sSQL1(17) = "J" & Chr(7) & "EMLFileGesendeteElemente" & Chr(7) & CStr(bEMLFileGesendeteElemente)
    sSQL1(18) = "L" & Chr(7) & "Sort" & Chr(7) & CStr(lSort) & Chr(7) & "11"
    sSQL1(19) = "L" & Chr(7) & "ExchangeVersion" & Chr(7) & CStr(lExchangeVersion) & Chr(7) & "11"
    sSQL1(20) = "T" & Chr(7) & "FSchluessel" & Chr(7) & sFSchluessel & Chr(7) & "255"
    sSQL1(21) = "J" & Chr(7) & "EmailsLoeschen" & Chr(7) & CStr(bEmailsLoeschen)
    sSQL1(22) = "T" & Chr(7) & "TeamMailboxEmailAdress" & Chr(7) & sTeamEmail & Chr(7) & "250"
    sSQL1(23) = "T" & Chr(7) & "TeamMailboxURL" & Chr(7) & sTeamURL & Chr(7) & "250"
    sSQL1(24) = "T" & Chr(7) & "Mailordner" & Chr(7) & sMailordner & Chr(7) & "250"
    sSQL1(25) = "J" & Chr(7) & "TermineInOL_Loeschen" & Chr(7) & CStr(bTermineInOL_Loeschen)
    sSQL1(26) = "J" & Chr(7) & "TermineInALTATEC_Loeschen" & Chr(7) & CStr(bTermineInALTATEC_Loeschen)
    ' Nummer is both written as a column and used, with the value of sNummer, as the key that
    ' selects the row to update.
    SQLExecute(MakeUpdateString("s_exchange_sync", sSQL1, "Nummer", sNummer), "", False)
    Dim sResult As String = sNummer
    Clear()
    Return sResult
End Function

''' <summary>
''' Fields keep their declared defaults: "" for strings, False for Booleans and 0 for Longs.
''' </summary>
Public Sub New()
		
End Sub

    ''' <summary>
    ''' Row key; only RunUpdateExchangeSync writes it to the table.
    ''' </summary>
    Public sNummer As String = ""
    Public sAnwender As String = ""
    Public sEmailadresse As String = ""
    ''' <summary>
    ''' Held as plain text in memory and encrypted only when written.
    ''' </summary>
    Public sPWD As String = ""
    Public sDomain As String = ""
    Public sURL As String = ""
    Public sTeamEmail As String = ""
    Public sTeamURL As String = ""
    Public sMailordner As String = ""
    Public bTrace As Boolean
    Public bDefaultCredentials As Boolean
    Public bTermine As Boolean
    Public bWiedervorlagen As Boolean
    Public bAdressen As Boolean
    Public bASPBild As Boolean
    Public bEmailPosteingang As Boolean
    Public bDateianhaengePosteingang As Boolean
    Public bEMLFilePosteingang As Boolean
    Public bEmailGesendeteElemente As Boolean
    Public bDateianhaengeGesendeteElemente As Boolean
    Public bEMLFileGesendeteElemente As Boolean
    Public bTermineInOL_Loeschen As Boolean
    Public bTermineInALTATEC_Loeschen As Boolean
    ''' <summary>
    ''' Written as L columns with length 11.
    ''' </summary>
    Public lSort As Long
    Public lExchangeVersion As Long
    Public sFSchluessel As String = ""
    Public bEmailsLoeschen As Boolean

End Class
