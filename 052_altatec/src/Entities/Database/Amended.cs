/*
 * Records who added and who last amended an entity, and when, as bindable properties.
 */
using System;
using altatec.Database;

namespace altatec.Entities.Database {
	public class Amended : MVVM.EntitieBase {
		private User amendedBy;
		public User AmendedBy { get { return amendedBy; } set { amendedBy = value; NotifyPropertyChanged("AmendedBy"); } }

		/// <summary>
		/// Both timestamps start at DateTime.MinValue rather than the current time until a caller
		/// assigns them.
		/// </summary>
		private DateTime amendedAt = DateTime.MinValue;
		public DateTime AmendedAt { get { return amendedAt; } set { amendedAt = value; NotifyPropertyChanged("AmendedAt"); } }

		private User addedBy;
		public User AddedBy { get { return addedBy; } set { addedBy = value; NotifyPropertyChanged("AddedBy"); } }

		private DateTime addedAt = DateTime.MinValue;
		public DateTime AddedAt { get { return addedAt; } set { addedAt = value; NotifyPropertyChanged("AddedAt"); } }

	}
}
