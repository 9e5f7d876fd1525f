Imports MySql.Data.MySqlClient
Imports System.Windows.Forms
''' <summary>
''' Moves user records between the s_user table and altatecUser objects. LoadUser and GetListOfUsers
''' copy reader columns into properties, and AddNewAltatecUser copies properties into a new DataRow
''' that is then inserted. Each method opens its own MySqlConnection from dDB.ConnectionString
''' inside a Using block, so no connection outlives a call. A MySqlException is shown in a
''' MessageBox and not rethrown, so callers learn of a failure only through the return value.
''' sCommand, sDataAdapter, sCBuilder and sTable are assigned without local declarations, so each
''' call overwrites whatever an earlier call left in them.
''' </summary>
Public Class UserManager

    ''' <summary>
    ''' Returns the user whose Username equals sUsername, filled column by column from s_user. With
    ''' no matching row the loop never runs, and the freshly constructed altatecUser comes back with
    ''' whatever its constructor gives. With several matches, each row is copied in turn into the
    ''' same object, so the last row the server returns wins. After a caught MySqlException the
    ''' function ends without reaching its Return, so the caller gets the default value of the
    ''' return type rather than a partly filled user.
    ''' </summary>
    Public Function LoadUser(sUsername As String, dDB As Database.eDatenbank) As altatecUser

        ' Created before the query so that one instance is returned whether zero, one or many rows
        ' match; it is never replaced inside the loop.
        Dim sAltatecUser As New altatecUser

        ' The outer handler catches a MySqlException from opening the connection, such as an
        ' unreachable server or a refused login; exceptions of any other type are not caught here
        ' and reach the caller.
        Try

            ' The Using block disposes conn on every exit path, including the Return inside it, so
            ' the connection is closed by the time the caller sees the result.
            Using conn As New MySqlConnection(dDB.ConnectionString)
                ' Open runs outside the inner Try, so a failure here skips the inner handler and
                ' is caught by the outer one; ExecuteReader below needs this open connection.
                conn.Open()

                ' The inner handler covers the command and the reading; a MySqlException here
                ' shows a box titled LoadUser, and control then leaves the Using block without
                ' returning a value.
                Try
                    ' The username goes in as the @Username parameter rather than being joined
                    ' into the SQL text, so a quote or other special character in sUsername is
                    ' passed as a value and cannot end the string literal or change the query.
                    sCommand = New MySqlCommand("SELECT * FROM s_user WHERE Username = @Username")
                    sCommand.Parameters.AddWithValue("@Username", sUsername)
                    ' The command is built without a connection and attached here; ExecuteReader
                    ' needs a connection that is set and already open, which conn.Open provides.
                    sCommand.Connection = conn

                    ' The reader is bound to conn, which must stay open while Read is called, so
                    ' all copying happens inside the Using block.
                    Dim srdr As MySqlDataReader = sCommand.ExecuteReader()

                    ' Read returns False at once when no row matches, which leaves sAltatecUser
                    ' untouched; each True result overwrites every property listed below.
                    While srdr.Read()

                        ' Each property is fetched through IsMySQLDBNull by column name, not by
                        ' ordinal, so the order of these lines does not matter. A column added to
                        ' s_user is ignored until a line naming it is added here. The string must
                        ' match the column exactly, and renaming a property does not change the
                        ' column it reads.
                        sAltatecUser.Nummer = IsMySQLDBNull(srdr, "Nummer")
                        sAltatecUser.Username = IsMySQLDBNull(srdr, "Username")
                        sAltatecUser.Titel = IsMySQLDBNull(srdr, "Titel")
                        sAltatecUser.Passwort = IsMySQLDBNull(srdr, "Passwort")
                        sAltatecUser.StandardSprache = IsMySQLDBNull(srdr, "StandardSprache")
                        sAltatecUser.HomePfad = IsMySQLDBNull(srdr, "HomePfad")
                        sAltatecUser.Telefon = IsMySQLDBNull(srdr, "Telefon")
                        sAltatecUser.Telefax = IsMySQLDBNull(srdr, "Telefax")
                        sAltatecUser.Mobil = IsMySQLDBNull(srdr, "Mobil")
                        sAltatecUser.UserEMail = IsMySQLDBNull(srdr, "UserEMail")
                        sAltatecUser.Admin = IsMySQLDBNull(srdr, "Admin")
                        sAltatecUser.Aussendienst = IsMySQLDBNull(srdr, "Aussendienst")
                        sAltatecUser.Durchwahl = IsMySQLDBNull(srdr, "Durchwahl")
                        sAltatecUser.Serienbrief = IsMySQLDBNull(srdr, "Serienbrief")
                        sAltatecUser.LoeschenMoeglich = IsMySQLDBNull(srdr, "LoeschenMoeglich")
                        sAltatecUser.DemoUser = IsMySQLDBNull(srdr, "DemoUser")
                        sAltatecUser.AdressenEditieren = IsMySQLDBNull(srdr, "AdressenEditieren")
                        sAltatecUser.GespraechsnotizenEditieren = IsMySQLDBNull(srdr, "GespraechsnotizenEditieren")
                        sAltatecUser.P_Strasse = IsMySQLDBNull(srdr, "P_Strasse")
                        sAltatecUser.P_Land = IsMySQLDBNull(srdr, "P_Land")
                        sAltatecUser.P_PLZ = IsMySQLDBNull(srdr, "P_PLZ")
                        sAltatecUser.P_Ort = IsMySQLDBNull(srdr, "P_Ort")
                        sAltatecUser.P_Bemerkung = IsMySQLDBNull(srdr, "P_Bemerkung")
                        sAltatecUser.P_Telefon = IsMySQLDBNull(srdr, "P_Telefon")
                        sAltatecUser.P_Telefax = IsMySQLDBNull(srdr, "P_Telefax")
                        ' The column name carries a hyphen, P_E-Mail, while the property is
                        ' P_EMail; the literal must keep the hyphen, and the same spelling appears
                        ' in AddNewAltatecUser and GetListOfUsers.
                        sAltatecUser.P_EMail = IsMySQLDBNull(srdr, "P_E-Mail")
                        sAltatecUser.P_Internet = IsMySQLDBNull(srdr, "P_Internet")
                        sAltatecUser.P_Mobil = IsMySQLDBNull(srdr, "P_Mobil")
                        sAltatecUser.Bild = IsMySQLDBNull(srdr, "Bild")
                        sAltatecUser.PAdresse = IsMySQLDBNull(srdr, "PAdresse")
                        sAltatecUser.Geburtstag = IsMySQLDBNull(srdr, "Geburtstag")
                        sAltatecUser.AuftragEditJN = IsMySQLDBNull(srdr, "AuftragEditJN")
                        sAltatecUser.AuftragViewJN = IsMySQLDBNull(srdr, "AuftragViewJN")
                        sAltatecUser.PinBoard = IsMySQLDBNull(srdr, "PinBoard")
                        sAltatecUser.IPAdresse = IsMySQLDBNull(srdr, "IPAdresse")
                        sAltatecUser.PortNummer = IsMySQLDBNull(srdr, "PortNummer")
                        sAltatecUser.GebText = IsMySQLDBNull(srdr, "GebText")
                        sAltatecUser.Farbe = IsMySQLDBNull(srdr, "Farbe")
                        sAltatecUser.UrlaubAdmin = IsMySQLDBNull(srdr, "UrlaubAdmin")
                        ' Recht1 to Recht30 are read here and Recht31 to Recht40 at the very end
                        ' of the block; only the two runs together cover every Recht column, so a
                        ' change to one right has to be looked for in both places.
                        sAltatecUser.Recht1 = IsMySQLDBNull(srdr, "Recht1")
                        sAltatecUser.Recht2 = IsMySQLDBNull(srdr, "Recht2")
                        sAltatecUser.Recht3 = IsMySQLDBNull(srdr, "Recht3")
                        sAltatecUser.Recht4 = IsMySQLDBNull(srdr, "Recht4")
                        sAltatecUser.Recht5 = IsMySQLDBNull(srdr, "Recht5")
                        sAltatecUser.Recht6 = IsMySQLDBNull(srdr, "Recht6")
                        sAltatecUser.Recht7 = IsMySQLDBNull(srdr, "Recht7")
                        sAltatecUser.Recht8 = IsMySQLDBNull(srdr, "Recht8")
                        sAltatecUser.Recht9 = IsMySQLDBNull(srdr, "Recht9")
                        sAltatecUser.Recht10 = IsMySQLDBNull(srdr, "Recht10")
                        sAltatecUser.Recht11 = IsMySQLDBNull(srdr, "Recht11")
                        sAltatecUser.Recht12 = IsMySQLDBNull(srdr, "Recht12")
                        sAltatecUser.Recht13 = IsMySQLDBNull(srdr, "Recht13")
                        sAltatecUser.Recht14 = IsMySQLDBNull(srdr, "Recht14")
                        sAltatecUser.Recht15 = IsMySQLDBNull(srdr, "Recht15")
                        sAltatecUser.Recht16 = IsMySQLDBNull(srdr, "Recht16")
                        sAltatecUser.Recht17 = IsMySQLDBNull(srdr, "Recht17")
                        sAltatecUser.Recht18 = IsMySQLDBNull(srdr, "Recht18")
                        sAltatecUser.Recht19 = IsMySQLDBNull(srdr, "Recht19")
                        sAltatecUser.Recht20 = IsMySQLDBNull(srdr, "Recht20")
                        sAltatecUser.Recht21 = IsMySQLDBNull(srdr, "Recht21")
                        sAltatecUser.Recht22 = IsMySQLDBNull(srdr, "Recht22")
                        sAltatecUser.Recht23 = IsMySQLDBNull(srdr, "Recht23")
                        sAltatecUser.Recht24 = IsMySQLDBNull(srdr, "Recht24")
                        sAltatecUser.Recht25 = IsMySQLDBNull(srdr, "Recht25")
                        sAltatecUser.Recht26 = IsMySQLDBNull(srdr, "Recht26")
                        sAltatecUser.Recht27 = IsMySQLDBNull(srdr, "Recht27")
                        sAltatecUser.Recht28 = IsMySQLDBNull(srdr, "Recht28")
                        sAltatecUser.Recht29 = IsMySQLDBNull(srdr, "Recht29")
                        sAltatecUser.Recht30 = IsMySQLDBNull(srdr, "Recht30")
                        sAltatecUser.SicherheitsStufe = IsMySQLDBNull(srdr, "SicherheitsStufe")
                        sAltatecUser.Unterschrift = IsMySQLDBNull(srdr, "Unterschrift")
                        sAltatecUser.BarCode = IsMySQLDBNull(srdr, "BarCode")
                        sAltatecUser.BarCode2 = IsMySQLDBNull(srdr, "BarCode2")
                        sAltatecUser.MandantArtikel = IsMySQLDBNull(srdr, "MandantArtikel")
                        sAltatecUser.Zeichen = IsMySQLDBNull(srdr, "Zeichen")
                        sAltatecUser.SSicherheitsstufe = IsMySQLDBNull(srdr, "SSicherheitsstufe")
                        sAltatecUser.SMSAntwort = IsMySQLDBNull(srdr, "SMSAntwort")
                        sAltatecUser.IPAdressen = IsMySQLDBNull(srdr, "IPAdressen")
                        sAltatecUser.PinboardSecJN = IsMySQLDBNull(srdr, "PinboardSecJN")
                        sAltatecUser.PinboardSecPWD = IsMySQLDBNull(srdr, "PinboardSecPWD")
                        sAltatecUser.Anrede = IsMySQLDBNull(srdr, "Anrede")
                        ' WG01 to WG20 use two-digit suffixes, unlike Recht1 or dFeld1; the
                        ' literal needs the leading zero to name the column WG01.
                        sAltatecUser.WG01 = IsMySQLDBNull(srdr, "WG01")
                        sAltatecUser.WG02 = IsMySQLDBNull(srdr, "WG02")
                        sAltatecUser.WG03 = IsMySQLDBNull(srdr, "WG03")
                        sAltatecUser.WG04 = IsMySQLDBNull(srdr, "WG04")
                        sAltatecUser.WG05 = IsMySQLDBNull(srdr, "WG05")
                        sAltatecUser.WG06 = IsMySQLDBNull(srdr, "WG06")
                        sAltatecUser.WG07 = IsMySQLDBNull(srdr, "WG07")
                        sAltatecUser.WG08 = IsMySQLDBNull(srdr, "WG08")
                        sAltatecUser.WG09 = IsMySQLDBNull(srdr, "WG09")
                        sAltatecUser.WG10 = IsMySQLDBNull(srdr, "WG10")
                        sAltatecUser.WG11 = IsMySQLDBNull(srdr, "WG11")
                        sAltatecUser.WG12 = IsMySQLDBNull(srdr, "WG12")
                        sAltatecUser.WG13 = IsMySQLDBNull(srdr, "WG13")
                        sAltatecUser.WG14 = IsMySQLDBNull(srdr, "WG14")
                        sAltatecUser.WG15 = IsMySQLDBNull(srdr, "WG15")
                        sAltatecUser.WG16 = IsMySQLDBNull(srdr, "WG16")
                        sAltatecUser.WG17 = IsMySQLDBNull(srdr, "WG17")
                        sAltatecUser.WG18 = IsMySQLDBNull(srdr, "WG18")
                        sAltatecUser.WG19 = IsMySQLDBNull(srdr, "WG19")
                        sAltatecUser.WG20 = IsMySQLDBNull(srdr, "WG20")
                        sAltatecUser.EmailAdr1 = IsMySQLDBNull(srdr, "EmailAdr1")
                        sAltatecUser.EmailAdr2 = IsMySQLDBNull(srdr, "EmailAdr2")
                        sAltatecUser.EmailAdr3 = IsMySQLDBNull(srdr, "EmailAdr3")
                        sAltatecUser.EmailAdr4 = IsMySQLDBNull(srdr, "EmailAdr4")
                        sAltatecUser.EmailAdr5 = IsMySQLDBNull(srdr, "EmailAdr5")
                        sAltatecUser.FB1 = IsMySQLDBNull(srdr, "FB1")
                        sAltatecUser.FB2 = IsMySQLDBNull(srdr, "FB2")
                        sAltatecUser.Strasse = IsMySQLDBNull(srdr, "Strasse")
                        sAltatecUser.Land = IsMySQLDBNull(srdr, "Land")
                        sAltatecUser.PLZ = IsMySQLDBNull(srdr, "PLZ")
                        sAltatecUser.Ort = IsMySQLDBNull(srdr, "Ort")
                        sAltatecUser.Sort = IsMySQLDBNull(srdr, "Sort")
                        sAltatecUser.HTMLEmailText = IsMySQLDBNull(srdr, "HTMLEmailText")
                        sAltatecUser.POP3Server = IsMySQLDBNull(srdr, "POP3Server")
                        sAltatecUser.POP3MailFrom = IsMySQLDBNull(srdr, "POP3MailFrom")
                        sAltatecUser.POP3Username = IsMySQLDBNull(srdr, "POP3Username")
                        sAltatecUser.POP3UsernameAntwort = IsMySQLDBNull(srdr, "POP3UsernameAntwort")
                        sAltatecUser.POP3Password = IsMySQLDBNull(srdr, "POP3Password")
                        sAltatecUser.Abteilung = IsMySQLDBNull(srdr, "Abteilung")
                        sAltatecUser.SMSUsername = IsMySQLDBNull(srdr, "SMSUsername")
                        sAltatecUser.SMSKennwort = IsMySQLDBNull(srdr, "SMSKennwort")
                        sAltatecUser.ControlingWV = IsMySQLDBNull(srdr, "ControlingWV")
                        sAltatecUser.ControlingGN = IsMySQLDBNull(srdr, "ControlingGN")
                        sAltatecUser.ControlingBB = IsMySQLDBNull(srdr, "ControlingBB")
                        sAltatecUser.ControlingKorr = IsMySQLDBNull(srdr, "ControlingKorr")
                        sAltatecUser.ControlingTelAn = IsMySQLDBNull(srdr, "ControlingTelAn")
                        sAltatecUser.ControlingTelAb = IsMySQLDBNull(srdr, "ControlingTelAb")
                        sAltatecUser.ControlingAuftrag = IsMySQLDBNull(srdr, "ControlingAuftrag")
                        sAltatecUser.ControlingAngebot = IsMySQLDBNull(srdr, "ControlingAngebot")
                        sAltatecUser.ControlingBestell = IsMySQLDBNull(srdr, "ControlingBestell")
                        sAltatecUser.ControlingJN = IsMySQLDBNull(srdr, "ControlingJN")
                        sAltatecUser.ControlingAuftragNetto = IsMySQLDBNull(srdr, "ControlingAuftragNetto")
                        sAltatecUser.ControlingAuftragMarge = IsMySQLDBNull(srdr, "ControlingAuftragMarge")
                        sAltatecUser.ControlingAngebotNetto = IsMySQLDBNull(srdr, "ControlingAngebotNetto")
                        sAltatecUser.ControlingAngebotMarge = IsMySQLDBNull(srdr, "ControlingAngebotMarge")
                        sAltatecUser.ControlingAngebotWertung = IsMySQLDBNull(srdr, "ControlingAngebotWertung")
                        sAltatecUser.Stundensatz = IsMySQLDBNull(srdr, "Stundensatz")
                        sAltatecUser.GehaltArt = IsMySQLDBNull(srdr, "GehaltArt")
                        sAltatecUser.Bank = IsMySQLDBNull(srdr, "Bank")
                        sAltatecUser.KontoInhaber = IsMySQLDBNull(srdr, "KontoInhaber")
                        sAltatecUser.BLZ = IsMySQLDBNull(srdr, "BLZ")
                        sAltatecUser.Kontonummer = IsMySQLDBNull(srdr, "Kontonummer")
                        sAltatecUser.Sozialversicherungsnummer = IsMySQLDBNull(srdr, "Sozialversicherungsnummer")
                        sAltatecUser.Notfall = IsMySQLDBNull(srdr, "Notfall")
                        sAltatecUser.GesunheitlicheVermerke = IsMySQLDBNull(srdr, "GesunheitlicheVermerke")
                        sAltatecUser.Ausbildung = IsMySQLDBNull(srdr, "Ausbildung")
                        sAltatecUser.Eintrittdatum = IsMySQLDBNull(srdr, "Eintrittdatum")
                        sAltatecUser.Austrittdatum = IsMySQLDBNull(srdr, "Austrittdatum")
                        sAltatecUser.Austrittsgrund = IsMySQLDBNull(srdr, "Austrittsgrund")
                        sAltatecUser.TaeglicheArbeitszeit = IsMySQLDBNull(srdr, "TaeglicheArbeitszeit")
                        sAltatecUser.WoechentlicheArbeitszeit = IsMySQLDBNull(srdr, "WoechentlicheArbeitszeit")
                        sAltatecUser.Resturlaub = IsMySQLDBNull(srdr, "Resturlaub")
                        sAltatecUser.Urlaub = IsMySQLDBNull(srdr, "Urlaub")
                        sAltatecUser.Urlaubgenommen = IsMySQLDBNull(srdr, "Urlaubgenommen")
                        sAltatecUser.Staatsangehoerigkeit = IsMySQLDBNull(srdr, "Staatsangehoerigkeit")
                        sAltatecUser.Foto = IsMySQLDBNull(srdr, "Foto")
                        sAltatecUser.UnterschriftEnglisch = IsMySQLDBNull(srdr, "UnterschriftEnglisch")
                        sAltatecUser.BeanspruchterUrlaub = IsMySQLDBNull(srdr, "BeanspruchterUrlaub")
                        sAltatecUser.ResturlaubVJ = IsMySQLDBNull(srdr, "ResturlaubVJ")
                        sAltatecUser.UrlaubProJahr = IsMySQLDBNull(srdr, "UrlaubProJahr")
                        sAltatecUser.EPOP3Server = IsMySQLDBNull(srdr, "EPOP3Server")
                        sAltatecUser.EPOP3Username = IsMySQLDBNull(srdr, "EPOP3Username")
                        sAltatecUser.EPOP3Password = IsMySQLDBNull(srdr, "EPOP3Password")
                        sAltatecUser.ALTATECMailJN = IsMySQLDBNull(srdr, "ALTATECMailJN")
                        sAltatecUser.dFeld1 = IsMySQLDBNull(srdr, "dFeld1")
                        sAltatecUser.dFeld2 = IsMySQLDBNull(srdr, "dFeld2")
                        sAltatecUser.dFeld3 = IsMySQLDBNull(srdr, "dFeld3")
                        sAltatecUser.dFeld4 = IsMySQLDBNull(srdr, "dFeld4")
                        sAltatecUser.dFeld5 = IsMySQLDBNull(srdr, "dFeld5")
                        sAltatecUser.dFeld6 = IsMySQLDBNull(srdr, "dFeld6")
                        sAltatecUser.dFeld7 = IsMySQLDBNull(srdr, "dFeld7")
                        sAltatecUser.dFeld8 = IsMySQLDBNull(srdr, "dFeld8")
                        ' The second run of Recht columns, continuing the numbering from Recht30
                        ' in the first run.
                        sAltatecUser.Recht31 = IsMySQLDBNull(srdr, "Recht31")
                        sAltatecUser.Recht32 = IsMySQLDBNull(srdr, "Recht32")
                        sAltatecUser.Recht33 = IsMySQLDBNull(srdr, "Recht33")
                        sAltatecUser.Recht34 = IsMySQLDBNull(srdr, "Recht34")
                        sAltatecUser.Recht35 = IsMySQLDBNull(srdr, "Recht35")
                        sAltatecUser.Recht36 = IsMySQLDBNull(srdr, "Recht36")
                        sAltatecUser.Recht37 = IsMySQLDBNull(srdr, "Recht37")
                        sAltatecUser.Recht38 = IsMySQLDBNull(srdr, "Recht38")
                        sAltatecUser.Recht39 = IsMySQLDBNull(srdr, "Recht39")
                        sAltatecUser.Recht40 = IsMySQLDBNull(srdr, "Recht40")

                    End While
                    ' The Return sits inside the inner Try and the Using, so it runs only when the
                    ' whole read loop finished without a MySqlException; leaving the Using block
                    ' then disposes conn.
                    Return sAltatecUser

                Catch ex As MySqlException
                    ' After the box is shown, execution falls past End Try and End Using to the
                    ' end of the function with no Return, so the caller receives the default value
                    ' of the return type.
                    MessageBox.Show(ex.Message, "LoadUser")
                End Try

            End Using

        Catch ex As MySqlException
            ' Reached when Open or the Using itself raises a MySqlException; the caller again gets
            ' the default return value and has to check it before use.
            MessageBox.Show(ex.Message, "LoadUser")
        End Try
    End Function

    ''' <summary>
    ''' Inserts one row for oUser into s_user through a MySqlDataAdapter with a command builder
    ''' instead of a hand-written INSERT. The whole table is loaded first so that the DataTable has
    ''' the columns of s_user and the builder can derive an INSERT from the SELECT. Only the new row
    ''' is in the Added state, so Update sends just that insert. A MySqlException is shown in a
    ''' MessageBox and swallowed, so the caller cannot tell from the Sub whether the insert
    ''' happened.
    ''' </summary>
    Public Sub AddNewAltatecUser(oUser As altatecUser, dDB As Database.eDatenbank)
        Try

            ' conn is the connection the adapter uses; the Using block closes it on every exit,
            ' before the Finally below runs.
            Using conn As New MySqlConnection(dDB.ConnectionString)

                ' Opened before the adapter is built. Fill opens a closed connection by itself,
                ' but it leaves an already open one open, so Fill and Update share this
                ' connection.
                conn.Open()

                Try

                    ' SELECT * defines both the columns that Fill creates in sTable and the column
                    ' list the command builder puts into the generated INSERT. For example, if
                    ' s_user holds 50 rows, Fill reads all 50 even though only one row is written.
                    sDataAdapter = New MySqlDataAdapter("SELECT * FROM s_user", conn)
                    ' Creating the builder with sDataAdapter attaches it to that adapter, which
                    ' lets Update generate the INSERT command; the builder has to exist before
                    ' Update is called.
                    sCBuilder = New MySqlCommandBuilder(sDataAdapter)
                    ' The name s_user here only names the DataTable; the database table that gets
                    ' written is taken from the adapter's SELECT.
                    sTable = New DataTable("s_user")

                    ' Fill loads every existing row with RowState Unchanged, and Update skips
                    ' unchanged rows, so the existing users are not written back.
                    sDataAdapter.Fill(sTable)

                    Dim sNewRow As DataRow

                    ' NewRow gives a detached row with the schema of sTable; the row is not part
                    ' of the table and is not sent to the database until Rows.Add below.
                    sNewRow = sTable.NewRow

                    ' Columns are set by name. A name that is not among the columns Fill created
                    ' makes DataRow.Item throw ArgumentException; the MySqlException handlers do
                    ' not catch it, so it reaches the caller after the Finally runs. The names are
                    ' the same ones LoadUser and GetListOfUsers read, so a user read by those
                    ' methods has a value for every column written here. Nummer is copied from
                    ' oUser like every other field instead of being left to the database.
                    sNewRow.Item("Nummer") = oUser.Nummer
                    sNewRow.Item("Username") = oUser.Username
                    sNewRow.Item("Titel") = oUser.Titel
                    sNewRow.Item("Passwort") = oUser.Passwort
                    sNewRow.Item("StandardSprache") = oUser.StandardSprache
                    sNewRow.Item("HomePfad") = oUser.HomePfad
                    sNewRow.Item("Telefon") = oUser.Telefon
                    sNewRow.Item("Telefax") = oUser.Telefax
                    sNewRow.Item("Mobil") = oUser.Mobil
                    sNewRow.Item("UserEMail") = oUser.UserEMail
                    sNewRow.Item("Admin") = oUser.Admin
                    sNewRow.Item("Aussendienst") = oUser.Aussendienst
                    sNewRow.Item("Durchwahl") = oUser.Durchwahl
                    sNewRow.Item("Serienbrief") = oUser.Serienbrief
                    sNewRow.Item("LoeschenMoeglich") = oUser.LoeschenMoeglich
                    sNewRow.Item("DemoUser") = oUser.DemoUser
                    sNewRow.Item("AdressenEditieren") = oUser.AdressenEditieren
                    sNewRow.Item("GespraechsnotizenEditieren") = oUser.GespraechsnotizenEditieren
                    sNewRow.Item("P_Strasse") = oUser.P_Strasse
                    sNewRow.Item("P_Land") = oUser.P_Land
                    sNewRow.Item("P_PLZ") = oUser.P_PLZ
                    sNewRow.Item("P_Ort") = oUser.P_Ort
                    sNewRow.Item("P_Bemerkung") = oUser.P_Bemerkung
                    sNewRow.Item("P_Telefon") = oUser.P_Telefon
                    sNewRow.Item("P_Telefax") = oUser.P_Telefax
                    ' This is the same hyphenated column P_E-Mail as in the readers, filled from
                    ' the property P_EMail.
                    sNewRow.Item("P_E-Mail") = oUser.P_EMail
                    sNewRow.Item("P_Internet") = oUser.P_Internet
                    sNewRow.Item("P_Mobil") = oUser.P_Mobil
                    sNewRow.Item("Bild") = oUser.Bild
                    sNewRow.Item("PAdresse") = oUser.PAdresse
                    sNewRow.Item("Geburtstag") = oUser.Geburtstag
                    sNewRow.Item("AuftragEditJN") = oUser.AuftragEditJN
                    sNewRow.Item("AuftragViewJN") = oUser.AuftragViewJN
                    sNewRow.Item("PinBoard") = oUser.PinBoard
                    sNewRow.Item("IPAdresse") = oUser.IPAdresse
                    sNewRow.Item("PortNummer") = oUser.PortNummer
                    sNewRow.Item("GebText") = oUser.GebText
                    sNewRow.Item("Farbe") = oUser.Farbe
                    sNewRow.Item("UrlaubAdmin") = oUser.UrlaubAdmin
                    ' Recht1 to Recht30 are written here and Recht31 to Recht40 at the end of the
                    ' block, the same split as in the readers.
                    sNewRow.Item("Recht1") = oUser.Recht1
                    sNewRow.Item("Recht2") = oUser.Recht2
                    sNewRow.Item("Recht3") = oUser.Recht3
                    sNewRow.Item("Recht4") = oUser.Recht4
                    sNewRow.Item("Recht5") = oUser.Recht5
                    sNewRow.Item("Recht6") = oUser.Recht6
                    sNewRow.Item("Recht7") = oUser.Recht7
                    sNewRow.Item("Recht8") = oUser.Recht8
                    sNewRow.Item("Recht9") = oUser.Recht9
                    sNewRow.Item("Recht10") = oUser.Recht10
                    sNewRow.Item("Recht11") = oUser.Recht11
                    sNewRow.Item("Recht12") = oUser.Recht12
                    sNewRow.Item("Recht13") = oUser.Recht13
                    sNewRow.Item("Recht14") = oUser.Recht14
                    sNewRow.Item("Recht15") = oUser.Recht15
                    sNewRow.Item("Recht16") = oUser.Recht16
                    sNewRow.Item("Recht17") = oUser.Recht17
                    sNewRow.Item("Recht18") = oUser.Recht18
                    sNewRow.Item("Recht19") = oUser.Recht19
                    sNewRow.Item("Recht20") = oUser.Recht20
                    sNewRow.Item("Recht21") = oUser.Recht21
                    sNewRow.Item("Recht22") = oUser.Recht22
                    sNewRow.Item("Recht23") = oUser.Recht23
                    sNewRow.Item("Recht24") = oUser.Recht24
                    sNewRow.Item("Recht25") = oUser.Recht25
                    sNewRow.Item("Recht26") = oUser.Recht26
                    sNewRow.Item("Recht27") = oUser.Recht27
                    sNewRow.Item("Recht28") = oUser.Recht28
                    sNewRow.Item("Recht29") = oUser.Recht29
                    sNewRow.Item("Recht30") = oUser.Recht30
                    sNewRow.Item("SicherheitsStufe") = oUser.SicherheitsStufe
                    sNewRow.Item("Unterschrift") = oUser.Unterschrift
                    sNewRow.Item("BarCode") = oUser.BarCode
                    sNewRow.Item("BarCode2") = oUser.BarCode2
                    sNewRow.Item("MandantArtikel") = oUser.MandantArtikel
                    sNewRow.Item("Zeichen") = oUser.Zeichen
                    sNewRow.Item("SSicherheitsstufe") = oUser.SSicherheitsstufe
                    sNewRow.Item("SMSAntwort") = oUser.SMSAntwort
                    sNewRow.Item("IPAdressen") = oUser.IPAdressen
                    sNewRow.Item("PinboardSecJN") = oUser.PinboardSecJN
                    sNewRow.Item("PinboardSecPWD") = oUser.PinboardSecPWD
                    sNewRow.Item("Anrede") = oUser.Anrede
                    sNewRow.Item("WG01") = oUser.WG01
                    sNewRow.Item("WG02") = oUser.WG02
                    sNewRow.Item("WG03") = oUser.WG03
                    sNewRow.Item("WG04") = oUser.WG04
                    sNewRow.Item("WG05") = oUser.WG05
                    sNewRow.Item("WG06") = oUser.WG06
                    sNewRow.Item("WG07") = oUser.WG07
                    sNewRow.Item("WG08") = oUser.WG08
                    sNewRow.Item("WG09") = oUser.WG09
                    sNewRow.Item("WG10") = oUser.WG10
                    sNewRow.Item("WG11") = oUser.WG11
                    sNewRow.Item("WG12") = oUser.WG12
                    sNewRow.Item("WG13") = oUser.WG13
                    sNewRow.Item("WG14") = oUser.WG14
                    sNewRow.Item("WG15") = oUser.WG15
                    sNewRow.Item("WG16") = oUser.WG16
                    sNewRow.Item("WG17") = oUser.WG17
                    sNewRow.Item("WG18") = oUser.WG18
                    sNewRow.Item("WG19") = oUser.WG19
                    sNewRow.Item("WG20") = oUser.WG20
                    sNewRow.Item("EmailAdr1") = oUser.EmailAdr1
                    sNewRow.Item("EmailAdr2") = oUser.EmailAdr2
                    sNewRow.Item("EmailAdr3") = oUser.EmailAdr3
                    sNewRow.Item("EmailAdr4") = oUser.EmailAdr4
                    sNewRow.Item("EmailAdr5") = oUser.EmailAdr5
                    sNewRow.Item("FB1") = oUser.FB1
                    sNewRow.Item("FB2") = oUser.FB2
                    sNewRow.Item("Strasse") = oUser.Strasse
                    sNewRow.Item("Land") = oUser.Land
                    sNewRow.Item("PLZ") = oUser.PLZ
                    sNewRow.Item("Ort") = oUser.Ort
                    sNewRow.Item("Sort") = oUser.Sort
                    sNewRow.Item("HTMLEmailText") = oUser.HTMLEmailText
                    sNewRow.Item("POP3Server") = oUser.POP3Server
                    sNewRow.Item("POP3MailFrom") = oUser.POP3MailFrom
                    sNewRow.Item("POP3Username") = oUser.POP3Username
                    sNewRow.Item("POP3UsernameAntwort") = oUser.POP3UsernameAntwort
                    sNewRow.Item("POP3Password") = oUser.POP3Password
                    sNewRow.Item("Abteilung") = oUser.Abteilung
                    sNewRow.Item("SMSUsername") = oUser.SMSUsername
                    sNewRow.Item("SMSKennwort") = oUser.SMSKennwort
                    sNewRow.Item("ControlingWV") = oUser.ControlingWV
                    sNewRow.Item("ControlingGN") = oUser.ControlingGN
                    sNewRow.Item("ControlingBB") = oUser.ControlingBB
                    sNewRow.Item("ControlingKorr") = oUser.ControlingKorr
                    sNewRow.Item("ControlingTelAn") = oUser.ControlingTelAn
                    sNewRow.Item("ControlingTelAb") = oUser.ControlingTelAb
                    sNewRow.Item("ControlingAuftrag") = oUser.ControlingAuftrag
                    sNewRow.Item("ControlingAngebot") = oUser.ControlingAngebot
                    sNewRow.Item("ControlingBestell") = oUser.ControlingBestell
                    sNewRow.Item("ControlingJN") = oUser.ControlingJN
                    sNewRow.Item("ControlingAuftragNetto") = oUser.ControlingAuftragNetto
                    sNewRow.Item("ControlingAuftragMarge") = oUser.ControlingAuftragMarge
                    sNewRow.Item("ControlingAngebotNetto") = oUser.ControlingAngebotNetto
                    sNewRow.Item("ControlingAngebotMarge") = oUser.ControlingAngebotMarge
                    sNewRow.Item("ControlingAngebotWertung") = oUser.ControlingAngebotWertung
                    sNewRow.Item("Stundensatz") = oUser.Stundensatz
                    sNewRow.Item("GehaltArt") = oUser.GehaltArt
                    sNewRow.Item("Bank") = oUser.Bank
                    sNewRow.Item("KontoInhaber") = oUser.KontoInhaber
                    sNewRow.Item("BLZ") = oUser.BLZ
                    sNewRow.Item("Kontonummer") = oUser.Kontonummer
                    sNewRow.Item("Sozialversicherungsnummer") = oUser.Sozialversicherungsnummer
                    sNewRow.Item("Notfall") = oUser.Notfall
                    sNewRow.Item("GesunheitlicheVermerke") = oUser.GesunheitlicheVermerke
                    sNewRow.Item("Ausbildung") = oUser.Ausbildung
                    sNewRow.Item("Eintrittdatum") = oUser.Eintrittdatum
                    sNewRow.Item("Austrittdatum") = oUser.Austrittdatum
                    sNewRow.Item("Austrittsgrund") = oUser.Austrittsgrund
                    sNewRow.Item("TaeglicheArbeitszeit") = oUser.TaeglicheArbeitszeit
                    sNewRow.Item("WoechentlicheArbeitszeit") = oUser.WoechentlicheArbeitszeit
                    sNewRow.Item("Resturlaub") = oUser.Resturlaub
                    sNewRow.Item("Urlaub") = oUser.Urlaub
                    sNewRow.Item("Urlaubgenommen") = oUser.Urlaubgenommen
                    sNewRow.Item("Staatsangehoerigkeit") = oUser.Staatsangehoerigkeit
                    sNewRow.Item("Foto") = oUser.Foto
                    sNewRow.Item("UnterschriftEnglisch") = oUser.UnterschriftEnglisch
                    sNewRow.Item("BeanspruchterUrlaub") = oUser.BeanspruchterUrlaub
                    sNewRow.Item("ResturlaubVJ") = oUser.ResturlaubVJ
                    sNewRow.Item("UrlaubProJahr") = oUser.UrlaubProJahr
                    sNewRow.Item("EPOP3Server") = oUser.EPOP3Server
                    sNewRow.Item("EPOP3Username") = oUser.EPOP3Username
                    sNewRow.Item("EPOP3Password") = oUser.EPOP3Password
                    sNewRow.Item("ALTATECMailJN") = oUser.ALTATECMailJN
                    sNewRow.Item("dFeld1") = oUser.dFeld1
                    sNewRow.Item("dFeld2") = oUser.dFeld2
                    sNewRow.Item("dFeld3") = oUser.dFeld3
                    sNewRow.Item("dFeld4") = oUser.dFeld4
                    sNewRow.Item("dFeld5") = oUser.dFeld5
                    sNewRow.Item("dFeld6") = oUser.dFeld6
                    sNewRow.Item("dFeld7") = oUser.dFeld7
                    sNewRow.Item("dFeld8") = oUser.dFeld8
                    sNewRow.Item("Recht31") = oUser.Recht31
                    sNewRow.Item("Recht32") = oUser.Recht32
                    sNewRow.Item("Recht33") = oUser.Recht33
                    sNewRow.Item("Recht34") = oUser.Recht34
                    sNewRow.Item("Recht35") = oUser.Recht35
                    sNewRow.Item("Recht36") = oUser.Recht36
                    sNewRow.Item("Recht37") = oUser.Recht37
                    sNewRow.Item("Recht38") = oUser.Recht38
                    sNewRow.Item("Recht39") = oUser.Recht39
                    sNewRow.Item("Recht40") = oUser.Recht40

                    ' Rows.Add puts the row into the table with RowState Added. If Fill loaded 12
                    ' users, the table now has 13 rows, of which only this one is Added.
                    sTable.Rows.Add(sNewRow)
                    ' Update walks sTable and runs the builder's INSERT for the Added row only;
                    ' with the usual adapter settings the row becomes Unchanged afterwards. If the
                    ' server rejects the row, for example over a duplicate key, a MySqlException
                    ' is raised and caught just below.
                    sDataAdapter.Update(sTable)

                Catch ex As MySqlException
                    ' The insert failure is only shown in a box titled AddNewAltatecUser; the Sub
                    ' then finishes normally.
                    MessageBox.Show(ex.Message, "AddNewAltatecUser")
                End Try
            End Using

        Catch ex As MySqlException
            ' Catches a MySqlException from opening conn; as in LoadUser, exceptions of other
            ' types pass through to the caller after the Finally.
            MessageBox.Show(ex.Message, "AddNewAltatecUser")
        Finally
            ' sConn is a separate connection object from conn, which the Using block has already
            ' closed. State is a ConnectionState value converted to Boolean: Closed is 0 and gives
            ' False, while Open is 1 and gives True. So Close runs for every state except Closed;
            ' for example, Open (1) closes the connection and Closed (0) skips the call. If sConn
            ' is Nothing, reading State throws a NullReferenceException out of this Finally block.
            If sConn.State Then
                sConn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads every row of s_user into its own altatecUser and returns them as a list in the order
    ''' the reader yields them; with no ORDER BY, that order is whatever the server returns. Unlike
    ''' LoadUser, this function always returns a list object. An empty table gives an empty list,
    ''' and a MySqlException leaves the list holding only the users read before the failure. Its
    ''' error boxes are titled InitUser.
    ''' </summary>
    Public Function GetListOfUsers(dDB As Database.eDatenbank) As List(Of altatecUser)

        ' Created before the Try so that the final Return always has a list, even when opening the
        ' connection fails.
        Dim oListOfUsers As New List(Of altatecUser)

        ' Declared once but assigned a new altatecUser for every row, so each list entry is filled
        ' from its own row.
        Dim oReturnUser As altatecUser

        Try

            ' Declared outside the Using block but used only inside it, while conn is open.
            Dim rdr As MySqlDataReader

            Using conn As New MySqlConnection(dDB.ConnectionString)

                ' A MySqlException here jumps to the outer handler, and the function returns the
                ' still empty list.
                conn.Open()

                Try

                    ' With no WHERE clause, every user row is read with all its columns; the query
                    ' text has no parameters, so nothing from the caller enters it.
                    sCommand = New MySqlCommand("SELECT * FROM s_user")
                    ' The command is attached to the open conn and replaces whatever sCommand held
                    ' from an earlier call.
                    sCommand.Connection = conn

                    ' ExecuteReader sends the query at this point; Read below then steps through
                    ' the result one row at a time.
                    rdr = sCommand.ExecuteReader()


                    ' Each Read moves to the next row. It returns False after the last row, or at
                    ' once for an empty table, which leaves the list empty.
                    While rdr.Read()

                        ' A fresh object for every row, so no property keeps a value from the
                        ' previous user.
                        oReturnUser = New altatecUser

                        ' This uses the same name-based column mapping as LoadUser. A change to
                        ' the column list there needs the same change here and in
                        ' AddNewAltatecUser, or the three methods disagree about which fields a
                        ' user has.
                        oReturnUser.Nummer = IsMySQLDBNull(rdr, "Nummer")
                        oReturnUser.Username = IsMySQLDBNull(rdr, "Username")
                        oReturnUser.Titel = IsMySQLDBNull(rdr, "Titel")
                        oReturnUser.Passwort = IsMySQLDBNull(rdr, "Passwort")
                        oReturnUser.StandardSprache = IsMySQLDBNull(rdr, "StandardSprache")
                        oReturnUser.HomePfad = IsMySQLDBNull(rdr, "HomePfad")
                        oReturnUser.Telefon = IsMySQLDBNull(rdr, "Telefon")
                        oReturnUser.Telefax = IsMySQLDBNull(rdr, "Telefax")
                        oReturnUser.Mobil = IsMySQLDBNull(rdr, "Mobil")
                        oReturnUser.UserEMail = IsMySQLDBNull(rdr, "UserEMail")
                        oReturnUser.Admin = IsMySQLDBNull(rdr, "Admin")
                        oReturnUser.Aussendienst = IsMySQLDBNull(rdr, "Aussendienst")
                        oReturnUser.Durchwahl = IsMySQLDBNull(rdr, "Durchwahl")
                        oReturnUser.Serienbrief = IsMySQLDBNull(rdr, "Serienbrief")
                        oReturnUser.LoeschenMoeglich = IsMySQLDBNull(rdr, "LoeschenMoeglich")
                        oReturnUser.DemoUser = IsMySQLDBNull(rdr, "DemoUser")
                        oReturnUser.AdressenEditieren = IsMySQLDBNull(rdr, "AdressenEditieren")
                        oReturnUser.GespraechsnotizenEditieren = IsMySQLDBNull(rdr, "GespraechsnotizenEditieren")
                        oReturnUser.P_Strasse = IsMySQLDBNull(rdr, "P_Strasse")
                        oReturnUser.P_Land = IsMySQLDBNull(rdr, "P_Land")
                        oReturnUser.P_PLZ = IsMySQLDBNull(rdr, "P_PLZ")
                        oReturnUser.P_Ort = IsMySQLDBNull(rdr, "P_Ort")
                        oReturnUser.P_Bemerkung = IsMySQLDBNull(rdr, "P_Bemerkung")
                        oReturnUser.P_Telefon = IsMySQLDBNull(rdr, "P_Telefon")
                        oReturnUser.P_Telefax = IsMySQLDBNull(rdr, "P_Telefax")
                        oReturnUser.P_EMail = IsMySQLDBNull(rdr, "P_E-Mail")
                        oReturnUser.P_Internet = IsMySQLDBNull(rdr, "P_Internet")
                        oReturnUser.P_Mobil = IsMySQLDBNull(rdr, "P_Mobil")
                        oReturnUser.Bild = IsMySQLDBNull(rdr, "Bild")
                        oReturnUser.PAdresse = IsMySQLDBNull(rdr, "PAdresse")
                        oReturnUser.Geburtstag = IsMySQLDBNull(rdr, "Geburtstag")
                        oReturnUser.AuftragEditJN = IsMySQLDBNull(rdr, "AuftragEditJN")
                        oReturnUser.AuftragViewJN = IsMySQLDBNull(rdr, "AuftragViewJN")
                        oReturnUser.PinBoard = IsMySQLDBNull(rdr, "PinBoard")
                        oReturnUser.IPAdresse = IsMySQLDBNull(rdr, "IPAdresse")
                        oReturnUser.PortNummer = IsMySQLDBNull(rdr, "PortNummer")
                        oReturnUser.GebText = IsMySQLDBNull(rdr, "GebText")
                        oReturnUser.Farbe = IsMySQLDBNull(rdr, "Farbe")
                        oReturnUser.UrlaubAdmin = IsMySQLDBNull(rdr, "UrlaubAdmin")
                        oReturnUser.Recht1 = IsMySQLDBNull(rdr, "Recht1")
                        oReturnUser.Recht2 = IsMySQLDBNull(rdr, "Recht2")
                        oReturnUser.Recht3 = IsMySQLDBNull(rdr, "Recht3")
                        oReturnUser.Recht4 = IsMySQLDBNull(rdr, "Recht4")
                        oReturnUser.Recht5 = IsMySQLDBNull(rdr, "Recht5")
                        oReturnUser.Recht6 = IsMySQLDBNull(rdr, "Recht6")
                        oReturnUser.Recht7 = IsMySQLDBNull(rdr, "Recht7")
                        oReturnUser.Recht8 = IsMySQLDBNull(rdr, "Recht8")
                        oReturnUser.Recht9 = IsMySQLDBNull(rdr, "Recht9")
                        oReturnUser.Recht10 = IsMySQLDBNull(rdr, "Recht10")
                        oReturnUser.Recht11 = IsMySQLDBNull(rdr, "Recht11")
                        oReturnUser.Recht12 = IsMySQLDBNull(rdr, "Recht12")
                        oReturnUser.Recht13 = IsMySQLDBNull(rdr, "Recht13")
                        oReturnUser.Recht14 = IsMySQLDBNull(rdr, "Recht14")
                        oReturnUser.Recht15 = IsMySQLDBNull(rdr, "Recht15")
                        oReturnUser.Recht16 = IsMySQLDBNull(rdr, "Recht16")
                        oReturnUser.Recht17 = IsMySQLDBNull(rdr, "Recht17")
                        oReturnUser.Recht18 = IsMySQLDBNull(rdr, "Recht18")
                        oReturnUser.Recht19 = IsMySQLDBNull(rdr, "Recht19")
                        oReturnUser.Recht20 = IsMySQLDBNull(rdr, "Recht20")
                        oReturnUser.Recht21 = IsMySQLDBNull(rdr, "Recht21")
                        oReturnUser.Recht22 = IsMySQLDBNull(rdr, "Recht22")
                        oReturnUser.Recht23 = IsMySQLDBNull(rdr, "Recht23")
                        oReturnUser.Recht24 = IsMySQLDBNull(rdr, "Recht24")
                        oReturnUser.Recht25 = IsMySQLDBNull(rdr, "Recht25")
                        oReturnUser.Recht26 = IsMySQLDBNull(rdr, "Recht26")
                        oReturnUser.Recht27 = IsMySQLDBNull(rdr, "Recht27")
                        oReturnUser.Recht28 = IsMySQLDBNull(rdr, "Recht28")
                        oReturnUser.Recht29 = IsMySQLDBNull(rdr, "Recht29")
                        oReturnUser.Recht30 = IsMySQLDBNull(rdr, "Recht30")
                        oReturnUser.SicherheitsStufe = IsMySQLDBNull(rdr, "SicherheitsStufe")
                        oReturnUser.Unterschrift = IsMySQLDBNull(rdr, "Unterschrift")
                        oReturnUser.BarCode = IsMySQLDBNull(rdr, "BarCode")
                        oReturnUser.BarCode2 = IsMySQLDBNull(rdr, "BarCode2")
                        oReturnUser.MandantArtikel = IsMySQLDBNull(rdr, "MandantArtikel")
                        oReturnUser.Zeichen = IsMySQLDBNull(rdr, "Zeichen")
                        oReturnUser.SSicherheitsstufe = IsMySQLDBNull(rdr, "SSicherheitsstufe")
                        oReturnUser.SMSAntwort = IsMySQLDBNull(rdr, "SMSAntwort")
                        oReturnUser.IPAdressen = IsMySQLDBNull(rdr, "IPAdressen")
                        oReturnUser.PinboardSecJN = IsMySQLDBNull(rdr, "PinboardSecJN")
                        oReturnUser.PinboardSecPWD = IsMySQLDBNull(rdr, "PinboardSecPWD")
                        oReturnUser.Anrede = IsMySQLDBNull(rdr, "Anrede")
                        oReturnUser.WG01 = IsMySQLDBNull(rdr, "WG01")
                        oReturnUser.WG02 = IsMySQLDBNull(rdr, "WG02")
                        oReturnUser.WG03 = IsMySQLDBNull(rdr, "WG03")
                        oReturnUser.WG04 = IsMySQLDBNull(rdr, "WG04")
                        oReturnUser.WG05 = IsMySQLDBNull(rdr, "WG05")
                        oReturnUser.WG06 = IsMySQLDBNull(rdr, "WG06")
                        oReturnUser.WG07 = IsMySQLDBNull(rdr, "WG07")
                        oReturnUser.WG08 = IsMySQLDBNull(rdr, "WG08")
                        oReturnUser.WG09 = IsMySQLDBNull(rdr, "WG09")
                        oReturnUser.WG10 = IsMySQLDBNull(rdr, "WG10")
                        oReturnUser.WG11 = IsMySQLDBNull(rdr, "WG11")
                        oReturnUser.WG12 = IsMySQLDBNull(rdr, "WG12")
                        oReturnUser.WG13 = IsMySQLDBNull(rdr, "WG13")
                        oReturnUser.WG14 = IsMySQLDBNull(rdr, "WG14")
                        oReturnUser.WG15 = IsMySQLDBNull(rdr, "WG15")
                        oReturnUser.WG16 = IsMySQLDBNull(rdr, "WG16")
                        oReturnUser.WG17 = IsMySQLDBNull(rdr, "WG17")
                        oReturnUser.WG18 = IsMySQLDBNull(rdr, "WG18")
                        oReturnUser.WG19 = IsMySQLDBNull(rdr, "WG19")
                        oReturnUser.WG20 = IsMySQLDBNull(rdr, "WG20")
                        oReturnUser.EmailAdr1 = IsMySQLDBNull(rdr, "EmailAdr1")
                        oReturnUser.EmailAdr2 = IsMySQLDBNull(rdr, "EmailAdr2")
                        oReturnUser.EmailAdr3 = IsMySQLDBNull(rdr, "EmailAdr3")
                        oReturnUser.EmailAdr4 = IsMySQLDBNull(rdr, "EmailAdr4")
                        oReturnUser.EmailAdr5 = IsMySQLDBNull(rdr, "EmailAdr5")
                        oReturnUser.FB1 = IsMySQLDBNull(rdr, "FB1")
                        oReturnUser.FB2 = IsMySQLDBNull(rdr, "FB2")
                        oReturnUser.Strasse = IsMySQLDBNull(rdr, "Strasse")
                        oReturnUser.Land = IsMySQLDBNull(rdr, "Land")
                        oReturnUser.PLZ = IsMySQLDBNull(rdr, "PLZ")
                        oReturnUser.Ort = IsMySQLDBNull(rdr, "Ort")
                        oReturnUser.Sort = IsMySQLDBNull(rdr, "Sort")
                        oReturnUser.HTMLEmailText = IsMySQLDBNull(rdr, "HTMLEmailText")
                        oReturnUser.POP3Server = IsMySQLDBNull(rdr, "POP3Server")
                        oReturnUser.POP3MailFrom = IsMySQLDBNull(rdr, "POP3MailFrom")
                        oReturnUser.POP3Username = IsMySQLDBNull(rdr, "POP3Username")
                        oReturnUser.POP3UsernameAntwort = IsMySQLDBNull(rdr, "POP3UsernameAntwort")
                        oReturnUser.POP3Password = IsMySQLDBNull(rdr, "POP3Password")
                        oReturnUser.Abteilung = IsMySQLDBNull(rdr, "Abteilung")
                        oReturnUser.SMSUsername = IsMySQLDBNull(rdr, "SMSUsername")
                        oReturnUser.SMSKennwort = IsMySQLDBNull(rdr, "SMSKennwort")
                        oReturnUser.ControlingWV = IsMySQLDBNull(rdr, "ControlingWV")
                        oReturnUser.ControlingGN = IsMySQLDBNull(rdr, "ControlingGN")
                        oReturnUser.ControlingBB = IsMySQLDBNull(rdr, "ControlingBB")
                        oReturnUser.ControlingKorr = IsMySQLDBNull(rdr, "ControlingKorr")
                        oReturnUser.ControlingTelAn = IsMySQLDBNull(rdr, "ControlingTelAn")
                        oReturnUser.ControlingTelAb = IsMySQLDBNull(rdr, "ControlingTelAb")
                        oReturnUser.ControlingAuftrag = IsMySQLDBNull(rdr, "ControlingAuftrag")
                        oReturnUser.ControlingAngebot = IsMySQLDBNull(rdr, "ControlingAngebot")
                        oReturnUser.ControlingBestell = IsMySQLDBNull(rdr, "ControlingBestell")
                        oReturnUser.ControlingJN = IsMySQLDBNull(rdr, "ControlingJN")
                        oReturnUser.ControlingAuftragNetto = IsMySQLDBNull(rdr, "ControlingAuftragNetto")
                        oReturnUser.ControlingAuftragMarge = IsMySQLDBNull(rdr, "ControlingAuftragMarge")
                        oReturnUser.ControlingAngebotNetto = IsMySQLDBNull(rdr, "ControlingAngebotNetto")
                        oReturnUser.ControlingAngebotMarge = IsMySQLDBNull(rdr, "ControlingAngebotMarge")
                        oReturnUser.ControlingAngebotWertung = IsMySQLDBNull(rdr, "ControlingAngebotWertung")
                        oReturnUser.Stundensatz = IsMySQLDBNull(rdr, "Stundensatz")
                        oReturnUser.GehaltArt = IsMySQLDBNull(rdr, "GehaltArt")
                        oReturnUser.Bank = IsMySQLDBNull(rdr, "Bank")
                        oReturnUser.KontoInhaber = IsMySQLDBNull(rdr, "KontoInhaber")
                        oReturnUser.BLZ = IsMySQLDBNull(rdr, "BLZ")
                        oReturnUser.Kontonummer = IsMySQLDBNull(rdr, "Kontonummer")
                        oReturnUser.Sozialversicherungsnummer = IsMySQLDBNull(rdr, "Sozialversicherungsnummer")
                        oReturnUser.Notfall = IsMySQLDBNull(rdr, "Notfall")
                        oReturnUser.GesunheitlicheVermerke = IsMySQLDBNull(rdr, "GesunheitlicheVermerke")
                        oReturnUser.Ausbildung = IsMySQLDBNull(rdr, "Ausbildung")
                        oReturnUser.Eintrittdatum = IsMySQLDBNull(rdr, "Eintrittdatum")
                        oReturnUser.Austrittdatum = IsMySQLDBNull(rdr, "Austrittdatum")
                        oReturnUser.Austrittsgrund = IsMySQLDBNull(rdr, "Austrittsgrund")
                        oReturnUser.TaeglicheArbeitszeit = IsMySQLDBNull(rdr, "TaeglicheArbeitszeit")
                        oReturnUser.WoechentlicheArbeitszeit = IsMySQLDBNull(rdr, "WoechentlicheArbeitszeit")
                        oReturnUser.Resturlaub = IsMySQLDBNull(rdr, "Resturlaub")
                        oReturnUser.Urlaub = IsMySQLDBNull(rdr, "Urlaub")
                        oReturnUser.Urlaubgenommen = IsMySQLDBNull(rdr, "Urlaubgenommen")
                        oReturnUser.Staatsangehoerigkeit = IsMySQLDBNull(rdr, "Staatsangehoerigkeit")
                        oReturnUser.Foto = IsMySQLDBNull(rdr, "Foto")
                        oReturnUser.UnterschriftEnglisch = IsMySQLDBNull(rdr, "UnterschriftEnglisch")
                        oReturnUser.BeanspruchterUrlaub = IsMySQLDBNull(rdr, "BeanspruchterUrlaub")
                        oReturnUser.ResturlaubVJ = IsMySQLDBNull(rdr, "ResturlaubVJ")
                        oReturnUser.UrlaubProJahr = IsMySQLDBNull(rdr, "UrlaubProJahr")
                        oReturnUser.EPOP3Server = IsMySQLDBNull(rdr, "EPOP3Server")
                        oReturnUser.EPOP3Username = IsMySQLDBNull(rdr, "EPOP3Username")
                        oReturnUser.EPOP3Password = IsMySQLDBNull(rdr, "EPOP3Password")
                        oReturnUser.ALTATECMailJN = IsMySQLDBNull(rdr, "ALTATECMailJN")
                        oReturnUser.dFeld1 = IsMySQLDBNull(rdr, "dFeld1")
                        oReturnUser.dFeld2 = IsMySQLDBNull(rdr, "dFeld2")
                        oReturnUser.dFeld3 = IsMySQLDBNull(rdr, "dFeld3")
                        oReturnUser.dFeld4 = IsMySQLDBNull(rdr, "dFeld4")
                        oReturnUser.dFeld5 = IsMySQLDBNull(rdr, "dFeld5")
                        oReturnUser.dFeld6 = IsMySQLDBNull(rdr, "dFeld6")
                        oReturnUser.dFeld7 = IsMySQLDBNull(rdr, "dFeld7")
                        oReturnUser.dFeld8 = IsMySQLDBNull(rdr, "dFeld8")
                        oReturnUser.Recht31 = IsMySQLDBNull(rdr, "Recht31")
                        oReturnUser.Recht32 = IsMySQLDBNull(rdr, "Recht32")
                        oReturnUser.Recht33 = IsMySQLDBNull(rdr, "Recht33")
                        oReturnUser.Recht34 = IsMySQLDBNull(rdr, "Recht34")
                        oReturnUser.Recht35 = IsMySQLDBNull(rdr, "Recht35")
                        oReturnUser.Recht36 = IsMySQLDBNull(rdr, "Recht36")
                        oReturnUser.Recht37 = IsMySQLDBNull(rdr, "Recht37")
                        oReturnUser.Recht38 = IsMySQLDBNull(rdr, "Recht38")
                        oReturnUser.Recht39 = IsMySQLDBNull(rdr, "Recht39")
                        oReturnUser.Recht40 = IsMySQLDBNull(rdr, "Recht40")

                        ' The user is added only after all of its columns were read. For example,
                        ' a MySqlException while reading the fourth row returns a list of three
                        ' users.
                        oListOfUsers.Add(oReturnUser)
                    End While

                Catch ex As MySqlException
                    ' Shows the error and falls through to the Return below, so the caller gets
                    ' the partial list and cannot tell it from a complete one by the return value
                    ' alone.
                    MessageBox.Show(ex.Message, "InitUser")
                End Try
            End Using

        Catch ex As MySqlException
            ' Reached when opening the connection raises a MySqlException; the list returned
            ' afterwards is empty.
            MessageBox.Show(ex.Message, "InitUser")
        End Try

        ' This Return sits outside every Try, so it runs after a normal read and after either
        ' caught MySqlException; only an exception of another type skips it.
        Return oListOfUsers

    End Function

End Class
