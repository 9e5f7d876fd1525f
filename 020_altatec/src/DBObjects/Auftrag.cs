/*
 * Maps one row of the auftrag0 table onto an Entity subclass. A long attribute list gives the base
 * class each column's name and MySQL type, and a few typed properties read values back out of
 * Data. Positions live only in an in-memory list that loadRelations resets to empty, so
 * HatPosition and getNextPosNumber reflect only what addPosition added since then. onBeforeInsert
 * stamps creator and time fields, draws an order number from a counter row in ZaehlerID when none
 * is set, and derives every net, gross and tax amount column from GesamtNetto and the MwSt text.
 * onBeforeUpdate only refreshes the change stamp, and addAuftragZusatzInfo writes and saves a
 * separate record keyed by this order's id.
 */
using System;
using System.Collections.Generic;
using altatec.Database;
using altatec.Database.Entities;

namespace altatec.DBObjects
{
    /// <summary>
    /// Order entity whose column values sit in the inherited Data store. This class adds typed
    /// getters, derives prices when the order is inserted, and keeps a transient list of positions.
    /// </summary>
    public class Auftrag : Entity
    {
        /// <summary>
        /// Holds only positions added in this session. The code here never fills it from the
        /// database, and loadRelations swaps in a new empty list, so its Count is the whole basis
        /// for the next position number.
        /// </summary>
        private List<AuftragPos> _positionen = new List<AuftragPos>();

        /// <summary>
        /// Binds the entity to table auftrag0 with Nummer as key column. The id given here is what
        /// InterneAuftragsNummer returns and what addAuftragZusatzInfo uses as the key of the extra
        /// record.
        /// </summary>
        public Auftrag(int id)
            : base("auftrag0", "Nummer", id)
        {
        }

        /// <summary>
        /// Uses -1 as the id of an order that has no row yet; any extra record created through
        /// addAuftragZusatzInfo while the id is still -1 carries that -1 as well.
        /// </summary>
        public Auftrag() : this(-1)
        {
        }

        /// <summary>
        /// Returns the key held in _id, for example -1 for an order built with the parameterless
        /// constructor. Unlike AuftragsNummer it is not the counter-based order number.
        /// </summary>
        public int InterneAuftragsNummer
        {
            get { return this._id; }
        }

        /// <summary>
        /// Returns the counter-assigned number from the Auftragsnummer column, or -1 when the value
        /// is null. The direct (int) cast needs the stored object to be a boxed Int32; a boxed
        /// long, short or decimal would throw InvalidCastException.
        /// </summary>
        public int AuftragsNummer
        {
            get
            {
                if (Data["AuftragsNummer"] == null)
                    return -1;
                else 
                    return (int)Data["AuftragsNummer"];
            }
        }

        /// <summary>
        /// Net total that feeds every amount column computed in onBeforeInsert. It has no
        /// registered column, so it is not loaded from the row. It stays 0.0 unless the caller sets
        /// it before insert, and at 0.0 every derived amount comes out as zero.
        /// </summary>
        public double GesamtNetto { get; set; }

        /// <summary>
        /// Reads the VAT rate from the MwSt column, which is registered as VarChar, so the text
        /// goes through double.Parse under the current culture and its decimal separator has to
        /// match that culture. A null value gives 0.0 instead of an exception.
        /// </summary>
        public double MwSt
        {
            get 
            {
                if (Data["MwSt"] == null)
                    return 0.0;
                else
                    return double.Parse(Data["MwSt"].ToString()); 
            }
        }

        /// <summary>
        /// True once at least one position has been added with addPosition since the last
        /// loadRelations. Positions stored in an earlier session are not counted, because the list
        /// is never filled from the database.
        /// </summary>
        public bool HatPosition
        {
            get { return _positionen.Count > 0; }
        }

