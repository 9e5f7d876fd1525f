/*
 * Pairs a CommunicationType with its text value as a plain holder; unlike the entities here, it
 * raises no change notifications.
 */
using altatec.MVVM;

namespace altatec.Entities.Database {
	public class Communication {
		private CommunicationType communicationType;
		public CommunicationType CommunicationType { get { return communicationType; } set { communicationType = value; } }

		private string communicationValue;
		public string CommunicationValue { get { return communicationValue; } set { communicationValue = value; } }
	}
}
