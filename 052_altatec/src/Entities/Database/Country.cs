/*
 * Loads and stores one row of the laender table. The constructor picks the column to match from
 * IsoType, queries through the MySql helper and copies the row's columns into the properties.
 * Update inserts or updates by CountryID, and Delete removes by CountryID. Every text value goes
 * through Escape before it is placed inside quotes in the SQL.
 */
using System;
using altatec.Database;

namespace altatec.Entities.Database {
	public class Country : MVVM.EntitieBase, IEntitie {
		private int countryID;
		public int CountryID { get { return countryID; } private set { countryID = value; NotifyPropertyChanged("CountryID"); } }

		private int isoNumeric;
		public int IsoNumeric { get { return isoNumeric; } set { isoNumeric = value; NotifyPropertyChanged("IsoNumeric"); } }

		private string isoLong;
		public string IsoLong { get { return isoLong; } set { isoLong = value; NotifyPropertyChanged("IsoLong"); } }

		private string iso2;
		public string Iso2 { get { return iso2; } set { iso2 = value; NotifyPropertyChanged("Iso2"); } }

		private string iso3;
		public string Iso3 { get { return iso3; } set { iso3 = value; NotifyPropertyChanged("Iso3"); } }

		public Country(IsoType isoType, string value) {
			string sqlString = string.Empty;
			// Escaping happens before the switch, so every branch embeds the escaped value inside
			// single quotes.
			value = Escape(value);
			// An IsoType value outside these four cases leaves sqlString empty.
			switch (isoType) {
				case IsoType.Iso2:
					sqlString = string.Format("SELECT * FROM laender WHERE ISO_2 = '{0}';", value);
					break;
				case IsoType.Iso3:
					sqlString = string.Format("SELECT * FROM laender WHERE ISO_3 = '{0}';", value);
					break;
				case IsoType.IsoLong:
					sqlString = string.Format("SELECT * FROM laender WHERE ISO_Long = '{0}';", value);
					break;
				case IsoType.IsoNumeric:
					sqlString = string.Format("SELECT * FROM laender WHERE ISO_Num = '{0}';", value);
					break;
			}

			using (DisposableContainer con = altatec.Database.MySql.GetContainer(sqlString)) {
				if (con.Reader.HasRows) {
					// If several rows match, the last row read wins. With no match, the properties
					// keep their defaults: CountryID and IsoNumeric are 0 and the strings are
					// null.
					while (con.Reader.Read()) {
						CountryID = con.Reader.GetInt32("id");
						IsoNumeric = con.Reader.GetInt32("ISO_Num");
						Iso2 = con.Reader["ISO_2"].ToString();
						Iso3 = con.Reader["ISO_3"].ToString();
						IsoLong = con.Reader["ISO_Long"].ToString();
					}
					
				}
			}
		}

		public bool Update(bool insert) {
			// An existing row is always updated. The insert flag only matters when no row with
			// this CountryID exists; with insert false and no row, the UPDATE matches nothing.
			bool exists = altatec.Database.MySql.existsRecord("laender", "id", CountryID);
			string sqlString = string.Empty;
			if (!exists && insert)
			{
				sqlString = string.Format("INSERT INTO laender (ISO_2, ISO_3, ISO_Long, ISO_Num) VALUES ('{0}', '{1}', '{2}', '{3}');", Escape(Iso2), Escape(Iso3), Escape(IsoLong), IsoNumeric);
			}
			else
			{
				sqlString = string.Format("UPDATE laender SET ISO_2 = '{1}', ISO_3 = '{2}', ISO_Long = '{3}', ISO_Num = '{4}' WHERE id = {0};", CountryID, Escape(Iso2), Escape(Iso3), Escape(IsoLong), IsoNumeric);
			}
			// The result of ExecuteNonQuery is converted so that 0 gives false and any other
			// number gives true.
			return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sqlString));
		}

		public bool Delete() {
			return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(string.Format("DELETE FROM laender WHERE id = {0}", CountryID)));
		}

		private static string Escape(string text) {
			// Null becomes an empty string first, so a missing ISO code is stored as ''.
			return MySql.Data.MySqlClient.MySqlHelper.EscapeString(text ?? string.Empty);
		}
	}
}
