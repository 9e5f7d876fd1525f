/*
 * Defines an Entity subclass that maps one row of a MySQL table onto a fixed set of typed column
 * descriptors and read-only string accessors. The constructor hands the base class the name
 * "firmaemis", the key column "Nummer" and the constant 1. addAttributes fills the inherited
 * _attributes collection with 145 column descriptors, each keyed by its lowercased column name and
 * carrying a MySqlDbType. Eight string properties read single columns from the inherited Data
 * indexer, which this class never fills itself. The loadRelations override is empty.
 */
using System;
using altatec.Database.Entities;
using altatec.Database;
using MySql.Data.MySqlClient;

namespace altatec.DBObjects
{
    /// <summary>
    /// Of all registered columns, only eight get a typed accessor here. Every other column is
    /// declared in addAttributes, but any code reading it has to go through the inherited members,
    /// because this class adds no property for it.
    /// </summary>
    public class FirmaAltatec : Entity
    {
        /// <summary>
        /// Read-only, as are the seven properties below it: none has a setter, so writing the FB1
        /// column cannot go through this type's public surface.
        /// </summary>
        public string FB1
        {
            get
            {
                // The value comes from Data["FB1"] and is converted with ToString(). Appending ""
                // turns a null result from ToString() into "", but it does not help when the Data
                // entry itself is null, because calling ToString() on null throws
                // NullReferenceException first. The key keeps its original casing, unlike the
                // lowercased key "fb1" used for the same column in _attributes.
                return Data["FB1"].ToString() + "";
            }
        }
        public string FB2
        {
            get
            {
                // If the stored value is an empty string, the result is "". It is not null,
                // because concatenating with "" always yields a non-null string.
                return Data["FB2"].ToString() + "";
            }
        }
        /// <summary>
        /// Exposes the Strasse column, registered as VarChar, as a plain string without trimming or
        /// other normalisation.
        /// </summary>
        public string Strasse
        {
            get
            {
                return Data["Strasse"].ToString() + "";
            }
        }
        /// <summary>
        /// PLZ is registered as VarChar rather than a numeric type, so a value such as "01234"
        /// comes back unchanged, leading zero included. No numeric parsing happens here.
        /// </summary>
        public string PLZ
        {
            get
            {
                return Data["PLZ"].ToString() + "";
            }
        }
        /// <summary>
        /// Exposes the Ort column as a string, with the same null and empty behaviour as the other
        /// accessors.
        /// </summary>
        public string Ort
        {
            get
            {
                return Data["Ort"].ToString() + "";
            }
        }
        /// <summary>
        /// Telefon is a VarChar column, so any separators or spaces stored in it are returned
        /// exactly as stored.
        /// </summary>
        public string Telefon
        {
            get
            {
                return Data["Telefon"].ToString() + "";
            }
        }
        /// <summary>
        /// Telefax follows the same pattern. An empty stored value yields "" and a null entry in
        /// Data throws.
        /// </summary>
        public string Telefax
        {
            get
            {
                return Data["Telefax"].ToString() + "";
            }
        }
        public string EMail
        {
            get
            {
                return Data["EMail"].ToString() + "";
            }
        }

