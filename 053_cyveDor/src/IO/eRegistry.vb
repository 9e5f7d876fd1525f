Imports System.Windows.Forms

Namespace IO
''' <summary>
''' Accounting keys listed in KeyInSettings are read from the settings2 table in MySQL. Every other
''' key is read from the current user's registry area, falling back to a default when the value is
''' missing.
''' </summary>
Public Class eRegistry
    ''' <summary>
    ''' Liest einen Schlüsselwert aus den MySQL Datenbank Settings oder der Windows Registry
    ''' </summary>
    ''' <param name="Key">Schlüssel</param>
    ''' <param name="DefaultVal">Standardwert, falls Schlüssel nicht vorhanden</param>
    ''' <param name="MitHKLM">Falls die Windows Registry benutzt wird, kann festgelegt werden, ob nach HKLM gesucht werden soll oder nicht</param>
    ''' <param name="SubFolder">Falls die alte Windows Registry benutzt wird, kann hier ein Unterordner angegeben werden</param>
    ''' <returns>Gefundene Einstellung</returns>
    Public Function GetReg(Key As String, DefaultVal As String, ByVal dDB As Database.eDatenbank, Optional MitHKLM As Boolean = False, Optional ByVal SubFolder As String = "") As String
        Dim DeinWert As String
        Dim ordner As String

        Try
            Dim o As Microsoft.Win32.RegistryKey
            ' Len returns 0 for Nothing, so both Nothing and an empty SubFolder select the base
            ' folder.
            If Len(SubFolder) = 0 Then
                ordner = "ALTATEC"
            Else
                ordner = "ALTATEC\" & SubFolder
            End If

            '''Test
            If Key = String.Empty Then Exit Try
            '''ende Test

            'wenn Key in Settings2 der Datenbank oder in der MySettings Tabelle dann
            'settings2 und mysettings
            If KeyInSettings(Key) Then
                ' The value from GetSetting becomes the fallback, so the locally stored value is
                ' returned when no database value is read, and DefaultVal only when neither
                ' exists.
                Return GetSettingsfromDB(Key, GetSetting("Musterfirma Software", ordner, Key, DefaultVal), dDB)
            End If
            KeyInSVariableComputerbezogen(Key)
            KeyInSVariable(Key)

            KeyInSVariableUserbezogene(Key)

            If UCase(Left(Key, 9)) = "EMISLABEL" Then

            End If

            'sonst registry entry
            'alle bis auf die von oben öffne unter hkcu
            'ohne HKLM
            o = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\VB and VBA Program Settings\Musterfirma Software\" & ordner)
            If Not IsNothing(o) Then
                DeinWert = o.GetValue(Key, DefaultVal)
            Else
                ' When the application key is missing, this message text is returned as the
                ' setting value, not DefaultVal.
                DeinWert = "Objekt wurde nicht gefunden!"
            End If

        Catch ex As Exception
            ' The error is shown rather than rethrown, so the caller still receives a return
            ' value.
            MessageBox.Show(ex.Message)
        End Try

        ' An empty Key or a caught exception leaves DeinWert unassigned, so Nothing is returned.
        Return DeinWert
    End Function

    ''' <summary>
    ''' Schreibt ALTATEC Einstellungen in die Registry
    ''' </summary>
    ''' <param name="sValue">Bezeichnung der Einstellung</param>
    ''' <param name="sWert">Wert der Einstellung</param>
    ''' <param name="OhneHKLM">In der Registry: Orientiert sich am Benutzer, anstatt alle Benutzer zu berücksichtigen</param>
    ''' <param name="SubFolder">Falls die alte Windows Registry benutzt wird, kann hier ein Unterordner angegeben werden</param>
    Public Sub WriteReg(ByVal sValue As String, sWert As String, Optional ByVal OhneHKLM As Boolean = True, Optional ByVal SubFolder As String = "")
        Dim ordner As String = String.Empty

        If KeyInSettings(sValue) = True Then

        End If
        KeyInSVariableComputerbezogen(sValue)
        KeyInSVariable(sValue)


        KeyInSVariableUserbezogene(sValue)


        ' SubFolder must not be Nothing here, because Length is read directly instead of through
        ' Len.
        If SubFolder.Length = 0 Then
            ordner = "ALTATEC"
        Else
            ordner = "ALTATEC\" & SubFolder
        End If

        ' SaveSetting writes below HKCU\Software\VB and VBA Program Settings. For example,
        ' SubFolder "X" gives section "ALTATEC\X". Accounting keys are written here as well; nothing
        ' goes to the database.
        SaveSetting("Musterfirma Software", ordner, sValue, sWert)
    End Sub

    ''' <summary>
    ''' Überprüft ob Key in Tabelle Settings2
    ''' </summary>
    ''' <param name="sKey">Schlüssel</param>
    ''' <returns>True/False</returns>
    Public Function KeyInSettings(ByVal sKey As String) As Boolean

        ' The match is exact and case-sensitive, unlike the other key checks, which upper-case the
        ' key first.
        Select Case sKey
            ' Four postage groups with four accounts each, 16 keys in all.
            Case "FIBU_Portokonto1", "FIBU_Portokonto2", "FIBU_Portokonto3", _
                "FIBU_Portokonto4", _
                "FIBU_Porto2konto1", "FIBU_Porto2konto2", "FIBU_Porto2konto3", _
                "FIBU_Porto2konto4", _
                "FIBU_Porto3konto1", "FIBU_Porto3konto2", "FIBU_Porto3konto3", _
                "FIBU_Porto3konto4", _
                "FIBU_Porto4konto1", "FIBU_Porto4konto2", "FIBU_Porto4konto3", _
                "FIBU_Porto4konto4"
                'Portokonnten
                Return True
            Case "FIBU_KeinProtokoll", "FIBU_POS_Netto", "FIBU_KopfJN", "FIBU_PortoNetto", _
                "FIBU_EmailAdresse", "FIBU_TeileSteuer", "FIBU_KassenKonto", "FIBU_DFormat", _
                "FIBU_Belegnummernkreis", "FIBU_Buchungstext", "FIBU_Habenkonto1", _
                "FIBU_Habenkonto2", "FIBU_Habenkonto3", "FIBU_Habenkonto4", _
                "FIBU_Barkonto", "FIBU_CU1", "FIBU_CU2", "FIBU_CU3", "FIBU_CU4", "FIBU_CU", _
                "FIBU_KS1", "FIBU_KS2", "FIBU_KS3", "FIBU_KS4", _
                "FIBU_Software", "FIBU_DFVKennzeichen", _
                "FIBU_Berater", "FIBU_Mandant", "FIBU_Abrechnungsnummer", "FIBU_AbrechnungsnummerK", _
                "FIBU_Sachkontonummernlänge", "FIBU_ZwischenKonto", "FIBU_KontoGeloeschterArtikel", _
                "FIBU_AkontoAngeforderteAZ", "FIBU_AkontoGegenkontoAZ"
                'Settings2
                REM settings2basis
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Überprüft ob Key in Tabelle settings2_S_Variable
    ''' </summary>
    ''' <param name="sKey">Schlüssel</param>
    ''' <returns>True/False</returns>
    Public Function KeyInSVariable(ByVal sKey As String) As Boolean
        'settings2_S_Variable

        On Error Resume Next

        ' UCase makes this match case-insensitive.
        Select Case UCase(sKey)
            Case "AG2_ZUSATZ_FORMLABEL1", "AG2_ZUSATZ_FORMLABEL2", "AG2_ZUSATZ_FORMLABEL3", _
            "AG2_ZUSATZ_FORMLABEL4", "AG2_ZUSATZ_FORMLABEL5", _
            "PROJEKTS1", "PROJEKTS2", "PROJEKTS3"
                Return True
        End Select
        Return False
    End Function

    Public Function KeyInSVariableComputerbezogen(ByVal sKey As String) As Boolean
        'settings2_SVCB 
        'zu finden unter Extras/Einstellungen
        Select Case UCase(sKey)
            Case "DRARIREXEXEPFAD", "DRARIREX8PFAD", "HOME_PFAD", "DRARIREX7", "DRARIREX8", _
                "DRARIREXJN", _
               "MFGTEXTE", "MFGTEXT"
                'Nummer=1
                Return True
            Case "TWIXTEL", "KLICKTEL", "TEILORTJN", "SOUNDCLICK", "SOUNDSTART", _
                "SOUNDDRUCK", "AUTOSTART", "MFG", "SBCHECK", _
                "LANDLANGJN", "F256", "HINTERGRUND", "PROJEKTNOAUTOJN", "ALTATEC_RS_JN", _
                "WORDBETREFF", "TWIXCD", "WARTEZEIT"
                'Nummer=2
                Return True
            Case Else
                Return False
        End Select

    End Function


    'Mysettings
    Public Function KeyInSVariableUserbezogene(ByVal sKey As String) As Boolean
        'MySettings

        Select Case UCase(sKey)
            Case "EMISGEB", "GEBTEXT1", "GEBTEXT2", "GEBTAGE", "GEBTEXTSMS", _
                "GEBACTIVESYNC", "GEBVERTRETER"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Holt eine Zeichenkette von der Online Datenbank 
    ''' </summary>
    ''' <param name="Key">Bezeichnung</param>
    ''' <param name="DefaultVal">Standardwert, falls die Einstellung nicht vorhanden ist</param>
    Public Function GetSettingsfromDB(ByVal Key As String, ByVal DefaultVal As String, ByVal dDB As Database.eDatenbank) As Object

        Dim sReader As MySql.Data.MySqlClient.MySqlDataReader

        ' Only MySqlException is caught here; any other exception propagates to the caller.
        Try
            Using sConn As New MySql.Data.MySqlClient.MySqlConnection(dDB.ConnectionString)
                sConn.Open()
                Try

                    ' Doubling backticks keeps the key a single quoted column name. For example,
                    ' a`b becomes `a``b`.
                    sDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter("SELECT `" & Replace(Key, "`", "``") & "` FROM settings2 WHERE Nummer=1", sConn)


                    ' The statement adds the key as a nullable VARCHAR(255) column. If the column
                    ' already exists, MySQL rejects it, and the error is shown.
                    sCommand = New MySql.Data.MySqlClient.MySqlCommand("ALTER TABLE `settings2` ADD COLUMN `" & Replace(Key, "`", "``") & "` VARCHAR(255) NULL;", sConn)

                    sReader = sDataAdapter.SelectCommand.ExecuteReader

                    While sReader.Read
                        ' Returns the first row's value. ToString turns a NULL column into an
                        ' empty string.
                        Return (sReader.Item(Key)).ToString


                    End While

                    sCommand.ExecuteNonQuery()

                Catch ex As MySql.Data.MySqlClient.MySqlException
                    MessageBox.Show(ex.Message, "GetSettingsfromDB")
                End Try
            End Using
        Catch ex As MySql.Data.MySqlClient.MySqlException
            MessageBox.Show(ex.Message, "GetSettingsfromDB")
        Finally
            sCommand.Connection.Close()
            sConn.Close()
        End Try

        ' This is reached whenever no row was read or a MySqlException was caught.
        Return DefaultVal
    End Function


End Class
End Namespace
