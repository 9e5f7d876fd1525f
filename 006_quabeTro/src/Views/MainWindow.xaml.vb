Imports brinoFen
Imports Telerik.Windows.Controls

''' <summary>
''' The start window of the menu: the dashboard widgets widget1 … widget10 (shown per the user's
''' 'Favoriten' rows in s_menue, set in Einstellungen) and one tile per menu entry of Kacheln,
''' each opening its program through TileEvents. Favourite entries (s_menue.Favorit) and the
''' widgets stand in the group 'Favoriten' in the order of s_menue.Sort (EinstellungenSort);
''' entries switched off in s_menue (Aktiv=0) or in Application.SNIL_Menu are left out.
''' </summary>
Partial Public Class MainWindow

    Public Class Kachel
        Public Property Gruppe As String
        Public Property Name As String
        Public Property Aktion As Action
    End Class

    Private Shared Function K(sGruppe As String, sName As String, aktion As Action) As Kachel
        Return New Kachel With {.Gruppe = sGruppe, .Name = sName, .Aktion = aktion}
    End Function

    ''' <summary>
    ''' Every menu entry by its s_menue.Menuepunkt name and the tile action it starts.
    ''' </summary>
    Public Shared ReadOnly Kacheln As New List(Of Kachel) From {
        K("ALTATEC-CRM", "ALTATEC - CRM", AddressOf TileEvents.EMISCRM),
        K("ALTATEC-CRM", "ComCenter", AddressOf TileEvents.ComCenter),
        K("ALTATEC-CRM", "Terminplaner", AddressOf TileEvents.Terminplaner),
        K("ALTATEC-CRM", "Quick Wiedervorlagen", AddressOf TileEvents.QuickWiedervorlagen),
        K("ALTATEC-CRM", "Wiedervorlagen", AddressOf TileEvents.Wiedervorlagen),
        K("ALTATEC-CRM", "Serienassistent", AddressOf TileEvents.Serienassistent),
        K("ALTATEC-CRM", "Info - Datenbank", AddressOf TileEvents.InfoDB),
        K("ALTATEC-CRM", "Projektverwaltung", AddressOf TileEvents.Projektverwaltung),
        K("ALTATEC-CRM", "Schulungsverwaltung", AddressOf TileEvents.Schulungsverwaltung),
        K("ALTATEC-CRM", "Besprechungsprotokoll", AddressOf TileEvents.Besprechungsprotokoll),
        K("ALTATEC-CRM", "Scanner", AddressOf TileEvents.Scanner),
        K("ALTATEC-CRM", "Nachricht", AddressOf TileEvents.Nachricht),
        K("ALTATEC-CRM", "Ticket", AddressOf TileEvents.Ticket),
        K("ALTATEC-CRM", "Tickettabelle", AddressOf TileEvents.Tickettabelle),
        K("ALTATEC-CRM", "Servicereport", AddressOf TileEvents.Servicereport),
        K("ALTATEC-CRM", "Anrufmonitor", AddressOf TileEvents.Anrufmonitor),
        K("ALTATEC-CRM", "Call Center out-bound", AddressOf TileEvents.Callcenteroutbound),
        K("ALTATEC-CRM", "Vertreter - PLZ - Zuordnung", AddressOf TileEvents.VertreterPLZ),
        K("ALTATEC-CRM", "Projektsteuerung", AddressOf TileEvents.Projektsteuerung),
        K("ALTATEC-CRM", "Internet Navigator", AddressOf TileEvents.InternetNavigator),
        K("ALTATEC-Auftrag", "Angebote", AddressOf TileEvents.Angebote),
        K("ALTATEC-Auftrag", "Auftragsverwaltung", AddressOf TileEvents.Auftragsverwaltung),
        K("ALTATEC-Auftrag", "Auftragsstatistik", AddressOf TileEvents.Auftragsstatistik),
        K("ALTATEC-Auftrag", "BI Manager", AddressOf TileEvents.BI_Manager),
        K("ALTATEC-Auftrag", "Lagerabfrage", AddressOf TileEvents.Lagerabfrage),
        K("ALTATEC-Auftrag", "Bestellungen", AddressOf TileEvents.Bestellungen),
        K("ALTATEC-Auftrag", "Ware buchen", AddressOf TileEvents.Warebuchen),
        K("ALTATEC-Auftrag", "Artikelstamm", AddressOf TileEvents.Artikelstamm),
        K("ALTATEC-Auftrag", "Zahlungsverkehr", AddressOf TileEvents.Zahlungsverkehr),
        K("ALTATEC-Auftrag", "Kassenbuch", AddressOf TileEvents.Kassenbuch),
        K("ALTATEC-Auftrag", "Offene Postenverw.", AddressOf TileEvents.OffenePostenverwaltung),
        K("ALTATEC-Auftrag", "Produktionsauftrag", AddressOf TileEvents.ProduktionsAuftrag),
        K("ALTATEC-Auftrag", "FIBU Schnittstelle", AddressOf TileEvents.FIBU),
        K("ALTATEC-Auftrag", "Reklamation", AddressOf TileEvents.Reklamation),
        K("ALTATEC-Auftrag", "Wareneingang", AddressOf TileEvents.Wareneingang),
        K("ALTATEC-Auftrag", "Manueller Warenzugang", AddressOf TileEvents.ManuellerWarenzugang),
        K("ALTATEC-Auftrag", "Ladenkasse", AddressOf TileEvents.Ladenkasse),
        K("ALTATEC-Auftrag", "Bestellvorschlag", AddressOf TileEvents.Bestellvorschlag),
        K("ALTATEC-Auftrag", "drarirex", AddressOf TileEvents.Drarirex),
        K("ALTATEC-Auftrag", "Inventur", AddressOf TileEvents.Inventur),
        K("ALTATEC-Auftrag", "Inventur 2", AddressOf TileEvents.Inventur2),
        K("ALTATEC-Auftrag", "Inventur 3", AddressOf TileEvents.Inventur3),
        K("ALTATEC-Auftrag", "Inventur 4", AddressOf TileEvents.Inventur4),
        K("ALTATEC-Auftrag", "Montageplanung", AddressOf TileEvents.Montageplanung),
        K("ALTATEC-Auftrag", "Warenkorb", AddressOf TileEvents.Warenkorb),
        K("ALTATEC-Auftrag", "Monteur Terminal", AddressOf TileEvents.MonteurTerminal),
        K("ALTATEC-Auftrag", "SN Verwaltung", AddressOf TileEvents.SNVerwaltung),
        K("ALTATEC-Auftrag", "Chargen Verwaltung", AddressOf TileEvents.ChargenVerwaltung),
        K("ALTATEC-Auftrag", "Liquiditätsübersicht", AddressOf TileEvents.Liquiditätsübersicht),
        K("ALTATEC-Auftrag", "Preisanfrage", AddressOf TileEvents.Preisanfrage),
        K("ALTATEC-Auftrag", "Werksauftrag", AddressOf TileEvents.Werkstattauftrag),
        K("ALTATEC-Auftrag", "Katalogverwaltung", AddressOf TileEvents.Katalogverwaltung),
        K("ALTATEC-Auftrag", "Versandmodul", AddressOf TileEvents.Versandmodul),
        K("ALTATEC-Auftrag", "Auftragsschnellerfassung", AddressOf TileEvents.Auftragsschnellerfassung),
        K("ALTATEC-Auftrag", "EasyLog", AddressOf TileEvents.EasyLog),
        K("ALTATEC-Auftrag", "Reichweitenplanung", AddressOf TileEvents.Reichweitenplanung),
        K("ALTATEC-Auftrag", "Bestellung einscannen", AddressOf TileEvents.Bestellungeinscannen),
        K("ALTATEC-Auftrag", "Teileverwaltung", AddressOf TileEvents.Teileverwaltung),
        K("ALTATEC-Auftrag", "Auftragsplaner", AddressOf TileEvents.Auftragsplaner),
        K("ALTATEC-Auftrag", "Zentraler Wareneingang", AddressOf TileEvents.ZentralerWareneingang),
        K("ALTATEC-Auftrag", "WE umbuchen", AddressOf TileEvents.WEUmbuchen),
        K("ALTATEC-Auftrag", "Lieferschein AM", AddressOf TileEvents.LieferscheinAM),
        K("ALTATEC-Auftrag", "Zeitübersicht", AddressOf TileEvents.Zeitübersicht),
        K("ALTATEC-Auftrag", "Palettenkalkulation", AddressOf TileEvents.Palettenkalkulation),
        K("ALTATEC-Auftrag", "Lieferschein Filiale", AddressOf TileEvents.LieferscheinFiliale),
        K("ALTATEC-Sonstiges", "Hilfe", AddressOf TileEvents.Hilfe),
        K("ALTATEC-Sonstiges", "altatec to go", AddressOf TileEvents.Emistogo),
        K("ALTATEC-Sonstiges", "altatec phone", AddressOf TileEvents.Emisphone),
        K("ALTATEC-Sonstiges", "altatec Videos", AddressOf TileEvents.Emisvideos),
        K("ALTATEC-Sonstiges", "Personal Zeiterfassung", AddressOf TileEvents.PersonalZeiterfassung),
        K("ALTATEC-Sonstiges", "Personal Stempeluhr", AddressOf TileEvents.PersonalStempeluhr),
        K("ALTATEC-Sonstiges", "Wer ist Online", AddressOf TileEvents.Weristonline),
        K("ALTATEC-Sonstiges", "Projekt Zeiterfassung", AddressOf TileEvents.Projektzeiterfassung),
        K("ALTATEC-Sonstiges", "Projektz. Stempeluhr", AddressOf TileEvents.ProjektzeiterfassungStempeluhr),
        K("ALTATEC-Sonstiges", "Verträge", AddressOf TileEvents.Verträge),
        K("ALTATEC-Sonstiges", "Urlaubsverwaltung", AddressOf TileEvents.Urlaubsverwaltung),
        K("ALTATEC-Sonstiges", "Spesenabrechnung", AddressOf TileEvents.Spesenabrechnung),
        K("ALTATEC-Sonstiges", "Kilometerabrechnung", AddressOf TileEvents.Kilometerabrechnung),
        K("ALTATEC-Sonstiges", "Geburtstage", AddressOf TileEvents.Geburtstage),
        K("ALTATEC-Sonstiges", "Serviceverwaltung", AddressOf TileEvents.Serviceverwaltung),
        K("ALTATEC-Sonstiges", "Tagesübersicht", AddressOf TileEvents.Tagesübersicht),
        K("ALTATEC-Sonstiges", "Tour-Anrufliste", AddressOf TileEvents.TourAnrufliste),
        K("ALTATEC-Sonstiges", "Tourenverwaltung", AddressOf TileEvents.Tourenverwaltung),
        K("ALTATEC-Sonstiges", "Handy Abgleich", AddressOf TileEvents.Handyabgleich),
        K("ALTATEC-Sonstiges", "PDA Abgleich", AddressOf TileEvents.PDAabgleich),
        K("ALTATEC-Sonstiges", "Notiz Privat", AddressOf TileEvents.NotizPrivat),
        K("ALTATEC-Sonstiges", "Notiz Global", AddressOf TileEvents.NotizGlobal),
        K("ALTATEC-Sonstiges", "Ihr Programm 1", AddressOf TileEvents.IhrProgramm1),
        K("ALTATEC-Sonstiges", "Ihr Programm 2", AddressOf TileEvents.IhrProgramm2),
        K("ALTATEC-Sonstiges", "Ihr Programm 3", AddressOf TileEvents.IhrProgramm3),
        K("ALTATEC-Sonstiges", "Ihr Programm 4", AddressOf TileEvents.IhrProgramm4),
        K("ALTATEC-Sonstiges", "Ihr Programm 5", AddressOf TileEvents.IhrProgramm5),
        K("ALTATEC-Sonstiges", "Ihr Programm 6", AddressOf TileEvents.IhrProgramm6),
        K("ALTATEC-Sonstiges", "Ihr Programm 7", AddressOf TileEvents.IhrProgramm7),
        K("ALTATEC-Sonstiges", "Ihr Programm 8", AddressOf TileEvents.IhrProgramm8),
        K("ALTATEC-Sonstiges", "Ihr Programm 9", AddressOf TileEvents.IhrProgramm9),
        K("ALTATEC-Sonstiges", "Ihr Programm 10", AddressOf TileEvents.IhrProgramm10),
        K("ALTATEC-Tools", "Konfiguration", AddressOf TileEvents.Konfiguration),
        K("ALTATEC-Tools", "Dienstprogramme", AddressOf TileEvents.Dienstprogramme),
        K("ALTATEC-Tools", "Mandantenverwaltung", AddressOf TileEvents.Mandantenverwaltung),
        K("ALTATEC-Tools", "Personalstamm", AddressOf TileEvents.Personalstamm),
        K("ALTATEC-Tools", "Kundenportal", AddressOf TileEvents.Kundenportal),
        K("ALTATEC-Tools", "Menü konfigurieren", AddressOf TileEvents.Menukonfig),
        K("ALTATEC-Tools", "Chat", AddressOf TileEvents.Chat),
        K("ALTATEC-Tools", "Client Update", AddressOf TileEvents.ClientUpdate),
        K("ALTATEC-Tools", "Datenbank Tool", AddressOf TileEvents.Datenbanktool),
        K("ALTATEC-Tools", "ALTATEC Import", AddressOf TileEvents.ALTATECImport),
        K("ALTATEC-Tools", "Nummernverwaltung", AddressOf TileEvents.Nummernverwaltung),
        K("ALTATEC-Tools", "SQL Execute", AddressOf TileEvents.SQLExecute),
        K("ALTATEC-Tools", "altatec.fernwartung", AddressOf TileEvents.AltatecFernwartung),
        K("ALTATEC-Tools", "Was ist neu in altatec", AddressOf TileEvents.Wasistneu),
        K("ALTATEC-Tools", "Lizenzverwaltung", AddressOf TileEvents.Lizenzverwaltung)}

    ''' <summary>
    ''' Starts the menu entry of this s_menue.Menuepunkt name (any letter case); False when no tile
    ''' has this name.
    ''' </summary>
    Public Shared Function ModulOeffnen(sName As String) As Boolean
        Dim kachel As Kachel = Kacheln.Find(Function(x) String.Equals(x.Name, sName, StringComparison.OrdinalIgnoreCase))
        If kachel Is Nothing Then Return False
        kachel.Aktion.Invoke()
        Return True
    End Function

    Private WithEvents Uhr As New System.Windows.Threading.DispatcherTimer With {.Interval = TimeSpan.FromSeconds(1)}

    Public Sub New()
        ' Connection, paths, the signed-in user and the licence globals, as every program loads them first.
        altatecClass.InitAltatec(True)
        InitializeComponent()

        Dim zeilen As List(Of SMenue) = MenueLaden()
        Dim ausgeblendet As String = Application.SNIL_Menu()
        Dim favoriten As New TileGroup With {.Header = "Favoriten", .Name = "Favoriten"}
        Dim favListe As New List(Of KeyValuePair(Of Integer, Tile))
        Dim gruppen As New Dictionary(Of String, TileGroup)
        Dim andere As New List(Of Tile)
        RadTileList.Groups.Add(favoriten)

        For Each w As Tile In New Tile() {widget1, widget2, widget3, widget4, widget5, widget6, widget7, widget8, widget9, widget10}
            RadTileList.Items.Remove(w)
            w.Group = favoriten
            Dim zeile As SMenue = zeilen.Find(Function(z) z.Menue = "Favoriten" AndAlso z.Menuepunkt = w.Name)
            w.Visibility = If(zeile IsNot Nothing AndAlso zeile.Aktiv, Visibility.Visible, Visibility.Collapsed)
            favListe.Add(New KeyValuePair(Of Integer, Tile)(If(zeile Is Nothing, 99, zeile.Sort), w))
        Next

        For Each kachel As Kachel In Kacheln
            If ausgeblendet.Contains("'" & kachel.Name & "'") Then Continue For
            If kachel.Name = "Serviceverwaltung" AndAlso Not altatecClass.gServiceverwaltungJN Then Continue For
            Dim sName As String = kachel.Name
            Dim zeile As SMenue = zeilen.Find(Function(z) z.Menue <> "Favoriten" AndAlso String.Equals(z.Menuepunkt, sName, StringComparison.OrdinalIgnoreCase))
            If zeile IsNot Nothing AndAlso Not zeile.Aktiv Then Continue For

            Dim t As New Tile With {.Content = New TextBlock With {.Text = kachel.Name, .TextWrapping = TextWrapping.Wrap}, .ToolTip = kachel.Name, .Tag = kachel}
            AddHandler t.PreviewMouseLeftButtonUp, AddressOf Kachel_Click
            If zeile IsNot Nothing AndAlso zeile.Favorit Then
                t.Group = favoriten
                favListe.Add(New KeyValuePair(Of Integer, Tile)(zeile.Sort, t))
            Else
                If Not gruppen.ContainsKey(kachel.Gruppe) Then
                    gruppen(kachel.Gruppe) = New TileGroup With {.Header = kachel.Gruppe, .Name = kachel.Gruppe, .DisplayIndex = gruppen.Count + 1}
                    RadTileList.Groups.Add(gruppen(kachel.Gruppe))
                End If
                t.Group = gruppen(kachel.Gruppe)
                andere.Add(t)
            End If
        Next

        For Each t As Tile In favListe.OrderBy(Function(p) p.Key).Select(Function(p) p.Value).Concat(andere)
            RadTileList.Items.Add(t)
            t.Group.Items.Add(t)
        Next
    End Sub

    ''' <summary>The user's rows of s_menue.</summary>
    Private Shared Function MenueLaden() As List(Of SMenue)
        Dim liste As New List(Of SMenue)
        Dim con As New ADODB.Connection
        Dim rs As New ADODB.Recordset
        Try
            con.Open(altatecClass.mySQL_ConnString)
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = con
            cmd.CommandText = "SELECT * FROM s_menue WHERE User=?;"
            cmd.Parameters.Append(cmd.CreateParameter("User", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, If(altatecClass.Username, "")))
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rs.Open(cmd, Type.Missing, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            Do While Not rs.EOF
                liste.Add(New SMenue With {
                    .Nummer = altatecClass.DBNullConverterString(rs.Fields("Nummer").Value),
                    .Menue = altatecClass.DBNullConverterString(rs.Fields("Menue").Value),
                    .Menuepunkt = altatecClass.DBNullConverterString(rs.Fields("Menuepunkt").Value),
                    .Aktiv = altatecClass.DBNullConverterBoolean(rs.Fields("Aktiv").Value),
                    .Favorit = altatecClass.DBNullConverterBoolean(rs.Fields("Favorit").Value),
                    .Sort = altatecClass.DBNullConverterInteger(rs.Fields("Sort").Value)})
                rs.MoveNext()
            Loop
            rs.Close()
            con.Close()
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "quabeTro.NET", "MenueLaden()")
            Widget.CloseAfterFailedLoad(rs, con)
        End Try
        Return liste
    End Function

    Private Sub Kachel_Click(sender As Object, e As Input.MouseButtonEventArgs)
        CType(CType(sender, Tile).Tag, Kachel).Aktion.Invoke()
    End Sub

    Private Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Background = AltatecFarben.AltatecHintergrund
        Uhr_Tick(Nothing, Nothing)
        Uhr.Start()
        lbNews.ItemsSource = Widget.LoadNewsData()
        lbTickets.ItemsSource = Widget.LoadTicketsData()
        lbAuftraege.ItemsSource = Widget.LoadAuftraegeData(altatecClass.getREG("widget4"))
        lbAngebote.ItemsSource = Widget.LoadAngeboteData(altatecClass.getREG("widget5"))
        lbAnrufe.ItemsSource = Widget.LoadAnrufeData()
        lbServicereports.ItemsSource = Widget.LoadServiceReportData()
        lbTermine.ItemsSource = Widget.LoadTermineData()
        lbWiedervorlagen.ItemsSource = Widget.LoadWiedervorlagenData()
        lbEmails.ItemsSource = Widget.LoadEmailsData()
    End Sub

    Private Sub Uhr_Tick(sender As Object, e As EventArgs) Handles Uhr.Tick
        txtUhr.Text = Format(Now, "HH:mm:ss") & vbCrLf & Format(Now, "dddd, dd. MMMM yyyy")
    End Sub

    Private Sub LbNews_MouseDoubleClick(sender As Object, e As Input.MouseButtonEventArgs)
        Dim news As Widget.News = TryCast(lbNews.SelectedItem, Widget.News)
        If news IsNot Nothing AndAlso news.Homepage <> "" Then Process.Start(news.Homepage)
    End Sub

    Private Sub BtnEinstellungen_Click(sender As Object, e As RoutedEventArgs)
        Dim x As New Einstellungen With {.Owner = Me}
        x.ShowDialog()
    End Sub

End Class
