/*
 * AuftragPos maps one row of the table "auftragpos0", whose key column is "Nummer", onto the
 * Entity base class. The constructors pass the table name, key column and id to the base.
 * addAttributes declares every column with its MySQL type in _attributes. Before a row is
 * inserted, onBeforeInsert reads the unit price and quantity from Data and fills thirteen price
 * columns from them, as text and as doubles. NachKommastellen is the only state the class adds,
 * and it only affects the formatted text written during insert. Change it before the insert runs
 * if 2 is not wanted.
 */
using System;
using altatec.Database.Entities;
using ExtensionMethods;
using Attribute = altatec.Database.Entities.Attribute;

namespace altatec.DBObjects
{
    /// <summary>
    /// A position row of an order-like record. Its fields live in the base's Data store under the
    /// column names registered in addAttributes, not in C# properties.
    /// </summary>
    public class AuftragPos : Entity
    {
        /// <summary>
        /// Count passed to ToCurrencyFormat for the unit and total text fields in onBeforeInsert.
        /// It is read only there, so changing it after an insert does not alter text that is
        /// already stored.
        /// </summary>
        public int NachKommastellen { get; set; }

        /// <summary>
        /// Passes the table name "auftragpos0", the key column "Nummer" and the given id to Entity.
        /// NachKommastellen is set only after the base constructor has returned.
        /// </summary>
        public AuftragPos(int id)
            : base("auftragpos0", "Nummer", id)
        {
            // Default count for the currency text. Callers can override it between construction
            // and insert.
            NachKommastellen = 2;
        }

        /// <summary>
        /// Delegates with id -1, so both constructors share the same base setup and the same
        /// NachKommastellen default of 2.
        /// </summary>
        public AuftragPos()
            : this(-1)
        {

        }

