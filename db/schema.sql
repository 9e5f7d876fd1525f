-- The tables the parts' jobs read and write, in their plainest working form.
CREATE DATABASE IF NOT EXISTS ALTATEC CHARACTER SET utf8mb4;
USE ALTATEC;

-- 033_altatecProcessWatcher: counters and the logged TeamViewer minutes
CREATE TABLE IF NOT EXISTS zaehlerid (
  Nummer INT AUTO_INCREMENT PRIMARY KEY,
  Gruppen INT NOT NULL DEFAULT 0,
  -- 049 altatecClass.getZählerID: one counter column per table
  korrespondenz BIGINT NOT NULL DEFAULT 0, dateianhang BIGINT NOT NULL DEFAULT 0, InfoDB BIGINT NOT NULL DEFAULT 0,
  InfoDBDatei BIGINT NOT NULL DEFAULT 0, ArtikelLagerort BIGINT NOT NULL DEFAULT 0, Lagerbewegung BIGINT NOT NULL DEFAULT 0,
  s_plz BIGINT NOT NULL DEFAULT 1, KlickTelTemp BIGINT NOT NULL DEFAULT 0,
  -- 020 DatabaseMySQL.GetPrimaryKey / Auftrag (009 order import): read as 32-bit counters
  Adressenzaehler INT NOT NULL DEFAULT 0, ansprechpartner INT NOT NULL DEFAULT 0, auftrag0 INT NOT NULL DEFAULT 0,
  auftragpos0 INT NOT NULL DEFAULT 0, AuftragsZaehler0 INT NOT NULL DEFAULT 0, ecommerce_warengruppen INT NOT NULL DEFAULT 0,
  -- 049 POP3ReaderClass (service 065): the import log of fetched mails
  import BIGINT NOT NULL DEFAULT 0,
  -- 061_Terminplanernet: appointments (049 altatecSET_TP), series numbers and the users' selections
  terminplaner BIGINT NOT NULL DEFAULT 0, s_usergruppen BIGINT NOT NULL DEFAULT 0,
  -- 024_InfoCenterNET: the folders of the info centre (049 Ordner)
  ordner BIGINT NOT NULL DEFAULT 0,
  -- 049 altatecSET_WV/GN/BB/ZE (follow-ups, call notes, visit reports, time entries), classText (tickets), FENVAVEL (new
  -- users), POP3ReaderClass (contact groups), Database.Helpers (grafiken), 071 ComcenterSQL (filed mail addresses)
  wiedervorlage BIGINT NOT NULL DEFAULT 0, g_notizen BIGINT NOT NULL DEFAULT 0, besuchsbericht BIGINT NOT NULL DEFAULT 0,
  Zeiterfassung BIGINT NOT NULL DEFAULT 0, Ticket BIGINT NOT NULL DEFAULT 0, s_user BIGINT NOT NULL DEFAULT 0,
  ASPGruppenzuordnung BIGINT NOT NULL DEFAULT 0, TEMPTelefonbuch BIGINT NOT NULL DEFAULT 0, emailzuordnung BIGINT NOT NULL DEFAULT 0
);
INSERT IGNORE INTO zaehlerid (Nummer) VALUES (1);
CREATE TABLE IF NOT EXISTS gruppen (
  ID BIGINT AUTO_INCREMENT PRIMARY KEY, Nummer BIGINT,
  Gruppe VARCHAR(50), Name1 VARCHAR(255), Gruppennummer VARCHAR(50), Gruppennummer2 VARCHAR(50),
  Gruppenname VARCHAR(255), Gewicht DOUBLE, Datum DATETIME, Datum2 DATETIME, Beschreibung TEXT,
  -- 049 altatecClass: mail accounts (Gruppe 'POP3') for Make_SMTP_Eintrag, news (Gruppe 'News') of GetNewsContent
  TEMP VARCHAR(255), SMTPUsername VARCHAR(255), SMTPKennwort VARCHAR(255), SMTPComputer VARCHAR(255), Emailname VARCHAR(255),
  Homepage VARCHAR(500), TStamp TIMESTAMP NULL DEFAULT CURRENT_TIMESTAMP,
  -- 041 MonthImport: one imported invoice line per row
  Gruppennummer3 BIGINT, PLZ VARCHAR(20), Ort VARCHAR(255), SonstigesMemo01 TEXT, SonstigesMemo02 TEXT,
  SonstigesMemo03 TEXT, SonstigesMemo04 TEXT, dblSonstiges01 DOUBLE, dblSonstiges02 DOUBLE, dblSonstiges03 DOUBLE,
  -- 069 EmailSenden.NET: a POP3 account's country (account name 'Ort | Land') and its "offered" flag
  Land VARCHAR(100), dblSonstigesP05 DOUBLE NOT NULL DEFAULT 0,
  -- 049 POP3ReaderClass / SMTPMailerClass (services 065, 046): a POP3 account's host (Gruppenname), user (URL),
  -- encoded password (GruppennameE), port (Gruppennummer9), SMTP port and protocol (Gruppennummer10, dblSonstigesP04),
  -- absence notices and forwarding (Name2, Name3, Strasse, HomepageDownload, Gruppennummer2-8); mail rules
  -- (Gruppe 'Regelassistent': Weiterleiten = forward address)
  Weiterleiten VARCHAR(255), Name2 VARCHAR(255), Name3 VARCHAR(255), Strasse VARCHAR(255), HomepageDownload VARCHAR(500), URL VARCHAR(255),
  GruppennameE VARCHAR(255), Gruppennummer4 VARCHAR(50), Gruppennummer5 VARCHAR(50), Gruppennummer6 VARCHAR(50),
  Gruppennummer7 VARCHAR(50), Gruppennummer8 VARCHAR(50), Gruppennummer9 VARCHAR(50), Gruppennummer10 VARCHAR(50),
  BStufe INT NOT NULL DEFAULT 0, POP3InaktivJN TINYINT NOT NULL DEFAULT 0, dblSonstigesP02 DOUBLE NOT NULL DEFAULT 0,
  dblSonstigesP04 DOUBLE NOT NULL DEFAULT 0
);

-- 053_cyveDor: accounting settings (FIBU_*) that eRegistry.GetReg reads from row Nummer=1
CREATE TABLE IF NOT EXISTS settings2 (
  Nummer INT PRIMARY KEY, FIBU_Portokonto1 TEXT, FIBU_Portokonto2 TEXT, FIBU_Portokonto3 TEXT, FIBU_Portokonto4 TEXT,
  FIBU_Porto2konto1 TEXT, FIBU_Porto2konto2 TEXT, FIBU_Porto2konto3 TEXT, FIBU_Porto2konto4 TEXT,
  FIBU_Porto3konto1 TEXT, FIBU_Porto3konto2 TEXT, FIBU_Porto3konto3 TEXT, FIBU_Porto3konto4 TEXT,
  FIBU_Porto4konto1 TEXT, FIBU_Porto4konto2 TEXT, FIBU_Porto4konto3 TEXT, FIBU_Porto4konto4 TEXT,
  FIBU_KeinProtokoll TEXT, FIBU_POS_Netto TEXT, FIBU_KopfJN TEXT, FIBU_PortoNetto TEXT, FIBU_EmailAdresse TEXT,
  FIBU_TeileSteuer TEXT, FIBU_KassenKonto TEXT, FIBU_DFormat TEXT, FIBU_Belegnummernkreis TEXT,
  FIBU_Buchungstext TEXT, FIBU_Habenkonto1 TEXT, FIBU_Habenkonto2 TEXT, FIBU_Habenkonto3 TEXT, FIBU_Habenkonto4 TEXT,
  FIBU_Barkonto TEXT, FIBU_CU1 TEXT, FIBU_CU2 TEXT, FIBU_CU3 TEXT, FIBU_CU4 TEXT, FIBU_CU TEXT, FIBU_KS1 TEXT,
  FIBU_KS2 TEXT, FIBU_KS3 TEXT, FIBU_KS4 TEXT, FIBU_Software TEXT, FIBU_DFVKennzeichen TEXT, FIBU_Berater TEXT,
  FIBU_Mandant TEXT, FIBU_Abrechnungsnummer TEXT, FIBU_AbrechnungsnummerK TEXT, FIBU_Sachkontonummernlänge TEXT,
  FIBU_ZwischenKonto TEXT, FIBU_KontoGeloeschterArtikel TEXT, FIBU_AkontoAngeforderteAZ TEXT,
  FIBU_AkontoGegenkontoAZ TEXT
);
INSERT IGNORE INTO settings2 (Nummer) VALUES (1);