        /// <summary>
        /// Registers every column of auftrag0 with its MySQL type. Each key is the column name
        /// after ToLower, so spellings such as Auftragsnummer and AuftragsNummer lower to the same
        /// key, while the Attribute itself keeps the spelling given as its second argument.
        /// </summary>
        protected override void addAttributes()
        {
            // Key column, the same name that the constructor passes to the base class.
            _attributes.Add("Nummer".ToLower(), new altatec.Database.Entities.Attribute(null, "Nummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // Counter-based order number: the AuftragsNummer property reads it, and onBeforeInsert
            // fills it when it is still null.
            _attributes.Add("Auftragsnummer".ToLower(), new altatec.Database.Entities.Attribute(null, "Auftragsnummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // BestellDatumKunde is a DateTime column; nothing in this class sets it.
            _attributes.Add("BestellDatumKunde".ToLower(), new altatec.Database.Entities.Attribute(null, "BestellDatumKunde", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("Rechnungsnummer".ToLower(), new altatec.Database.Entities.Attribute(null, "Rechnungsnummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Mahnstufe".ToLower(), new altatec.Database.Entities.Attribute(null, "Mahnstufe", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Auftragstext1".ToLower(), new altatec.Database.Entities.Attribute(null, "Auftragstext1", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("ALTATECNummer".ToLower(), new altatec.Database.Entities.Attribute(null, "ALTATECNummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // FB1 is also the key read from the Adresse object in addAuftragZusatzInfo, but there
            // the value comes from the address, not from this order's own FB1.
            _attributes.Add("FB1".ToLower(), new altatec.Database.Entities.Attribute(null, "FB1", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("ASP".ToLower(), new altatec.Database.Entities.Attribute(null, "ASP", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Adresse and Anrede are LongText, as are the LiefAdresse/LiefAnrede and
            // RechAdresse/RechAnrede pairs further down.
            _attributes.Add("Adresse".ToLower(), new altatec.Database.Entities.Attribute(null, "Adresse", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Anrede".ToLower(), new altatec.Database.Entities.Attribute(null, "Anrede", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Telefon".ToLower(), new altatec.Database.Entities.Attribute(null, "Telefon", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Telefax".ToLower(), new altatec.Database.Entities.Attribute(null, "Telefax", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("TelefaxAnwahlString".ToLower(), new altatec.Database.Entities.Attribute(null, "TelefaxAnwahlString", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("OrtUndDatum".ToLower(), new altatec.Database.Entities.Attribute(null, "OrtUndDatum", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("DruckAnwender".ToLower(), new altatec.Database.Entities.Attribute(null, "DruckAnwender", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Zahlungsbedingungen".ToLower(), new altatec.Database.Entities.Attribute(null, "Zahlungsbedingungen", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Rabatt1 is registered as Double, while Rabatt2 to Rabatt4 are Int32; no code in this
            // class reads or writes any of the four.
            _attributes.Add("Rabatt1".ToLower(), new altatec.Database.Entities.Attribute(null, "Rabatt1", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Rabatt2".ToLower(), new altatec.Database.Entities.Attribute(null, "Rabatt2", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Rabatt3".ToLower(), new altatec.Database.Entities.Attribute(null, "Rabatt3", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Rabatt4".ToLower(), new altatec.Database.Entities.Attribute(null, "Rabatt4", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Kundenbestellnummer".ToLower(), new altatec.Database.Entities.Attribute(null, "Kundenbestellnummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Lieferbedingungen".ToLower(), new altatec.Database.Entities.Attribute(null, "Lieferbedingungen", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Lieferart".ToLower(), new altatec.Database.Entities.Attribute(null, "Lieferart", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Lieferwoche".ToLower(), new altatec.Database.Entities.Attribute(null, "Lieferwoche", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Lieferwoche is VarChar, while Liefertag is a DateTime.
            _attributes.Add("Liefertag".ToLower(), new altatec.Database.Entities.Attribute(null, "Liefertag", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            // Nettowert through Eurowert are VarChar, so these amounts are stored as text.
            // onBeforeInsert writes FormatPrice output under the keys NettoWert, NettoWertEuro,
            // BruttoWert and EuroWert, whose lowercase forms match these entries. Portowert and
            // PortowertEuro are left untouched.
            _attributes.Add("Nettowert".ToLower(), new altatec.Database.Entities.Attribute(null, "Nettowert", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("NettowertEuro".ToLower(), new altatec.Database.Entities.Attribute(null, "NettowertEuro", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Portowert".ToLower(), new altatec.Database.Entities.Attribute(null, "Portowert", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("PortowertEuro".ToLower(), new altatec.Database.Entities.Attribute(null, "PortowertEuro", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Bruttowert".ToLower(), new altatec.Database.Entities.Attribute(null, "Bruttowert", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Eurowert".ToLower(), new altatec.Database.Entities.Attribute(null, "Eurowert", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Holds the rate used by the MwSt property and by the gross formula in onBeforeInsert.
            // Because it is text and not a number, each read of it here goes through double.Parse.
            _attributes.Add("MwSt".ToLower(), new altatec.Database.Entities.Attribute(null, "MwSt", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // MwStBetragDM and MwStBetragEuro receive the same formatted tax amount at insert.
            // They are written under the spelling MwSTBetragDM and MwSTBetragEuro, which lower to
            // these same keys.
            _attributes.Add("MwStBetragDM".ToLower(), new altatec.Database.Entities.Attribute(null, "MwStBetragDM", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("MwStBetragEuro".ToLower(), new altatec.Database.Entities.Attribute(null, "MwStBetragEuro", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Bearbeiter".ToLower(), new altatec.Database.Entities.Attribute(null, "Bearbeiter", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // These print-date columns are DateTime values that this class never writes.
            _attributes.Add("RngDruckDatum".ToLower(), new altatec.Database.Entities.Attribute(null, "RngDruckDatum", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("AuftragsbDruckDatum".ToLower(), new altatec.Database.Entities.Attribute(null, "AuftragsbDruckDatum", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("LieferDruckDatum".ToLower(), new altatec.Database.Entities.Attribute(null, "LieferDruckDatum", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("Mahnung1DruckDatum".ToLower(), new altatec.Database.Entities.Attribute(null, "Mahnung1DruckDatum", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("Mahnung2DruckDatum".ToLower(), new altatec.Database.Entities.Attribute(null, "Mahnung2DruckDatum", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("Mahnung3DruckDatum".ToLower(), new altatec.Database.Entities.Attribute(null, "Mahnung3DruckDatum", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("Mahnung4DruckDatum".ToLower(), new altatec.Database.Entities.Attribute(null, "Mahnung4DruckDatum", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("GutschriftDruckDatum".ToLower(), new altatec.Database.Entities.Attribute(null, "GutschriftDruckDatum", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            // Abgeschlossen, Geliefert, Berechnet and Bezahlt are Int16 columns that this class
            // neither reads nor writes.
            _attributes.Add("Abgeschlossen".ToLower(), new altatec.Database.Entities.Attribute(null, "Abgeschlossen", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Geliefert".ToLower(), new altatec.Database.Entities.Attribute(null, "Geliefert", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Berechnet".ToLower(), new altatec.Database.Entities.Attribute(null, "Berechnet", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Bezahlt".ToLower(), new altatec.Database.Entities.Attribute(null, "Bezahlt", MySql.Data.MySqlClient.MySqlDbType.Int16));
            // The four audit columns Geändert_Von, Geändert_Am, Angelegt_Von and Angelegt_Am are
            // filled by the insert and update hooks below. The hooks spell them Geändert_von or
            // Angelegt_am, and ToLower maps both spellings to one key.
            _attributes.Add("Geändert_Von".ToLower(), new altatec.Database.Entities.Attribute(null, "Geändert_Von", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Geändert_Am".ToLower(), new altatec.Database.Entities.Attribute(null, "Geändert_Am", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("Angelegt_Von".ToLower(), new altatec.Database.Entities.Attribute(null, "Angelegt_Von", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Angelegt_Am".ToLower(), new altatec.Database.Entities.Attribute(null, "Angelegt_Am", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            // At insert, Angelegt_Am2 gets the very same DateTime.Now value as Angelegt_Am, and
            // the update hook leaves it alone.
            _attributes.Add("Angelegt_Am2".ToLower(), new altatec.Database.Entities.Attribute(null, "Angelegt_Am2", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            // The LongText columns from Angebot1 down to Mahnung4_2 come in numbered pairs, and
            // this class sets none of them.
            _attributes.Add("Angebot1".ToLower(), new altatec.Database.Entities.Attribute(null, "Angebot1", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Angebot2".ToLower(), new altatec.Database.Entities.Attribute(null, "Angebot2", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Auftrag1".ToLower(), new altatec.Database.Entities.Attribute(null, "Auftrag1", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Auftrag2".ToLower(), new altatec.Database.Entities.Attribute(null, "Auftrag2", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Lieferschein1".ToLower(), new altatec.Database.Entities.Attribute(null, "Lieferschein1", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Lieferschein2".ToLower(), new altatec.Database.Entities.Attribute(null, "Lieferschein2", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Rechnung1".ToLower(), new altatec.Database.Entities.Attribute(null, "Rechnung1", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Rechnung2".ToLower(), new altatec.Database.Entities.Attribute(null, "Rechnung2", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Gutschrift1".ToLower(), new altatec.Database.Entities.Attribute(null, "Gutschrift1", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Gutschrift2".ToLower(), new altatec.Database.Entities.Attribute(null, "Gutschrift2", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Mahnung1_1".ToLower(), new altatec.Database.Entities.Attribute(null, "Mahnung1_1", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Mahnung1_2".ToLower(), new altatec.Database.Entities.Attribute(null, "Mahnung1_2", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Mahnung2_1".ToLower(), new altatec.Database.Entities.Attribute(null, "Mahnung2_1", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Mahnung2_2".ToLower(), new altatec.Database.Entities.Attribute(null, "Mahnung2_2", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Mahnung3_1".ToLower(), new altatec.Database.Entities.Attribute(null, "Mahnung3_1", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Mahnung3_2".ToLower(), new altatec.Database.Entities.Attribute(null, "Mahnung3_2", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Mahnung4_1".ToLower(), new altatec.Database.Entities.Attribute(null, "Mahnung4_1", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Mahnung4_2".ToLower(), new altatec.Database.Entities.Attribute(null, "Mahnung4_2", MySql.Data.MySqlClient.MySqlDbType.LongText));
            // Bezahlt_Am is a DateTime, but the paid amounts next to it are VarChar text, like the
            // other DM/Euro amount pairs.
            _attributes.Add("Bezahlt_Am".ToLower(), new altatec.Database.Entities.Attribute(null, "Bezahlt_Am", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("BezahltBetragDM".ToLower(), new altatec.Database.Entities.Attribute(null, "BezahltBetragDM", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("BezahltBetragEuro".ToLower(), new altatec.Database.Entities.Attribute(null, "BezahltBetragEuro", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("BezahltBetragProzent".ToLower(), new altatec.Database.Entities.Attribute(null, "BezahltBetragProzent", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Waehrung".ToLower(), new altatec.Database.Entities.Attribute(null, "Waehrung", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Kostenstelle".ToLower(), new altatec.Database.Entities.Attribute(null, "Kostenstelle", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KundeMatchCode".ToLower(), new altatec.Database.Entities.Attribute(null, "KundeMatchCode", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("LiefAdresse".ToLower(), new altatec.Database.Entities.Attribute(null, "LiefAdresse", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("LiefAnrede".ToLower(), new altatec.Database.Entities.Attribute(null, "LiefAnrede", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Vertreter".ToLower(), new altatec.Database.Entities.Attribute(null, "Vertreter", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Packliste and Gefertigt are Int16 columns that this class does not use.
            _attributes.Add("Packliste".ToLower(), new altatec.Database.Entities.Attribute(null, "Packliste", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Gefertigt".ToLower(), new altatec.Database.Entities.Attribute(null, "Gefertigt", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("RechAdresse".ToLower(), new altatec.Database.Entities.Attribute(null, "RechAdresse", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("RechAnrede".ToLower(), new altatec.Database.Entities.Attribute(null, "RechAnrede", MySql.Data.MySqlClient.MySqlDbType.LongText));
            // AnzahlPackStuecke, AnzahlPaletten and GewichtDerSendung are VarChar, so they hold
            // text rather than numbers.
            _attributes.Add("AnzahlPackStuecke".ToLower(), new altatec.Database.Entities.Attribute(null, "AnzahlPackStuecke", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("AnzahlPaletten".ToLower(), new altatec.Database.Entities.Attribute(null, "AnzahlPaletten", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("GewichtDerSendung".ToLower(), new altatec.Database.Entities.Attribute(null, "GewichtDerSendung", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Mandant is registered, but onBeforeInsert always draws the order number from counter
            // 0, the column AuftragsZaehler0, and never reads this value.
            _attributes.Add("Mandant".ToLower(), new altatec.Database.Entities.Attribute(null, "Mandant", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // AuftragNrAlt here and AuftragsNummerAlt further down are two separate columns with
            // distinct lowercase keys.
            _attributes.Add("AuftragNrAlt".ToLower(), new altatec.Database.Entities.Attribute(null, "AuftragNrAlt", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // At insert, DruckBetragNetto, DruckBetragBrutto and DruckBetragMwSt are copied from
            // NettoWert, BruttoWert and MwSTBetragEuro. DruckBetragPorto is left as it is.
            _attributes.Add("DruckBetragNetto".ToLower(), new altatec.Database.Entities.Attribute(null, "DruckBetragNetto", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("DruckBetragBrutto".ToLower(), new altatec.Database.Entities.Attribute(null, "DruckBetragBrutto", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("DruckBetragMwSt".ToLower(), new altatec.Database.Entities.Attribute(null, "DruckBetragMwSt", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("DruckBetragPorto".ToLower(), new altatec.Database.Entities.Attribute(null, "DruckBetragPorto", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Kundenart is an Int16 column that this class does not use.
            _attributes.Add("Kundenart".ToLower(), new altatec.Database.Entities.Attribute(null, "Kundenart", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Bezahlung".ToLower(), new altatec.Database.Entities.Attribute(null, "Bezahlung", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("OffenBetragDM".ToLower(), new altatec.Database.Entities.Attribute(null, "OffenBetragDM", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("OffenBetragEuro".ToLower(), new altatec.Database.Entities.Attribute(null, "OffenBetragEuro", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Trackingnummer".ToLower(), new altatec.Database.Entities.Attribute(null, "Trackingnummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Ueberfaellig is an Int32 column that nothing here writes.
            _attributes.Add("Ueberfaellig".ToLower(), new altatec.Database.Entities.Attribute(null, "Ueberfaellig", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // These are the Double counterparts of the text amounts. onBeforeInsert writes the raw
            // GesamtNetto into dblDruckNetto and dblDruckNettoEuro, and the computed gross into
            // dblDruckBrutto and dblDruckBruttoEuro, with no rounding. Both Offen columns are left
            // untouched.
            _attributes.Add("dblDruckBrutto".ToLower(), new altatec.Database.Entities.Attribute(null, "dblDruckBrutto", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblDruckNetto".ToLower(), new altatec.Database.Entities.Attribute(null, "dblDruckNetto", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblDruckOffen".ToLower(), new altatec.Database.Entities.Attribute(null, "dblDruckOffen", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblDruckBruttoEuro".ToLower(), new altatec.Database.Entities.Attribute(null, "dblDruckBruttoEuro", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblDruckNettoEuro".ToLower(), new altatec.Database.Entities.Attribute(null, "dblDruckNettoEuro", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblDruckOffenEuro".ToLower(), new altatec.Database.Entities.Attribute(null, "dblDruckOffenEuro", MySql.Data.MySqlClient.MySqlDbType.Double));
            // Bemerkung is LongText and is not written by this class.
            _attributes.Add("Bemerkung".ToLower(), new altatec.Database.Entities.Attribute(null, "Bemerkung", MySql.Data.MySqlClient.MySqlDbType.LongText));
            // Lieferscheinnummer is a signed 16-bit column, so it cannot hold values above 32767.
            _attributes.Add("Lieferscheinnummer".ToLower(), new altatec.Database.Entities.Attribute(null, "Lieferscheinnummer", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("A1DruckDatum".ToLower(), new altatec.Database.Entities.Attribute(null, "A1DruckDatum", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("A2DruckDatum".ToLower(), new altatec.Database.Entities.Attribute(null, "A2DruckDatum", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("SRDruckDatum".ToLower(), new altatec.Database.Entities.Attribute(null, "SRDruckDatum", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("PDruckDatum".ToLower(), new altatec.Database.Entities.Attribute(null, "PDruckDatum", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("PRechnung1".ToLower(), new altatec.Database.Entities.Attribute(null, "PRechnung1", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("PRechnung2".ToLower(), new altatec.Database.Entities.Attribute(null, "PRechnung2", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("A1Rechnung1".ToLower(), new altatec.Database.Entities.Attribute(null, "A1Rechnung1", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("A1Rechnung2".ToLower(), new altatec.Database.Entities.Attribute(null, "A1Rechnung2", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("A2Rechnung1".ToLower(), new altatec.Database.Entities.Attribute(null, "A2Rechnung1", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("A2Rechnung2".ToLower(), new altatec.Database.Entities.Attribute(null, "A2Rechnung2", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SRRechnung1".ToLower(), new altatec.Database.Entities.Attribute(null, "SRRechnung1", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SRRechnung2".ToLower(), new altatec.Database.Entities.Attribute(null, "SRRechnung2", MySql.Data.MySqlClient.MySqlDbType.LongText));
            // The A1, A2 and SR groups each carry number, amount, paid and tax columns as VarChar
            // text; the class writes none of them.
            _attributes.Add("A1RechnungsNummer".ToLower(), new altatec.Database.Entities.Attribute(null, "A1RechnungsNummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("A2RechnungsNummer".ToLower(), new altatec.Database.Entities.Attribute(null, "A2RechnungsNummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SRRechnungsNummer".ToLower(), new altatec.Database.Entities.Attribute(null, "SRRechnungsNummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("A1RechnungBetrag".ToLower(), new altatec.Database.Entities.Attribute(null, "A1RechnungBetrag", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("A2RechnungBetrag".ToLower(), new altatec.Database.Entities.Attribute(null, "A2RechnungBetrag", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SRRechnungBetrag".ToLower(), new altatec.Database.Entities.Attribute(null, "SRRechnungBetrag", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("A1RechnungBezahlt".ToLower(), new altatec.Database.Entities.Attribute(null, "A1RechnungBezahlt", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("A2RechnungBezahlt".ToLower(), new altatec.Database.Entities.Attribute(null, "A2RechnungBezahlt", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SRRechnungBezahlt".ToLower(), new altatec.Database.Entities.Attribute(null, "SRRechnungBezahlt", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("A1RechnungBetragMwSt".ToLower(), new altatec.Database.Entities.Attribute(null, "A1RechnungBetragMwSt", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("A2RechnungBetragMwSt".ToLower(), new altatec.Database.Entities.Attribute(null, "A2RechnungBetragMwSt", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SRRechnungBetragMwSt".ToLower(), new altatec.Database.Entities.Attribute(null, "SRRechnungBetragMwSt", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Mahngebühren".ToLower(), new altatec.Database.Entities.Attribute(null, "Mahngebühren", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("MahngebührenPlusOffen".ToLower(), new altatec.Database.Entities.Attribute(null, "MahngebührenPlusOffen", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("ZahlscheinWaehrung".ToLower(), new altatec.Database.Entities.Attribute(null, "ZahlscheinWaehrung", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("ZahlscheinBetrag".ToLower(), new altatec.Database.Entities.Attribute(null, "ZahlscheinBetrag", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Skonto1".ToLower(), new altatec.Database.Entities.Attribute(null, "Skonto1", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Skonto2".ToLower(), new altatec.Database.Entities.Attribute(null, "Skonto2", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("DruckSelektion".ToLower(), new altatec.Database.Entities.Attribute(null, "DruckSelektion", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("DruckMahnung".ToLower(), new altatec.Database.Entities.Attribute(null, "DruckMahnung", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Sammelrechnung".ToLower(), new altatec.Database.Entities.Attribute(null, "Sammelrechnung", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("ProvisionJN".ToLower(), new altatec.Database.Entities.Attribute(null, "ProvisionJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("ProvisionFuer".ToLower(), new altatec.Database.Entities.Attribute(null, "ProvisionFuer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // ProvisionProzent is Double. The numbered ProvisionProzent1 to 5 and ProvisionFuer1
            // to 5 further down are separate columns with their own keys.
            _attributes.Add("ProvisionProzent".ToLower(), new altatec.Database.Entities.Attribute(null, "ProvisionProzent", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("FIBU".ToLower(), new altatec.Database.Entities.Attribute(null, "FIBU", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("AuftragZusatzText".ToLower(), new altatec.Database.Entities.Attribute(null, "AuftragZusatzText", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SammelrechnungJN".ToLower(), new altatec.Database.Entities.Attribute(null, "SammelrechnungJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("ALTATECNummerLieferanschrift".ToLower(), new altatec.Database.Entities.Attribute(null, "ALTATECNummerLieferanschrift", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("SteuerSchluessel".ToLower(), new altatec.Database.Entities.Attribute(null, "SteuerSchluessel", MySql.Data.MySqlClient.MySqlDbType.Int16));
            // Skonto1Betrag and Skonto2Betrag are Double, while Skonto1 and Skonto2 above are
            // LongText and Tage1 and Tage2 below are VarChar.
            _attributes.Add("Skonto1Betrag".ToLower(), new altatec.Database.Entities.Attribute(null, "Skonto1Betrag", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Skonto2Betrag".ToLower(), new altatec.Database.Entities.Attribute(null, "Skonto2Betrag", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Tage1".ToLower(), new altatec.Database.Entities.Attribute(null, "Tage1", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Tage2".ToLower(), new altatec.Database.Entities.Attribute(null, "Tage2", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Skonto1AnzeigenJN".ToLower(), new altatec.Database.Entities.Attribute(null, "Skonto1AnzeigenJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Skonto2AnzeigenJN".ToLower(), new altatec.Database.Entities.Attribute(null, "Skonto2AnzeigenJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("UstIDNr_Kunde".ToLower(), new altatec.Database.Entities.Attribute(null, "UstIDNr_Kunde", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Kurs and the LK_ columns are Double, unlike the VarChar amount columns above. Of
            // these, only LK_RabattBetrag is written in this class.
            _attributes.Add("Kurs".ToLower(), new altatec.Database.Entities.Attribute(null, "Kurs", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("LK_Netto".ToLower(), new altatec.Database.Entities.Attribute(null, "LK_Netto", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("LK_Brutto".ToLower(), new altatec.Database.Entities.Attribute(null, "LK_Brutto", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("LK_Porto".ToLower(), new altatec.Database.Entities.Attribute(null, "LK_Porto", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("LK_MwSt".ToLower(), new altatec.Database.Entities.Attribute(null, "LK_MwSt", MySql.Data.MySqlClient.MySqlDbType.Double));
            // Ten Int16, ten VarChar and ten LongText columns numbered 01 to 10 follow, and the
            // two-digit suffix is part of each column name.
            _attributes.Add("SonstigesJN01".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesJN01", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesJN02".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesJN02", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesJN03".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesJN03", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesJN04".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesJN04", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesJN05".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesJN05", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesJN06".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesJN06", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesJN07".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesJN07", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesJN08".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesJN08", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesJN09".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesJN09", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesJN10".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesJN10", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesText01".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesText01", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText02".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesText02", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText03".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesText03", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText04".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesText04", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText05".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesText05", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText06".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesText06", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText07".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesText07", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText08".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesText08", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText09".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesText09", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText10".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesText10", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesMemo01".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesMemo01", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo02".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesMemo02", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo03".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesMemo03", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo04".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesMemo04", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo05".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesMemo05", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo06".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesMemo06", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo07".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesMemo07", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo08".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesMemo08", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo09".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesMemo09", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo10".ToLower(), new altatec.Database.Entities.Attribute(null, "SonstigesMemo10", MySql.Data.MySqlClient.MySqlDbType.LongText));
            // Projektnummer is text, not a number, and is not set here.
            _attributes.Add("Projektnummer".ToLower(), new altatec.Database.Entities.Attribute(null, "Projektnummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("BackeinzugJobNr".ToLower(), new altatec.Database.Entities.Attribute(null, "BackeinzugJobNr", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Sprache".ToLower(), new altatec.Database.Entities.Attribute(null, "Sprache", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("DruckLogo".ToLower(), new altatec.Database.Entities.Attribute(null, "DruckLogo", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // BankeinzugBetrag is Double and BankeinzugDatum a DateTime; neither is written by
            // this class.
            _attributes.Add("BankeinzugBetrag".ToLower(), new altatec.Database.Entities.Attribute(null, "BankeinzugBetrag", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("BankeinzugDatum".ToLower(), new altatec.Database.Entities.Attribute(null, "BankeinzugDatum", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("BankeinzugText1".ToLower(), new altatec.Database.Entities.Attribute(null, "BankeinzugText1", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("BankeinzugText2".ToLower(), new altatec.Database.Entities.Attribute(null, "BankeinzugText2", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Status is Int32, whereas BStatus and LStatus further down are registered as Double.
            _attributes.Add("Status".ToLower(), new altatec.Database.Entities.Attribute(null, "Status", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("WasDrucken".ToLower(), new altatec.Database.Entities.Attribute(null, "WasDrucken", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("DruckenMandant".ToLower(), new altatec.Database.Entities.Attribute(null, "DruckenMandant", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("ProvisionProzent1".ToLower(), new altatec.Database.Entities.Attribute(null, "ProvisionProzent1", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("ProvisionFuer1".ToLower(), new altatec.Database.Entities.Attribute(null, "ProvisionFuer1", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("ProvisionProzent2".ToLower(), new altatec.Database.Entities.Attribute(null, "ProvisionProzent2", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("ProvisionFuer2".ToLower(), new altatec.Database.Entities.Attribute(null, "ProvisionFuer2", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("ProvisionProzent3".ToLower(), new altatec.Database.Entities.Attribute(null, "ProvisionProzent3", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("ProvisionFuer3".ToLower(), new altatec.Database.Entities.Attribute(null, "ProvisionFuer3", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("ProvisionProzent4".ToLower(), new altatec.Database.Entities.Attribute(null, "ProvisionProzent4", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("ProvisionFuer4".ToLower(), new altatec.Database.Entities.Attribute(null, "ProvisionFuer4", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("ProvisionProzent5".ToLower(), new altatec.Database.Entities.Attribute(null, "ProvisionProzent5", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("ProvisionFuer5".ToLower(), new altatec.Database.Entities.Attribute(null, "ProvisionFuer5", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // RabattBetrag is text and LK_RabattBetrag is its Double twin. At insert both receive
            // the full net total, the first formatted and the second raw.
            _attributes.Add("RabattBetrag".ToLower(), new altatec.Database.Entities.Attribute(null, "RabattBetrag", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("LK_RabattBetrag".ToLower(), new altatec.Database.Entities.Attribute(null, "LK_RabattBetrag", MySql.Data.MySqlClient.MySqlDbType.Double));
            // MwSt1 to MwSt3 are Double columns, separate from the text column MwSt. The MwSt
            // property and the gross formula read only the text column.
            _attributes.Add("MwSt1".ToLower(), new altatec.Database.Entities.Attribute(null, "MwSt1", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("MwSt2".ToLower(), new altatec.Database.Entities.Attribute(null, "MwSt2", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("AuftragsNummerAlt".ToLower(), new altatec.Database.Entities.Attribute(null, "AuftragsNummerAlt", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // strAuftragsNummer and sAuftragsnummer further down are separate VarChar columns;
            // onBeforeInsert fills only the Int32 Auftragsnummer.
            _attributes.Add("strAuftragsNummer".ToLower(), new altatec.Database.Entities.Attribute(null, "strAuftragsNummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("LiefRechAbw".ToLower(), new altatec.Database.Entities.Attribute(null, "LiefRechAbw", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("WEBBestellNr".ToLower(), new altatec.Database.Entities.Attribute(null, "WEBBestellNr", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("BestellNo".ToLower(), new altatec.Database.Entities.Attribute(null, "BestellNo", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("AngebotNo".ToLower(), new altatec.Database.Entities.Attribute(null, "AngebotNo", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("IRT".ToLower(), new altatec.Database.Entities.Attribute(null, "IRT", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("BStatus".ToLower(), new altatec.Database.Entities.Attribute(null, "BStatus", MySql.Data.MySqlClient.MySqlDbType.Double));
            // dblEK and dblMarsche are Double columns that this class does not compute.
            _attributes.Add("dblEK".ToLower(), new altatec.Database.Entities.Attribute(null, "dblEK", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblMarsche".ToLower(), new altatec.Database.Entities.Attribute(null, "dblMarsche", MySql.Data.MySqlClient.MySqlDbType.Double));
            // PortowertEuro2 to 4 are VarChar text, while LK_Porto1 to 4 further down are Double;
            // neither group is written here.
            _attributes.Add("PortowertEuro2".ToLower(), new altatec.Database.Entities.Attribute(null, "PortowertEuro2", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("PortowertEuro3".ToLower(), new altatec.Database.Entities.Attribute(null, "PortowertEuro3", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("PortowertEuro4".ToLower(), new altatec.Database.Entities.Attribute(null, "PortowertEuro4", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Zollnummer".ToLower(), new altatec.Database.Entities.Attribute(null, "Zollnummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // LiefAdr and RechAdr are Int16, separate from the LongText LiefAdresse and
            // RechAdresse columns.
            _attributes.Add("LiefAdr".ToLower(), new altatec.Database.Entities.Attribute(null, "LiefAdr", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("RechAdr".ToLower(), new altatec.Database.Entities.Attribute(null, "RechAdr", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Erzeugnisgruppe".ToLower(), new altatec.Database.Entities.Attribute(null, "Erzeugnisgruppe", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("IhreNachricht".ToLower(), new altatec.Database.Entities.Attribute(null, "IhreNachricht", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("IhrZeichen".ToLower(), new altatec.Database.Entities.Attribute(null, "IhrZeichen", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KommissionsNo".ToLower(), new altatec.Database.Entities.Attribute(null, "KommissionsNo", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("RngDuplikat".ToLower(), new altatec.Database.Entities.Attribute(null, "RngDuplikat", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("TransportversProzenz".ToLower(), new altatec.Database.Entities.Attribute(null, "TransportversProzenz", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("LK_Porto1".ToLower(), new altatec.Database.Entities.Attribute(null, "LK_Porto1", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("LK_Porto2".ToLower(), new altatec.Database.Entities.Attribute(null, "LK_Porto2", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("LK_Porto3".ToLower(), new altatec.Database.Entities.Attribute(null, "LK_Porto3", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("LK_Porto4".ToLower(), new altatec.Database.Entities.Attribute(null, "LK_Porto4", MySql.Data.MySqlClient.MySqlDbType.Double));
            // ASPNummer is Int32, while ASP above is VarChar.
            _attributes.Add("ASPNummer".ToLower(), new altatec.Database.Entities.Attribute(null, "ASPNummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Kommissionskiste".ToLower(), new altatec.Database.Entities.Attribute(null, "Kommissionskiste", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("AuftragGestoppt".ToLower(), new altatec.Database.Entities.Attribute(null, "AuftragGestoppt", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("dblDurchschnittsGPreis".ToLower(), new altatec.Database.Entities.Attribute(null, "dblDurchschnittsGPreis", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Faellig_Ab".ToLower(), new altatec.Database.Entities.Attribute(null, "Faellig_Ab", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("dblBetragErhalten".ToLower(), new altatec.Database.Entities.Attribute(null, "dblBetragErhalten", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Prio".ToLower(), new altatec.Database.Entities.Attribute(null, "Prio", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("sAuftragsnummer".ToLower(), new altatec.Database.Entities.Attribute(null, "sAuftragsnummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("TelefaxBuchhaltung".ToLower(), new altatec.Database.Entities.Attribute(null, "TelefaxBuchhaltung", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // LStatus is Double, like BStatus.
            _attributes.Add("LStatus".ToLower(), new altatec.Database.Entities.Attribute(null, "LStatus", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("MwSt3".ToLower(), new altatec.Database.Entities.Attribute(null, "MwSt3", MySql.Data.MySqlClient.MySqlDbType.Double));
            // Fertigstellungstermin closes the list and, like every entry, is keyed by its
            // lowercased name.
            _attributes.Add("Fertigstellungstermin".ToLower(), new altatec.Database.Entities.Attribute(null, "Fertigstellungstermin", MySql.Data.MySqlClient.MySqlDbType.DateTime));

        }

        /// <summary>
        /// Loading relations here only resets the position list; no position rows are fetched.
        /// </summary>
        protected override void loadRelations()
        {
            loadPositionen();
        }

        /// <summary>
        /// Replaces the list with a new empty one and drops anything added through addPosition.
        /// Afterwards HatPosition is false and getNextPosNumber returns 001.
        /// </summary>
        private void loadPositionen()
        {
            this._positionen = new List<AuftragPos>();
        }

        /// <summary>
        /// Reserves the next order number from the column AuftragsZaehler plus the client number,
        /// in the ZaehlerID row with Nummer = 1; mandantID 0 gives AuftragsZaehler0. Only the
        /// digits of an int, and possibly a minus sign, are appended. Although the method returns
        /// long, the value passes through Convert.ToInt32, so a counter above 2147483647 throws
        /// OverflowException.
        /// </summary>
        private long _getAuftragsNummer(int mandantID)
        {
            string field = "AuftragsZaehler" + mandantID.ToString();
            // This first read only checks that the counter yields a value. Its result is
            // discarded, and the number handed out comes from the update that follows.
            object nr = Core.DB.ExecuteScalar(string.Format("SELECT {0} FROM ZaehlerID Where Nummer = 1", field));
            
            // A null result leaves the counter untouched and yields -1, which onBeforeInsert then
            // stores as the order number.
            if (nr != null)
            {
                // The counter is raised in the database itself and the new value is read back in
                // the same command, so each caller gets its own number.
                int aufnr = Convert.ToInt32(Core.DB.ExecuteScalar(String.Format("UPDATE ZaehlerId SET {0}=LAST_INSERT_ID({0}+1) WHERE Nummer=1; SELECT LAST_INSERT_ID()", field)));

                // The returned number is the value that was just written, so the first order after
                // a counter of 41 gets 42.
                return aufnr;
            }
            else
                return -1;
        }

        /// <summary>
        /// Returns the position count plus one, zero-padded to at least three digits: 0 positions
        /// gives 001, 9 gives 010, and 999 gives 1000. It reserves nothing, so two calls without an
        /// addPosition in between return the same value; call it first, then addPosition.
        /// </summary>
        public string getNextPosNumber()
        {
            int n = this._positionen.Count;
            n += 1;
            return n.ToString("D3");
        }

        /// <summary>
        /// Appends without any check, so the same position can be added twice, and both copies
        /// count toward HatPosition and getNextPosNumber. The position's own number is not set
        /// here.
        /// </summary>
        public void addPosition(AuftragPos pos)
        {
            this._positionen.Add(pos);
        }

        /// <summary>
        /// Builds an AuftragZusatz record keyed by this order's _id, copies name, street, postal
        /// code, town and country from the given address into its Vers_ fields, and saves it at
        /// once. Because it uses _id, calling it while the id is still -1 stores -1 as Nummer.
        /// </summary>
        public AuftragZusatz addAuftragZusatzInfo(Adresse adr)
        {
            AuftragZusatz zusatz = new AuftragZusatz(this._id);
            // Nummer is also set explicitly to the same _id that was passed to the constructor.
            zusatz.Data["Nummer"] = this._id;
            zusatz.Data["Vers_Name1"] = adr.Data["FB1"];
            zusatz.Data["Vers_Name2"] = adr.Data["FB2"];
            // Vers_Name3 and Vers_ASP are always written as empty strings, not copied from the
            // address.
            zusatz.Data["Vers_Name3"] = "";
            zusatz.Data["Vers_Strasse"] = adr.Data["Strasse"];
            zusatz.Data["Vers_PLZ"] = adr.Data["PLZ"];
            zusatz.Data["Vers_Ort"] = adr.Data["Ort"];
            // Falls back to DE when the text of the Land value is empty; a non-empty value is
            // stored as the original object. The ToString call requires Land to be non-null, or it
            // throws NullReferenceException.
            zusatz.Data["Vers_Land"] = adr.Data["Land"].ToString() == "" ? "DE" : adr.Data["Land"];
            zusatz.Data["Vers_ASP"] = "";
            // Saved here rather than by the caller, so the record exists as soon as this method
            // returns.
            zusatz.save();

            return zusatz;
        }

        /// <summary>
        /// Fills the audit fields, the order number and all derived amount columns. Data["MwSt"] is
        /// parsed directly, without the null fallback of the MwSt property, so a rate must be
        /// present before insert, and GesamtNetto must already hold the net total.
        /// </summary>
        protected override void onBeforeInsert()
        {
            //set Creator
            Data["Geändert_von"] = Data["Angelegt_von"] = Core.CurrentUser.UserName;
            // The chained assignment evaluates DateTime.Now once, so Geändert_am, Angelegt_am and
            // Angelegt_am2 hold identical timestamps.
            Data["Geändert_am"] = Data["Angelegt_am"] =  Data["Angelegt_am2"] = DateTime.Now;

            // A number that is already set is kept. Only a null value triggers a draw from counter
            // 0, and a missing counter stores -1.
            if (Data["Auftragsnummer"] == null)
                Data["Auftragsnummer"] = (int)_getAuftragsNummer(0);
            
            //build netto, brutto, mwst, euro.. fields
            altatec.Helpers.PriceHelper _priceHelper = new Helpers.PriceHelper();
            // The plain and Euro variants get the same formatted string, so no currency conversion
            // happens here.
            Data["NettoWert"] = _priceHelper.FormatPrice(GesamtNetto);
            Data["NettoWertEuro"] = Data["NettoWert"];

            // Gross is net plus net divided by 100 times the rate: GesamtNetto 250 with MwSt "19"
            // gives 250 + 2.5 * 19 = 297.5.
            double _Brutto = GesamtNetto + (GesamtNetto / 100 * double.Parse(Data["MwSt"].ToString()));
            Data["BruttoWert"] = _priceHelper.FormatPrice(_Brutto);
            Data["EuroWert"] = Data["BruttoWert"];

            // The tax amount is gross minus net, 297.5 - 250 = 47.5 in the example, computed as a
            // double before it is formatted.
            Data["MwSTBetragDM"] = _priceHelper.FormatPrice(_Brutto - GesamtNetto);
            Data["MwSTBetragEuro"] = Data["MwSTBetragDM"];

            // The printed amounts mirror the stored text amounts, and the tax figure is taken from
            // the Euro key.
            Data["DruckBetragNetto"] = Data["NettoWert"];
            Data["DruckBetragBrutto"] = Data["BruttoWert"];
            Data["DruckBetragMwSt"] = Data["MwSTBetragEuro"];

            // These are raw doubles that skip FormatPrice, so they keep full double precision,
            // while the text columns hold whatever FormatPrice produces.
            Data["dblDruckNetto"] = GesamtNetto;
            Data["dblDruckBrutto"] = _Brutto;
            Data["dblDruckNettoEuro"] = GesamtNetto;
            Data["dblDruckBruttoEuro"] = _Brutto;
            // Both discount amount fields receive the full net total, 250 in the example,
            // formatted for RabattBetrag and raw for LK_RabattBetrag.
            Data["RabattBetrag"] = _priceHelper.FormatPrice(GesamtNetto);
            Data["LK_RabattBetrag"] = GesamtNetto;
        }

        /// <summary>
        /// Only the change stamp is refreshed. The creation fields, the order number and all
        /// amounts set at insert stay as they are, so changing GesamtNetto after insert does not
        /// update them through this hook.
        /// </summary>
        protected override void onBeforeUpdate()
        {
            Data["Geändert_von"] = Core.CurrentUser.UserName;
            Data["Geändert_am"] = DateTime.Now;
        }
    }
}
