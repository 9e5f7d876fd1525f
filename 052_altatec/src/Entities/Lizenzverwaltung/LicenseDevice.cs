/*
 * Adds a serial number, without change notification, to a license entity.
 */
namespace altatec.Entities.Lizenzverwaltung {
	

	public class LicenseDevice : LicenseEntity {
		private string serial;
		public string Serial { get { return serial; } set { serial = value; } }
	}
}
