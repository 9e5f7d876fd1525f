/*
 * Moves one pin-board text between the object and MySQL. The text is either shared in firmaemis or
 * private in the current user's s_user row. Load picks the source and sets IsPublic. Save writes
 * to the table that IsPublic names at the time of the call.
 */
using System.Data.Odbc;
using System.Windows.Controls;

using altatec.Database;

namespace altatec.Entities
{
	public class Note : altatec.MVVM.EntitieBase
	{
		private bool isPublic = false;

		private string message = string.Empty;

		#region Properties
		public bool IsPublic
		{
			get { return isPublic; }
			set { isPublic = value; NotifyPropertyChanged("IsPublic"); }
		}

		public string Message
		{
			get { return message; }
			set { message = value; NotifyPropertyChanged("Message"); }
		}
		#endregion

		private static string EscapeSql(string value)
		{
			return value == null ? string.Empty : global::MySql.Data.MySqlClient.MySqlHelper.EscapeString(value);
		}

		public void Save()
		{
			string sqlCommand = string.Empty;

			// With no WHERE clause, this writes the text into PinBoard of every firmaemis row.
			if (isPublic)
				sqlCommand = string.Format("UPDATE firmaemis SET PinBoard = '{0}';", EscapeSql(Message));
			else
				sqlCommand = string.Format("UPDATE s_user SET PinBoard = '{0}' WHERE Username = '{1}';", EscapeSql(altatec.Helpers.Strings.Verschluesseln(Message)), EscapeSql(altatecClient.CurrentUser.Username));

			altatec.Database.MySql.ExecuteNonQuery(sqlCommand, null);
		}

		public Note Load(bool pPublic)
		{
			// The field is set directly, so the notification is raised by hand.
			isPublic = pPublic;
			NotifyPropertyChanged("IsPublic");
			
			string sqlCommand = string.Empty;
			
			if (isPublic)
				sqlCommand = "SELECT PinBoard FROM firmaemis;";
			else
				sqlCommand = string.Format("SELECT PinBoard FROM s_user WHERE Username = '{0}';", EscapeSql(altatecClient.CurrentUser.Username));

			using (DisposableContainer container = altatec.Database.MySql.GetContainer(sqlCommand, null))
			{
				if (container.Reader.HasRows)
				{
					// Each row overwrites Message, so the last row read wins. If there are no
					// rows, Message keeps its previous value.
					while (container.Reader.Read())
					{
						if (isPublic)
							Message = string.IsNullOrEmpty(container.Reader["PinBoard"].ToString()) ? string.Empty : container.Reader["PinBoard"].ToString();
						else
							Message = string.IsNullOrEmpty(altatec.Helpers.Strings.Entschluesseln(container.Reader["PinBoard"].ToString())) ? string.Empty : altatec.Helpers.Strings.Entschluesseln(container.Reader["PinBoard"].ToString());
					}
				}
			}

			// Returning this allows chaining, for example new Note().Load(true).Message.
			return this;
		}
	}
}
