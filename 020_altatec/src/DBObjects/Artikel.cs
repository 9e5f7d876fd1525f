/*
 * Maps one row of the artikel table to an object: the overridden addAttributes declares each
 * column with its MySQL type under a lowercased key, and read-only properties return selected
 * columns from Data as strings. Constructing with an id runs the base constructor and then
 * loadWarengruppen. That method turns the text in the Warengruppe columns into up to five Gruppen
 * objects, looking up each level under the one resolved before it. Variants load lazily: Varianten
 * and HatVarianten query other articles that share this row's Variantennummer, and UnterVarianten
 * queries articles whose Variantennummer equals this row's Nummer. Each loaded variant is a full
 * Artikel, so it runs its own group lookups when it is built.
 */
using System.Collections.Generic;
using altatec.Database.Entities;
using MySql.Data.MySqlClient;

namespace altatec.DBObjects
{
	/// <summary>
	/// Entity subclass that its constructor binds to table "Artikel" with key column "Nummer". The
	/// relation hook is left empty, and group and variant data come from this class's own private
	/// loaders.
	/// </summary>
	public class Artikel : Entity
    {
        /// <summary>
        /// Exposes the inherited _id, which loadVarianten and loadUnterVarianten also use as this
        /// article's Nummer in their SQL.
        /// </summary>
        public int Nummer { get { return _id; } }

		/// <summary>
		/// Each string property below reads one column from Data and appends "", so a null string
		/// returned by ToString reaches the caller as an empty string.
		/// </summary>
		public string ArtikelNummerKunde
        {
            get { return Data["ArtikelNummerKunde"].ToString()+""; }
        }

		/// <summary>
		/// The key here is spelled "Artikelbezeichnung", which matches the column registered in
		/// addAttributes.
		/// </summary>
		public string ArtikelBezeichnung
		{
			get { return Data["Artikelbezeichnung"].ToString() + ""; }
		}
		/// <summary>
		/// ArtikelBezeichnungE and ArtikelBeschreibungE below read the columns with the trailing E.
		/// addAttributes declares these, like this one, as LongText.
		/// </summary>
		public string ArtikelBeschreibung
		{
			get { return Data["ArtikelBeschreibung"].ToString() + ""; }
		}
		public string ArtikelBezeichnungE
		{
			get { return Data["ArtikelbezeichnungE"].ToString() + ""; }
		}
		public string ArtikelBeschreibungE
		{
			get { return Data["ArtikelBeschreibungE"].ToString() + ""; }
		}

		/// <summary>
		/// Text of the Mengeneinheit column, which addAttributes declares as VarChar.
		/// </summary>
		public string Mengeneinheit
		{
			get { return Data["Mengeneinheit"].ToString() + ""; }
		}

		/// <summary>
		/// Warengruppe1 to Warengruppe5 hold the group that loadWarengruppen finds for each level.
		/// A level stays null when its column is empty or no row matches. Levels 2 to 5 also stay
		/// null when level 1 was not found. The setters are public, and setting one changes neither
		/// Warengruppe nor the Data values.
		/// </summary>
		public Gruppen Warengruppe1 { get; set; }
        public Gruppen Warengruppe2 { get; set; }
        public Gruppen Warengruppe3 { get; set; }
        public Gruppen Warengruppe4 { get; set; }
        public Gruppen Warengruppe5 { get; set; }

        /// <summary>
        /// Deepest group level resolved by loadWarengruppen. It starts as Warengruppe1 and is
        /// replaced by each later level that is found, so with levels 1 and 2 found it equals
        /// Warengruppe2. Its ID also scopes the lookup of the next level. Only this class can set
        /// it.
        /// </summary>
        public Gruppen Warengruppe { get; private set; }

        /// <summary>
        /// Text of the EANCode column; the property name differs from the column name.
        /// </summary>
        public string EAN {get { return Data["EANCode"].ToString()+""; }}

		/// <summary>
		/// Cache for Varianten, filled only by loadVarianten. It is initialised here so that
		/// HatVarianten can read Count without a null check.
		/// </summary>
		private List<Artikel> _varianten = new List<Artikel>();

        /// <summary>
        /// Lazy loader that treats an empty list as not yet loaded. For an article with no
        /// variants, every access therefore runs loadVarianten and its query again. The cached list
        /// itself is returned, so changes a caller makes to it stay in this instance.
        /// </summary>
        public List<Artikel> Varianten
        {
            get
            {
                if(_varianten == null) _varianten = new List<Artikel>();
                if(_varianten.Count == 0) loadVarianten();
                return _varianten;
            }
        }

        /// <summary>
        /// Uses the same empty-means-unloaded test as Varianten, then reports whether the query
        /// found at least one other article.
        /// </summary>
        public bool HatVarianten
        {
            get 
            {
                if (_varianten.Count == 0) loadVarianten();
                return _varianten.Count > 0;
            }
        }

		/// <summary>
		/// Cache for UnterVarianten, filled only by loadUnterVarianten.
		/// </summary>
		private List<Artikel> _unterVarianten = new List<Artikel>();

		/// <summary>
		/// Same lazy pattern as Varianten. An empty list triggers loadUnterVarianten on each
		/// access, so an article that fails the Stammvariante test, or that has no matching rows,
		/// repeats the check every time.
		/// </summary>
		public List<Artikel> UnterVarianten
		{
			get
			{
				if (_unterVarianten == null) _unterVarianten = new List<Artikel>();
				if (_unterVarianten.Count == 0) loadUnterVarianten();
				return _unterVarianten;
			}
		}

