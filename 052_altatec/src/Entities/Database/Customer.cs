/*
 * Holds a customer's number and first company name as bindable properties; a new customer starts
 * with 0 and an empty name.
 */
using altatec.Entities.Database;

namespace altatec.Entities.Database {
	public class Customer : MVVM.EntitieBase {
		private int altatecNummer = 0;
		public int AltatecNummer { get { return altatecNummer; } set { altatecNummer = value; NotifyPropertyChanged("AltatecNummer"); } }

		private string firmenbezeichnung1 = string.Empty;
		public string Firmenbezeichnung1 { get { return firmenbezeichnung1; } set { firmenbezeichnung1 = value; NotifyPropertyChanged("Firmenbezeichnung1"); } }
		
	}
}