        /// <summary>
        /// Has no parameters, so every instance is built with the same three base arguments. The
        /// second argument, "Nummer", is also the first column registered in addAttributes, there
        /// as Int32. The literal 1 is passed through as given.
        /// </summary>
        public FirmaAltatec()
            : base("firmaemis", "Nummer", 1)
        {
        }
        /// <summary>
        /// Registers each column with the same three steps: lowercase the column name for the
        /// dictionary key, build an Attribute with null as its first argument, pass the
        /// original-case name, and give it a MySqlDbType. For example, "FB1" ends up under the key
        /// "fb1" with name "FB1" and type VarChar. The parameterless string.ToLower() uses the
        /// current culture, so the key text depends on the culture in effect when this runs. The
        /// entries are not sorted, and all 145 keys in the list are distinct.
        /// </summary>
        protected override void addAttributes()
        {
            // Nummer is the key column name also given to the base constructor. It is declared
            // Int32, like the numbered counter columns further down.
            _attributes.Add("Nummer".ToLower(), new Database.Entities.Attribute(null, "Nummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // FB1 and FB2 are the first of many VarChar columns, and they are the only two here
            // that also have accessors under those names.
            _attributes.Add("FB1".ToLower(), new Database.Entities.Attribute(null, "FB1", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("FB2".ToLower(), new Database.Entities.Attribute(null, "FB2", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Strasse".ToLower(), new Database.Entities.Attribute(null, "Strasse", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("PLZ".ToLower(), new Database.Entities.Attribute(null, "PLZ", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Ort".ToLower(), new Database.Entities.Attribute(null, "Ort", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Telefon".ToLower(), new Database.Entities.Attribute(null, "Telefon", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Telefax".ToLower(), new Database.Entities.Attribute(null, "Telefax", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("EMail".ToLower(), new Database.Entities.Attribute(null, "EMail", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("URL".ToLower(), new Database.Entities.Attribute(null, "URL", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Rechnungsnummer0 through Rechnungsnummer9 form ten Int32 columns distinguished only
            // by a trailing digit 0 to 9. The same ten-suffix scheme recurs later for AkontoRngNr
            // and RngNrLadenkasse.
            _attributes.Add("Rechnungsnummer0".ToLower(), new Database.Entities.Attribute(null, "Rechnungsnummer0", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Rechnungsnummer1".ToLower(), new Database.Entities.Attribute(null, "Rechnungsnummer1", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Rechnungsnummer2".ToLower(), new Database.Entities.Attribute(null, "Rechnungsnummer2", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Rechnungsnummer3".ToLower(), new Database.Entities.Attribute(null, "Rechnungsnummer3", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Rechnungsnummer4".ToLower(), new Database.Entities.Attribute(null, "Rechnungsnummer4", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Rechnungsnummer5".ToLower(), new Database.Entities.Attribute(null, "Rechnungsnummer5", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Rechnungsnummer6".ToLower(), new Database.Entities.Attribute(null, "Rechnungsnummer6", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Rechnungsnummer7".ToLower(), new Database.Entities.Attribute(null, "Rechnungsnummer7", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Rechnungsnummer8".ToLower(), new Database.Entities.Attribute(null, "Rechnungsnummer8", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Rechnungsnummer9".ToLower(), new Database.Entities.Attribute(null, "Rechnungsnummer9", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // PinBoard uses LongText. The other LongText columns are EmailZusatz, Beleg1Zusatz,
            // the eight EmailDatei columns and EmailZusatzE.
            _attributes.Add("PinBoard".ToLower(), new Database.Entities.Attribute(null, "PinBoard", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("USTID".ToLower(), new Database.Entities.Attribute(null, "USTID", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Version".ToLower(), new Database.Entities.Attribute(null, "Version", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // The three SicherheitsStufe columns are Int16, so values have to fit the range -32768
            // to 32767.
            _attributes.Add("SicherheitsStufeAuftrag".ToLower(), new Database.Entities.Attribute(null, "SicherheitsStufeAuftrag", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SicherheitsStufeBestell".ToLower(), new Database.Entities.Attribute(null, "SicherheitsStufeBestell", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SicherheitsStufeAngebot".ToLower(), new Database.Entities.Attribute(null, "SicherheitsStufeAngebot", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("FIBUBelegnummer".ToLower(), new Database.Entities.Attribute(null, "FIBUBelegnummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("FIBUSollKontoNummer".ToLower(), new Database.Entities.Attribute(null, "FIBUSollKontoNummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("FIBUHabenKontoNummer".ToLower(), new Database.Entities.Attribute(null, "FIBUHabenKontoNummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("ProformaRngNr".ToLower(), new Database.Entities.Attribute(null, "ProformaRngNr", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("EmailZusatz".ToLower(), new Database.Entities.Attribute(null, "EmailZusatz", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("EUC".ToLower(), new Database.Entities.Attribute(null, "EUC", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Steuernummer".ToLower(), new Database.Entities.Attribute(null, "Steuernummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Bank".ToLower(), new Database.Entities.Attribute(null, "Bank", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Logo is registered as Int16, not as a text or binary type, so this column holds a
            // small integer.
            _attributes.Add("Logo".ToLower(), new Database.Entities.Attribute(null, "Logo", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Land".ToLower(), new Database.Entities.Attribute(null, "Land", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("RabattJN".ToLower(), new Database.Entities.Attribute(null, "RabattJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            // Sprache1 to Sprache4 are four VarChar columns with consecutive numeric suffixes.
            _attributes.Add("Sprache1".ToLower(), new Database.Entities.Attribute(null, "Sprache1", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Sprache2".ToLower(), new Database.Entities.Attribute(null, "Sprache2", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Sprache3".ToLower(), new Database.Entities.Attribute(null, "Sprache3", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Sprache4".ToLower(), new Database.Entities.Attribute(null, "Sprache4", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("ImageROOT".ToLower(), new Database.Entities.Attribute(null, "ImageROOT", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("OSC".ToLower(), new Database.Entities.Attribute(null, "OSC", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("DebiAuto".ToLower(), new Database.Entities.Attribute(null, "DebiAuto", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("IPManuell".ToLower(), new Database.Entities.Attribute(null, "IPManuell", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("ExpoVit".ToLower(), new Database.Entities.Attribute(null, "ExpoVit", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("PWDTemp".ToLower(), new Database.Entities.Attribute(null, "PWDTemp", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // PreisgruppenJN, PreislisteJN, LogistikJN and ChargenJN, like most columns whose
            // names end in JN, are declared Int16.
            _attributes.Add("PreisgruppenJN".ToLower(), new Database.Entities.Attribute(null, "PreisgruppenJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("PreislisteJN".ToLower(), new Database.Entities.Attribute(null, "PreislisteJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("LogistikJN".ToLower(), new Database.Entities.Attribute(null, "LogistikJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("ChargenJN".ToLower(), new Database.Entities.Attribute(null, "ChargenJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Beleg1Zusatz".ToLower(), new Database.Entities.Attribute(null, "Beleg1Zusatz", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("PreismatrixJN".ToLower(), new Database.Entities.Attribute(null, "PreismatrixJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt1JN".ToLower(), new Database.Entities.Attribute(null, "Opt1JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt2JN".ToLower(), new Database.Entities.Attribute(null, "Opt2JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt3JN".ToLower(), new Database.Entities.Attribute(null, "Opt3JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt4JN".ToLower(), new Database.Entities.Attribute(null, "Opt4JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            // Provisionsnummer is the one Int32 entry inside the first Opt block. Its key
            // "provisionsnummer" does not collide with any OptNJN key.
            _attributes.Add("Provisionsnummer".ToLower(), new Database.Entities.Attribute(null, "Provisionsnummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Opt5JN".ToLower(), new Database.Entities.Attribute(null, "Opt5JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt6JN".ToLower(), new Database.Entities.Attribute(null, "Opt6JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt7JN".ToLower(), new Database.Entities.Attribute(null, "Opt7JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt8JN".ToLower(), new Database.Entities.Attribute(null, "Opt8JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt9JN".ToLower(), new Database.Entities.Attribute(null, "Opt9JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt10JN".ToLower(), new Database.Entities.Attribute(null, "Opt10JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("KdnArt1".ToLower(), new Database.Entities.Attribute(null, "KdnArt1", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KdnArt2".ToLower(), new Database.Entities.Attribute(null, "KdnArt2", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KdnArt3".ToLower(), new Database.Entities.Attribute(null, "KdnArt3", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // KTelServerPort is registered as VarChar, so the port value is carried as text, not
            // as an integer type.
            _attributes.Add("KTelServer".ToLower(), new Database.Entities.Attribute(null, "KTelServer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KTelServerPort".ToLower(), new Database.Entities.Attribute(null, "KTelServerPort", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Zahlungsbedingungen".ToLower(), new Database.Entities.Attribute(null, "Zahlungsbedingungen", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Lieferbedingungen".ToLower(), new Database.Entities.Attribute(null, "Lieferbedingungen", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Lieferart".ToLower(), new Database.Entities.Attribute(null, "Lieferart", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // The column name contains a non-ASCII letter. ToLower leaves the ä as it is, so the
            // key is "startgeschäftsjahr", and any lookup has to use that exact spelling, umlaut
            // included. The column itself is VarChar.
            _attributes.Add("StartGeschäftsJahr".ToLower(), new Database.Entities.Attribute(null, "StartGeschäftsJahr", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Unlike the other JN-suffixed columns, LagerFlagJN is declared VarChar, so its value
            // is typed as text rather than as a small integer.
            _attributes.Add("LagerFlagJN".ToLower(), new Database.Entities.Attribute(null, "LagerFlagJN", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // LetzteMonatsSich is stored as VarChar.
            _attributes.Add("LetzteMonatsSich".ToLower(), new Database.Entities.Attribute(null, "LetzteMonatsSich", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("TeilOrtJN".ToLower(), new Database.Entities.Attribute(null, "TeilOrtJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("ProjektNoAutoJN".ToLower(), new Database.Entities.Attribute(null, "ProjektNoAutoJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            // DELNotiz is the only column in the list typed as Double.
            _attributes.Add("DELNotiz".ToLower(), new Database.Entities.Attribute(null, "DELNotiz", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("KdnArt4".ToLower(), new Database.Entities.Attribute(null, "KdnArt4", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KdnArt5".ToLower(), new Database.Entities.Attribute(null, "KdnArt5", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KdnArt6".ToLower(), new Database.Entities.Attribute(null, "KdnArt6", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Opt11JN".ToLower(), new Database.Entities.Attribute(null, "Opt11JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt12JN".ToLower(), new Database.Entities.Attribute(null, "Opt12JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt13JN".ToLower(), new Database.Entities.Attribute(null, "Opt13JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt14JN".ToLower(), new Database.Entities.Attribute(null, "Opt14JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt15JN".ToLower(), new Database.Entities.Attribute(null, "Opt15JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt16JN".ToLower(), new Database.Entities.Attribute(null, "Opt16JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt17JN".ToLower(), new Database.Entities.Attribute(null, "Opt17JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt18JN".ToLower(), new Database.Entities.Attribute(null, "Opt18JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt19JN".ToLower(), new Database.Entities.Attribute(null, "Opt19JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt20JN".ToLower(), new Database.Entities.Attribute(null, "Opt20JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            // AGGültigBis is an Int32 whose name also contains an umlaut, giving the key
            // "aggültigbis". Lookups must keep the ü.
            _attributes.Add("AGGültigBis".ToLower(), new Database.Entities.Attribute(null, "AGGültigBis", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // Eight LongText columns share the EmailDatei prefix and differ only in a two-letter
            // suffix: EM, AB, LS, MA, AN, RE, BE and GS.
            _attributes.Add("EmailDateiEM".ToLower(), new Database.Entities.Attribute(null, "EmailDateiEM", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("EmailDateiAB".ToLower(), new Database.Entities.Attribute(null, "EmailDateiAB", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("EmailDateiLS".ToLower(), new Database.Entities.Attribute(null, "EmailDateiLS", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("EmailDateiMA".ToLower(), new Database.Entities.Attribute(null, "EmailDateiMA", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("EmailDateiAN".ToLower(), new Database.Entities.Attribute(null, "EmailDateiAN", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("EmailDateiRE".ToLower(), new Database.Entities.Attribute(null, "EmailDateiRE", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("EmailDateiBE".ToLower(), new Database.Entities.Attribute(null, "EmailDateiBE", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("EmailDateiGS".ToLower(), new Database.Entities.Attribute(null, "EmailDateiGS", MySql.Data.MySqlClient.MySqlDbType.LongText));
            // Template1 and Template2 are VarChar columns.
            _attributes.Add("Template1".ToLower(), new Database.Entities.Attribute(null, "Template1", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Template2".ToLower(), new Database.Entities.Attribute(null, "Template2", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("FIBUSollKontoNummer2".ToLower(), new Database.Entities.Attribute(null, "FIBUSollKontoNummer2", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("FIBUSollKontoNummer3".ToLower(), new Database.Entities.Attribute(null, "FIBUSollKontoNummer3", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("EmailZusatzE".ToLower(), new Database.Entities.Attribute(null, "EmailZusatzE", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("AbMahnStufe".ToLower(), new Database.Entities.Attribute(null, "AbMahnStufe", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("AkontoRngNr".ToLower(), new Database.Entities.Attribute(null, "AkontoRngNr", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Opt21JN".ToLower(), new Database.Entities.Attribute(null, "Opt21JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt22JN".ToLower(), new Database.Entities.Attribute(null, "Opt22JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt23JN".ToLower(), new Database.Entities.Attribute(null, "Opt23JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt24JN".ToLower(), new Database.Entities.Attribute(null, "Opt24JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt25JN".ToLower(), new Database.Entities.Attribute(null, "Opt25JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt26JN".ToLower(), new Database.Entities.Attribute(null, "Opt26JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt27JN".ToLower(), new Database.Entities.Attribute(null, "Opt27JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt28JN".ToLower(), new Database.Entities.Attribute(null, "Opt28JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt29JN".ToLower(), new Database.Entities.Attribute(null, "Opt29JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Opt30JN".ToLower(), new Database.Entities.Attribute(null, "Opt30JN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("ChargenJN2".ToLower(), new Database.Entities.Attribute(null, "ChargenJN2", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("AkontoRngNr0".ToLower(), new Database.Entities.Attribute(null, "AkontoRngNr0", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("AkontoRngNr1".ToLower(), new Database.Entities.Attribute(null, "AkontoRngNr1", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("AkontoRngNr2".ToLower(), new Database.Entities.Attribute(null, "AkontoRngNr2", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("AkontoRngNr3".ToLower(), new Database.Entities.Attribute(null, "AkontoRngNr3", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("AkontoRngNr4".ToLower(), new Database.Entities.Attribute(null, "AkontoRngNr4", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("AkontoRngNr5".ToLower(), new Database.Entities.Attribute(null, "AkontoRngNr5", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("AkontoRngNr6".ToLower(), new Database.Entities.Attribute(null, "AkontoRngNr6", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("AkontoRngNr7".ToLower(), new Database.Entities.Attribute(null, "AkontoRngNr7", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("AkontoRngNr8".ToLower(), new Database.Entities.Attribute(null, "AkontoRngNr8", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("AkontoRngNr9".ToLower(), new Database.Entities.Attribute(null, "AkontoRngNr9", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // RngNrLadenkasse0 to RngNrLadenkasse9 complete the third set of ten Int32 columns
            // with suffixes 0 to 9.
            _attributes.Add("RngNrLadenkasse0".ToLower(), new Database.Entities.Attribute(null, "RngNrLadenkasse0", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("RngNrLadenkasse1".ToLower(), new Database.Entities.Attribute(null, "RngNrLadenkasse1", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("RngNrLadenkasse2".ToLower(), new Database.Entities.Attribute(null, "RngNrLadenkasse2", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("RngNrLadenkasse3".ToLower(), new Database.Entities.Attribute(null, "RngNrLadenkasse3", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("RngNrLadenkasse4".ToLower(), new Database.Entities.Attribute(null, "RngNrLadenkasse4", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("RngNrLadenkasse5".ToLower(), new Database.Entities.Attribute(null, "RngNrLadenkasse5", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("RngNrLadenkasse6".ToLower(), new Database.Entities.Attribute(null, "RngNrLadenkasse6", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("RngNrLadenkasse7".ToLower(), new Database.Entities.Attribute(null, "RngNrLadenkasse7", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("RngNrLadenkasse8".ToLower(), new Database.Entities.Attribute(null, "RngNrLadenkasse8", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("RngNrLadenkasse9".ToLower(), new Database.Entities.Attribute(null, "RngNrLadenkasse9", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // Anpassungsnummer is VarChar despite its name, unlike the Int32 counter columns
            // above.
            _attributes.Add("Anpassungsnummer".ToLower(), new Database.Entities.Attribute(null, "Anpassungsnummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("ReOrgFeld1".ToLower(), new Database.Entities.Attribute(null, "ReOrgFeld1", MySql.Data.MySqlClient.MySqlDbType.Int16));
            // The name "utf8" is already lowercase, so ToLower returns the same text and the key
            // equals the column name. The column is registered as Int16.
            _attributes.Add("utf8".ToLower(), new Database.Entities.Attribute(null, "utf8", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("ZaehlerIDInUse".ToLower(), new Database.Entities.Attribute(null, "ZaehlerIDInUse", MySql.Data.MySqlClient.MySqlDbType.Int16));
            // OP1 and OP2 are the only two columns registered as Text rather than LongText.
            _attributes.Add("OP1".ToLower(), new Database.Entities.Attribute(null, "OP1", MySql.Data.MySqlClient.MySqlDbType.Text));
            _attributes.Add("OP2".ToLower(), new Database.Entities.Attribute(null, "OP2", MySql.Data.MySqlClient.MySqlDbType.Text));
            // tempbestand is the last registration and, like utf8, is already lowercase. It is
            // declared Int16.
            _attributes.Add("tempbestand".ToLower(), new Database.Entities.Attribute(null, "tempbestand", MySql.Data.MySqlClient.MySqlDbType.Int16));
        }
        /// <summary>
        /// Overridden with an empty body, so calling it on this type has no effect.
        /// </summary>
        protected override void loadRelations()
        {
        }
    }
}
