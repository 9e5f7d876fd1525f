/*
 * Holds a postal address as a bindable entity, and each setter raises a change notification with
 * its property name. FullAddress builds three newline-separated lines from either the post box or
 * the street and house number, depending on UsePostBoxNumber.
 */
using altatec.Database;

namespace altatec.Entities.Database {
	public class Address : MVVM.EntitieBase,IEntitie {
		private int addressID;
		public int AddressID { get { return addressID; } private set { addressID = value; NotifyPropertyChanged("AddressID"); } }

		private string street;
		public string Street { get { return street; } set { street = value; NotifyPropertyChanged("Street"); } }

		private string houseNumber;
		public string HouseNumber { get { return houseNumber; } set { houseNumber = value; NotifyPropertyChanged("HouseNumber"); } }

		private string postBoxNumber;
		public string PostBoxNumber { get { return postBoxNumber; } set { postBoxNumber = value; NotifyPropertyChanged("PostBoxNumber"); } }

		private bool usePostBoxNumber;
		public bool UsePostBoxNumber { get { return usePostBoxNumber; } set { usePostBoxNumber = value; NotifyPropertyChanged("UsePostBoxNumber"); } }

		/// <summary>
		/// Joins street and house number with one space; string.Format renders null as empty, so
		/// with both unset the result is a single space.
		/// </summary>
		public string StreetAdress { get { return string.Format("{0} {1}", Street, HouseNumber); } }

		private string postalCode;
		public string PostalCode { get { return postalCode; } set { postalCode = value; NotifyPropertyChanged("PostalCode"); } }

		private string city;
		public string City { get { return city; } set { city = value; NotifyPropertyChanged("City"); } }

		private Country country;
		public Country Country { get { return country; } set { country = value; NotifyPropertyChanged("Country"); } }

		public string FullAddress {
			get {
				// Country must be set before this is read, because both branches read its IsoLong.
				// For example, post box "PF 7", postal code 12345 and city X give "PF 7\n12345
				// X\n" followed by the country's IsoLong.
				if (UsePostBoxNumber)
					return string.Format("{0}\n{1} {2}\n{3}", PostBoxNumber, PostalCode, City, Country.IsoLong);
				else
					return string.Format("{0}\n{1} {2}\n{3}", StreetAdress, PostalCode, City, Country.IsoLong);
						}

		}

		public bool Update(bool insert) {
			return true;
		}

		public bool Delete() {
			return true;
		}
	}
}
