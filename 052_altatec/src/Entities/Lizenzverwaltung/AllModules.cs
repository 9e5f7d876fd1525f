/*
 * Builds the fixed catalogue of licensable modules as an observable list, so a view bound to it is
 * told when entries are added, removed or replaced. The constructor creates a new Module object
 * for each of its 23 entries, with Count at zero, so every AllModules instance carries its own
 * counts for callers to fill in afterwards. The entries differ only in their data. Their position
 * in the list is simply the order of the Add calls.
 */
using System.Collections.ObjectModel;

using altatec.Style;

namespace altatec.Entities.Lizenzverwaltung
{
	/// <summary>
	/// Deriving from ObservableCollection instead of a plain list means that insertions, removals
	/// and replacements raise CollectionChanged. Changes to a property inside a Module are not part
	/// of that notification.
	/// </summary>
	public class AllModules : ObservableCollection<Module>
	{
		/// <summary>
		/// Every entry starts with Count = 0. CanEdit is false everywhere except the Zusatzlogin
		/// entry. IsGlobal is false only for CRM, ERP and ZLI. Group takes only the values
		/// "altatec", "Sonstiges" and "Logistik". Anything that groups or filters modules by these
		/// strings must use exactly the same spelling.
		/// </summary>
		public AllModules()
		{
			// CRM and ERP share the "altatec" icon and are the base series. Both are non-global
			// like ZLI, so their Count can differ from the global add-ons.
			Add(new Module { Token = "CRM", Name = "altatec - Serie Vi", Group = "altatec", Count = 0, IsGlobal = false, CanEdit = false, Description = "Mit der altatec - Serie Vi können Sie bequem Adressen, Ansprechpartner oder Termine anlegen uvm.", Image = Icon.GetIcon("altatec") });
			// ERP directly follows CRM, so indexes 0 and 1 hold the two base series. Any code that
			// picks entries by index instead of by Token depends on this order.
			Add(new Module { Token = "ERP", Name = "altatec - Serie Vi Plus", Group = "altatec", Count = 0, IsGlobal = false, CanEdit = false, Description = "Mit dem altatec.erp können Sie bequem Angebote, Aufträge, Bestellungen anlegen oder Inventuren durchführen. Offene Posten erfassen, den Zahlungsverkehr regeln uvm.", Image = Icon.GetIcon("altatec") });
			// Every Token here is a distinct three-letter code, so a search by Token finds at most
			// one entry. A new module needs a code not yet used in this list.
			Add(new Module { Token = "PSR", Name = "Druckserver", Group = "altatec", Count = 0, IsGlobal = true, CanEdit = false, Description = "Der altatec.druckserver nimmt ab sofort alle Druckaufträge entgegen und generiert daraus die gewünschten Dokumente.", Image = Icon.GetIcon("print32") });
			// ELV belongs to Sonstiges but sits among entries of the first group. The other
			// Sonstiges entries come only at the end, so grouping has to go by Group and not by
			// position.
			Add(new Module { Token = "ELV", Name = "Zeiterfassung", Group = "Sonstiges", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit der Zeiterfassung haben Sie die Möglichkeit die Stempeluhr in altatec zu nutzen. Auch eine anbindung an eine Hardwarestempeluhr ist dann möglich.", Image = Icon.GetIcon("terminplaner") });
			Add(new Module { Token = "KTV", Name = "Katalogverwaltung", Group = "altatec", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit diesem Modul können Sie für den Veyton WEB-Shop in Verbindung mit der altatec.shopschnittstelle die Warengruppen und Artikel schnell und einfach erstellen.", Image = Icon.GetIcon("webshop") });
			Add(new Module { Token = "RWP", Name = "Reichweitenplanung", Group = "altatec", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit diesem Modul können Sie abschätzen wie lange Ihr Lagerbestand voraussichtlich noch reicht und gegebenenfalls den Mindestbestand erhöhen.", Image = Icon.GetIcon("reichweiten") });
			Add(new Module { Token = "ASE", Name = "Auftragsschnellerfassung", Group = "altatec", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit diesem Modul können Sie sehr schnell und einfach Aufträge an der Telefonbestellannahme anlegen.", Image = Icon.GetIcon("auftragsschnellerfassung") });
			// The ten entries from EAL down to GLS all belong to Logistik and follow one another,
			// so that group is contiguous in list order.
			Add(new Module { Token = "EAL", Name = "EasyLog", Group = "Logistik", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit diesem Modul können Sie sehr schnell und einfach Aufträge an EasyLog übergeben.", Image = Icon.GetIcon("pencil") });
			// Several Logistik entries reuse an icon key: "pencil" for EAL, VLO and EXV, and "dpd"
			// for DSP, DPD and DPB. GetIcon is still called once per entry, so each construction
			// makes 23 calls.
			Add(new Module { Token = "UPS", Name = "UPS", Group = "Logistik", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit diesem Modul können Sie sehr schnell und einfach Aufträge an UPS übergeben.", Image = Icon.GetIcon("ups") });
			Add(new Module { Token = "VLO", Name = "V-LOG", Group = "Logistik", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit diesem Modul können Sie sehr schnell und einfach Aufträge an V-LOG übergeben.", Image = Icon.GetIcon("pencil") });
			Add(new Module { Token = "DSP", Name = "DELISprint", Group = "Logistik", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit diesem Modul können Sie sehr schnell und einfach Aufträge an DELISprint übergeben.", Image = Icon.GetIcon("dpd") });
			Add(new Module { Token = "TNT", Name = "TNT", Group = "Logistik", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit diesem Modul können Sie sehr schnell und einfach Aufträge an TNT übergeben.", Image = Icon.GetIcon("TNT") });
			Add(new Module { Token = "DPD", Name = "DPD", Group = "Logistik", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit diesem Modul können Sie sehr schnell und einfach Aufträge an DPD übergeben.", Image = Icon.GetIcon("dpd") });
			Add(new Module { Token = "EXV", Name = "ExpoVit", Group = "Logistik", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit diesem Modul können Sie sehr schnell und einfach Aufträge an ExpoVit übergeben.", Image = Icon.GetIcon("pencil") });
			Add(new Module { Token = "SWP", Name = "SwissPost", Group = "Logistik", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit diesem Modul können Sie sehr schnell und einfach Aufträge an SwissPost übergeben.", Image = Icon.GetIcon("swiss-post") });
			Add(new Module { Token = "DPB", Name = "DPD Bizerba", Group = "Logistik", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit diesem Modul können Sie sehr schnell und einfach Aufträge an DPD Bizerba übergeben.", Image = Icon.GetIcon("dpd") });
			Add(new Module { Token = "GLS", Name = "GLS Gepard", Group = "Logistik", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit diesem Modul können Sie sehr schnell und einfach Aufträge an GLS Gepard übergeben.", Image = Icon.GetIcon("gls") });
			Add(new Module { Token = "VSD", Name = "Versandmodul", Group = "altatec", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit diesem Modul können Sie im Versand alle versandfertigen Aufträge mit Lieferschein und Rechnung ausdrucken.", Image = Icon.GetIcon("versandmodul") });
			// ZLI passes the same "versandmodul" key to GetIcon as VSD on the line above.
			Add(new Module { Token = "ZLI", Name = "Zusatzlogin", Group = "altatec", Count = 0, IsGlobal = false, CanEdit = true, Description = "Mit dem Zusatzlogin ist es Ihnen gestattet einen altatec.benutzer mehrmals gleichzeitig einzuloggen.", Image = Icon.GetIcon("versandmodul") });
			Add(new Module { Token = "CSN", Name = "CardScan", Group = "altatec", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit dem CardScan Modul können Sie Visitenkarten einscannen, und die Adressen inkl. Ansprechpartner in altatec anlegen.", Image = Icon.GetIcon("scanner") });
			// LIQ, MON and WSA close the list as three more Sonstiges entries.
			Add(new Module { Token = "LIQ", Name = "Liquiditätsübersicht", Group = "Sonstiges", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit diesem Modul können Sie eine Liquiditätsübersicht erstellen.", Image = Icon.GetIcon("liqui") });
			Add(new Module { Token = "MON", Name = "Montageplanung", Group = "Sonstiges", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit diesem Modul können Sie eine Montageplanung erstellen.", Image = Icon.GetIcon("montageplanung") });
			// After this last Add the group sizes are nine for the first group, four for Sonstiges
			// and ten for Logistik.
			Add(new Module { Token = "WSA", Name = "Werkstattauftrag", Group = "Sonstiges", Count = 0, IsGlobal = true, CanEdit = false, Description = "Mit diesem Modul können Sie Werkstattaufträge verwalten.", Image = Icon.GetIcon("werkstattauftrag") });
		}
	}
}
