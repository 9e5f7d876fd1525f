/*
 * Extends Person with a user ID, username and password as bindable properties that default to 0 or
 * empty strings.
 */
using altatec.Database;

namespace altatec.Entities.Database {
	public class User : Person, IEntitie {
		private int userID = 0;
		public int UserID { get { return userID; } private set { userID = value; NotifyPropertyChanged("UserID"); } }

		private string username = string.Empty;
		public string Username { get { return username; } set { username = value; NotifyPropertyChanged("Username"); } }

		private string password = string.Empty;
		public string Password { get { return password; } set { password = value; NotifyPropertyChanged("Password"); } }


		#region InterfaceMethods
		/// <summary>
		/// C# is case-sensitive, so this method is separate from Person.Update; calls to Update
		/// still reach Person's version.
		/// </summary>
		public bool update(bool insert)
		{
			return true;
		}

		public bool delete()
		{
			return true;
		}
		#endregion
	}
}
