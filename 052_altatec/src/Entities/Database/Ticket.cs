/*
 * Represents a support ticket as a bindable entity with customer, contact, problem texts, status
 * flags and an Amended record. Fields start as empty strings, false, 0 or freshly created objects.
 * As a result, a new Ticket has no null text and no null nested object. Select runs a
 * caller-supplied SQL query through the MySql helper and maps each row by column name to a new
 * Ticket. It returns the tickets in an ObservableCollection.
 */
using System;
using System.Collections.ObjectModel;
using altatec.Database;
using altatec.MVVM;

namespace altatec.Entities.Database {
	public class Ticket : MVVM.EntitieBase, IEntitie {
		private int ticketID = 0;

		private Customer customer = new Customer();
		private Contact contact = new Contact();

		public int TicketID { get { return ticketID; } private set { ticketID = value; NotifyPropertyChanged("TicketID"); } }

		public Customer Customer { get { return customer; } set { customer = value; NotifyPropertyChanged("Customer"); } }

		public Contact Contact { get { return contact; } set { contact = value; NotifyPropertyChanged("Contact"); } }

		private string problemDescription = string.Empty;
		public string ProblemDescription { get { return problemDescription; } set { problemDescription = value; NotifyPropertyChanged("ProblemDescription"); } }

		private string problemSolution = string.Empty;
		public string ProblemSolution { get { return problemSolution; } set { problemSolution = value; NotifyPropertyChanged("ProblemSolution"); } }

		private string module = string.Empty;
		public string Module { get { return module; } set { module = value; NotifyPropertyChanged("Module"); } }

		private bool completed = false;
		public bool Completed { get { return completed; } set { completed = value; NotifyPropertyChanged("Completed"); } }

		private string state = string.Empty;
		public string State { get { return state; } set { state = value; NotifyPropertyChanged("State"); } }

		private string subject = string.Empty;
		public string Subject { get { return subject; } set { subject = value; NotifyPropertyChanged("Subject"); } }

		private string priority = string.Empty;
		public string Priority { get { return priority; } set { priority = value; NotifyPropertyChanged("Priority"); } }

		private Amended amended = new Amended();
		public Amended Amended { get { return amended; } set { amended = value; NotifyPropertyChanged("Amended"); } }

		private string version = string.Empty;
		public string Version { get { return version; } set { version = value; NotifyPropertyChanged("Version"); } }

		private bool confirmationEmailSend = false;
		public bool ConfirmationEmailSend { get { return confirmationEmailSend; } set { confirmationEmailSend = value; NotifyPropertyChanged("ConfirmationEmailSend"); } }

		private bool solutionMailSend = false;
		public bool SolutionMailSend { get { return solutionMailSend; } set { solutionMailSend = value; NotifyPropertyChanged("SolutionMailSend"); } }

		private string internComment = string.Empty;
		public string InternComment { get { return internComment; } set { internComment = value; NotifyPropertyChanged("InternComment"); } }

		private string log = string.Empty;
		public string Log { get { return log; } set { log = value; NotifyPropertyChanged("Log"); } }

		public bool Update(bool insert) {
			return true;
		}

		public bool Delete() {
			return true;
		}

		/// <summary>
		/// Select reads no state from the ticket it is called on. The query must return columns
		/// named Angelegt_Am, Geaendert_Am, Abgeschlossen, InterneBem, Meldung, Loesung, Betreff,
		/// Status, Log, Modul, Prio and Version.
		/// </summary>
		public ObservableCollection<Ticket> Select(string selectString) {
			ObservableCollection<Ticket> collection = new ObservableCollection<Ticket>();
			using (DisposableContainer con = altatec.Database.MySql.GetContainer(selectString)) {
				// With no rows, the collection comes back empty rather than null.
				if (con.Reader.HasRows) {
					while (con.Reader.Read()) {
						// Only the two timestamps of Amended are filled here; AddedBy and
						// AmendedBy stay null.
						Amended amended = new Amended();
						amended.AddedAt = con.Reader.GetDateTime("Angelegt_Am");
						amended.AmendedAt = con.Reader.GetDateTime("Geaendert_Am");

						// TicketID, Customer, Contact, ConfirmationEmailSend and SolutionMailSend
						// are not read from the row, so they keep their defaults. A database NULL
						// in a text column becomes an empty string, because DBNull.ToString
						// returns String.Empty.
						collection.Add(new Ticket() {
							Amended = amended,
							Completed = con.Reader.GetBoolean("Abgeschlossen"),
							InternComment = con.Reader["InterneBem"].ToString(),
							ProblemDescription = con.Reader["Meldung"].ToString(),
							ProblemSolution = con.Reader["Loesung"].ToString(),
							Subject = con.Reader["Betreff"].ToString(),
							State = con.Reader["Status"].ToString(),
							Log = con.Reader["Log"].ToString(),
							Module = con.Reader["Modul"].ToString(),
							Priority = con.Reader["Prio"].ToString(),
							Version = con.Reader["Version"].ToString(),

						});
					}
				}
			}
			return collection;
		}
	}
}
