using System.Data;

namespace altatec.Database
{
    public interface IDatabase
    {
        /// <summary>
        /// gibt an ob das Datenbanksystem mehrere offene DataReader pro Connection unterstützt
        /// </summary>
        bool SupportsMultipleOpenReaders {
            get;
        }

        /// <summary>
        /// Erstellt eine neue Verbindung oder greift auf einen vorhandenen Pool zu
        /// </summary>
        IDbConnection GetConnection ();

        /// <summary>
        /// Prüft ob auf einer Connection ein DataReader geöffnet ist
        /// </summary>
        bool connHasOpenReader (IDbConnection conn);
    }
}
