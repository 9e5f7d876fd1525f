/*
 * Describes a licensable module with a total Count and counters of used and unused licences.
 * Setting Count resets UnusedCount to the new total without changing UsedCount. Setting IsGlobal
 * to true forces Count to 1. increaseUseCount and decreaseUseCount move one licence between used
 * and unused and report whether the move happened.
 */
using altatec.Entities.Lizenzverwaltung;
using System.Windows.Media.Imaging;

namespace altatec.Entities.Lizenzverwaltung {
	public class Module : MVVM.EntitieBase {
		private string name;
		public string Name { get { return name; } set { name = value; NotifyPropertyChanged("Name"); } }

		private BitmapSource image;
		public BitmapSource Image { get { return image; } set { image = value; NotifyPropertyChanged("Image"); } }

		private string description;
		public string Description { get { return description; } set { description = value; NotifyPropertyChanged("Description"); } }

		private string token;
		public string Token { get { return token; } set { token = value; NotifyPropertyChanged("Token"); } }

		private string group;
		public string Group { get { return group; } set { group = value; NotifyPropertyChanged("Group"); } }
		
		private int count = 0;
		/// <summary>
		/// The setter writes unusedCount directly, so no UnusedCount change notification is raised
		/// here.
		/// </summary>
		public int Count { get { return count; } set { count = value; unusedCount = value; NotifyPropertyChanged("Count"); } }
		
		private int usedCount = 0;
		public int UsedCount { get { return usedCount; } private set { usedCount = value; NotifyPropertyChanged("UsedCount"); } }
		
		private int unusedCount = 0;
		public int UnusedCount { get { return unusedCount; }  private set { unusedCount = value; NotifyPropertyChanged("UnusedCount"); } }

		private bool isGlobal = false;
		public bool IsGlobal { get { return isGlobal; } set { isGlobal = value; if (value) Count = 1; NotifyPropertyChanged("IsGlobal"); } }

		private bool canEdit = false;
		public bool CanEdit { get { return canEdit; } set { canEdit = value; NotifyPropertyChanged("CanEdit"); } }

		public bool increaseUseCount() {
			// Fails once every licence is used. For example, Count 3 with UsedCount 2 becomes
			// UsedCount 3 and UnusedCount 0.
			if (UsedCount < Count) {
				UsedCount += 1;
				UnusedCount = Count - UsedCount;
				return true;
			}
			return false;
		}

		public bool decreaseUseCount()
		{
			// Succeeds while UnusedCount is below Count. For example, Count 3 with UsedCount 1 and
			// UnusedCount 2 becomes UsedCount 0 and UnusedCount 3.
			if (UnusedCount < Count) {
				UsedCount -= 1;
				UnusedCount = Count - UsedCount;
				return true;
			}
			return false;
		}
	}
}
