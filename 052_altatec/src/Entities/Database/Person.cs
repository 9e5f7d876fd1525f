/*
 * Models a person as a bindable entity with name parts, titles, gender, salutation type, culture
 * and two arrays of communications. CompleteName and the two salutation properties are recomputed
 * on every read from these fields. The salutation word comes from LanguageConverter, which is
 * given the person's CultureInfo. Contact and User derive from this class and inherit its Update
 * and Delete.
 */
using altatec.MVVM;
using System;
using System.Text;

namespace altatec.Entities.Database {
	public class Person : MVVM.EntitieBase, IEntitie {
		private int personID;
		public int PersonID { get { return personID; } private set { personID = value; NotifyPropertyChanged("PersonID"); } }

		private string firstname;
		public string Firstname { get { return firstname; } set { firstname = value; NotifyPropertyChanged("Firstname"); } }

		private string middlename;
		public string Middlename { get { return middlename; } set { middlename = value; NotifyPropertyChanged("Middlename"); } }

		private string surname;
		public string Surname { get { return surname; } set { surname = value; NotifyPropertyChanged("Surname"); } }

		/// <summary>
		/// Only the ends are trimmed, so an empty middle part leaves a double space: "John", null,
		/// "Smith" gives "John  Smith".
		/// </summary>
		public string CompleteName { get { return string.Format("{0} {1} {2}", Firstname ,Middlename ,Surname).Trim(); } }

		private TitleType[] title;
		public TitleType[] Title { get { return title; } set { title = value; NotifyPropertyChanged("Title"); } }

		private GenderType gender;
		public GenderType Gender { get { return gender; } set { gender = value; NotifyPropertyChanged("Gender"); } }

		private SalutationType salutationType;
		public SalutationType SalutationType { get { return salutationType; } set { salutationType = value; NotifyPropertyChanged("SalutationType"); } }

		/// <summary>
		/// Salutation in CultureInfo followed by the titles and the full name. Title must not be null, since it is
		/// enumerated first.
		/// </summary>
		public string Salutation {
			get {
				string titlesString = string.Empty;
				// Each title is appended as its enum name plus a trailing space, so the titles sit
				// between the format's literal space and the name. For example, a single title
				// named Dr gives "Mr Dr John Smith".
				foreach (TitleType item in Title)
					titlesString = titlesString + item + " ";
				// The converter receives SalutationType as both the value and the parameter, with
				// null as the target type and the person's CultureInfo.
				return string.Format("{0} {1}{2}", MVVM.Converter.LanguageConverter.Convert(SalutationType, null, SalutationType, CultureInfo), titlesString, CompleteName).Trim();
			}
		}

		public string SalutationWithoutTitle {
			get {
				// Like Salutation, but without titles between salutation and name, e.g. "Mr John
				// Smith".
				return string.Format("{0} {1}", MVVM.Converter.LanguageConverter.Convert(SalutationType, null, SalutationType, CultureInfo), CompleteName).Trim();
			}
		}

		private System.Globalization.CultureInfo cultureInfo;
		public System.Globalization.CultureInfo CultureInfo { get { return cultureInfo; } set { cultureInfo = value; NotifyPropertyChanged("CultureInfo"); } }

		private Communication[] companyCommunications;
		/// <summary>
		/// Company and private communications are kept in separate arrays, and both start as null
		/// until assigned.
		/// </summary>
		public Communication[] CompanyCommunications { get { return companyCommunications; } set { companyCommunications = value; NotifyPropertyChanged("CompanyCommunications"); } }

		private Communication[] privateCommunications;
		public Communication[] PrivateCommunications { get { return privateCommunications; } set { privateCommunications = value; NotifyPropertyChanged("PrivateCommunications"); } }

		#region InterfaceMethods
		public bool Update(bool insert) {
			return true;
		}

		public bool Delete() {
			return true;
		}
		#endregion

	}
}
