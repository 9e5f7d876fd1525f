using System;
using System.Collections;
using System.Data;
using System.Collections.Generic;

namespace altatec.Database
{
    public abstract class Database : IDatabase
    {
        protected ArrayList _connPool;
        protected ArrayList _openReaders;

        /// <summary>
        /// Erstellt eine neue Verbindung oder greift auf einen vorhandenen Pool zu
        /// </summary>
        /// <returns>IDbConnection</returns>
        public abstract IDbConnection GetConnection();

        /// <summary>
        /// gibt an ob das Datenbanksystem mehrere offene DataReader pro Connection unterstützt
        /// </summary>
        /// <value><c>true</c>, if support multiple open readers was gotten, <c>false</c> otherwise.</value>
        public virtual bool SupportsMultipleOpenReaders {
            get { return false; }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="altatec.Database.Database"/> class.
        /// </summary>
        public Database ()
        {
            _connPool = new ArrayList ();
            _openReaders = new ArrayList ();
        }

        /// <summary>
        /// Prüft ob auf einer Connection ein DataReader geöffnet ist
        /// </summary>
        /// <param name="conn">Connection</param>
        /// <returns>boolean</returns>
        public bool connHasOpenReader (IDbConnection conn)
        {
            ArrayList readersToRemove = new ArrayList ();
            // prüfen ob auf einer Verbindung ein reader offen ist
            foreach (OpenDataReader o in this._openReaders) {
                if (o.Connection.Equals (conn)) {
                    if (!o.Reader.IsClosed) {
                        return true;
                    } else {
                        // geschlossenen Reader zum Entfernen vormerken
                        readersToRemove.Add(o);
                    }
                }
            }
            // geschlossene Reader entfernen
            foreach (OpenDataReader o in readersToRemove) {
                _openReaders.Remove (o);
            }
            return false;
        }

        /// <summary>
        /// Gibt den klar lesbaren Datenbanknamen zurück
        /// </summary>
        /// <returns>Datenbankname als string</returns>
        public string CurrentName ()
        {
            return Settings.DBConfig.Name;
        }

        /// <summary>
        /// Beendet die aktuelle DatenbankSession
        /// </summary>
        public virtual void Close ()
        {

        }
    }
}
