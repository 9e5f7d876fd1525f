/*
 * Holds an attachment with date, times, user, subject, location, reminder and comment. Each setter
 * records the new value in a PropertieLogger before storing it and raising a change notification.
 * Callers mark the object with AddNew or Edit before calling Update. Update then logs both flags,
 * reads the accumulated log text and clears the flags, so each later Update needs a fresh mark.
 */
using System;
using altatec.Database;
using altatec.Log;

namespace altatec.Entities.Database {
	public class Attachment : MVVM.EntitieBase
	{
		/// <summary>
		/// AddNew and Edit set these flags; Update needs at least one of them to be true and resets
		/// both.
		/// </summary>
		internal bool isEdit = false;
		internal bool isAddNew = false;
		internal PropertieLogger logger = new PropertieLogger("Attachment");

		private int attachmentID;
		public int AttachmentID { get { return attachmentID; } private set { attachmentID = value; NotifyPropertyChanged("AttachmentID"); } }

		private DateTime date;
		/// <summary>
		/// Every setter calls value.ToString() before storing the value, so assigning null to a
		/// reference-typed property such as User, Subject, Location or Comment throws
		/// NullReferenceException.
		/// </summary>
		public DateTime Date { get { return date; } set { logger.Add("Date", value.ToString());  date = value; NotifyPropertyChanged("Date"); } }

		private DateTime timeFrom;
		public DateTime TimeFrom { get { return timeFrom; } set { logger.Add("TimeFrom", value.ToString());  timeFrom = value; NotifyPropertyChanged("TimeFrom"); } }

		private DateTime timeTo;
		public DateTime TimeTo { get { return timeTo; } set { logger.Add("TimeTo", value.ToString());  timeTo = value; NotifyPropertyChanged("TimeTo"); } }

		private User user;
		public User User { get { return user; } set { logger.Add("User", value.ToString());  user = value; NotifyPropertyChanged("User"); } }

		private string subject;
		public string Subject { get { return subject; } set { logger.Add("Subject", value.ToString());  subject = value; NotifyPropertyChanged("Subject"); } }

		private string location;
		public string Location { get { return location; } set { logger.Add("Location", value.ToString());  location = value; NotifyPropertyChanged("Location"); } }

		private bool remind;
		public bool Remind { get { return remind; } set { logger.Add("Remind", value.ToString());  remind = value; NotifyPropertyChanged("Remind"); } }

		private string comment;
		public string Comment { get { return comment; } set { logger.Add("Comment", value.ToString());  comment = value; NotifyPropertyChanged("Comment"); } }

		public bool Update() {
			// Throws when neither flag is set, for example on a second Update straight after a
			// successful one.
			if ((!isAddNew) && (!isEdit))
				throw new Exception("Update ohne AddNew oder Edit. Objekt muss vorher mit AddNew oder Edit markiert sein.");

			logger.Add("isAddNew", isAddNew.ToString());
			logger.Add("isEdit", isEdit.ToString());
			string log = logger.GetLog();
			isAddNew = false;
			isEdit = false;
			return true;
		}

		public bool Delete() {
			return true;
		}

		public void AddNew() {
			isAddNew	= true;
		}

		public void Edit() {
			isEdit	= true;
		}
	}
}
