/*
 * Maps one row of the "adressen" table, keyed by ALTATECNummer, onto the Entity base class:
 * addAttributes declares every column with its MySQL type, and the values are read and written
 * through the base class's Data dictionary. Constructing with an existing number also queries the
 * ansprechpartner table and builds one Ansprechpartner per matching row into ASPs, while the
 * parameterless form passes -1 and skips that query. createASP adds further contacts, saving each
 * one at once and seeding its greeting and contact details from this address. The remaining
 * helpers derive a match code from FB1, compare a fixed set of fields with another address, render
 * an address block through a text template, and fill the creation and change columns before an
 * insert.
 */
using System;
using System.Collections.Generic;
using altatec.Database;
using altatec.Database.Entities;

namespace altatec.DBObjects
{
    /// <summary>
    /// One address record of the "adressen" table, together with the contact persons attached to it
    /// in memory.
    /// </summary>
    public class Adresse : altatec.Database.Entities.Entity
    {
        /// <summary>
        /// Holds the contacts of this address. It is filled by the constructor for an existing
        /// number and extended by createASP. It is a public, mutable list and is never reloaded, so
        /// it only reflects what this object has read or created.
        /// </summary>
        public List<Ansprechpartner> ASPs = new List<Ansprechpartner>();
        /// <summary>
        /// True as soon as ASPs holds at least one entry, whether that entry came from the database
        /// when the object was built or from a later createASP call. An address whose contacts were
        /// added elsewhere after construction still reports false until this object's list changes.
        /// </summary>
        public bool HatAnsprechpartner
        {
            get
            {
                return ASPs.Count > 0;
            }
        }

        /// <summary>
        /// Reads the key column straight from Data. The unboxing cast needs a boxed Int32 there: a
        /// null value throws NullReferenceException, and any other boxed numeric type, such as
        /// Int64 or UInt32, throws InvalidCastException. Callers such as createASP therefore need
        /// an address whose number is already loaded.
        /// </summary>
        public int ALTATECNummer
        {
            get
            {
                return (int)Data["ALTATECNummer"];
            }
        }
        /// <summary>
        /// Returns the FB1 column as text and turns a null value into an empty string, so callers
        /// can concatenate or compare the result without a null check. The overload of
        /// CreateMatchCode without arguments uses the same null handling.
        /// </summary>
        public string Firmenbezeichnung1
        {
            get
            {
                return Data["FB1"] == null ? "" : Data["FB1"].ToString();
            }
        }
        /// <summary>
        /// Hands the table name, the key column and the number to the base class, which keeps the
        /// number in _id. A value of -1 is the marker for an address that has not been stored yet.
        /// </summary>
        public Adresse(Int32 id)
            : base("adressen", "ALTATECNummer", id)
        {
            // The contact query runs only for a real number. For -1 it is skipped, so ASPs starts
            // empty and no database round trip happens for a new address.
            if (_id != -1)
                _loadRelations();
        }

        /// <summary>
        /// Creates an empty, unsaved address by chaining to the main constructor with -1. Because
        /// of that marker, ASPs stays empty and no contacts are queried.
        /// </summary>
        public Adresse() : this(-1) { }