		/// <summary>
		/// Reads through UnterVarianten, so checking this flag may run the query.
		/// </summary>
		public bool HatUnterVarianten
		{
			get
			{
				return UnterVarianten.Count > 0;
			}
		}

        /// <summary>
        /// The base constructor runs first, so loadWarengruppen reads Data only after it. The group
        /// lookups therefore run for every Artikel created this way, including each one that the
        /// variant loaders build.
        /// </summary>
        public Artikel(int id) : base ("Artikel", "Nummer", id)
        {
            loadWarengruppen();
        }

		/// <summary>
		/// Chains to the id constructor with -1, so loadWarengruppen also runs for an instance
		/// created without a number.
		/// </summary>
		public Artikel() : this(-1)
		{ }

        /// <summary>
        /// Declares each column of the table, keyed by its name in lower case and paired with the
        /// MySQL type used for it. For example, "ArtikelNummerKunde" is stored under the key
        /// "artikelnummerkunde", while the Attribute keeps the column name in its original case.
        /// </summary>
        protected override void addAttributes()
        {
            // Nummer is the only entry built with the longer constructor form, which includes the
            // "auto_increment" text. It is the key column handed to the base constructor and the
            // column the variant queries select.
            _attributes.Add("Nummer".ToLower(), new Attribute((object)null, "Nummer", MySqlDbType.Int32, true, "auto_increment", true));
            // The entries from here on use the three-argument form with a null initial value.
            // Several price and stock columns are declared VarChar, while their dbl-prefixed
            // counterparts further down are Double, for example Preis against dblPreisEUR.
            _attributes.Add("ArtikelNummerKunde".ToLower(), new Attribute(null, "ArtikelNummerKunde", MySqlDbType.VarChar));
            _attributes.Add("Artikelbezeichnung".ToLower(), new Attribute(null, "Artikelbezeichnung", MySqlDbType.LongText));
            _attributes.Add("Mengeneinheit".ToLower(), new Attribute(null, "Mengeneinheit", MySqlDbType.VarChar));
            _attributes.Add("Preis".ToLower(), new Attribute(null, "Preis", MySqlDbType.VarChar));
            _attributes.Add("PreisEuro".ToLower(), new Attribute(null, "PreisEuro", MySqlDbType.VarChar));
            _attributes.Add("Ertragskonten".ToLower(), new Attribute(null, "Ertragskonten", MySqlDbType.VarChar));
            _attributes.Add("ErtragskontenText".ToLower(), new Attribute(null, "ErtragskontenText", MySqlDbType.VarChar));
            _attributes.Add("Geändert_Von".ToLower(), new Attribute(null, "Geändert_Von", MySqlDbType.VarChar));
            _attributes.Add("Geändert_Am".ToLower(), new Attribute(null, "Geändert_Am", MySqlDbType.DateTime));
            _attributes.Add("Angelegt_Von".ToLower(), new Attribute(null, "Angelegt_Von", MySqlDbType.VarChar));
            _attributes.Add("Angelegt_Am".ToLower(), new Attribute(null, "Angelegt_Am", MySqlDbType.DateTime));
            _attributes.Add("Kundennnummer".ToLower(), new Attribute(null, "Kundennnummer", MySqlDbType.Int32));
            _attributes.Add("Kundenname".ToLower(), new Attribute(null, "Kundenname", MySqlDbType.VarChar));
            _attributes.Add("Matchcode".ToLower(), new Attribute(null, "Matchcode", MySqlDbType.VarChar));
            // Warengruppe holds a group name as text, as do Warengruppe2 to Warengruppe5 further
            // down. loadWarengruppen resolves these names to rows of the gruppen table.
            _attributes.Add("Warengruppe".ToLower(), new Attribute(null, "Warengruppe", MySqlDbType.VarChar));
            _attributes.Add("Provision".ToLower(), new Attribute(null, "Provision", MySqlDbType.VarChar));
            _attributes.Add("EKPreis".ToLower(), new Attribute(null, "EKPreis", MySqlDbType.VarChar));
            _attributes.Add("EKPreisEuro".ToLower(), new Attribute(null, "EKPreisEuro", MySqlDbType.VarChar));
            _attributes.Add("MinVKPreis".ToLower(), new Attribute(null, "MinVKPreis", MySqlDbType.VarChar));
            _attributes.Add("MinVKPreisEuro".ToLower(), new Attribute(null, "MinVKPreisEuro", MySqlDbType.VarChar));
            _attributes.Add("StammArtikel".ToLower(), new Attribute(null, "StammArtikel", MySqlDbType.Int16));
            _attributes.Add("Mandant".ToLower(), new Attribute(null, "Mandant", MySqlDbType.Int32));
            _attributes.Add("Kategorienummer".ToLower(), new Attribute(null, "Kategorienummer", MySqlDbType.Int32));
            _attributes.Add("Kategoriename".ToLower(), new Attribute(null, "Kategoriename", MySqlDbType.VarChar));
            _attributes.Add("MwSt".ToLower(), new Attribute(null, "MwSt", MySqlDbType.VarChar));
            _attributes.Add("MindestBestellMenge".ToLower(), new Attribute(null, "MindestBestellMenge", MySqlDbType.VarChar));
            _attributes.Add("ArtikelbezeichnungE".ToLower(), new Attribute(null, "ArtikelbezeichnungE", MySqlDbType.LongText));
            _attributes.Add("Artikelbeschreibung".ToLower(), new Attribute(null, "Artikelbeschreibung", MySqlDbType.LongText));
            _attributes.Add("ArtikelbeschreibungE".ToLower(), new Attribute(null, "ArtikelbeschreibungE", MySqlDbType.LongText));
            _attributes.Add("LieferzeitTage".ToLower(), new Attribute(null, "LieferzeitTage", MySqlDbType.VarChar));
            // Variantennummer is text. loadVarianten compares other rows' values with this row's
            // value, and loadUnterVarianten compares other rows' values with this row's Nummer.
            _attributes.Add("Variantennummer".ToLower(), new Attribute(null, "Variantennummer", MySqlDbType.VarChar));
            // loadUnterVarianten proceeds only when the Data value of this column becomes the text
            // "true" after ToLower.
            _attributes.Add("Stammvariante".ToLower(), new Attribute(null, "Stammvariante", MySqlDbType.Int16));
            _attributes.Add("Variantenname1".ToLower(), new Attribute(null, "Variantenname1", MySqlDbType.VarChar));
            _attributes.Add("Variantenname2".ToLower(), new Attribute(null, "Variantenname2", MySqlDbType.VarChar));
            _attributes.Add("Grundpreis2DM".ToLower(), new Attribute(null, "Grundpreis2DM", MySqlDbType.VarChar));
            _attributes.Add("Grundpreis2Euro".ToLower(), new Attribute(null, "Grundpreis2Euro", MySqlDbType.VarChar));
            _attributes.Add("Grundpreis3DM".ToLower(), new Attribute(null, "Grundpreis3DM", MySqlDbType.VarChar));
            _attributes.Add("Grundpreis3Euro".ToLower(), new Attribute(null, "Grundpreis3Euro", MySqlDbType.VarChar));
            _attributes.Add("Untervariante".ToLower(), new Attribute(null, "Untervariante", MySqlDbType.Int16));
            _attributes.Add("WEBExport".ToLower(), new Attribute(null, "WEBExport", MySqlDbType.Int16));
            _attributes.Add("TEMP".ToLower(), new Attribute(null, "TEMP", MySqlDbType.Int32));
            _attributes.Add("dblEKDM".ToLower(), new Attribute(null, "dblEKDM", MySqlDbType.Double));
            _attributes.Add("dblEKEuro".ToLower(), new Attribute(null, "dblEKEuro", MySqlDbType.Double));
            _attributes.Add("Variantennummer2".ToLower(), new Attribute(null, "Variantennummer2", MySqlDbType.VarChar));
            _attributes.Add("Variantennummer1".ToLower(), new Attribute(null, "Variantennummer1", MySqlDbType.VarChar));
            _attributes.Add("Bestand".ToLower(), new Attribute(null, "Bestand", MySqlDbType.VarChar));
            _attributes.Add("MindestBestand".ToLower(), new Attribute(null, "MindestBestand", MySqlDbType.VarChar));
            _attributes.Add("BestandReserviert".ToLower(), new Attribute(null, "BestandReserviert", MySqlDbType.VarChar));
            _attributes.Add("BestandBestellt".ToLower(), new Attribute(null, "BestandBestellt", MySqlDbType.VarChar));
            _attributes.Add("Warenzollnummer".ToLower(), new Attribute(null, "Warenzollnummer", MySqlDbType.VarChar));
            _attributes.Add("Preisliste".ToLower(), new Attribute(null, "Preisliste", MySqlDbType.Int16));
            _attributes.Add("SeriennummerJN".ToLower(), new Attribute(null, "SeriennummerJN", MySqlDbType.Int16));
            _attributes.Add("dblPreisDEM".ToLower(), new Attribute(null, "dblPreisDEM", MySqlDbType.Double));
            _attributes.Add("dblPreisEUR".ToLower(), new Attribute(null, "dblPreisEUR", MySqlDbType.Double));
            _attributes.Add("LBewertung".ToLower(), new Attribute(null, "LBewertung", MySqlDbType.Int16));
            _attributes.Add("Lagerbewertung".ToLower(), new Attribute(null, "Lagerbewertung", MySqlDbType.VarChar));
            _attributes.Add("dblLagerbewertung".ToLower(), new Attribute(null, "dblLagerbewertung", MySqlDbType.Double));
            _attributes.Add("GesamtRabatt".ToLower(), new Attribute(null, "GesamtRabatt", MySqlDbType.Int16));
            _attributes.Add("ME_X_Stueck".ToLower(), new Attribute(null, "ME_X_Stueck", MySqlDbType.Int32));
            _attributes.Add("LBewertung2".ToLower(), new Attribute(null, "LBewertung2", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN01".ToLower(), new Attribute(null, "SonstigesJN01", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN02".ToLower(), new Attribute(null, "SonstigesJN02", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN03".ToLower(), new Attribute(null, "SonstigesJN03", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN04".ToLower(), new Attribute(null, "SonstigesJN04", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN05".ToLower(), new Attribute(null, "SonstigesJN05", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN06".ToLower(), new Attribute(null, "SonstigesJN06", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN07".ToLower(), new Attribute(null, "SonstigesJN07", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN08".ToLower(), new Attribute(null, "SonstigesJN08", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN09".ToLower(), new Attribute(null, "SonstigesJN09", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN10".ToLower(), new Attribute(null, "SonstigesJN10", MySqlDbType.Int16));
            _attributes.Add("SonstigesText01".ToLower(), new Attribute(null, "SonstigesText01", MySqlDbType.VarChar));
            _attributes.Add("SonstigesText02".ToLower(), new Attribute(null, "SonstigesText02", MySqlDbType.VarChar));
            _attributes.Add("SonstigesText03".ToLower(), new Attribute(null, "SonstigesText03", MySqlDbType.VarChar));
            _attributes.Add("SonstigesText04".ToLower(), new Attribute(null, "SonstigesText04", MySqlDbType.VarChar));
            _attributes.Add("SonstigesText05".ToLower(), new Attribute(null, "SonstigesText05", MySqlDbType.VarChar));
            _attributes.Add("SonstigesText06".ToLower(), new Attribute(null, "SonstigesText06", MySqlDbType.VarChar));
            _attributes.Add("SonstigesText07".ToLower(), new Attribute(null, "SonstigesText07", MySqlDbType.VarChar));
            _attributes.Add("SonstigesText08".ToLower(), new Attribute(null, "SonstigesText08", MySqlDbType.VarChar));
            _attributes.Add("SonstigesText09".ToLower(), new Attribute(null, "SonstigesText09", MySqlDbType.VarChar));
            _attributes.Add("SonstigesText10".ToLower(), new Attribute(null, "SonstigesText10", MySqlDbType.VarChar));
            _attributes.Add("SonstigesMemo01".ToLower(), new Attribute(null, "SonstigesMemo01", MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo02".ToLower(), new Attribute(null, "SonstigesMemo02", MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo03".ToLower(), new Attribute(null, "SonstigesMemo03", MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo04".ToLower(), new Attribute(null, "SonstigesMemo04", MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo05".ToLower(), new Attribute(null, "SonstigesMemo05", MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo06".ToLower(), new Attribute(null, "SonstigesMemo06", MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo07".ToLower(), new Attribute(null, "SonstigesMemo07", MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo08".ToLower(), new Attribute(null, "SonstigesMemo08", MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo09".ToLower(), new Attribute(null, "SonstigesMemo09", MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo10".ToLower(), new Attribute(null, "SonstigesMemo10", MySqlDbType.LongText));
            _attributes.Add("HauptArtikelJN".ToLower(), new Attribute(null, "HauptArtikelJN", MySqlDbType.Int16));
            _attributes.Add("dblBestand".ToLower(), new Attribute(null, "dblBestand", MySqlDbType.Double));
            _attributes.Add("dblMinBestand".ToLower(), new Attribute(null, "dblMinBestand", MySqlDbType.Double));
            _attributes.Add("dblAuftragBestand".ToLower(), new Attribute(null, "dblAuftragBestand", MySqlDbType.Double));
            _attributes.Add("dblTotalBestand".ToLower(), new Attribute(null, "dblTotalBestand", MySqlDbType.Double));
            _attributes.Add("dblProduktionBestand".ToLower(), new Attribute(null, "dblProduktionBestand", MySqlDbType.Double));
            _attributes.Add("dblBestelltBestand".ToLower(), new Attribute(null, "dblBestelltBestand", MySqlDbType.Double));
            _attributes.Add("BarCode".ToLower(), new Attribute(null, "BarCode", MySqlDbType.VarChar));
            // EANCode is the column that the EAN property reads.
            _attributes.Add("EANCode".ToLower(), new Attribute(null, "EANCode", MySqlDbType.VarChar));
            _attributes.Add("products_id".ToLower(), new Attribute(null, "products_id", MySqlDbType.Int32));
            _attributes.Add("dblBestellt".ToLower(), new Attribute(null, "dblBestellt", MySqlDbType.Double));
            _attributes.Add("Bestellnummern".ToLower(), new Attribute(null, "Bestellnummern", MySqlDbType.VarChar));
            _attributes.Add("Option1".ToLower(), new Attribute(null, "Option1", MySqlDbType.Int32));
            _attributes.Add("Option2".ToLower(), new Attribute(null, "Option2", MySqlDbType.Int32));
            _attributes.Add("Option3".ToLower(), new Attribute(null, "Option3", MySqlDbType.Int32));
            _attributes.Add("Option4".ToLower(), new Attribute(null, "Option4", MySqlDbType.Int32));
            _attributes.Add("Option5".ToLower(), new Attribute(null, "Option5", MySqlDbType.Int32));
            _attributes.Add("Gewicht".ToLower(), new Attribute(null, "Gewicht", MySqlDbType.Int32));
            _attributes.Add("SollBestand".ToLower(), new Attribute(null, "SollBestand", MySqlDbType.Double));
            _attributes.Add("Verpackung".ToLower(), new Attribute(null, "Verpackung", MySqlDbType.VarChar));
            _attributes.Add("Stueck".ToLower(), new Attribute(null, "Stueck", MySqlDbType.Int32));
            _attributes.Add("Herstellernummer".ToLower(), new Attribute(null, "Herstellernummer", MySqlDbType.VarChar));
            _attributes.Add("Chargen".ToLower(), new Attribute(null, "Chargen", MySqlDbType.Int16));
            _attributes.Add("Preisliste2".ToLower(), new Attribute(null, "Preisliste2", MySqlDbType.Int16));
            _attributes.Add("Preisliste3".ToLower(), new Attribute(null, "Preisliste3", MySqlDbType.Int16));
            _attributes.Add("Preisliste4".ToLower(), new Attribute(null, "Preisliste4", MySqlDbType.Int16));
            _attributes.Add("Preisliste5".ToLower(), new Attribute(null, "Preisliste5", MySqlDbType.Int16));
            _attributes.Add("Kontonummer".ToLower(), new Attribute(null, "Kontonummer", MySqlDbType.VarChar));
            _attributes.Add("EKMin".ToLower(), new Attribute(null, "EKMin", MySqlDbType.Double));
            _attributes.Add("EKMax".ToLower(), new Attribute(null, "EKMax", MySqlDbType.Double));
            _attributes.Add("EKMittel1".ToLower(), new Attribute(null, "EKMittel1", MySqlDbType.Double));
            _attributes.Add("EKMittel2".ToLower(), new Attribute(null, "EKMittel2", MySqlDbType.Double));
            _attributes.Add("EKLast".ToLower(), new Attribute(null, "EKLast", MySqlDbType.Double));
            _attributes.Add("PreisTemp".ToLower(), new Attribute(null, "PreisTemp", MySqlDbType.Double));
            _attributes.Add("Inventar".ToLower(), new Attribute(null, "Inventar", MySqlDbType.Double));
            _attributes.Add("InventarAlt".ToLower(), new Attribute(null, "InventarAlt", MySqlDbType.Double));
            _attributes.Add("InventarFaktor".ToLower(), new Attribute(null, "InventarFaktor", MySqlDbType.Double));
            _attributes.Add("Rabattgruppe".ToLower(), new Attribute(null, "Rabattgruppe", MySqlDbType.Double));
            _attributes.Add("Hoch".ToLower(), new Attribute(null, "Hoch", MySqlDbType.Double));
            _attributes.Add("Breit".ToLower(), new Attribute(null, "Breit", MySqlDbType.Double));
            _attributes.Add("Tief".ToLower(), new Attribute(null, "Tief", MySqlDbType.Double));
            _attributes.Add("ArtBezKurz".ToLower(), new Attribute(null, "ArtBezKurz", MySqlDbType.VarChar));
            _attributes.Add("PLPreis1".ToLower(), new Attribute(null, "PLPreis1", MySqlDbType.Double));
            _attributes.Add("PLPreis2".ToLower(), new Attribute(null, "PLPreis2", MySqlDbType.Double));
            _attributes.Add("AnzPackstuecke".ToLower(), new Attribute(null, "AnzPackstuecke", MySqlDbType.VarChar));
            _attributes.Add("TempSelect".ToLower(), new Attribute(null, "TempSelect", MySqlDbType.Int16));
            _attributes.Add("Artikelgruppe".ToLower(), new Attribute(null, "Artikelgruppe", MySqlDbType.VarChar));
            _attributes.Add("ErsatzArNo".ToLower(), new Attribute(null, "ErsatzArNo", MySqlDbType.VarChar));
            _attributes.Add("MengeVPE".ToLower(), new Attribute(null, "MengeVPE", MySqlDbType.Double));
            _attributes.Add("Grundpreis4Euro".ToLower(), new Attribute(null, "Grundpreis4Euro", MySqlDbType.VarChar));
            _attributes.Add("Grundpreis5Euro".ToLower(), new Attribute(null, "Grundpreis5Euro", MySqlDbType.VarChar));
            _attributes.Add("Grundpreis6Euro".ToLower(), new Attribute(null, "Grundpreis6Euro", MySqlDbType.VarChar));
            // Warengruppe2 is declared here, apart from Warengruppe3 to Warengruppe5 below.
            // loadWarengruppen builds each Data key as "Warengruppe" plus the level number, so
            // these column names must keep that exact pattern.
            _attributes.Add("Warengruppe2".ToLower(), new Attribute(null, "Warengruppe2", MySqlDbType.VarChar));
            _attributes.Add("Grundpreis1Prozent".ToLower(), new Attribute(null, "Grundpreis1Prozent", MySqlDbType.Double));
            _attributes.Add("Grundpreis2Prozent".ToLower(), new Attribute(null, "Grundpreis2Prozent", MySqlDbType.Double));
            _attributes.Add("Grundpreis3Prozent".ToLower(), new Attribute(null, "Grundpreis3Prozent", MySqlDbType.Double));
            _attributes.Add("Grundpreis4Prozent".ToLower(), new Attribute(null, "Grundpreis4Prozent", MySqlDbType.Double));
            _attributes.Add("Grundpreis5Prozent".ToLower(), new Attribute(null, "Grundpreis5Prozent", MySqlDbType.Double));
            _attributes.Add("Grundpreis6Prozent".ToLower(), new Attribute(null, "Grundpreis6Prozent", MySqlDbType.Double));
            _attributes.Add("Hersteller".ToLower(), new Attribute(null, "Hersteller", MySqlDbType.VarChar));
            _attributes.Add("ShopJN".ToLower(), new Attribute(null, "ShopJN", MySqlDbType.Int16));
            _attributes.Add("NeuerVK1".ToLower(), new Attribute(null, "NeuerVK1", MySqlDbType.Double));
            _attributes.Add("NeuerVK2".ToLower(), new Attribute(null, "NeuerVK2", MySqlDbType.Double));
            _attributes.Add("NeuerVK3".ToLower(), new Attribute(null, "NeuerVK3", MySqlDbType.Double));
            _attributes.Add("NeuerVK4".ToLower(), new Attribute(null, "NeuerVK4", MySqlDbType.Double));
            _attributes.Add("NeuerVK5".ToLower(), new Attribute(null, "NeuerVK5", MySqlDbType.Double));
            _attributes.Add("NeuerVK6".ToLower(), new Attribute(null, "NeuerVK6", MySqlDbType.Double));
            _attributes.Add("NeuerVKGueltigAb".ToLower(), new Attribute(null, "NeuerVKGueltigAb", MySqlDbType.DateTime));
            _attributes.Add("EOL".ToLower(), new Attribute(null, "EOL", MySqlDbType.Int16));
            _attributes.Add("dblDurchschnittspreis".ToLower(), new Attribute(null, "dblDurchschnittspreis", MySqlDbType.Double));
            _attributes.Add("Durchschnittspreis".ToLower(), new Attribute(null, "Durchschnittspreis", MySqlDbType.VarChar));
            _attributes.Add("PCSImportJN".ToLower(), new Attribute(null, "PCSImportJN", MySqlDbType.Int16));
            _attributes.Add("WWW".ToLower(), new Attribute(null, "WWW", MySqlDbType.VarChar));
            _attributes.Add("Katalogseite".ToLower(), new Attribute(null, "Katalogseite", MySqlDbType.VarChar));
            _attributes.Add("MKZ".ToLower(), new Attribute(null, "MKZ", MySqlDbType.VarChar));
            _attributes.Add("Warengruppe3".ToLower(), new Attribute(null, "Warengruppe3", MySqlDbType.VarChar));
            _attributes.Add("Warengruppe4".ToLower(), new Attribute(null, "Warengruppe4", MySqlDbType.VarChar));
            _attributes.Add("Warengruppe5".ToLower(), new Attribute(null, "Warengruppe5", MySqlDbType.VarChar));
            _attributes.Add("PfadBilder".ToLower(), new Attribute(null, "PfadBilder", MySqlDbType.VarChar));
            _attributes.Add("PfadURL".ToLower(), new Attribute(null, "PfadURL", MySqlDbType.VarChar));
            _attributes.Add("PfadBilder2".ToLower(), new Attribute(null, "PfadBilder2", MySqlDbType.VarChar));
            _attributes.Add("PfadBilder3".ToLower(), new Attribute(null, "PfadBilder3", MySqlDbType.VarChar));
            _attributes.Add("PfadBilder4".ToLower(), new Attribute(null, "PfadBilder4", MySqlDbType.VarChar));
            _attributes.Add("PfadBilder5".ToLower(), new Attribute(null, "PfadBilder5", MySqlDbType.VarChar));
            _attributes.Add("PfadDownloadDatei1".ToLower(), new Attribute(null, "PfadDownloadDatei1", MySqlDbType.VarChar));
            _attributes.Add("PfadDownloadDatei2".ToLower(), new Attribute(null, "PfadDownloadDatei2", MySqlDbType.VarChar));
            _attributes.Add("ArtikelWarengruppenID".ToLower(), new Attribute(null, "ArtikelWarengruppenID", MySqlDbType.Int32));
            _attributes.Add("KundenText01".ToLower(), new Attribute(null, "KundenText01", MySqlDbType.VarChar));
            _attributes.Add("KundenText02".ToLower(), new Attribute(null, "KundenText02", MySqlDbType.VarChar));
            _attributes.Add("KundenText03".ToLower(), new Attribute(null, "KundenText03", MySqlDbType.VarChar));
            _attributes.Add("HauptLieferant".ToLower(), new Attribute(null, "HauptLieferant", MySqlDbType.Int32));
            _attributes.Add("Kostenträger".ToLower(), new Attribute(null, "Kostenträger", MySqlDbType.VarChar));
            _attributes.Add("PfadBilderWAWI".ToLower(), new Attribute(null, "PfadBilderWAWI", MySqlDbType.VarChar));
            _attributes.Add("dblLIFO".ToLower(), new Attribute(null, "dblLIFO", MySqlDbType.Double));
            _attributes.Add("TempText".ToLower(), new Attribute(null, "TempText", MySqlDbType.VarChar));
            _attributes.Add("NettoGewicht".ToLower(), new Attribute(null, "NettoGewicht", MySqlDbType.Double));
            _attributes.Add("EARGewicht".ToLower(), new Attribute(null, "EARGewicht", MySqlDbType.Double));
            _attributes.Add("VerpGewichtPapier".ToLower(), new Attribute(null, "VerpGewichtPapier", MySqlDbType.Double));
            _attributes.Add("VerpGewichtFolie".ToLower(), new Attribute(null, "VerpGewichtFolie", MySqlDbType.Double));
            _attributes.Add("VerpGewichtMetall".ToLower(), new Attribute(null, "VerpGewichtMetall", MySqlDbType.Double));
            _attributes.Add("dblBestandSoll".ToLower(), new Attribute(null, "dblBestandSoll", MySqlDbType.Double));
            _attributes.Add("dblFIFO".ToLower(), new Attribute(null, "dblFIFO", MySqlDbType.Double));
            _attributes.Add("TempJaNein".ToLower(), new Attribute(null, "TempJaNein", MySqlDbType.Int16));
            _attributes.Add("VK_CHF".ToLower(), new Attribute(null, "VK_CHF", MySqlDbType.VarChar));
            _attributes.Add("VK_USD".ToLower(), new Attribute(null, "VK_USD", MySqlDbType.VarChar));
            _attributes.Add("Endverbraucher_EUR".ToLower(), new Attribute(null, "Endverbraucher_EUR", MySqlDbType.VarChar));
            _attributes.Add("Endverbraucher_CHF".ToLower(), new Attribute(null, "Endverbraucher_CHF", MySqlDbType.VarChar));
            _attributes.Add("Endverbraucher_USD".ToLower(), new Attribute(null, "Endverbraucher_USD", MySqlDbType.VarChar));
            _attributes.Add("TEMPBestLager".ToLower(), new Attribute(null, "TEMPBestLager", MySqlDbType.Text));
            _attributes.Add("Zubehoergruppe".ToLower(), new Attribute(null, "Zubehoergruppe", MySqlDbType.VarChar));
            _attributes.Add("dblMittlerer24Mon".ToLower(), new Attribute(null, "dblMittlerer24Mon", MySqlDbType.Double));
            _attributes.Add("intrahandel_export_jn".ToLower(), new Attribute(null, "intrahandel_export_jn", MySqlDbType.Int16));
            _attributes.Add("EARKategorie".ToLower(), new Attribute(null, "EARKategorie", MySqlDbType.VarChar));
            _attributes.Add("EARRücklaufquote".ToLower(), new Attribute(null, "EARRücklaufquote", MySqlDbType.VarChar));
            _attributes.Add("EARLebensdauer".ToLower(), new Attribute(null, "EARLebensdauer", MySqlDbType.VarChar));
            _attributes.Add("EAREntsorgungskosten".ToLower(), new Attribute(null, "EAREntsorgungskosten", MySqlDbType.Double));
            _attributes.Add("EARArtikelJN".ToLower(), new Attribute(null, "EARArtikelJN", MySqlDbType.Int16));
            _attributes.Add("Notiz".ToLower(), new Attribute(null, "Notiz", MySqlDbType.Text));
            _attributes.Add("SonderartikelJN".ToLower(), new Attribute(null, "SonderartikelJN", MySqlDbType.Int16));
            _attributes.Add("AttributeTemplate".ToLower(), new Attribute(null, "AttributeTemplate", MySqlDbType.VarChar));
            _attributes.Add("HTMLTemplate".ToLower(), new Attribute(null, "HTMLTemplate", MySqlDbType.VarChar));
            _attributes.Add("LagerJN".ToLower(), new Attribute(null, "LagerJN", MySqlDbType.Int16));
            _attributes.Add("Preisliste6".ToLower(), new Attribute(null, "Preisliste6", MySqlDbType.Int32));
            _attributes.Add("Preisliste7".ToLower(), new Attribute(null, "Preisliste7", MySqlDbType.Int32));
            _attributes.Add("Preisliste8".ToLower(), new Attribute(null, "Preisliste8", MySqlDbType.Int32));
            _attributes.Add("Preisliste9".ToLower(), new Attribute(null, "Preisliste9", MySqlDbType.Int32));
            _attributes.Add("Preisliste10".ToLower(), new Attribute(null, "Preisliste10", MySqlDbType.Int32));
            _attributes.Add("Preisliste11".ToLower(), new Attribute(null, "Preisliste11", MySqlDbType.Int32));
            _attributes.Add("Preisliste12".ToLower(), new Attribute(null, "Preisliste12", MySqlDbType.Int32));
            _attributes.Add("Preisliste13".ToLower(), new Attribute(null, "Preisliste13", MySqlDbType.Int32));
            _attributes.Add("Preisliste14".ToLower(), new Attribute(null, "Preisliste14", MySqlDbType.Int32));
            _attributes.Add("Preisliste15".ToLower(), new Attribute(null, "Preisliste15", MySqlDbType.Int32));
            _attributes.Add("Preisliste16".ToLower(), new Attribute(null, "Preisliste16", MySqlDbType.Int32));
            _attributes.Add("Preisliste17".ToLower(), new Attribute(null, "Preisliste17", MySqlDbType.Int32));
            _attributes.Add("Preisliste18".ToLower(), new Attribute(null, "Preisliste18", MySqlDbType.Int32));
            _attributes.Add("Preisliste19".ToLower(), new Attribute(null, "Preisliste19", MySqlDbType.Int32));
            _attributes.Add("Preisliste20".ToLower(), new Attribute(null, "Preisliste20", MySqlDbType.Int32));
            _attributes.Add("dblLegierungszuschlag".ToLower(), new Attribute(null, "dblLegierungszuschlag", MySqlDbType.Double));
            _attributes.Add("dblMindermengenzuschlag".ToLower(), new Attribute(null, "dblMindermengenzuschlag", MySqlDbType.Double));
            _attributes.Add("WartungspflichtJN".ToLower(), new Attribute(null, "WartungspflichtJN", MySqlDbType.Int16));
            _attributes.Add("ProfilZylinderLaenge".ToLower(), new Attribute(null, "ProfilZylinderLaenge", MySqlDbType.Double));
        }

	    /// <summary>
	    /// Left empty. This class attaches its related data through loadWarengruppen in the
	    /// constructor and through the lazy variant loaders.
	    /// </summary>
	    protected override void loadRelations()
		{
		}

		/// <summary>
		/// Fills _varianten with each other article that shares this row's Variantennummer, ordered
		/// by Variantenname1. An empty value skips the query, so the list stays empty and the next
		/// access tries again. Nummer&lt;&gt;_id leaves out the current article, and the value is
		/// escaped with MySqlHelper.EscapeString before it goes into the quoted literal. Example:
		/// for article 40 with Variantennummer "V1", rows 41 and 42 with "V1" yield two Artikel
		/// objects.
		/// </summary>
		private void loadVarianten()
		{
			if (Data["Variantennummer"].ToString() != "")
			{
				MySqlDataReader reader = Core.DB.ExecuteReader(string.Format("SELECT Nummer FROM artikel WHERE Nummer<>{0} AND Variantennummer='{1}' ORDER BY Variantenname1", _id, MySqlHelper.EscapeString(Data["Variantennummer"].ToString())));
				// HasRows only guards the loop, because Read returns false on an empty result
				// anyway. Close runs in both cases.
				if (reader.HasRows)
				{
					while (reader.Read())
					{
						// The cast needs the value boxed as int. Each id becomes a new Artikel,
						// which runs that article's group lookups when it is constructed.
						_varianten.Add(new Artikel((int)reader["nummer"]));
					}
				}
				reader.Close();
			}
			
		}

		/// <summary>
		/// Fills _unterVarianten only when this article's Stammvariante value reads "true"
		/// regardless of case; a Boolean true, whose text is "True", qualifies. It then selects
		/// each article whose Variantennummer text equals this article's Nummer, ordered by
		/// Variantenname1. Unlike loadVarianten, no row is excluded by number. _id is an int, so it
		/// goes into the literal without escaping.
		/// </summary>
		private void loadUnterVarianten()
		{
			if (Data["Stammvariante"].ToString().ToLower() == "true")
			{
				MySqlDataReader reader =
					Core.DB.ExecuteReader(string.Format("SELECT Nummer FROM artikel WHERE Variantennummer='{0}' ORDER BY Variantenname1", _id));
				if (reader.HasRows)
				{
					while (reader.Read())
					{
						_unterVarianten.Add(new Artikel((int) reader["nummer"]));
					}
				}
				reader.Close();
			}
			
		}
        /// <summary>
        /// Resolves the group names in columns Warengruppe to Warengruppe5 into Gruppen objects
        /// from the gruppen table. Level 1 is matched on gruppe 'Warengruppe' and its name. Each
        /// later level i is matched on gruppe "Warengruppe"+i, its name and Gruppennummer9 equal to
        /// the ID of the deepest group found so far, and it then becomes the new deepest. Example:
        /// Warengruppe "A" finds nummer 7, and Warengruppe2 "B" under 7 finds 12, so Warengruppe3
        /// is searched under 12. If level 3 is not found, level 4 is still searched under 12.
        /// </summary>
        private void loadWarengruppen()
        {
            // Reused for each scalar lookup; a null result means that lookup returned no nummer.
            object result = null;
            // A null entry or empty text skips level 1. When called from the constructor,
            // Warengruppe1 is still unset, so levels 2 to 5 are skipped as well.
            if (Data["Warengruppe"] != null && Data["Warengruppe"].ToString() != "")
            {
                result = Core.DB.ExecuteScalar(string.Format("SELECT nummer FROM gruppen WHERE gruppe='Warengruppe' AND Gruppenname='{0}'", MySqlHelper.EscapeString(Data["Warengruppe"].ToString())));
                // The cast requires nummer to come back as a boxed int.
                if(result !=  null) Warengruppe1 = new Gruppen((int)result);
                // This assignment also runs when no row matched, and Warengruppe then takes null.
                Warengruppe = Warengruppe1;
            }
            // Levels 2 to 5 need a level 1 group, because their lookup uses Warengruppe.ID as the
            // parent.
            if (Warengruppe1 != null)
            {
                string paramname = "";
                // Levels run in ascending order. A skipped or unmatched level does not stop the
                // loop, and later levels are searched under the last group found.
                for(int i = 2; i <= 5; i++)
                {
                    // This one string serves as both the Data key and the gruppe value, for
                    // example "Warengruppe3" when i = 3.
                    paramname = "Warengruppe" + i;
                   
                    if (Data[paramname] != null && Data[paramname].ToString() != "")
                    {
                        // Only the group name from Data is escaped; paramname is built by the loop
                        // itself.
                        result = Core.DB.ExecuteScalar(string.Format("SELECT nummer FROM gruppen WHERE gruppe='{0}' AND Gruppenname='{1}' AND Gruppennummer9={2}", paramname, MySqlHelper.EscapeString(Data[paramname].ToString()), Warengruppe.ID));
                        if (result != null)
                        {
                            // Each case stores the group in the property for its level and moves
                            // Warengruppe down to it. That move is what scopes the query in the
                            // next iteration.
                            switch (i)
                            {
                                case 2:
                                    Warengruppe2 = new Gruppen((int) result);
                                    Warengruppe = Warengruppe2;
                                    break;
                                case 3:
                                    Warengruppe3 = new Gruppen((int)result);
                                    Warengruppe = Warengruppe3;
                                    break;
                                case 4:
                                    Warengruppe4 = new Gruppen((int)result);
                                    Warengruppe = Warengruppe4;
                                    break;
                                case 5:
                                    Warengruppe5 = new Gruppen((int)result);
                                    Warengruppe = Warengruppe5;
                                    break;
                            }
                        }
                    }
                }
            }
        }
	}
}
