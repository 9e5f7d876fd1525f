/*
 * Adds a department name, without change notification, to a license entity.
 */
namespace altatec.Entities.Lizenzverwaltung {
	

	public class LicenseUser : LicenseEntity	{
		private string abteilung;
		public string Abteilung { get { return abteilung; } set { abteilung = value;} }
	}
}