        /// <summary>
        /// Fills ASPs with one Ansprechpartner for each row in ansprechpartner whose ALTATECNummer
        /// equals this address's number. The query has no ORDER BY, so the order of the contacts is
        /// whatever order the database returns.
        /// </summary>
        private void _loadRelations()
        {
            // The number is written into the SQL text with String.Format. Because _id is an Int32,
            // the text holds only the decimal digits of the number, for example "... WHERE
            // ALTATECNummer=4711". The column `Zähler` is quoted with backticks and renamed to
            // Nummer, which is the name the loop below reads back.
            var dR = Core.DB.ExecuteReader(String.Format("SELECT `Zähler` AS Nummer FROM ansprechpartner WHERE ALTATECNummer={0}", _id));
            // HasRows guards the loop, so an address without contacts adds nothing and leaves ASPs
            // empty.
            if (dR != null && dR.HasRows)
            {
                while (dR.Read())
                {
                    // Each row's number is unboxed with (int), so the Nummer column must come back
                    // as Int32. Each Ansprechpartner is built while the reader is still open.
                    ASPs.Add(new Ansprechpartner((int)dR["Nummer"]));
                }
            }
            // Closes the reader after every row has been turned into a contact object.
            dR.Close();
        }
        /// <summary>
        /// Registers every column of the adressen table as an Attribute under its lower-cased name
        /// and gives each one its MySQL type. Two column names that differ only in case would
        /// therefore share the same key. A new column has to be added here before the entity knows
        /// about it, and the first Attribute argument is passed as null for every entry.
        /// </summary>
        protected override void addAttributes()
        {
            // This is the key column, and its name matches the one handed to the base constructor.
            // It is declared Int32, which fits the (int) cast in the ALTATECNummer property.
            _attributes.Add("ALTATECNummer".ToLower(), new Database.Entities.Attribute(null, "ALTATECNummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("MatchCode".ToLower(), new Database.Entities.Attribute(null, "MatchCode", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("FB1".ToLower(), new Database.Entities.Attribute(null, "FB1", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("FB2".ToLower(), new Database.Entities.Attribute(null, "FB2", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("FB3".ToLower(), new Database.Entities.Attribute(null, "FB3", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Strasse".ToLower(), new Database.Entities.Attribute(null, "Strasse", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Land".ToLower(), new Database.Entities.Attribute(null, "Land", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("PLZ".ToLower(), new Database.Entities.Attribute(null, "PLZ", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Ort".ToLower(), new Database.Entities.Attribute(null, "Ort", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Postfach_PLZ".ToLower(), new Database.Entities.Attribute(null, "Postfach_PLZ", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Postfach".ToLower(), new Database.Entities.Attribute(null, "Postfach", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Int16 is the declared type for this column and for all the columns whose names end
            // in JN. A value read from one of them has that integer type, not bool.
            _attributes.Add("Postfach_verwenden".ToLower(), new Database.Entities.Attribute(null, "Postfach_verwenden", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Bundesland".ToLower(), new Database.Entities.Attribute(null, "Bundesland", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // LongText is used for the free-text columns, here and later for Sonstiges3,
            // AuftragsMemo and SonstigesMemo01 to SonstigesMemo10. Most other text columns are
            // declared VarChar.
            _attributes.Add("Bemerkung".ToLower(), new Database.Entities.Attribute(null, "Bemerkung", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Telefon".ToLower(), new Database.Entities.Attribute(null, "Telefon", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Telefax".ToLower(), new Database.Entities.Attribute(null, "Telefax", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("E-Mail".ToLower(), new Database.Entities.Attribute(null, "E-Mail", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Internet".ToLower(), new Database.Entities.Attribute(null, "Internet", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Adressgruppe".ToLower(), new Database.Entities.Attribute(null, "Adressgruppe", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Brachne".ToLower(), new Database.Entities.Attribute(null, "Brachne", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Firmengroesse".ToLower(), new Database.Entities.Attribute(null, "Firmengroesse", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Vertreter".ToLower(), new Database.Entities.Attribute(null, "Vertreter", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // These four audit columns are the ones onBeforeInsert fills. Renaming them here
            // without changing that method would leave the new columns empty on insert.
            _attributes.Add("Geändert_von".ToLower(), new Database.Entities.Attribute(null, "Geändert_von", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Geändert_am".ToLower(), new Database.Entities.Attribute(null, "Geändert_am", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("Angelegt_von".ToLower(), new Database.Entities.Attribute(null, "Angelegt_von", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Angelegt_am".ToLower(), new Database.Entities.Attribute(null, "Angelegt_am", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("Serienbrief".ToLower(), new Database.Entities.Attribute(null, "Serienbrief", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Zahlungsbedingungen".ToLower(), new Database.Entities.Attribute(null, "Zahlungsbedingungen", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Rabatt1 is declared Double, while Rabatt2 to Rabatt4 are declared Int32. Code
            // reading these values has to expect different boxed types for the four discounts.
            _attributes.Add("Rabatt1".ToLower(), new Database.Entities.Attribute(null, "Rabatt1", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Rabatt2".ToLower(), new Database.Entities.Attribute(null, "Rabatt2", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Rabatt3".ToLower(), new Database.Entities.Attribute(null, "Rabatt3", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Rabatt4".ToLower(), new Database.Entities.Attribute(null, "Rabatt4", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // The Wahrenumsatz* columns and their Euro variants are declared VarChar. The numeric
            // versions, ZahlWahrenumsatz*, are declared separately as Double further down.
            _attributes.Add("Wahrenumsatzvj".ToLower(), new Database.Entities.Attribute(null, "Wahrenumsatzvj", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Wahrenumsatzlj".ToLower(), new Database.Entities.Attribute(null, "Wahrenumsatzlj", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Wahrenumsatzgesamt".ToLower(), new Database.Entities.Attribute(null, "Wahrenumsatzgesamt", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("WahrenumsatzVJEuro".ToLower(), new Database.Entities.Attribute(null, "WahrenumsatzVJEuro", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("WahrenumsatzLJEuro".ToLower(), new Database.Entities.Attribute(null, "WahrenumsatzLJEuro", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("WahrenumsatzGesamtEuro".ToLower(), new Database.Entities.Attribute(null, "WahrenumsatzGesamtEuro", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("ABCKunde".ToLower(), new Database.Entities.Attribute(null, "ABCKunde", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Zahlungsgewohnheiten".ToLower(), new Database.Entities.Attribute(null, "Zahlungsgewohnheiten", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // DMOffen, EuroOffen, Kredit and KreditEuro are all declared VarChar, and ZahlOffen is
            // the column declared as Double.
            _attributes.Add("DMOffen".ToLower(), new Database.Entities.Attribute(null, "DMOffen", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("EuroOffen".ToLower(), new Database.Entities.Attribute(null, "EuroOffen", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Kredit".ToLower(), new Database.Entities.Attribute(null, "Kredit", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KreditEuro".ToLower(), new Database.Entities.Attribute(null, "KreditEuro", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Mahndurchschnitt".ToLower(), new Database.Entities.Attribute(null, "Mahndurchschnitt", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Waehrung".ToLower(), new Database.Entities.Attribute(null, "Waehrung", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("ABC".ToLower(), new Database.Entities.Attribute(null, "ABC", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("StammRufNummer".ToLower(), new Database.Entities.Attribute(null, "StammRufNummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Attraktivitätsfaktor".ToLower(), new Database.Entities.Attribute(null, "Attraktivitätsfaktor", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SAP".ToLower(), new Database.Entities.Attribute(null, "SAP", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Kontakt".ToLower(), new Database.Entities.Attribute(null, "Kontakt", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("BasisNr".ToLower(), new Database.Entities.Attribute(null, "BasisNr", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("LetzteAktion_Von".ToLower(), new Database.Entities.Attribute(null, "LetzteAktion_Von", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("LetzteAktion_AM".ToLower(), new Database.Entities.Attribute(null, "LetzteAktion_AM", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("USTID".ToLower(), new Database.Entities.Attribute(null, "USTID", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Lieferbedingungen".ToLower(), new Database.Entities.Attribute(null, "Lieferbedingungen", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Lieferart".ToLower(), new Database.Entities.Attribute(null, "Lieferart", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Kundenart".ToLower(), new Database.Entities.Attribute(null, "Kundenart", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Bank".ToLower(), new Database.Entities.Attribute(null, "Bank", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("BLZ".ToLower(), new Database.Entities.Attribute(null, "BLZ", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KontoNummer".ToLower(), new Database.Entities.Attribute(null, "KontoNummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // TEMP is declared Int32, while the similarly named TempJN further down is declared
            // Int16.
            _attributes.Add("TEMP".ToLower(), new Database.Entities.Attribute(null, "TEMP", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("TelefonBem".ToLower(), new Database.Entities.Attribute(null, "TelefonBem", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Telefon2".ToLower(), new Database.Entities.Attribute(null, "Telefon2", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Telefon2Bem".ToLower(), new Database.Entities.Attribute(null, "Telefon2Bem", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Telefon3".ToLower(), new Database.Entities.Attribute(null, "Telefon3", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Telefon3Bem".ToLower(), new Database.Entities.Attribute(null, "Telefon3Bem", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Sonstiges1".ToLower(), new Database.Entities.Attribute(null, "Sonstiges1", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Sonstiges2".ToLower(), new Database.Entities.Attribute(null, "Sonstiges2", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Sonstiges3".ToLower(), new Database.Entities.Attribute(null, "Sonstiges3", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("USTIDBezeichnung".ToLower(), new Database.Entities.Attribute(null, "USTIDBezeichnung", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("EigeneKundenNr".ToLower(), new Database.Entities.Attribute(null, "EigeneKundenNr", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("LieferantenPortoEuro".ToLower(), new Database.Entities.Attribute(null, "LieferantenPortoEuro", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("LieferantenPortoDM".ToLower(), new Database.Entities.Attribute(null, "LieferantenPortoDM", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("LieferantenPortoFreiEuro".ToLower(), new Database.Entities.Attribute(null, "LieferantenPortoFreiEuro", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("LieferantenPortoFreiDM".ToLower(), new Database.Entities.Attribute(null, "LieferantenPortoFreiDM", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Lieferantenrabatt".ToLower(), new Database.Entities.Attribute(null, "Lieferantenrabatt", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("MwSt".ToLower(), new Database.Entities.Attribute(null, "MwSt", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Privat".ToLower(), new Database.Entities.Attribute(null, "Privat", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("AuftragsMemo".ToLower(), new Database.Entities.Attribute(null, "AuftragsMemo", MySql.Data.MySqlClient.MySqlDbType.LongText));
            // Kundennummer and Lieferantennummer are declared Double, not as an integer type, so a
            // value read from them is boxed as a double.
            _attributes.Add("Kundennummer".ToLower(), new Database.Entities.Attribute(null, "Kundennummer", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Lieferantennummer".ToLower(), new Database.Entities.Attribute(null, "Lieferantennummer", MySql.Data.MySqlClient.MySqlDbType.Double));
            // FIBUKontonummer, Zahlungsziel, SkontoProzent and SkontoZiel are declared Int32. The
            // supplier terms near the end of the list, the dbl* columns, are declared Double.
            _attributes.Add("FIBUKontonummer".ToLower(), new Database.Entities.Attribute(null, "FIBUKontonummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Zahlungsziel".ToLower(), new Database.Entities.Attribute(null, "Zahlungsziel", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("SkontoProzent".ToLower(), new Database.Entities.Attribute(null, "SkontoProzent", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("SkontoZiel".ToLower(), new Database.Entities.Attribute(null, "SkontoZiel", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("KHKKZ".ToLower(), new Database.Entities.Attribute(null, "KHKKZ", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("ZahlWahrenumsatzVJ".ToLower(), new Database.Entities.Attribute(null, "ZahlWahrenumsatzVJ", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("ZahlWahrenumsatzLJ".ToLower(), new Database.Entities.Attribute(null, "ZahlWahrenumsatzLJ", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("ZahlWahrenumsatzGesamt".ToLower(), new Database.Entities.Attribute(null, "ZahlWahrenumsatzGesamt", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("ZahlOffen".ToLower(), new Database.Entities.Attribute(null, "ZahlOffen", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("AuftragZusatzText".ToLower(), new Database.Entities.Attribute(null, "AuftragZusatzText", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesJN01".ToLower(), new Database.Entities.Attribute(null, "SonstigesJN01", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesJN02".ToLower(), new Database.Entities.Attribute(null, "SonstigesJN02", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesJN03".ToLower(), new Database.Entities.Attribute(null, "SonstigesJN03", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesJN04".ToLower(), new Database.Entities.Attribute(null, "SonstigesJN04", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesJN05".ToLower(), new Database.Entities.Attribute(null, "SonstigesJN05", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesJN06".ToLower(), new Database.Entities.Attribute(null, "SonstigesJN06", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesJN07".ToLower(), new Database.Entities.Attribute(null, "SonstigesJN07", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesJN08".ToLower(), new Database.Entities.Attribute(null, "SonstigesJN08", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesJN09".ToLower(), new Database.Entities.Attribute(null, "SonstigesJN09", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesJN10".ToLower(), new Database.Entities.Attribute(null, "SonstigesJN10", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SonstigesText01".ToLower(), new Database.Entities.Attribute(null, "SonstigesText01", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText02".ToLower(), new Database.Entities.Attribute(null, "SonstigesText02", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText03".ToLower(), new Database.Entities.Attribute(null, "SonstigesText03", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText04".ToLower(), new Database.Entities.Attribute(null, "SonstigesText04", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText05".ToLower(), new Database.Entities.Attribute(null, "SonstigesText05", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText06".ToLower(), new Database.Entities.Attribute(null, "SonstigesText06", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText07".ToLower(), new Database.Entities.Attribute(null, "SonstigesText07", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText08".ToLower(), new Database.Entities.Attribute(null, "SonstigesText08", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText09".ToLower(), new Database.Entities.Attribute(null, "SonstigesText09", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesText10".ToLower(), new Database.Entities.Attribute(null, "SonstigesText10", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesMemo01".ToLower(), new Database.Entities.Attribute(null, "SonstigesMemo01", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo02".ToLower(), new Database.Entities.Attribute(null, "SonstigesMemo02", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo03".ToLower(), new Database.Entities.Attribute(null, "SonstigesMemo03", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo04".ToLower(), new Database.Entities.Attribute(null, "SonstigesMemo04", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo05".ToLower(), new Database.Entities.Attribute(null, "SonstigesMemo05", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo06".ToLower(), new Database.Entities.Attribute(null, "SonstigesMemo06", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo07".ToLower(), new Database.Entities.Attribute(null, "SonstigesMemo07", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo08".ToLower(), new Database.Entities.Attribute(null, "SonstigesMemo08", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo09".ToLower(), new Database.Entities.Attribute(null, "SonstigesMemo09", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo10".ToLower(), new Database.Entities.Attribute(null, "SonstigesMemo10", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("BesuchenAlleXTage".ToLower(), new Database.Entities.Attribute(null, "BesuchenAlleXTage", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("LetzterBesuch".ToLower(), new Database.Entities.Attribute(null, "LetzterBesuch", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("LetzterBesuchVon".ToLower(), new Database.Entities.Attribute(null, "LetzterBesuchVon", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("NaechsterBesuch".ToLower(), new Database.Entities.Attribute(null, "NaechsterBesuch", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("TourGebiet".ToLower(), new Database.Entities.Attribute(null, "TourGebiet", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Ue48".ToLower(), new Database.Entities.Attribute(null, "Ue48", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Ue49".ToLower(), new Database.Entities.Attribute(null, "Ue49", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Ue50".ToLower(), new Database.Entities.Attribute(null, "Ue50", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Fuzzy".ToLower(), new Database.Entities.Attribute(null, "Fuzzy", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KopienAB".ToLower(), new Database.Entities.Attribute(null, "KopienAB", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KopienLI".ToLower(), new Database.Entities.Attribute(null, "KopienLI", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KopienRG".ToLower(), new Database.Entities.Attribute(null, "KopienRG", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KopienGS".ToLower(), new Database.Entities.Attribute(null, "KopienGS", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("CCStatus".ToLower(), new Database.Entities.Attribute(null, "CCStatus", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("CCSort".ToLower(), new Database.Entities.Attribute(null, "CCSort", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("CCNummer".ToLower(), new Database.Entities.Attribute(null, "CCNummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("CCTermin".ToLower(), new Database.Entities.Attribute(null, "CCTermin", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("CCUser".ToLower(), new Database.Entities.Attribute(null, "CCUser", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("AnredeA".ToLower(), new Database.Entities.Attribute(null, "AnredeA", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Preisgruppe".ToLower(), new Database.Entities.Attribute(null, "Preisgruppe", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SteuerSchluessel".ToLower(), new Database.Entities.Attribute(null, "SteuerSchluessel", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // customers_id and customers_email are already lower case, so their keys are identical
            // to their column names.
            _attributes.Add("customers_id".ToLower(), new Database.Entities.Attribute(null, "customers_id", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("customers_email".ToLower(), new Database.Entities.Attribute(null, "customers_email", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Home".ToLower(), new Database.Entities.Attribute(null, "Home", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Zollnummer".ToLower(), new Database.Entities.Attribute(null, "Zollnummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Strasse2".ToLower(), new Database.Entities.Attribute(null, "Strasse2", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Ortszeit".ToLower(), new Database.Entities.Attribute(null, "Ortszeit", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Steuernummer".ToLower(), new Database.Entities.Attribute(null, "Steuernummer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("RabattGruppe".ToLower(), new Database.Entities.Attribute(null, "RabattGruppe", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // The Sonstiges* date and double columns are registered in this order, with 02 before
            // 01 for the doubles. The order only matters if code elsewhere enumerates the
            // attributes.
            _attributes.Add("SonstigesDate01".ToLower(), new Database.Entities.Attribute(null, "SonstigesDate01", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("SonstigesDate02".ToLower(), new Database.Entities.Attribute(null, "SonstigesDate02", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("SonstigesDouble02".ToLower(), new Database.Entities.Attribute(null, "SonstigesDouble02", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("SonstigesDouble01".ToLower(), new Database.Entities.Attribute(null, "SonstigesDouble01", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("SonstigesDate03".ToLower(), new Database.Entities.Attribute(null, "SonstigesDate03", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("SonstigesDate04".ToLower(), new Database.Entities.Attribute(null, "SonstigesDate04", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("TransportversProzenz".ToLower(), new Database.Entities.Attribute(null, "TransportversProzenz", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("SammelRechnungJN".ToLower(), new Database.Entities.Attribute(null, "SammelRechnungJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("IBAN".ToLower(), new Database.Entities.Attribute(null, "IBAN", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("BIC".ToLower(), new Database.Entities.Attribute(null, "BIC", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KreditCardTyp".ToLower(), new Database.Entities.Attribute(null, "KreditCardTyp", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KreditCardNr".ToLower(), new Database.Entities.Attribute(null, "KreditCardNr", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KreditCardCVC".ToLower(), new Database.Entities.Attribute(null, "KreditCardCVC", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KreditCardMonat".ToLower(), new Database.Entities.Attribute(null, "KreditCardMonat", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KreditCardJahr".ToLower(), new Database.Entities.Attribute(null, "KreditCardJahr", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("TempJN".ToLower(), new Database.Entities.Attribute(null, "TempJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("WEBLogin".ToLower(), new Database.Entities.Attribute(null, "WEBLogin", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("WEBKennwort".ToLower(), new Database.Entities.Attribute(null, "WEBKennwort", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Adressart".ToLower(), new Database.Entities.Attribute(null, "Adressart", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SammelRngTage".ToLower(), new Database.Entities.Attribute(null, "SammelRngTage", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("EOL".ToLower(), new Database.Entities.Attribute(null, "EOL", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("UnterAdressgruppe".ToLower(), new Database.Entities.Attribute(null, "UnterAdressgruppe", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Chance".ToLower(), new Database.Entities.Attribute(null, "Chance", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SBJN".ToLower(), new Database.Entities.Attribute(null, "SBJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("ZahlWahrenumsatzVVJ".ToLower(), new Database.Entities.Attribute(null, "ZahlWahrenumsatzVVJ", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("ZahlWahrenumsatzVVVJ".ToLower(), new Database.Entities.Attribute(null, "ZahlWahrenumsatzVVVJ", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("LLieferbedingungen".ToLower(), new Database.Entities.Attribute(null, "LLieferbedingungen", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("LLieferart".ToLower(), new Database.Entities.Attribute(null, "LLieferart", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("LZahlungsbedingungen".ToLower(), new Database.Entities.Attribute(null, "LZahlungsbedingungen", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Kundenstatus".ToLower(), new Database.Entities.Attribute(null, "Kundenstatus", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("KreditwuerdigJN".ToLower(), new Database.Entities.Attribute(null, "KreditwuerdigJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("dblLiefSkontoTage".ToLower(), new Database.Entities.Attribute(null, "dblLiefSkontoTage", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblLiefSkontoProzent".ToLower(), new Database.Entities.Attribute(null, "dblLiefSkontoProzent", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblLiefNettoTage".ToLower(), new Database.Entities.Attribute(null, "dblLiefNettoTage", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblLiefGUmsatz".ToLower(), new Database.Entities.Attribute(null, "dblLiefGUmsatz", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblEKZoll".ToLower(), new Database.Entities.Attribute(null, "dblEKZoll", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblEKNebenkosten".ToLower(), new Database.Entities.Attribute(null, "dblEKNebenkosten", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("TelefaxBuchhaltung".ToLower(), new Database.Entities.Attribute(null, "TelefaxBuchhaltung", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Soll".ToLower(), new Database.Entities.Attribute(null, "Soll", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("GeplanteSteigerung".ToLower(), new Database.Entities.Attribute(null, "GeplanteSteigerung", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("IstSollPrognose".ToLower(), new Database.Entities.Attribute(null, "IstSollPrognose", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Oeffentlich".ToLower(), new Database.Entities.Attribute(null, "Oeffentlich", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SBASPName".ToLower(), new Database.Entities.Attribute(null, "SBASPName", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SBMethode".ToLower(), new Database.Entities.Attribute(null, "SBMethode", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SBVorlage".ToLower(), new Database.Entities.Attribute(null, "SBVorlage", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SBASPNummer".ToLower(), new Database.Entities.Attribute(null, "SBASPNummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("SBWNJN".ToLower(), new Database.Entities.Attribute(null, "SBWNJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("NichtKreditwürdigJN".ToLower(), new Database.Entities.Attribute(null, "NichtKreditwürdigJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("SStufe".ToLower(), new Database.Entities.Attribute(null, "SStufe", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("RngViaEmailJN".ToLower(), new Database.Entities.Attribute(null, "RngViaEmailJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("RngEmailAdresse".ToLower(), new Database.Entities.Attribute(null, "RngEmailAdresse", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // SonstigesDatum01 to SonstigesDatum05 are separate DateTime columns, distinct from
            // the SonstigesDate01 to SonstigesDate04 columns registered earlier.
            _attributes.Add("SonstigesDatum01".ToLower(), new Database.Entities.Attribute(null, "SonstigesDatum01", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("SonstigesDatum02".ToLower(), new Database.Entities.Attribute(null, "SonstigesDatum02", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("SonstigesDatum03".ToLower(), new Database.Entities.Attribute(null, "SonstigesDatum03", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("SonstigesDatum04".ToLower(), new Database.Entities.Attribute(null, "SonstigesDatum04", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("SonstigesDatum05".ToLower(), new Database.Entities.Attribute(null, "SonstigesDatum05", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            _attributes.Add("Niederlassung".ToLower(), new Database.Entities.Attribute(null, "Niederlassung", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SonstigesDBL01".ToLower(), new Database.Entities.Attribute(null, "SonstigesDBL01", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("SonstigesDBL02".ToLower(), new Database.Entities.Attribute(null, "SonstigesDBL02", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("SonstigesDBL03".ToLower(), new Database.Entities.Attribute(null, "SonstigesDBL03", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("SonstigesDBL04".ToLower(), new Database.Entities.Attribute(null, "SonstigesDBL04", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("altatecKundeJN".ToLower(), new Database.Entities.Attribute(null, "altatecKundeJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("altatecKundeJNaktiv".ToLower(), new Database.Entities.Attribute(null, "altatecKundeJNaktiv", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("emiswebKundeJN".ToLower(), new Database.Entities.Attribute(null, "emiswebKundeJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("LizenzenCRM".ToLower(), new Database.Entities.Attribute(null, "LizenzenCRM", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("LizenzenERP".ToLower(), new Database.Entities.Attribute(null, "LizenzenERP", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("LizenzenMT".ToLower(), new Database.Entities.Attribute(null, "LizenzenMT", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("LizenzenWEB".ToLower(), new Database.Entities.Attribute(null, "LizenzenWEB", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("LizenzenShop".ToLower(), new Database.Entities.Attribute(null, "LizenzenShop", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("LizenzenOulSync".ToLower(), new Database.Entities.Attribute(null, "LizenzenOulSync", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("LizenzenZeiterfassung".ToLower(), new Database.Entities.Attribute(null, "LizenzenZeiterfassung", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("WVJN".ToLower(), new Database.Entities.Attribute(null, "WVJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("WVZusatzJN".ToLower(), new Database.Entities.Attribute(null, "WVZusatzJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("WVPremiumJN".ToLower(), new Database.Entities.Attribute(null, "WVPremiumJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("WVGekuendigtJN".ToLower(), new Database.Entities.Attribute(null, "WVGekuendigtJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("ReferenzJN".ToLower(), new Database.Entities.Attribute(null, "ReferenzJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("VPartnerJN".ToLower(), new Database.Entities.Attribute(null, "VPartnerJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("altatec_UpdateJN".ToLower(), new Database.Entities.Attribute(null, "altatec_UpdateJN", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("LizenzBem".ToLower(), new Database.Entities.Attribute(null, "LizenzBem", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("WVZusatz".ToLower(), new Database.Entities.Attribute(null, "WVZusatz", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // HasChanged is registered as an ordinary Int32 column, just like the others.
            _attributes.Add("HasChanged".ToLower(), new Database.Entities.Attribute(null, "HasChanged", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("SonstigesJN11".ToLower(), new Database.Entities.Attribute(null, "SonstigesJN11", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("dblMindestBestellWert".ToLower(), new Database.Entities.Attribute(null, "dblMindestBestellWert", MySql.Data.MySqlClient.MySqlDbType.Double));
            // The last two entries are Double columns. New columns can be appended after them in
            // the same form.
            _attributes.Add("dblMindestverkaufsWert".ToLower(), new Database.Entities.Attribute(null, "dblMindestverkaufsWert", MySql.Data.MySqlClient.MySqlDbType.Double));
        }

        /// <summary>
        /// Empty override. The contacts for this type are loaded by the constructor through
        /// _loadRelations instead.
        /// </summary>
        protected override void loadRelations()
        {
        }

        /// <summary>
        /// Renders the postal address block by filling the TemplateAnschrift.txt resource with this
        /// address's own field values.
        /// </summary>
        public string getAnschrift()
        {
            // The template is fetched again on every call and is not cached on the object.
            var template = Core.getResourceString("TemplateAnschrift.txt");

            TemplateParser tP = new TemplateParser(template);
            // Data is passed as the only dictionary in the array, so the address fields are the
            // only values the template can draw on.
            return tP.Parse(new System.Collections.Generic.Dictionary<string, object>[] { Data });
        }
        /// <summary>
        /// Creates a contact person, saves it straight away, and adds it to ASPs. It reads
        /// ALTATECNummer, so it needs an address that already has its number loaded. Phone, fax and
        /// e-mail are copied from the address as the contact's starting values.
        /// </summary>
        public Ansprechpartner createASP(string anrede, string vorname, string nachname)
        {

            // The contact is filled entirely through its Data dictionary before it is saved.
            var nApp = new Ansprechpartner();
            // Links the contact to this address. The ALTATECNummer getter throws if the address
            // number is not loaded.
            nApp.Data["ALTATECNummer"] = ALTATECNummer;
            // An empty salutation selects the generic "Damen und Herren" greeting. A null
            // salutation does not match this test and reaches anrede.ToLower() below, which throws
            // NullReferenceException.
            if (anrede == "")
            {
                nApp.Data["anrede"] = "Damen und Herren";
                nApp.Data["anrede_brief"] = "Sehr geehrte";
            }
            else
            {
                // The match ignores case, but the salutation is stored exactly as the caller
                // passed it. For example, "HERR" is stored as "HERR" with the letter greeting
                // "Sehr geehrter".
                switch (anrede.ToLower())
                {
                    case "herr":
                        // A male salutation keeps the caller's text and takes the letter form with
                        // the trailing "r".
                        nApp.Data["anrede"] = anrede;
                        nApp.Data["anrede_brief"] = "Sehr geehrter";
                        break;
                    case "frau":
                        // A female salutation keeps the caller's text and takes the letter form
                        // without the "r".
                        nApp.Data["anrede"] = anrede;
                        nApp.Data["anrede_brief"] = "Sehr geehrte";
                        break;
                    // Any other value, for example "Dr.", is replaced by the generic salutation
                    // and greeting, exactly as in the empty case.
                    default:
                        nApp.Data["anrede"] = "Damen und Herren";
                        nApp.Data["anrede_brief"] = "Sehr geehrte";
                        break;
                }
            }

            // First and last name are stored as given, with no trimming and no null check.
            nApp.Data["ansprechpartnervorname"] = vorname;
            nApp.Data["ansprechpartnernachname"] = nachname;
            // Phone, fax and e-mail are copied once, at creation time. Later changes to the
            // address are not carried over to the contact.
            nApp.Data["Telefon"] = Data["telefon"];
            nApp.Data["Telefax"] = Data["telefax"];
            nApp.Data["E-Mail"] = Data["E-Mail"];
            // The contact is saved before it is added to ASPs. If the save throws, the list stays
            // unchanged and nothing is returned.
            nApp.save();
            // Adding the contact here makes HatAnsprechpartner return true from now on, without
            // another query.
            ASPs.Add(nApp);
            return nApp;
        }


        /// <summary>
        /// Builds a match code from a company name by removing every space character. A null
        /// argument becomes an empty string, because String.Concat turns a single null argument
        /// into String.Empty.
        /// </summary>
        public string CreateMatchCode(String fb1)
        {
            // Replace removes every ordinary space, including those inside the text. Trim then
            // strips any remaining leading or trailing whitespace, such as tabs or line breaks.
            // For example, "  Muster Bau GmbH\t" becomes "MusterBauGmbH". The result is only
            // returned and is never written back to MatchCode.
            return (String.Concat(fb1) + "").Replace(" ", "").Trim();

        }

        /// <summary>
        /// Uses FB1 from this address, with null treated as empty, as the input for the match code.
        /// </summary>
        public string CreateMatchCode()
        {
            return CreateMatchCode(Data["FB1"] == null ? "" : Data["FB1"].ToString());
        }

        /// <summary>
        /// Returns true as soon as one of the listed fields differs between the two addresses,
        /// ignoring case. A field counts only when both sides have a non-null value, so null
        /// compared with "Berlin" is not a difference. If every field matches or is skipped, the
        /// method returns false. Passing a null address throws NullReferenceException on the first
        /// field.
        /// </summary>
        public bool isDifferentFrom(Adresse address)
        {
            
            // Only these eight fields are compared. Adding a name here extends the check, and the
            // name must match the key used in Data.
            string[] attrToCompare = new string[] { "FB1", "FB2", "MatchCode", "Strasse", "PLZ", "Ort", "Land", "USTID" };
            foreach(var attr in attrToCompare)
            {
                // The null check skips a field entirely when either side is missing, rather than
                // treating missing as different.
                if (Data[attr] != null && address.Data[attr] != null)
                {
                    // The values are compared as lower-cased strings using the current culture.
                    // For example, "Berlin" and "BERLIN" are equal, while "Berlin " with a
                    // trailing space differs from "Berlin".
                    if (!Data[attr].ToString().ToLower().Equals(address.Data[attr].ToString().ToLower())) return true;
                    
                }
            }

            // This return is reached only when none of the compared fields differed.
            return false;
        }

        /// <summary>
        /// Fills the creation and change columns when an address is inserted. Core.CurrentUser has
        /// to be set before this runs, because its UserName is read here.
        /// </summary>
        protected override void onBeforeInsert()
        {
            // Chained assignment: both the "created by" and the "changed by" column get the same
            // user name.
            Data["Geändert_von"] = Data["Angelegt_von"] = Core.CurrentUser.UserName;
            // Both timestamps get the same single DateTime.Now reading, which is local time, so
            // the creation and change times of a new row are identical.
            Data["Geändert_am"] = Data["Angelegt_am"] = System.DateTime.Now;
        }
    }
}