-- 019_valmeVanLibrary (push of open tasks, 018/031): users, follow-ups, appointments
-- (053_cyveDor reads the whole user record; 035's s_user.Gets_user (002's user list) reads it by position: keep this order)
CREATE TABLE IF NOT EXISTS s_user (
  Nummer INT AUTO_INCREMENT PRIMARY KEY, Username VARCHAR(50), Titel TEXT, Passwort VARCHAR(255), StandardSprache TEXT,
  HomePfad TEXT, Telefon VARCHAR(50), Telefax VARCHAR(50), Mobil VARCHAR(50), UserEMail VARCHAR(255), Admin INT,
  Aussendienst INT, Durchwahl TEXT, Serienbrief INT, LoeschenMoeglich INT, DemoUser INT, AdressenEditieren INT,
  GespraechsnotizenEditieren INT, P_Strasse TEXT, P_Land TEXT, P_PLZ TEXT, P_Ort TEXT, P_Bemerkung TEXT,
  P_Telefon TEXT, P_Telefax TEXT, `P_E-Mail` TEXT, P_Internet TEXT, P_Mobil TEXT, Bild TEXT, PAdresse INT,
  Geburtstag DATE, AuftragEditJN INT, AuftragViewJN INT, PinBoard TEXT, IPAdresse TEXT, PortNummer TEXT, GebText TEXT,
  Farbe TEXT, UrlaubAdmin INT, Recht1 INT, Recht2 INT, Recht3 INT, Recht4 INT, Recht5 INT, Recht6 INT, Recht7 INT,
  Recht8 INT, Recht9 INT, Recht10 INT, Recht11 INT, Recht12 INT, Recht13 INT, Recht14 INT, Recht15 INT, Recht16 INT,
  Recht17 INT, Recht18 TINYINT(1) DEFAULT 0, Recht19 INT, Recht20 INT, Recht21 INT, Recht22 INT, Recht23 INT,
  Recht24 INT, Recht25 INT, Recht26 INT, Recht27 INT, Recht28 INT, Recht29 INT, Recht30 INT, SicherheitsStufe INT,
  Unterschrift VARCHAR(255), BarCode TEXT, BarCode2 TEXT, MandantArtikel TEXT, Zeichen TEXT,
  SSicherheitsstufe VARCHAR(50), SMSAntwort VARCHAR(255), IPAdressen TEXT, PinboardSecJN TEXT, PinboardSecPWD TEXT,
  Anrede VARCHAR(50), WG01 DOUBLE, WG02 DOUBLE, WG03 DOUBLE, WG04 DOUBLE, WG05 DOUBLE, WG06 DOUBLE, WG07 DOUBLE,
  WG08 DOUBLE, WG09 DOUBLE, WG10 DOUBLE, WG11 DOUBLE, WG12 DOUBLE, WG13 DOUBLE, WG14 DOUBLE, WG15 DOUBLE, WG16 DOUBLE,
  WG17 DOUBLE, WG18 DOUBLE, WG19 DOUBLE, WG20 DOUBLE, EmailAdr1 TEXT, EmailAdr2 TEXT, EmailAdr3 TEXT, EmailAdr4 TEXT,
  EmailAdr5 TEXT, FB1 TEXT, FB2 TEXT, Strasse TEXT, Land TEXT, PLZ TEXT, Ort TEXT, Sort INT, HTMLEmailText TEXT,
  POP3Server TEXT, POP3MailFrom TEXT, POP3Username TEXT, POP3UsernameAntwort TEXT, POP3Password TEXT, Abteilung TEXT,
  SMSUsername VARCHAR(50), SMSKennwort VARCHAR(255), ControlingWV INT, ControlingGN INT, ControlingBB INT,
  ControlingKorr INT, ControlingTelAn INT, ControlingTelAb INT, ControlingAuftrag INT, ControlingAngebot INT,
  ControlingBestell INT, ControlingJN INT, ControlingAuftragNetto DOUBLE, ControlingAuftragMarge DOUBLE,
  ControlingAngebotNetto DOUBLE, ControlingAngebotMarge DOUBLE, ControlingAngebotWertung DOUBLE, Stundensatz TEXT,
  GehaltArt TEXT, Bank TEXT, KontoInhaber TEXT, BLZ TEXT, Kontonummer TEXT, Sozialversicherungsnummer TEXT,
  Notfall TEXT, GesunheitlicheVermerke TEXT, Ausbildung TEXT, Eintrittdatum TEXT, Austrittdatum TEXT,
  Austrittsgrund TEXT, TaeglicheArbeitszeit TEXT, WoechentlicheArbeitszeit TEXT, Resturlaub TEXT, Urlaub TEXT,
  Urlaubgenommen TEXT, Staatsangehoerigkeit TEXT, Foto TEXT, UnterschriftEnglisch TEXT, BeanspruchterUrlaub TEXT,
  ResturlaubVJ TEXT, UrlaubProJahr TEXT, EPOP3Server TEXT, EPOP3Username TEXT, EPOP3Password TEXT, ALTATECMailJN INT,
  dFeld1 DOUBLE, dFeld2 DOUBLE, dFeld3 DOUBLE, dFeld4 DOUBLE, dFeld5 DOUBLE, dFeld6 DOUBLE, dFeld7 DOUBLE,
  dFeld8 DOUBLE, TStamp TIMESTAMP NULL DEFAULT CURRENT_TIMESTAMP, Recht31 INT, Recht32 INT, Recht33 INT, Recht34 INT,
  Recht35 INT, Recht36 INT, Recht37 INT, Recht38 INT, Recht39 INT, Recht40 INT, NurVtrAdressenJN TINYINT(1) DEFAULT 0,
  NurVtrAuftragJN INT, LoeschenMoeglichASP INT, LoeschenMoeglichAdr INT, ArtikelstammReadOnly INT, NurVtrAngebotJN INT,
  UrlaubsAnsprEintrJahr TEXT, UrlaubsAnsprAustrJahr TEXT, UrlaubsAnsprEinstieg TEXT, UrlaubsAnsprEinstiegJahr TEXT,
  AnwenderInaktiv TINYINT(1) NOT NULL DEFAULT 0, Provision DOUBLE, ProvisionZ TEXT, KreditwJN INT, ASPBildJN INT,
  ArtNoAendernJN INT, NewsJN INT, VerkaufmitarbeiterJN INT, CrystalExportJN INT, ZVJN INT, MaxWVProTag TEXT,
  ArbeitstagMontag INT, ArbeitszeitMontag DOUBLE, ArbeitstagDienstag INT, ArbeitszeitDienstag DOUBLE,
  ArbeitstagMittwoch INT, ArbeitszeitMittwoch DOUBLE, ArbeitstagDonnerstag INT, ArbeitszeitDonnerstag DOUBLE,
  ArbeitstagFreitag INT, ArbeitszeitFreitag DOUBLE, ArbeitstagSamstag INT, ArbeitszeitSamstag DOUBLE,
  ArbeitstagSonntag INT, ArbeitszeitSonntag DOUBLE, UnentgeldlicheUeberstunden DOUBLE, Ubertragsstunden DOUBLE,
  MontagVon TEXT, MontagBis TEXT, DienstagVon TEXT, DienstagBis TEXT, MittwochVon TEXT, MittwochBis TEXT,
  DonnerstagVon TEXT, DonnerstagBis TEXT, FreitagVon TEXT, FreitagBis TEXT, SamstagVon TEXT, SamstagBis TEXT,
  SonntagVon TEXT, SonntagBis TEXT, PauseMontag DOUBLE, PauseDienstag DOUBLE, PauseMittwoch DOUBLE,
  PauseDonnerstag DOUBLE, PauseFreitag DOUBLE, PauseSamstag DOUBLE, PauseSonntag DOUBLE, Recht41 INT,
  DienstortPrivatJN INT, AussendienstJN INT, Soll DOUBLE, KernzeitIgnorierenJN INT, Hash TEXT,
  -- 010 Berechtigungsmodul: the rights a group hands on to its users; 049 job CheckPWDmussGeaedertWerden: passwords
  FaxAusgangJN INT, FaxEingangJN INT, PersZeitErfAdmin INT, SeriennummernEditJN INT, cp30JN INT,
  PWDmussGeaendertJN INT NOT NULL DEFAULT 0, PasswortGeaendertAm DATETIME
);
-- 010 Berechtigungsmodul: rights kept beside the user row (same Nummer) and the rights of each group
CREATE TABLE IF NOT EXISTS s_userzusatz (Nummer INT PRIMARY KEY, BestellungenFreigebenJN INT, Mandanten VARCHAR(255));
CREATE TABLE IF NOT EXISTS s_gruppen_berechtigungen (
  Nummer INT AUTO_INCREMENT PRIMARY KEY, Gruppenname VARCHAR(100), Mandanten VARCHAR(255), SicherheitsStufe INT,
  SSicherheitsstufe VARCHAR(50), ASPBildJN INT, AdressenEditieren INT, AnwenderInaktiv INT, ArtNoAendernJN INT,
  ArtikelstammReadOnly INT, AuftragEditJN INT, AuftragViewJN INT, AussendienstJN INT, BestellungenFreigebenJN INT,
  CrystalExportJN INT, FaxAusgangJN INT, FaxEingangJN INT, KernzeitIgnorierenJN INT, KreditwJN INT, LoeschenMoeglich INT,
  LoeschenMoeglichASP INT, LoeschenMoeglichAdr INT, NewsJN INT, NurVtrAdressenJN INT, NurVtrAngebotJN INT,
  NurVtrAuftragJN INT, PersZeitErfAdmin INT, SeriennummernEditJN INT, UrlaubAdmin INT, VerkaufmitarbeiterJN INT,
  ZVJN INT, cp30JN INT, Recht1 INT, Recht2 INT, Recht3 INT, Recht4 INT, Recht5 INT, Recht6 INT, Recht7 INT, Recht8 INT,
  Recht9 INT, Recht10 INT, Recht11 INT, Recht12 INT, Recht13 INT, Recht14 INT, Recht15 INT, Recht16 INT, Recht17 INT,
  Recht18 INT, Recht19 INT, Recht20 INT, Recht21 INT, Recht22 INT, Recht23 INT, Recht24 INT, Recht25 INT, Recht26 INT,
  Recht27 INT, Recht28 INT, Recht29 INT, Recht30 INT, Recht31 INT, Recht32 INT, Recht33 INT, Recht34 INT, Recht35 INT,
  Recht36 INT, Recht37 INT, Recht38 INT, Recht39 INT, Recht40 INT, Recht41 INT
);
-- (035's wiedervorlage.Getwiedervorlage reads the columns by position too: keep this order)
CREATE TABLE IF NOT EXISTS wiedervorlage (
  Nummer INT AUTO_INCREMENT PRIMARY KEY, von_mitarbeiter VARCHAR(50), an_mitarbeiter VARCHAR(50), Datum DATETIME,
  Uhrzeit VARCHAR(10), `text` VARCHAR(255), erledigt TINYINT(1) NOT NULL DEFAULT 0, nichtmehr_erinnern INT,
  ALTATECNummer BIGINT, Kunden_Name_1 VARCHAR(255), errinnern_am DATETIME, WAV VARCHAR(255), AuftragJN INT,
  Auftragsnummer VARCHAR(50), AuftragsMandantennummer VARCHAR(50), Projektnummer VARCHAR(50), TextM TEXT,
  ASP VARCHAR(255), Rueckmeldung INT, FaelligBis DATETIME, Ue48 BIGINT, Ue49 BIGINT, Ue50 VARCHAR(10),
  GeändertAm DATETIME, TempZeit VARCHAR(50), TStamp TIMESTAMP NULL DEFAULT CURRENT_TIMESTAMP, AID VARCHAR(50),
  ASPNummer INT, PROJEKTSteuerungNr BIGINT, GrpNr BIGINT, TypWV VARCHAR(50), TypAdr VARCHAR(50), Vermerk TEXT,
  AktionsDokument VARCHAR(255), Erledigt_Von VARCHAR(50), dat_Gestartet DATETIME, dat_Erledigt_Am DATETIME,
  iArtikelNr BIGINT, TypErledigt VARCHAR(50), Angebotsnummer BIGINT,
  -- 049 altatecExchangeSyncStart (service 032): the Outlook task of a follow-up
  OLID VARCHAR(255), EntryID VARCHAR(255)
);
CREATE TABLE IF NOT EXISTS terminplaner (
  Nummer INT AUTO_INCREMENT PRIMARY KEY, Datum DATE, Von VARCHAR(10), Bis VARCHAR(10), Anwender VARCHAR(50),
  Betreff VARCHAR(255), Ort VARCHAR(255), ASP VARCHAR(255), Bemerkung TEXT, ALTATECNummer BIGINT, Fahrt VARCHAR(50),
  Ue49 VARCHAR(50), Ue50 VARCHAR(50), Kategorie VARCHAR(10), Telefonnummer VARCHAR(50),
  Privat TINYINT(1) NOT NULL DEFAULT 0, Errinnern TINYINT(1) NOT NULL DEFAULT 0, SchonErinnertJN TINYINT(1) NOT NULL DEFAULT 0,
  -- 061_Terminplanernet, 068_ProjektKalendersuche, 049 altatecSET_TP: the rest of an appointment
  emisnummer BIGINT, Taetigkeit TEXT, LOG TEXT, Ue48 BIGINT NOT NULL DEFAULT 0, AngelegtVon VARCHAR(50), AngelegtAm DATETIME,
  Datumvon VARCHAR(10), Datumbis VARCHAR(10), DatumUhrzeitVon DATETIME, DatumUhrzeitBis DATETIME, SRNummer BIGINT NOT NULL DEFAULT 0,
  Serviceplan VARCHAR(50), Ticketnummer BIGINT, TicketAbgeschlossenJN TINYINT(1) NOT NULL DEFAULT 0, OLID VARCHAR(255),
  TID VARCHAR(255), EntryID VARCHAR(255), `GeändertAm` DATETIME,
  -- 025_midano: appointments to export to Exchange again
  TicketPrioritaetFarbe VARCHAR(10), ExportJN INT NOT NULL DEFAULT 0
);
-- 049 altatecSET_ZE (061's holidays through altatecSET_ZeiterfassungFeiertage), 061 Terminplaner (vacation, joined to urlaub)
CREATE TABLE IF NOT EXISTS zeiterfassung (
  Nummer BIGINT PRIMARY KEY, Anwender VARCHAR(50), Kommen VARCHAR(10), Gehen VARCHAR(10), Datum DATE, AnzahlMinuten DOUBLE,
  Kategorie VARCHAR(20), Betreff VARCHAR(255), pers_nr BIGINT, Urlaubsnummer BIGINT, HalberTag INT, VorNachmittag VARCHAR(50),
  SelectKey VARCHAR(255), EditJN INT, TKBNummer BIGINT, Art INT
);
-- 061 Terminplaner: the vacation requests the vacation days of zeiterfassung point to (035 urlaub)
CREATE TABLE IF NOT EXISTS urlaub (
  Nummer BIGINT AUTO_INCREMENT PRIMARY KEY, Genemigt INT NOT NULL DEFAULT 0, Status VARCHAR(255)
);
-- 049 altatecSET_GN / altatecSET_BB: call notes and visit reports (FENVAVEL: recent entries of an address; POP3ReaderClass: demo user)
CREATE TABLE IF NOT EXISTS g_notizen (
  Nummer BIGINT PRIMARY KEY, ALTATECNummer BIGINT, ASPNummer BIGINT, ASP VARCHAR(255), Anwender VARCHAR(50), Betreff VARCHAR(255),
  Bemerkungen TEXT, ArtDesAnrufs TEXT, SicherheitsStufe INT, Uhrzeit DATETIME, Projektnummer VARCHAR(100),
  TStamp TIMESTAMP NOT NULL DEFAULT CURRENT_TIMESTAMP ON UPDATE CURRENT_TIMESTAMP
);
CREATE TABLE IF NOT EXISTS besuchsbericht (
  Nummer BIGINT PRIMARY KEY, ALTATECNummer BIGINT, ASPNummer BIGINT, ASP VARCHAR(255), Anwender VARCHAR(50), Betreff VARCHAR(255),
  Bemerkungen TEXT, Besucht_Am DATETIME, Uhrzeit DATETIME, SicherheitsStufe INT, Projektnummer VARCHAR(100),
  TStamp TIMESTAMP NOT NULL DEFAULT CURRENT_TIMESTAMP ON UPDATE CURRENT_TIMESTAMP
);
-- 049 ProjektAuswahlFenster, altatecClass.getProjektbezeichnung/getIDNummer, 052 ProjektNummerToPropjektbeschreibungConverter: projects
CREATE TABLE IF NOT EXISTS projektgruppen (
  Nummer BIGINT AUTO_INCREMENT PRIMARY KEY, Projektnummer VARCHAR(100), Projektbeschreibung VARCHAR(255), Leiter VARCHAR(50),
  ProjektKunde BIGINT, ProjektFirmenbezeichnung VARCHAR(255), AbgeschlossenJN INT
);

-- 052_altatec / 035_altatecDatenbankTabellen: company row with the licence, licence seats, settings, a table class
CREATE TABLE IF NOT EXISTS firmaemis (
  Nummer INT AUTO_INCREMENT PRIMARY KEY, Lizenz TEXT, Validate VARCHAR(255),
  -- 049 altatecClass.DatenLaden: the own firm
  FB1 VARCHAR(255), FB2 VARCHAR(255), Strasse VARCHAR(255), PLZ VARCHAR(20), Ort VARCHAR(255), Land VARCHAR(50),
  Telefon VARCHAR(50), Telefax VARCHAR(50), EMail VARCHAR(255), URL VARCHAR(255), Anpassungsnummer VARCHAR(50)
);
INSERT IGNORE INTO firmaemis (Nummer) VALUES (1);
-- 049 altatecClass.getMandantAddress, ServerClass (service reports: the first shown firm), POP3ReaderClass (demo user): the firms
CREATE TABLE IF NOT EXISTS mandanten (
  Nummer BIGINT AUTO_INCREMENT PRIMARY KEY, MandantenNummer VARCHAR(50), Mandanten VARCHAR(255), AusblendenJN INT NOT NULL DEFAULT 0,
  FB1 VARCHAR(255), FB2 VARCHAR(255), Strasse VARCHAR(255), PLZ VARCHAR(20), Ort VARCHAR(255), Land VARCHAR(50), Telefon VARCHAR(50),
  Telefax VARCHAR(50), EMail VARCHAR(255), Homepage VARCHAR(255), IBAN VARCHAR(50), BIC VARCHAR(20), Bankname VARCHAR(255),
  UStIdNo VARCHAR(50)
);
CREATE TABLE IF NOT EXISTS license (ID INT PRIMARY KEY, value TEXT);
CREATE TABLE IF NOT EXISTS session (ID INT AUTO_INCREMENT PRIMARY KEY, eID INT, value VARCHAR(255));
CREATE TABLE IF NOT EXISTS devices (ID INT AUTO_INCREMENT PRIMARY KEY, Name VARCHAR(255));
-- 052 ClusterDatabase / 002_DatenbankbergreifendeWiedervorla: the cluster's databases (master = registry key Cluster)
CREATE TABLE IF NOT EXISTS datenbanken (
  db_configid INT AUTO_INCREMENT PRIMARY KEY, db_dsnname VARCHAR(32), db_emisname VARCHAR(32), db_host VARCHAR(32),
  db_name VARCHAR(32), db_user VARCHAR(32), db_pass VARCHAR(255), db_port VARCHAR(5)
);
CREATE TABLE IF NOT EXISTS config (
  config_id INT AUTO_INCREMENT PRIMARY KEY, config_key VARCHAR(64) UNIQUE, config_value TEXT, config_default_value TEXT,
  config_type VARCHAR(32) NOT NULL DEFAULT 'general', config_comment TEXT
);
CREATE TABLE IF NOT EXISTS s_plz (
  Nummer BIGINT PRIMARY KEY, NeuePLZ VARCHAR(10), Stadt VARCHAR(255), Stadtteil VARCHAR(255), Land VARCHAR(50),
  TStamp TIMESTAMP NOT NULL DEFAULT CURRENT_TIMESTAMP ON UPDATE CURRENT_TIMESTAMP
);
-- 049 altatecClass.getLandISOCodeDB, 052 Country: countries by their ISO codes
CREATE TABLE IF NOT EXISTS laender (id BIGINT AUTO_INCREMENT PRIMARY KEY, ISO_Num VARCHAR(10), ISO_Long VARCHAR(100), ISO_2 VARCHAR(10), ISO_3 VARCHAR(10));

-- 049_brinoFen: print queue (Crystal_Report.AddToDruckspooler writes, DruckSpooler reads and deletes)
CREATE TABLE IF NOT EXISTS s_druckspooler (
  Nummer INT AUTO_INCREMENT PRIMARY KEY, RPTDatei VARCHAR(255), PDFDatei VARCHAR(255), SelectionFormula TEXT,
  ReportFormula TEXT, SortField VARCHAR(255), SubRepAllSelectionFormula TEXT,
  SubRep1Name VARCHAR(255), SubRep2Name VARCHAR(255), SubRep3Name VARCHAR(255), SubRep4Name VARCHAR(255), SubRep5Name VARCHAR(255),
  SubRep1SelectionFormula TEXT, SubRep2SelectionFormula TEXT, SubRep3SelectionFormula TEXT, SubRep4SelectionFormula TEXT,
  SubRep5SelectionFormula TEXT, OhneDB TINYINT(1) NOT NULL DEFAULT 0, QuerFormat TINYINT(1) NOT NULL DEFAULT 0,
  Direktdrucken TINYINT(1) NOT NULL DEFAULT 0
);
-- 049 Crystal_Report.getQuerformatJN, altatecClass.getDruckerAusDruckerzuordnung (print spooler of 034): a report's printer per computer
CREATE TABLE IF NOT EXISTS druckerzuordnung (
  Nummer BIGINT AUTO_INCREMENT PRIMARY KEY, ReportName VARCHAR(255), DruckerName VARCHAR(255), Computername VARCHAR(255),
  AnzahlSeiten BIGINT, Querformat TINYINT(1) NOT NULL DEFAULT 0, LST INT NOT NULL DEFAULT 0
);
-- 049_brinoFen: portal logins and their counts per company (ServerClass login statistics)
CREATE TABLE IF NOT EXISTS emisloginstatistik (
  Nummer INT AUTO_INCREMENT PRIMARY KEY, Datum DATETIME, ALTATECNummer BIGINT, Firma VARCHAR(255), Anwender VARCHAR(50)
);
CREATE TABLE IF NOT EXISTS emisloginstatistikfirmen (
  Nummer INT AUTO_INCREMENT PRIMARY KEY, Anzahl INT, ALTATECNummer BIGINT, Firma VARCHAR(255), Tage INT
);
-- 049_brinoFen: Exchange mailboxes to synchronise (altatecSET_ExchangeSync writes, altatecExchangeSyncStart reads;
-- a row runs only when FSchluessel decodes to its address)
-- 030 Dienstemanager / 049 altatecSET_DB_DruckSheduler, ServerClass: timed report jobs
CREATE TABLE IF NOT EXISTS s_drucksheduler (
  Nummer BIGINT AUTO_INCREMENT PRIMARY KEY, Bezeichnung VARCHAR(50), RPTDatei VARCHAR(255), PDFPfad VARCHAR(255),
  PDFDatei VARCHAR(255), SelectionFormula VARCHAR(255), ReportFormula VARCHAR(255), SortField VARCHAR(255),
  SubRepAllSelectionFormula VARCHAR(255), SubRep1Name VARCHAR(50), SubRep2Name VARCHAR(50), SubRep3Name VARCHAR(50),
  SubRep4Name VARCHAR(50), SubRep5Name VARCHAR(50), SubRep1SelectionFormula VARCHAR(255), SubRep2SelectionFormula VARCHAR(255),
  SubRep3SelectionFormula VARCHAR(255), SubRep4SelectionFormula VARCHAR(255), SubRep5SelectionFormula VARCHAR(255),
  OhneDB INT NOT NULL DEFAULT 0, QuerFormat INT NOT NULL DEFAULT 0, Montag INT NOT NULL DEFAULT 0, Dienstag INT NOT NULL DEFAULT 0,
  Mittwoch INT NOT NULL DEFAULT 0, Donnerstag INT NOT NULL DEFAULT 0, Freitag INT NOT NULL DEFAULT 0, Samstag INT NOT NULL DEFAULT 0,
  Sonntag INT NOT NULL DEFAULT 0, Uhrzeit TIME, EmailAdresse VARCHAR(255), EmailBetreff VARCHAR(255),
  EmailALTATECNummer VARCHAR(255), EmailBody VARCHAR(255)
);
-- 030 Dienstemanager / 049 altatecSET_DB_SicherungsSpooler, mySQL_Backup_Restore: database backup jobs
CREATE TABLE IF NOT EXISTS s_db_sicherung_spooler (
  Nummer BIGINT AUTO_INCREMENT PRIMARY KEY, Bezeichnung VARCHAR(50), DB_Name VARCHAR(50), DB_Server VARCHAR(50), DB_Port INT,
  DB_User VARCHAR(50), DB_PWD VARCHAR(255), Zieldatei VARCHAR(255), Email_fuer_Benachrichtigung VARCHAR(255),
  Anwender_fuer_WVBenachrichtigung VARCHAR(50), Nur_Fehler_melden INT NOT NULL DEFAULT 0, Montag INT NOT NULL DEFAULT 0,
  Dienstag INT NOT NULL DEFAULT 0, Mittwoch INT NOT NULL DEFAULT 0, Donnerstag INT NOT NULL DEFAULT 0, Freitag INT NOT NULL DEFAULT 0,
  Samstag INT NOT NULL DEFAULT 0, Sonntag INT NOT NULL DEFAULT 0, Uhrzeit TIME, Inaktiv INT NOT NULL DEFAULT 0,
  Computer VARCHAR(50), Email_fuer_Benachrichtigung_cc VARCHAR(255)
);
CREATE TABLE IF NOT EXISTS s_exchange_sync (
  Nummer INT AUTO_INCREMENT PRIMARY KEY, Anwender VARCHAR(50), Emailadresse VARCHAR(255), PWD VARCHAR(50), Domain VARCHAR(50),
  URL VARCHAR(255), Trace INT NOT NULL DEFAULT 0, DefaultCredentials INT NOT NULL DEFAULT 0, Termine INT NOT NULL DEFAULT 0,
  Wiedervorlagen INT NOT NULL DEFAULT 0, Adressen INT NOT NULL DEFAULT 0, ASPBild INT NOT NULL DEFAULT 0,
  EmailPosteingang INT NOT NULL DEFAULT 0, DateianhaengePosteingang INT NOT NULL DEFAULT 0, EMLFilePosteingang INT NOT NULL DEFAULT 0,
  EmailGesendeteElemente INT NOT NULL DEFAULT 0, DateianhaengeGesendeteElemente INT NOT NULL DEFAULT 0,
  EMLFileGesendeteElemente INT NOT NULL DEFAULT 0, Sort INT NOT NULL DEFAULT 0, ExchangeVersion INT NOT NULL DEFAULT 0,
  FSchluessel VARCHAR(255), EmailsLoeschen INT NOT NULL DEFAULT 0, TeamMailboxEmailAdress VARCHAR(250), TeamMailboxURL VARCHAR(250),
  TeamMailboxLifecycleState VARCHAR(50), Mailordner VARCHAR(250), TermineInOL_Loeschen INT NOT NULL DEFAULT 0,
  TermineInALTATEC_Loeschen INT NOT NULL DEFAULT 0
);

-- 049 altatecClass: settings kept in the database (getSVariable/SetSVariable), the log (WriteLineToDBLog,
-- altatecWriteLine), the mail queue and documents (Make_SMTP_Eintrag, SaveAdressDokumentInDokument), attachments
CREATE TABLE IF NOT EXISTS s_variablen (
  Nummer BIGINT AUTO_INCREMENT PRIMARY KEY, Name VARCHAR(255), Wert TEXT, WertM MEDIUMTEXT, StandardWert TEXT,
  Beschreibung TEXT, TStamp TIMESTAMP NOT NULL DEFAULT CURRENT_TIMESTAMP ON UPDATE CURRENT_TIMESTAMP,
  ComputerKonf INT NOT NULL DEFAULT 0, Computername VARCHAR(255) NOT NULL DEFAULT '', KEY (Name)
);
CREATE TABLE IF NOT EXISTS s_mail_log (
  Nummer BIGINT AUTO_INCREMENT PRIMARY KEY, Betreff VARCHAR(255), Messages TEXT, Computer VARCHAR(255), Uhrzeit DATETIME,
  `User` VARCHAR(50), App VARCHAR(255), Modul VARCHAR(255), KorrNummer BIGINT, KannDurchReOrgGeloeschtJN TINYINT NOT NULL DEFAULT 0
);
-- 069 EvmeLio (the attachments of a sent mail), 049 POP3ReaderClass (a mail's attachments when it is forwarded) (035 attachments)
CREATE TABLE IF NOT EXISTS attachments (
  Nummer BIGINT AUTO_INCREMENT PRIMARY KEY, KorrNummer BIGINT, Dateiname VARCHAR(255), Dateityp VARCHAR(20), Pfad VARCHAR(500),
  Dateigroesse BIGINT, embeddedjn INT NOT NULL DEFAULT 0, Position BIGINT,
  TStamp TIMESTAMP NOT NULL DEFAULT CURRENT_TIMESTAMP ON UPDATE CURRENT_TIMESTAMP
);
CREATE TABLE IF NOT EXISTS korrespondenz (
  Nummer BIGINT PRIMARY KEY, ALTATECNummer BIGINT, ASPNr BIGINT, ASP VARCHAR(255), KZ VARCHAR(10), `STATUS` VARCHAR(50),
  ePfad VARCHAR(255), Betreff VARCHAR(255), Bemerkungen TEXT, eText MEDIUMTEXT, eHTMLText MEDIUMTEXT, eFrom VARCHAR(255),
  eReturnPath VARCHAR(255), eTo TEXT, eCc TEXT, eBCc TEXT, AttachmentFiles TEXT, AttachDir VARCHAR(500), EMAIL_HTML_JN TINYINT NOT NULL DEFAULT 0,
  EMAIL_SHTML_JN TINYINT NOT NULL DEFAULT 0, Ue49 TINYINT NOT NULL DEFAULT 0, Profilname VARCHAR(255), Importance VARCHAR(10),
  HohePrio INT NOT NULL DEFAULT 0, Anwender VARCHAR(50), SMTP_USER VARCHAR(255), SMTP_PWD VARCHAR(255), SMTP_SERVER VARCHAR(255),
  Computer VARCHAR(255), WordPfad_TelefaxNummer VARCHAR(255), SicherheitsStufe INT, Uhrzeit DATETIME, DATUM_Erstelle DATETIME,
  DATUM_Senden DATETIME, SendeFehler INT NOT NULL DEFAULT 0,
  -- 069 EmailSenden.NET (EvmeLio.SendMail/SendICSMail, MakeBackup; internal remark)
  SMTP_EMAIL VARCHAR(255), SMTP_EMAILANTWORT VARCHAR(255), eReplyTo VARCHAR(255), Cc VARCHAR(255), DATUM_Fertig DATETIME,
  DruckArt VARCHAR(10), Projektnummer VARCHAR(50), Anwender_Telefon VARCHAR(100), Anwender_Telefax VARCHAR(100),
  InterneBemerkungen TEXT, eDate DATETIME,
  -- 049 POP3ReaderClass.EmailInKorrSpeichern (service 065): a fetched mail
  Ue50 TINYINT NOT NULL DEFAULT 0, MSGID VARCHAR(255), UnGelesenJN TINYINT NOT NULL DEFAULT 0,
  GeantwortetJN TINYINT NOT NULL DEFAULT 0, WeitergeleitetJN TINYINT NOT NULL DEFAULT 0, attachmentjn TINYINT NOT NULL DEFAULT 0,
  SpamPrio VARCHAR(10), Anwender_Zeichen VARCHAR(50),
  -- 049 getASPAnredeGruss, ServerClass: the language of the mail
  Sprache VARCHAR(50)
);
-- 071 comcenter (ComcenterSQL.SaveEmailAdr/SaveFaxAdr): a mail address or fax number filed to a customer and contact
CREATE TABLE IF NOT EXISTS emailzuordnung (
  Nummer BIGINT PRIMARY KEY, ALTATECNummer BIGINT, `E-Mail` VARCHAR(255), KZ VARCHAR(10), ASP VARCHAR(255), ASPNummer BIGINT
);
-- 049 POP3ReaderClass (service 065): mails already fetched (Eintrag = mail id | user), and the change log entry it clears
CREATE TABLE IF NOT EXISTS import (
  Nummer BIGINT PRIMARY KEY, Eintrag VARCHAR(500), Betreff VARCHAR(255), ALTATECNummer BIGINT, Anwender VARCHAR(50),
  WAS VARCHAR(10), Computer VARCHAR(255), KEY (Eintrag)
);
CREATE TABLE IF NOT EXISTS zzz_changes (
  Nummer BIGINT AUTO_INCREMENT PRIMARY KEY, TabellenID BIGINT, TabellenName VARCHAR(100), Art VARCHAR(10)
);
CREATE TABLE IF NOT EXISTS dateianhang (
  Nummer BIGINT PRIMARY KEY, DSNummer BIGINT, Datei VARCHAR(255), DateiPfad VARCHAR(500), Sicherheitsstufe INT,
  Betreff VARCHAR(255), Anwender VARCHAR(50), WAS VARCHAR(50), Datum DATETIME, Sort BIGINT,
  -- 049 altatec.service: attachments not yet filed (dokubit=0)
  Status VARCHAR(50), dokubit INT NOT NULL DEFAULT 0
);
-- 049 KlickTel (service 034): the hits of a queued KTelSuche request, per workstation (035 klickteltemp)
CREATE TABLE IF NOT EXISTS klickteltemp (
  Nummer BIGINT PRIMARY KEY, Titel VARCHAR(50), Adel VARCHAR(50), NameVorsatz VARCHAR(50), NameZusatz VARCHAR(50),
  Anrede VARCHAR(50), Vorname VARCHAR(50), Name VARCHAR(121), Ortsteil VARCHAR(50), Strasse VARCHAR(50),
  Hausnummer VARCHAR(50), PLZ VARCHAR(10), Ort VARCHAR(71), Vorwahl VARCHAR(50), TelZusatz VARCHAR(50),
  Telefon VARCHAR(50), TelLong VARCHAR(50), Branchen VARCHAR(101), Zusatz VARCHAR(121), Computername VARCHAR(50),
  TStamp TIMESTAMP NOT NULL DEFAULT CURRENT_TIMESTAMP ON UPDATE CURRENT_TIMESTAMP
);
CREATE TABLE IF NOT EXISTS s_vornamen (
  Nummer BIGINT AUTO_INCREMENT PRIMARY KEY, Vorname VARCHAR(100), W_M VARCHAR(1),
  TStamp TIMESTAMP NOT NULL DEFAULT CURRENT_TIMESTAMP ON UPDATE CURRENT_TIMESTAMP
);

-- 009_altatecEbay (through 020's DBObjects): eBay orders imported into orders and addresses
CREATE TABLE IF NOT EXISTS adressen (
  ALTATECNummer INT PRIMARY KEY, FB1 VARCHAR(255), FB2 VARCHAR(255), MatchCode VARCHAR(255), Strasse VARCHAR(255),
  PLZ VARCHAR(20), Ort VARCHAR(255), Land VARCHAR(50), Bundesland VARCHAR(100), Telefon VARCHAR(100), Telefax VARCHAR(100),
  `E-Mail` VARCHAR(255), USTID VARCHAR(50), Sonstiges1 VARCHAR(255), BasisNr VARCHAR(50), `Geändert_von` VARCHAR(50),
  `Angelegt_von` VARCHAR(50), `Geändert_am` DATETIME, `Angelegt_am` DATETIME,
  -- 041 MonthImport
  Kundennummer BIGINT, Adressgruppe VARCHAR(255),
  -- 045 Adressenselektion: the security level (SStufe) and the columns the selection lists and its temporary tables read
  `ABC` TEXT, `ABCKunde` TEXT, `ABEmailAdresse` TEXT, `ABViaEmailJN` INT, `Adressart` TEXT, `AnredeA` TEXT,
  `AuftragZusatzText` TEXT, `AuftragsMemo` TEXT, `BIC` TEXT, `BLZ` TEXT, `Bank` TEXT, `Beguenstigter1` TEXT,
  `Beguenstigter2` TEXT, `Bemerkung` TEXT, `BesuchenAlleXTage` TEXT, `Brachne` TEXT, `CCNummer` TEXT, `CCSort` TEXT,
  `CCStatus` TEXT, `CCTermin` TEXT, `CCUser` TEXT, `Chance` TEXT, `DMOffen` TEXT, `EOL` TEXT, `EigeneKundenNr` TEXT,
  `EuroOffen` TEXT, `FB3` TEXT, `FIBUKontonummer` TEXT, `Firmengroesse` TEXT, `GeplanteSteigerung` TEXT,
  `HasChanged` TEXT, `HatLieferadrJN` INT, `Home` TEXT, `IBAN` TEXT, `Internet` TEXT, `IstLieferJN` INT,
  `IstSollPrognose` TEXT, `Kontakt` TEXT, `KontoNummer` TEXT, `KopienAB` TEXT, `KopienGS` TEXT, `KopienLI` TEXT,
  `KopienRG` TEXT, `KreditCardCVC` TEXT, `KreditCardJahr` TEXT, `KreditCardMonat` TEXT, `KreditCardNr` TEXT,
  `KreditCardTyp` TEXT, `KreditEuro` TEXT, `KreditwuerdigJN` INT, `Kundenart` TEXT, `Kundenstatus` TEXT,
  `LLieferart` TEXT, `LLieferbedingungen` TEXT, `LZahlungsbedingungen` TEXT, `LetzteAktion_AM` TEXT,
  `LetzteAktion_Von` TEXT, `LetzteGN` TEXT, `LetzterBesuch` TEXT, `LetzterBesuchVon` TEXT,
  `LieferantenPortoEuro` TEXT, `LieferantenPortoFreiEuro` TEXT, `Lieferantennummer` TEXT, `Lieferantenrabatt` TEXT,
  `Lieferart` TEXT, `Lieferbedingungen` TEXT, `LogoJN` INT, `Mahndurchschnitt` TEXT, `MandantreferenzArt` TEXT,
  `MandantreferenzDatum` DATETIME, `Mandantreferenznummer` TEXT, `MindermengenzuschlagJN` INT, `MwSt` TEXT,
  `NaechsterBesuch` TEXT, `NichtKreditwürdigJN` INT, `Niederlassung` TEXT, `Oeffentlich` TEXT, `Ortszeit` TEXT,
  `Postfach` TEXT, `Postfach_PLZ` TEXT, `Postfach_verwenden` TEXT, `Preisgruppe` TEXT, `Privat` TEXT,
  `Rabatt1` DOUBLE, `Rabatt2` DOUBLE, `Rabatt3` DOUBLE, `Rabatt4` DOUBLE, `RabattGruppe` DOUBLE,
  `RngEmailAdresse` TEXT, `RngViaEmailJN` INT, `SBASPName` TEXT, `SBASPNummer` TEXT, `SBJN` INT, `SBMethode` TEXT,
  `SBVorlage` TEXT, `SBWNJN` INT, `SStufe` INT NOT NULL DEFAULT 0, `SammelRechnungJN` INT, `SammelRngTage` TEXT,
  `Serienbrief` TEXT, `SkontoProzent` TEXT, `SkontoZiel` TEXT, `Soll` TEXT, `Sonstiges2` TEXT, `Sonstiges3` TEXT,
  `SonstigesDBL01` DOUBLE, `SonstigesDBL02` DOUBLE, `SonstigesDBL03` DOUBLE, `SonstigesDBL04` DOUBLE,
  `SonstigesDate01` DATETIME, `SonstigesDate02` DATETIME, `SonstigesDate03` DATETIME, `SonstigesDate04` DATETIME,
  `SonstigesDatum01` DATETIME, `SonstigesDatum02` DATETIME, `SonstigesDatum03` DATETIME, `SonstigesDatum04` DATETIME,
  `SonstigesDatum05` DATETIME, `SonstigesDouble01` DOUBLE, `SonstigesDouble02` DOUBLE, `SonstigesJN01` INT,
  `SonstigesJN02` INT, `SonstigesJN03` INT, `SonstigesJN04` INT, `SonstigesJN05` INT, `SonstigesJN06` INT,
  `SonstigesJN07` INT, `SonstigesJN08` INT, `SonstigesJN09` INT, `SonstigesJN10` INT, `SonstigesJN11` INT,
  `SonstigesJN16` INT, `SonstigesMemo01` TEXT, `SonstigesMemo02` TEXT, `SonstigesMemo03` TEXT,
  `SonstigesMemo04` TEXT, `SonstigesMemo05` TEXT, `SonstigesMemo06` TEXT, `SonstigesMemo07` TEXT,
  `SonstigesMemo08` TEXT, `SonstigesMemo09` TEXT, `SonstigesMemo10` TEXT, `SonstigesText01` TEXT,
  `SonstigesText02` TEXT, `SonstigesText03` TEXT, `SonstigesText04` TEXT, `SonstigesText05` TEXT,
  `SonstigesText06` TEXT, `SonstigesText07` TEXT, `SonstigesText08` TEXT, `SonstigesText11` TEXT,
  `SonstigesText12` TEXT, `StammRufNummer` TEXT, `SteuerSchluessel` TEXT, `Steuernummer` TEXT, `Strasse2` TEXT,
  `TStamp` TIMESTAMP NULL, `TelefaxBuchhaltung` TEXT, `Telefon2` TEXT, `Telefon3` TEXT, `Telefon3Bem` TEXT,
  `TelefonBem` TEXT, `TempJN` INT, `TourGebiet` TEXT, `TransportversProzenz` TEXT, `UPSKdNr` TEXT,
  `UPSQVNEmail` TEXT, `USTIDBezeichnung` TEXT, `UnterAdressgruppe` TEXT, `Vertreter` TEXT, `WEBKennwort` TEXT,
  `WEBLogin` TEXT, `Waehrung` TEXT, `Wahrenumsatzgesamt` TEXT, `Wahrenumsatzlj` TEXT, `Wahrenumsatzvj` TEXT,
  `ZahlOffen` DOUBLE, `ZahlWahrenumsatzGesamt` DOUBLE, `ZahlWahrenumsatzLJ` DOUBLE, `ZahlWahrenumsatzVJ` DOUBLE,
  `ZahlWahrenumsatzVVJ` DOUBLE, `ZahlWahrenumsatzVVVJ` DOUBLE, `Zahlungsbedingungen` DOUBLE,
  `Zahlungsgewohnheiten` DOUBLE, `Zahlungsziel` DOUBLE, `Zollnummer` TEXT, `attraktivitätsfaktor` TEXT,
  `customers_email` TEXT, `customers_id` TEXT, `dblEKNebenkosten` DOUBLE, `dblEKZoll` DOUBLE,
  `dblLiefGUmsatz` DOUBLE, `dblLiefNettoTage` DOUBLE, `dblLiefSkontoProzent` DOUBLE, `dblLiefSkontoTage` DOUBLE,
  `dblMindestBestellWert` DOUBLE, `dblMindestverkaufsWert` DOUBLE,
  -- 049 AdressSuchMaske, AnsprechpartnerAuswahlFenster: the address number under its older name
  emisnummer INT AS (ALTATECNummer) VIRTUAL
);
-- 045 Adressenselektion: saved selections, customer and contact groups, the radius search; 029 altatec.geo.net: coordinates
CREATE TABLE IF NOT EXISTS sql_selects (Nummer INT PRIMARY KEY, Beschreibung VARCHAR(255), SQL_Code TEXT);
CREATE TABLE IF NOT EXISTS kdngruppenzuordnung (Nummer INT AUTO_INCREMENT PRIMARY KEY, ALTATECNummer INT, Gruppe VARCHAR(100));
CREATE TABLE IF NOT EXISTS aspgruppenzuordnung (Nummer INT AUTO_INCREMENT PRIMARY KEY, ASPNummer INT, Gruppe VARCHAR(100));
-- 049_brinoFen: per contact salutation and closing (035 anredeasp; altatecClass.getASPAnredeGruss reads Gruss)
CREATE TABLE IF NOT EXISTS anredeasp (Nummer INT AUTO_INCREMENT PRIMARY KEY, ASPNummer INT, `User` VARCHAR(50), Anrede VARCHAR(255), Gruss VARCHAR(255), TStamp DATETIME);
CREATE TABLE IF NOT EXISTS s_wgs84 (COUNTRYCODE VARCHAR(10), ZIPCODE VARCHAR(20), LATITUDE DOUBLE, LONGITUDE DOUBLE);
CREATE TABLE IF NOT EXISTS adressenzusatz (ALTATECNummer INT PRIMARY KEY, Latitude DOUBLE, Longitude DOUBLE);
-- (020's Ansprechpartner selects every column it maps)
CREATE TABLE IF NOT EXISTS ansprechpartner (
  `Zähler` INT PRIMARY KEY, `ALTATECNummer` INT, `Anrede` VARCHAR(100), `AnsprechpartnerVorname` VARCHAR(100),
  `AnsprechpartnerVorname_verwenden` SMALLINT, `AnsprechpartnerNachname` VARCHAR(100), `Funktion` VARCHAR(100),
  `Abteilung` VARCHAR(100), `Anrede_Brief` VARCHAR(100), `Telefon` VARCHAR(100), `Telefax` VARCHAR(100),
  `Mobiltelefon` VARCHAR(100), `E-Mail` VARCHAR(100), `Serienbrief` SMALLINT, `Bemerkung` TEXT,
  `Geändert_Von` VARCHAR(100), `Geändert_Am` DATETIME, `Angelegt_Von` VARCHAR(100), `Angelegt_Am` DATETIME,
  `P_Strasse` VARCHAR(100), `P_Land` VARCHAR(100), `P_PLZ` VARCHAR(100), `P_Ort` VARCHAR(100), `P_Bemerkung` TEXT,
  `P_Telefon` VARCHAR(100), `P_Telefax` VARCHAR(100), `P_E-Mail` VARCHAR(100), `P_Internet` VARCHAR(100),
  `P_Mobil` VARCHAR(100), `Bild` VARCHAR(100), `Geburtstag` DATETIME, `TelefonJN` SMALLINT, `MobilJN` SMALLINT,
  `PTelefonJN` SMALLINT, `PMobilJN` SMALLINT, `Kurzname` VARCHAR(100), `Sonstiges1` VARCHAR(100),
  `Sonstiges2` VARCHAR(100), `Sonstiges3` VARCHAR(100), `Sonstiges4` VARCHAR(100), `Sonstiges5` VARCHAR(100),
  `Sonstiges6` VARCHAR(100), `KHKNr1` VARCHAR(100), `KHKNr2` VARCHAR(100), `KHKKZ` SMALLINT,
  `SonstigesJN01` SMALLINT, `SonstigesJN02` SMALLINT, `SonstigesJN03` SMALLINT, `SonstigesJN04` SMALLINT,
  `SonstigesJN05` SMALLINT, `SonstigesJN06` SMALLINT, `SonstigesJN07` SMALLINT, `SonstigesJN08` SMALLINT,
  `SonstigesJN09` SMALLINT, `SonstigesJN10` SMALLINT, `SonstigesText01` VARCHAR(100), `SonstigesText02` VARCHAR(100),
  `SonstigesText03` VARCHAR(100), `SonstigesText04` VARCHAR(100), `SonstigesText05` VARCHAR(100),
  `SonstigesText06` VARCHAR(100), `SonstigesText07` VARCHAR(100), `SonstigesText08` VARCHAR(100),
  `SonstigesText09` VARCHAR(100), `SonstigesText10` VARCHAR(100), `SonstigesMemo01` TEXT, `SonstigesMemo02` TEXT,
  `SonstigesMemo03` TEXT, `SonstigesMemo04` TEXT, `SonstigesMemo05` TEXT, `SonstigesMemo06` TEXT,
  `SonstigesMemo07` TEXT, `SonstigesMemo08` TEXT, `SonstigesMemo09` TEXT, `SonstigesMemo10` TEXT, `Ue48` INT,
  `Ue49` SMALLINT, `Ue50` INT, `Fuzzy` VARCHAR(100), `Titel` VARCHAR(100), `OLID` VARCHAR(100),
  `Hauspostcode` VARCHAR(100), `Famiilienstand` VARCHAR(100), `Gueterstand` VARCHAR(100), `Geburtsname` VARCHAR(100),
  `Geburtsort` VARCHAR(100), `Nationalität` VARCHAR(100), `SteuerdatenFinanzamt` VARCHAR(100),
  `SteuerdatenSteuernummer` VARCHAR(100), `AusweisDukument` VARCHAR(100), `AusweisNummer` VARCHAR(100),
  `AusweisBehörde` VARCHAR(100), `AusweisAusstellungsort` VARCHAR(100), `AusweisAusstellungsdatum` VARCHAR(100),
  `AusweisGueltigBis` VARCHAR(100), `Sperre_EMail` SMALLINT, `Sperre_Telefax` SMALLINT, `Sperre_Brief` SMALLINT,
  `Sperre_Telefon` SMALLINT, `Sperre_SMS` SMALLINT, `Beruf` VARCHAR(100), `Prioritaet` VARCHAR(100),
  `AdressartASP` VARCHAR(100), `GEBMonat` INT, `SBJN` SMALLINT, `webkundejn` SMALLINT, `webshoppwd` VARCHAR(100),
  -- 016 CleverReach: receivers blocked there; 049 AdressSuchMaske, AnsprechpartnerAuswahlFenster: the address number
  CleverreachGesperrtJN SMALLINT NOT NULL DEFAULT 0, emisnummer INT AS (ALTATECNummer) VIRTUAL
);
CREATE TABLE IF NOT EXISTS auftrag0 (
  Nummer INT PRIMARY KEY, Auftragsnummer INT, ALTATECNummer INT, BestellDatumKunde DATETIME, Kostenstelle VARCHAR(50),
  Prio VARCHAR(10), Mahnstufe INT, Adresse TEXT, LiefAdresse TEXT, RechAdresse TEXT, FB1 VARCHAR(255),
  KundeMatchCode VARCHAR(255), Telefon VARCHAR(100), Telefax VARCHAR(100), SteuerSchluessel SMALLINT,
  UstIDNr_Kunde VARCHAR(50), LStatus DOUBLE, MwSt VARCHAR(20), MwSt3 DOUBLE, ASPNummer INT, Kundenbestellnummer VARCHAR(100),
  WEBBestellNr VARCHAR(100), IhrZeichen VARCHAR(100), Auftragstext1 VARCHAR(255), Erzeugnisgruppe VARCHAR(50),
  Vertreter VARCHAR(50), Bearbeiter VARCHAR(50), Mandant VARCHAR(50), Abgeschlossen SMALLINT NOT NULL DEFAULT 0, Rechnungsnummer INT, Lieferart VARCHAR(100), Bezahlt SMALLINT, Bezahlt_Am DATETIME,
  Portowert VARCHAR(50), PortowertEuro VARCHAR(50), DruckBetragPorto VARCHAR(50), BezahltBetragDM VARCHAR(50),
  BezahltBetragEuro VARCHAR(50), BezahltBetragProzent VARCHAR(50), OffenBetragDM VARCHAR(50), OffenBetragEuro VARCHAR(50),
  dblDruckOffen DOUBLE, dblDruckOffenEuro DOUBLE, Bezahlung VARCHAR(50), Zahlungsbedingungen VARCHAR(255),
  SonstigesText09 VARCHAR(255), Waehrung VARCHAR(10), Kurs DOUBLE, Sprache VARCHAR(50), Bemerkung TEXT,
  Nettowert VARCHAR(50), NettowertEuro VARCHAR(50), Bruttowert VARCHAR(50), Eurowert VARCHAR(50), MwStBetragDM VARCHAR(50),
  MwStBetragEuro VARCHAR(50), DruckBetragNetto VARCHAR(50), DruckBetragBrutto VARCHAR(50), DruckBetragMwSt VARCHAR(50),
  dblDruckNetto DOUBLE, dblDruckBrutto DOUBLE, dblDruckNettoEuro DOUBLE, dblDruckBruttoEuro DOUBLE, RabattBetrag VARCHAR(50),
  LK_RabattBetrag DOUBLE, `Geändert_Von` VARCHAR(50), `Angelegt_Von` VARCHAR(50), `Geändert_Am` DATETIME,
  `Angelegt_Am` DATETIME, `Angelegt_Am2` DATETIME, Berechnet SMALLINT, Geliefert SMALLINT, LieferDruckDatum DATETIME
);
CREATE TABLE IF NOT EXISTS auftrag0zusatz (
  Nummer INT PRIMARY KEY, Vers_Name1 VARCHAR(255), Vers_Name2 VARCHAR(255), Vers_Name3 VARCHAR(255),
  Vers_Strasse VARCHAR(255), Vers_PLZ VARCHAR(20), Vers_Ort VARCHAR(255), Vers_Land VARCHAR(50), Vers_ASP VARCHAR(255),
  SonstigesText01 VARCHAR(255), SonstigesMemo01 TEXT, SonstigesMemo02 TEXT
);
CREATE TABLE IF NOT EXISTS auftragpos0 (
  Nummer INT PRIMARY KEY, InterneAuftragsnummer INT, Positionsnummer VARCHAR(10), InterneArtikelnummer VARCHAR(50),
  ArtikelnummerKunde VARCHAR(100), ArtikelnummerDruck VARCHAR(100), Artikelbezeichnung TEXT, MengenEinheit VARCHAR(50),
  dblEK DOUBLE, dblGEK DOUBLE, dblEinzelPreisEuro DOUBLE, dblEinzelPreisDM DOUBLE, dblGesamtPreisDM DOUBLE,
  dblGesamtPreisEuro DOUBLE, dblEmpfVK DOUBLE, LK_EPreis DOUBLE, LK_GPreis DOUBLE, Mandant INT, MwSt VARCHAR(20),
  Menge VARCHAR(50), MengeLiefern VARCHAR(50), MengeSchonGeliefert VARCHAR(50), MengeNochzuliefern1 VARCHAR(50),
  MengeNochzuliefern2 VARCHAR(50), MengeLiefernText VARCHAR(50), Status INT, RestMenge DOUBLE, EinzelPreis VARCHAR(50),
  EinzelPreisEuro VARCHAR(50), DruckBetragEinzel VARCHAR(50), GesamtPreis VARCHAR(50), GesamtPreisEuro VARCHAR(50),
  DruckBetragGesamt VARCHAR(50)
);
CREATE TABLE IF NOT EXISTS ecommerce_bestellungen (ID INT AUTO_INCREMENT PRIMARY KEY, BestellNr VARCHAR(100), Plattform VARCHAR(50));
-- 009 (020's Artikel): the columns its listings, variants and order lines read, in 035's order
CREATE TABLE IF NOT EXISTS artikel (nummer INT AUTO_INCREMENT PRIMARY KEY, ArtikelnummerKunde VARCHAR(100),
  Artikelbezeichnung TEXT, Mengeneinheit VARCHAR(50), Warengruppe VARCHAR(255), ArtikelbezeichnungE TEXT,
  Artikelbeschreibung TEXT, ArtikelbeschreibungE TEXT, Variantennummer VARCHAR(50), Stammvariante TINYINT(1),
  Variantenname1 VARCHAR(255), dblEKEuro DOUBLE, dblPreisEUR DOUBLE, EANCode VARCHAR(50), Herstellernummer VARCHAR(100),
  Warengruppe2 VARCHAR(255), Hersteller VARCHAR(255), Warengruppe3 VARCHAR(255), Warengruppe4 VARCHAR(255),
  Warengruppe5 VARCHAR(255), PfadBilder VARCHAR(500), PfadBilder2 VARCHAR(500), PfadBilder3 VARCHAR(500),
  PfadBilder4 VARCHAR(500), PfadBilder5 VARCHAR(500));
-- 009 EbayManager: eBay categories (-c, 020's EcommerceWarengruppe adds ParentID, Updated), listed items (-e,
-- --getlisted, --update: 020's EcommerceArtikel reads them as EcommerceArtikel), orders reported shipped with their
-- parcel numbers (--shipped)
CREATE TABLE IF NOT EXISTS ecommerce_warengruppen (
  Nummer INT PRIMARY KEY, InterneArtikelNummer INT, AltatecWarengruppeID INT, AltatecWarengruppeName VARCHAR(255),
  ExternerProvider VARCHAR(50), ExterneID VARCHAR(50), ExternerName VARCHAR(255), TStamp TIMESTAMP NULL DEFAULT CURRENT_TIMESTAMP,
  ParentID INT, Updated SMALLINT NOT NULL DEFAULT 0
);
CREATE TABLE IF NOT EXISTS ecommerce_artikel (
  Nummer INT PRIMARY KEY, InterneArtikelNummer INT, TradoriaID VARCHAR(50), AmazonID VARCHAR(50), EbayID VARCHAR(50),
  YategoID VARCHAR(50), TStamp TIMESTAMP NULL DEFAULT CURRENT_TIMESTAMP
);
CREATE OR REPLACE VIEW EcommerceArtikel AS SELECT * FROM ecommerce_artikel;
CREATE TABLE IF NOT EXISTS ebay_angebote (
  ID BIGINT AUTO_INCREMENT PRIMARY KEY, angebotsnummer VARCHAR(50), artikelnummer BIGINT, provision DOUBLE, datum DATETIME,
  TSTAMP TIMESTAMP NULL DEFAULT CURRENT_TIMESTAMP
);
CREATE TABLE IF NOT EXISTS ecommerce_auftrag (Nummer INT PRIMARY KEY, TrackingNrExportiertJN INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS dpdpaketnummern (
  Nummer BIGINT AUTO_INCREMENT PRIMARY KEY, Auftragsnummer BIGINT, Paketnummer VARCHAR(50),
  TStamp TIMESTAMP NULL DEFAULT CURRENT_TIMESTAMP, URL VARCHAR(500), art VARCHAR(50), BestaetigungsMailJN INT, Preis VARCHAR(50),
  UPSLinkAuftragsNr1 BIGINT, UPSLinkAuftragsNr2 BIGINT, UPSLinkAuftragsNr3 BIGINT, UPSLinkAuftragsNr4 BIGINT,
  UPSLinkAuftragsNr5 BIGINT, UPSLinkAuftragsNr6 BIGINT
);
-- 049 altatecClass.ArtikelLagerOrtAdd/ArtikelLagerbestandEdit/AddToLagerbewegung (Gilde), SAP2xRM: stock per storage place, stock movements
CREATE TABLE IF NOT EXISTS artikellagerort (
  Nummer BIGINT PRIMARY KEY, Artikelnummer BIGINT, Stellplatz VARCHAR(255), Besand DOUBLE NOT NULL DEFAULT 0, Bemerkung TEXT,
  Angelegt_Von VARCHAR(50), Angelegt_Am DATETIME
);
CREATE TABLE IF NOT EXISTS lagerbewegung (
  Nummer BIGINT PRIMARY KEY, StellplatzNo BIGINT, Artikelnummer BIGINT, AuftragsNo BIGINT, BestellNo BIGINT, Bewegung DOUBLE,
  Belegart VARCHAR(50), `User` VARCHAR(50), Bemerkung TEXT, Datum DATETIME
);
-- 006 quabeTro, 058 SelectionMenu: per-user menu entries (Aktiv, favourites, widgets 'Favoriten'), order and tile size
CREATE TABLE IF NOT EXISTS s_menue (
  Nummer INT AUTO_INCREMENT PRIMARY KEY, `User` VARCHAR(50), Menue VARCHAR(100), Menuepunkt VARCHAR(255),
  Aktiv INT NOT NULL DEFAULT 0, Favorit INT NOT NULL DEFAULT 0, Hauptmenue INT NOT NULL DEFAULT 0,
  Position INT NOT NULL DEFAULT 0, Groesse INT NOT NULL DEFAULT 0, Sort INT NOT NULL DEFAULT 99
);
-- 006 quabeTro dashboard widgets, 058 SelectionMenu search, 049 getALTATECNummerFromTicket (043)
CREATE TABLE IF NOT EXISTS ticket (Nummer INT AUTO_INCREMENT PRIMARY KEY, FB VARCHAR(255), Betreff VARCHAR(255), Angelegt_Am DATETIME, `STATUS` VARCHAR(50), ALTATECNummer INT, ASPNummer INT,
  -- 069 EvmeLio (a ticket's mail sent), 061 TerminAnlegenFenster (a ticket's notes)
  UpdateJN INT NOT NULL DEFAULT 0, InterneBem TEXT, MassnahmenAufgaben TEXT);
CREATE TABLE IF NOT EXISTS angebotkopf (
  Nummer INT PRIMARY KEY, FB1 VARCHAR(255), KundeMatchCode VARCHAR(255), AuftragstextIntern VARCHAR(255),
  `User` VARCHAR(50), Vertreter VARCHAR(50), Abgeschlossen SMALLINT NOT NULL DEFAULT 0
);
CREATE TABLE IF NOT EXISTS telefoneinheiten (
  Nummer INT AUTO_INCREMENT PRIMARY KEY, `User` VARCHAR(50), Datum DATETIME, Zeit VARCHAR(10), Kundenname VARCHAR(255),
  ASP VARCHAR(255), AL VARCHAR(50), BemerkungNeu TEXT
);
CREATE TABLE IF NOT EXISTS tkb (
  Nummer INT AUTO_INCREMENT PRIMARY KEY, Bearbeiter VARCHAR(50), Betreff VARCHAR(255), FB1 VARCHAR(255),
  ErstelltVon VARCHAR(50), abgeschlossen SMALLINT NOT NULL DEFAULT 0,
  -- 061_Terminplanernet: the fixed date of a service case
  FestGeplantTerminiertDatum DATETIME
);
-- 061_Terminplanernet: user groups and each user's selection of colleagues ('Selektion <user>')
CREATE TABLE IF NOT EXISTS s_gruppen (Nummer INT AUTO_INCREMENT PRIMARY KEY, Gruppe VARCHAR(255));
CREATE TABLE IF NOT EXISTS s_usergruppen (Nummer BIGINT PRIMARY KEY, Gruppe VARCHAR(255), `User` VARCHAR(50),
  -- (035's s_usergruppen.Gets_usergruppen, 002's groups, reads by position)
  TStamp TIMESTAMP NULL DEFAULT CURRENT_TIMESTAMP);
CREATE TABLE IF NOT EXISTS terminplanergruppen (GNummer VARCHAR(10) PRIMARY KEY, Gruppenname VARCHAR(255),
  -- 061_Terminplanernet / 068_ProjektKalendersuche: the category's number (terminplaner.Kategorie) and name
  Nummer INT, Kategorie VARCHAR(255));
CREATE TABLE IF NOT EXISTS bestell (Nummer INT PRIMARY KEY, Lieferant VARCHAR(255), LieferantMatchCode VARCHAR(255));
-- 049 altatecClass.SaveDokumentInInfoDB (013_dms, 055_ScannerScanner): an entry of the information database and its files
CREATE TABLE IF NOT EXISTS infodb (
  Nummer BIGINT PRIMARY KEY, Quelle VARCHAR(255), Kurzbeschreibung VARCHAR(255), Beschreibung TEXT, Datum DATETIME,
  Kategorie VARCHAR(255), Username VARCHAR(50), Computername VARCHAR(255), TStamp TIMESTAMP NULL DEFAULT CURRENT_TIMESTAMP,
  -- 024_InfoCenterNET: the folder of the entry
  OrdnerID BIGINT NOT NULL DEFAULT 0, Sicherheitsstufe INT NOT NULL DEFAULT 0
);
CREATE TABLE IF NOT EXISTS infodbdatei (
  Nummer BIGINT PRIMARY KEY, InfoDBNummer BIGINT, Datei VARCHAR(500), IstImWAVVerzeichnis INT, IstImSCANNVerzeichnis INT,
  TStamp TIMESTAMP NULL DEFAULT CURRENT_TIMESTAMP
);
-- 043_cytevia: customer data of the TeamViewer computers, the session log; 049 getALTATECNummerFromTeamViewer: remote-support entries
CREATE TABLE IF NOT EXISTS teamviewer (
  tv_id VARCHAR(20) PRIMARY KEY, emisnummer BIGINT, aspnummer BIGINT, passwort VARCHAR(255), Firma VARCHAR(255), Ansprechpartner VARCHAR(255)
);
CREATE TABLE IF NOT EXISTS teamviewer_log (
  Nummer BIGINT AUTO_INCREMENT PRIMARY KEY, Datum_Uhrzeit_Von DATETIME, Datum_Uhrzeit_Bis DATETIME, Computer VARCHAR(255),
  Anwender VARCHAR(50), TeamViewerID VARCHAR(20), Ticketnummer VARCHAR(20), ALTATECNummer BIGINT, ASPNummer BIGINT,
  Firma VARCHAR(255), Ansprechpartner VARCHAR(255), VideoPfad VARCHAR(500), Bemerkung TEXT
);
CREATE TABLE IF NOT EXISTS fernwartung (Nummer INT AUTO_INCREMENT PRIMARY KEY, ALTATECNummer BIGINT, IPAdresse VARCHAR(100),
  -- 024_InfoCenterNET: the remote-maintenance entries of the info centre (049 Fernwartung)
  FEWAArt VARCHAR(50), Sort INT NOT NULL DEFAULT 0, TSTAMP TIMESTAMP NULL DEFAULT CURRENT_TIMESTAMP, Bemerkung TEXT,
  Bezeichnung VARCHAR(255), Kennwort VARCHAR(255), Username VARCHAR(50), ConsoleJN INT NOT NULL DEFAULT 0, OrdnerID BIGINT NOT NULL DEFAULT 0,
  Sicherheitsstufe INT NOT NULL DEFAULT 0);
-- 024_InfoCenterNET: the folder tree of the info centre per customer (049 Ordner) and the pictures of its entries (049 Grafiken)
CREATE TABLE IF NOT EXISTS ordner (
  ID BIGINT PRIMARY KEY, Name VARCHAR(255), ParentID BIGINT NOT NULL DEFAULT 0, ALTATECNummer BIGINT NOT NULL DEFAULT 0,
  GrafikenID BIGINT NOT NULL DEFAULT 0, SicherheitsStufe INT NOT NULL DEFAULT 0, KEY (ALTATECNummer), KEY (ParentID)
);
CREATE TABLE IF NOT EXISTS grafiken (ID BIGINT PRIMARY KEY, Modulnummer BIGINT, Modul VARCHAR(50), Datei MEDIUMBLOB);
-- 025_midano / 049 altatecExchangeSyncStart: changes waiting for the Exchange sync
CREATE TABLE IF NOT EXISTS s_exchange_sync_spooler (
  Nummer BIGINT AUTO_INCREMENT PRIMARY KEY, Modul VARCHAR(10), Aktion VARCHAR(10), Anwender VARCHAR(50), TerminID BIGINT, OutlookID VARCHAR(255)
);

-- 022_altatecBIManagerNET: reports (SQL with filter tags), their Excel column formats; whitelist in gruppen (Gruppe 'BIUSER')
CREATE TABLE IF NOT EXISTS auswertungen (
  Nummer BIGINT AUTO_INCREMENT PRIMARY KEY, Bezeichnung VARCHAR(255), SQLString TEXT, Modul VARCHAR(255),
  Beschreibung TEXT, Inaktiv TINYINT NOT NULL DEFAULT 0, Skalierung INT NOT NULL DEFAULT 100
);
CREATE TABLE IF NOT EXISTS auswertungen_column (
  Nummer BIGINT AUTO_INCREMENT PRIMARY KEY, auswertungen_id BIGINT, column_spaltenname VARCHAR(50), column_breite DOUBLE,
  column_title VARCHAR(255), column_format VARCHAR(100), column_schrift_color VARCHAR(20), column_schrift_size INT,
  column_background_color VARCHAR(20), column_type INT, column_ausrichtung INT, SummeJN TINYINT NOT NULL DEFAULT 0,
  `SQL` TEXT, column_sql VARCHAR(255)
);