        /// <summary>
        /// Registers each column under its name lowercased with ToLower, together with an Attribute
        /// built from null, the exact column name and its MySqlDbType. Because keys are lowercased,
        /// two column names that differ only in case would map to the same key. ArtikelnummerKunde
        /// and ArtikelnummerKunden differ by a letter, so they stay separate. Order of registration
        /// follows the sequence of Add calls.
        /// </summary>
        protected override void addAttributes()
        {
            // Key column named in the base constructor call; Int32, so ids fit in a 32-bit signed
            // integer.
            _attributes.Add("Nummer".ToLower(), new Attribute(null, "Nummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("InterneAuftragsnummer".ToLower(), new Attribute(null, "InterneAuftragsnummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // Positionsnummer is VarChar, so position numbers are held as text and sort as text,
            // not numerically.
            _attributes.Add("Positionsnummer".ToLower(), new Attribute(null, "Positionsnummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("InterneArtikelnummer".ToLower(), new Attribute(null, "InterneArtikelnummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("ArtikelnummerKunde".ToLower(), new Attribute(null, "ArtikelnummerKunde", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("ArtikelnummerDruck".ToLower(), new Attribute(null, "ArtikelnummerDruck", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // LongText columns such as this one hold free text without the VarChar length limit.
            _attributes.Add("Artikelbezeichnung".ToLower(), new Attribute(null, "Artikelbezeichnung", MySql.Data.MySqlClient.MySqlDbType.LongText));
            // These four price columns are VarChar. onBeforeInsert overwrites them with strings
            // from ToCurrencyFormat, not with numbers.
            _attributes.Add("EinzelPreis".ToLower(), new Attribute(null, "EinzelPreis", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("GesamtPreis".ToLower(), new Attribute(null, "GesamtPreis", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("EinzelPreisEuro".ToLower(), new Attribute(null, "EinzelPreisEuro", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("GesamtPreisEuro".ToLower(), new Attribute(null, "GesamtPreisEuro", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // The column type is VarChar, and onBeforeInsert converts Data["Menge"] to a double.
            // Before an insert the value held there may therefore be a number or numeric text.
            _attributes.Add("Menge".ToLower(), new Attribute(null, "Menge", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("MengenEinheit".ToLower(), new Attribute(null, "MengenEinheit", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Columns whose names end in JN are registered as Int16; this class itself never
            // writes them.
            _attributes.Add("AufLieferscheinNichtDruckenJN".ToLower(), new Attribute(null, "AufLieferscheinNichtDruckenJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Lagernummer".ToLower(), new Attribute(null, "Lagernummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Lager".ToLower(), new Attribute(null, "Lager", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Stellplatznummer".ToLower(), new Attribute(null, "Stellplatznummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("StammArtikel".ToLower(), new Attribute(null, "StammArtikel", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("InterneAuftragsnummerALT".ToLower(), new Attribute(null, "InterneAuftragsnummerALT", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Seriennummer".ToLower(), new Attribute(null, "Seriennummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // The delivery quantity columns are VarChar like Menge, but onBeforeInsert neither
            // reads nor writes them.
            _attributes.Add("MengeLiefern".ToLower(), new Attribute(null, "MengeLiefern", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("MengeSchonGeliefert".ToLower(), new Attribute(null, "MengeSchonGeliefert", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("MengeNochzuliefern1".ToLower(), new Attribute(null, "MengeNochzuliefern1", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("MengeNochzuliefern2".ToLower(), new Attribute(null, "MengeNochzuliefern2", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("MengeLiefernText".ToLower(), new Attribute(null, "MengeLiefernText", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Mandant".ToLower(), new Attribute(null, "Mandant", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("AuftragNrAlt".ToLower(), new Attribute(null, "AuftragNrAlt", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // DruckBetragEinzel and DruckBetragGesamt receive the same formatted text as
            // EinzelPreis and GesamtPreis during insert.
            _attributes.Add("DruckBetragEinzel".ToLower(), new Attribute(null, "DruckBetragEinzel", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("DruckBetragGesamt".ToLower(), new Attribute(null, "DruckBetragGesamt", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Double columns such as Schwund hold plain numbers, unlike the VarChar price and
            // quantity columns above.
            _attributes.Add("Schwund".ToLower(), new Attribute(null, "Schwund", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("MwSt".ToLower(), new Attribute(null, "MwSt", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("TEMPArtikelNummer".ToLower(), new Attribute(null, "TEMPArtikelNummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("TEMPMenge".ToLower(), new Attribute(null, "TEMPMenge", MySql.Data.MySqlClient.MySqlDbType.Double));
            // The four dbl price columns are written by onBeforeInsert. dblEinzelPreisEuro is also
            // its input and must hold a boxed double when the insert starts.
            _attributes.Add("dblEinzelPreisDM".ToLower(), new Attribute(null, "dblEinzelPreisDM", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblEinzelPreisEuro".ToLower(), new Attribute(null, "dblEinzelPreisEuro", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblGesamtPreisDM".ToLower(), new Attribute(null, "dblGesamtPreisDM", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblGesamtPreisEuro".ToLower(), new Attribute(null, "dblGesamtPreisEuro", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Warenzollnummer".ToLower(), new Attribute(null, "Warenzollnummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Storno".ToLower(), new Attribute(null, "Storno", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("dblStornoEinzelBetrag".ToLower(), new Attribute(null, "dblStornoEinzelBetrag", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblRabatt".ToLower(), new Attribute(null, "dblRabatt", MySql.Data.MySqlClient.MySqlDbType.Double));
            // dblEmpfVK is overwritten with the unit price on every insert, so any earlier value
            // is lost.
            _attributes.Add("dblEmpfVK".ToLower(), new Attribute(null, "dblEmpfVK", MySql.Data.MySqlClient.MySqlDbType.Double));
            // LK_EPreis and LK_GPreis mirror the numeric unit and total price set in
            // onBeforeInsert.
            _attributes.Add("LK_EPreis".ToLower(), new Attribute(null, "LK_EPreis", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("LK_GPreis".ToLower(), new Attribute(null, "LK_GPreis", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("TempMandant".ToLower(), new Attribute(null, "TempMandant", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("TempBerechnet".ToLower(), new Attribute(null, "TempBerechnet", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("TempBezahlt".ToLower(), new Attribute(null, "TempBezahlt", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("TempAbgeschlossen".ToLower(), new Attribute(null, "TempAbgeschlossen", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("TempALTATECNummer".ToLower(), new Attribute(null, "TempALTATECNummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // DateTime columns are typed as such; nothing in this class assigns them.
            _attributes.Add("TempRngDruckDatum".ToLower(), new Attribute(null, "TempRngDruckDatum", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("TempVertreter".ToLower(), new Attribute(null, "TempVertreter", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("LizDruckJN".ToLower(), new Attribute(null, "LizDruckJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("LizAbgeschlJN".ToLower(), new Attribute(null, "LizAbgeschlJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("LizBetrag".ToLower(), new Attribute(null, "LizBetrag", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("LizALTATECNr".ToLower(), new Attribute(null, "LizALTATECNr", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("ProvisionJN".ToLower(), new Attribute(null, "ProvisionJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("ProvisionGebucht".ToLower(), new Attribute(null, "ProvisionGebucht", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Gruppe".ToLower(), new Attribute(null, "Gruppe", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("TempEK".ToLower(), new Attribute(null, "TempEK", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("TempGewinn".ToLower(), new Attribute(null, "TempGewinn", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Arbeitsschritt".ToLower(), new Attribute(null, "Arbeitsschritt", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Status".ToLower(), new Attribute(null, "Status", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("BemArbeitsschritt".ToLower(), new Attribute(null, "BemArbeitsschritt", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("AnzArbeitsschritte".ToLower(), new Attribute(null, "AnzArbeitsschritte", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("MengeVPE".ToLower(), new Attribute(null, "MengeVPE", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("BestelltJN".ToLower(), new Attribute(null, "BestelltJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("BStatus".ToLower(), new Attribute(null, "BStatus", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("BFM".ToLower(), new Attribute(null, "BFM", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblEK".ToLower(), new Attribute(null, "dblEK", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblGEK".ToLower(), new Attribute(null, "dblGEK", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("BeschreibungdruckenJN".ToLower(), new Attribute(null, "BeschreibungdruckenJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Verpackung".ToLower(), new Attribute(null, "Verpackung", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("BestellPosNo".ToLower(), new Attribute(null, "BestellPosNo", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("BestellNo".ToLower(), new Attribute(null, "BestellNo", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("VorText".ToLower(), new Attribute(null, "VorText", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("NachText".ToLower(), new Attribute(null, "NachText", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Charge".ToLower(), new Attribute(null, "Charge", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("RestMenge".ToLower(), new Attribute(null, "RestMenge", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("VerpackungArt".ToLower(), new Attribute(null, "VerpackungArt", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Lieferant".ToLower(), new Attribute(null, "Lieferant", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Bestellt".ToLower(), new Attribute(null, "Bestellt", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Geliefert".ToLower(), new Attribute(null, "Geliefert", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Gepackt".ToLower(), new Attribute(null, "Gepackt", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Seitenwechsel".ToLower(), new Attribute(null, "Seitenwechsel", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("TempSN".ToLower(), new Attribute(null, "TempSN", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("TEMPPorto1234".ToLower(), new Attribute(null, "TEMPPorto1234", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("MengeVomLagerAbgebucht".ToLower(), new Attribute(null, "MengeVomLagerAbgebucht", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Bestell_Am".ToLower(), new Attribute(null, "Bestell_Am", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("Liefertermin_Am".ToLower(), new Attribute(null, "Liefertermin_Am", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("CU_EPreis".ToLower(), new Attribute(null, "CU_EPreis", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("CU_GPreis".ToLower(), new Attribute(null, "CU_GPreis", MySql.Data.MySqlClient.MySqlDbType.Double));
            // dblMenge is a Double column, but onBeforeInsert takes the quantity from Menge
            // instead, so the two can differ.
            _attributes.Add("dblMenge".ToLower(), new Attribute(null, "dblMenge", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblInhalt".ToLower(), new Attribute(null, "dblInhalt", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblMenge2".ToLower(), new Attribute(null, "dblMenge2", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Vertreter".ToLower(), new Attribute(null, "Vertreter", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("VertreterProz".ToLower(), new Attribute(null, "VertreterProz", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("AufProformaRENichtDruckenJN".ToLower(), new Attribute(null, "AufProformaRENichtDruckenJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Liefertag".ToLower(), new Attribute(null, "Liefertag", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("ArtikelnummerKunden".ToLower(), new Attribute(null, "ArtikelnummerKunden", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("TempWG".ToLower(), new Attribute(null, "TempWG", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("LieferscheinALTATECNummer".ToLower(), new Attribute(null, "LieferscheinALTATECNummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("LieferscheinTelefax".ToLower(), new Attribute(null, "LieferscheinTelefax", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("dblBreite".ToLower(), new Attribute(null, "dblBreite", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblLaenge".ToLower(), new Attribute(null, "dblLaenge", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblTiefe".ToLower(), new Attribute(null, "dblTiefe", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("EGIS_WarenkorbJN".ToLower(), new Attribute(null, "EGIS_WarenkorbJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("ZwischenSumme".ToLower(), new Attribute(null, "ZwischenSumme", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SkontoJN".ToLower(), new Attribute(null, "SkontoJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("LagerUmbuchung".ToLower(), new Attribute(null, "LagerUmbuchung", MySql.Data.MySqlClient.MySqlDbType.Double));
            // The name contains a non-ASCII letter. ToLower leaves the lowercase ä unchanged, so
            // the key is "leihgerät".
            _attributes.Add("Leihgerät".ToLower(), new Attribute(null, "Leihgerät", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Probestellung".ToLower(), new Attribute(null, "Probestellung", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("PosNummerKunde".ToLower(), new Attribute(null, "PosNummerKunde", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("PosAbladestelle".ToLower(), new Attribute(null, "PosAbladestelle", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("PosWerk".ToLower(), new Attribute(null, "PosWerk", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("LStatus".ToLower(), new Attribute(null, "LStatus", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblSonstiges01".ToLower(), new Attribute(null, "dblSonstiges01", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("LagerWert".ToLower(), new Attribute(null, "LagerWert", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("LagerWertVorDruck".ToLower(), new Attribute(null, "LagerWertVorDruck", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Niederlassung".ToLower(), new Attribute(null, "Niederlassung", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("TempJN".ToLower(), new Attribute(null, "TempJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesDBL01".ToLower(), new Attribute(null, "SonstigesDBL01", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("SonstigesDBL02".ToLower(), new Attribute(null, "SonstigesDBL02", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("SonstigesDBL03".ToLower(), new Attribute(null, "SonstigesDBL03", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("SonstigesDBL04".ToLower(), new Attribute(null, "SonstigesDBL04", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Kostenstelle".ToLower(), new Attribute(null, "Kostenstelle", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Like Leihgerät, this key keeps its ä after ToLower.
            _attributes.Add("Kostenträger".ToLower(), new Attribute(null, "Kostenträger", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("dblTempMenge".ToLower(), new Attribute(null, "dblTempMenge", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Leihe_Von".ToLower(), new Attribute(null, "Leihe_Von", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("Leihe_Bis".ToLower(), new Attribute(null, "Leihe_Bis", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("Montiert".ToLower(), new Attribute(null, "Montiert", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Komplettiert".ToLower(), new Attribute(null, "Komplettiert", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Abgenommen".ToLower(), new Attribute(null, "Abgenommen", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("ABvorhanden".ToLower(), new Attribute(null, "ABvorhanden", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("ABio".ToLower(), new Attribute(null, "ABio", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesText01".ToLower(), new Attribute(null, "SonstigesText01", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText02".ToLower(), new Attribute(null, "SonstigesText02", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText03".ToLower(), new Attribute(null, "SonstigesText03", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KapazitaetStunden".ToLower(), new Attribute(null, "KapazitaetStunden", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("KapazitaetStundenE".ToLower(), new Attribute(null, "KapazitaetStundenE", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Rabatt2".ToLower(), new Attribute(null, "Rabatt2", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Rabatt3".ToLower(), new Attribute(null, "Rabatt3", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Rabatt4".ToLower(), new Attribute(null, "Rabatt4", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Rabatt5".ToLower(), new Attribute(null, "Rabatt5", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Rabatt6".ToLower(), new Attribute(null, "Rabatt6", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("SonstigesText04".ToLower(), new Attribute(null, "SonstigesText04", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText05".ToLower(), new Attribute(null, "SonstigesText05", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText06".ToLower(), new Attribute(null, "SonstigesText06", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Last registered column. A new column needs its own Add call here with a name that is
            // unique after lowercasing.
            _attributes.Add("KdnBestellMenge".ToLower(), new Attribute(null, "KdnBestellMenge", MySql.Data.MySqlClient.MySqlDbType.Double));
        }

        /// <summary>
        /// The body is empty, so this class adds no related entities of its own.
        /// </summary>
        protected override void loadRelations()
        {
        }

        /// <summary>
        /// Derives the price fields from two inputs in Data: dblEinzelPreisEuro as the unit price
        /// and Menge as the quantity. It then writes thirteen columns, replacing whatever they held
        /// before.
        /// </summary>
        protected override void onBeforeInsert()
        {
            // This is an unboxing cast. A null value throws NullReferenceException, and a boxed
            // int, decimal or string throws InvalidCastException, so the value must be a boxed
            // double.
            double euro = (double)Data["dblEinzelPreisEuro"];
            // The quantity is converted to a double. For example, a unit price of
            // 12.5 with a quantity of 3 gives a total of 37.5. The product stays unrounded, so 0.1
            // * 3 is stored as the double nearest 0.30000000000000004.
            double gesamt = euro * Convert.ToDouble(Data["Menge"]);

            // Unit price text built with NachKommastellen and the euro sign. The same string goes
            // into three columns below.
            string pos = euro.ToCurrencyFormat(NachKommastellen, "€");

            // The text is formatted from the unrounded product, while the double columns below
            // keep the full product. Any rounding is therefore left to ToCurrencyFormat.
            string gesamtText = gesamt.ToCurrencyFormat(NachKommastellen, "€");

            // Chained assignment runs right to left, and each assignment yields the assigned
            // value, not a re-read through the Data getter. All three columns therefore receive
            // the identical string pos.
            Data["EinzelPreis"] = Data["EinzelPreisEuro"] = Data["DruckBetragEinzel"] = pos;
            // For a unit price of 12.5 and a quantity of 3, these three columns all receive the
            // text that ToCurrencyFormat makes from 37.5.
            Data["GesamtPreis"] = Data["GesamtPreisEuro"] = Data["DruckBetragGesamt"] = gesamtText;

            // The DM column receives the same euro value with no conversion factor.
            // dblEinzelPreisEuro is written back with the value it already held, now as a double.
            Data["dblEinzelPreisDM"] = Data["dblEinzelPreisEuro"] = Data["LK_EPreis"] = euro;
            // For a unit price of 12.5 and a quantity of 3, dblGesamtPreisDM, dblGesamtPreisEuro
            // and LK_GPreis all become 37.5.
            Data["dblGesamtPreisDM"] = Data["dblGesamtPreisEuro"] = Data["LK_GPreis"] = gesamt;
            // The recommended-price column is tied to the unit price. Any value set earlier is
            // overwritten, so a different value has to be assigned after this hook runs.
            Data["dblEmpfVK"] = euro;
        }
    }
}
