/*
 * Describes a licensed entity with a name, picture, creation date and a collection of modules.
 * Update builds one string from the creation date, a fixed DMO marker and each module's Token, all
 * separated by '|'. It passes that string through Helpers.Strings.Verschluesseln and escapes it.
 * It then writes the result to the license table, updating the row with LicenseEntityID or
 * inserting a new one.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Media.Imaging;

namespace altatec.Entities.Lizenzverwaltung {
	public class LicenseEntity : MVVM.EntitieBase {
		private int licenseEntityID;
		public int LicenseEntityID {
			get { return licenseEntityID; }
			set {
				licenseEntityID = value;
				NotifyPropertyChanged("LicenseEntityID");
			}
		}

		private BitmapSource picture;
		public BitmapSource Picture {
			get { return picture; }
			set {
				picture = value;
				NotifyPropertyChanged("Picture");
			}
		}

		private string name;
		public string Name {
			get { return name; }
			set {
				name = value;
				NotifyPropertyChanged("Name");
			}
		}
		/// <summary>
		/// True when at least one module is present; a Count of 0 converts to false.
		/// </summary>
		public bool HasModules { get { return Convert.ToBoolean(Modules.Count); } }

		private ObservableCollection<Module> modules = new ObservableCollection<Module>();
		public ObservableCollection<Module> Modules
		{
			get { return modules; }
			set {
				modules = value;
				NotifyPropertyChanged("Modules");
			}
		}

		private DateTime angelegt;
		public DateTime Angelegt
		{
			get { return angelegt; }
			set
			{
				angelegt = value;
				NotifyPropertyChanged("Angelegt");
			}
		}



		public void Update(bool insert)
		{
			// An unset date is stamped with the current time, so the first Update fixes Angelegt
			// for later writes.
			if (Angelegt == DateTime.MinValue)
				Angelegt = DateTime.Now;

			// The date is rendered in the current culture. For example, modules with tokens A and
			// B give "<date>|DMO|A|B|" before Verschluesseln.
			string value = Angelegt + "|DMO|";
			foreach (var module in Modules)
			{
				value = value + module.Token + "|";

			}

			value = Helpers.Strings.Verschluesseln(value);
			value = MySql.Data.MySqlClient.MySqlHelper.EscapeString(value ?? string.Empty);
			using (MySql.Data.MySqlClient.MySqlConnection conn = new MySql.Data.MySqlClient.MySqlConnection(altatecClient.CurrentDatabase.ConnectionString))
			{
				string sqlStatement = string.Empty;
				if (altatec.Database.MySql.existsRecord("license", "ID", LicenseEntityID))
					sqlStatement = string.Format("UPDATE license SET value = '{0}' WHERE ID = {1}", value, LicenseEntityID);
				else
					sqlStatement = string.Format("INSERT INTO license (ID, value) VALUES ({0}, '{1}');", LicenseEntityID, value);

				altatec.Database.MySql.ExecuteNonQuery(sqlStatement);
			}
		}
	}
}
