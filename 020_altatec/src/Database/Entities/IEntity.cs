namespace altatec.Database.Entities
{
	public interface IEntity
	{
		/// <summary>
		/// Diese Funktion liefert den Aufruf an die Datenbank zum Speichern des aktuellen Datensatzes.
		/// </summary>
		/// <returns>
		/// <c>true</c> wenn der Datensatz gespeichert wurde, else <c>false</c>.
		/// </returns>
		bool save ();
	
		/// <summary>
		/// Diese Funktion liefert den Aufruf an die Datenbank um den aktuellen Datensatz zu entfernen (nur als später...)
		/// </summary>
		/// <returns>
		/// <c>true</c> wenn der Datensatz gefunden und entfernt wurde, else <c>false</c>.
		/// </returns>
		bool delete ();
	}
}
