/*
 * Represents one database of a cluster whose connection settings are stored as rows of the
 * datenbanken table on a master database. Every constructor calls loadMasterDatabase, which builds
 * MasterDatabase from registry values in the Cluster section, and every query here then goes
 * through the MySql helper with MasterDatabase as its target. loadByClusterId copies one row's
 * settings into this instance, and loadAllClusterDatabases turns every row into a new instance.
 * createClusterDatabase builds the master's tables, view and config rows and then alters them.
 * MasterDatabase must be loaded before these calls, which the constructors ensure.
 */
using System;
using System.Collections.ObjectModel;
using altatec.Settings;

namespace altatec.Database
{
    /// <summary>
    /// Inherits Host, Name, User, Pass, Port and ConnectionString from Database; its own settings
    /// are filled by setProperties, from a constructor or from loadByClusterId.
    /// </summary>
    public class ClusterDatabase : Database
    {
        /// <summary>
        /// Set only by the six-argument constructor; the other constructors leave it at 0, and
        /// loadByClusterId leaves it at its prior value.
        /// </summary>
        private int _Id { get; set; }
        public int Id { get { return _Id; } }
        
        private string _connectionString { get; set; }
        /// <summary>
        /// Hides the base property but returns the same base value, so both read the string built
        /// by setProperties; it is null until settings are set.
        /// </summary>
        public new string ConnectionString { get { return base.ConnectionString; } }

        /// <summary>
        /// Target of every query and statement in this class; replaced on each loadMasterDatabase
        /// call and open to replacement through the setter.
        /// </summary>
        private Database masterDatabase;
        public Database MasterDatabase { get { return this.masterDatabase; } set { this.masterDatabase = value; } }

        /// <summary>
        /// Reads the five connection values from the Cluster registry section and builds
        /// MasterDatabase from them.
        /// </summary>
        private void loadMasterDatabase()
        {
            try
            {
                string host = Config.FromRegistry("db_host", "Cluster");
                string name = Config.FromRegistry("db_name", "Cluster");
                string user = Config.FromRegistry("db_user", "Cluster");
                string pass = Config.FromRegistry("db_pass", "Cluster");
                string port = Config.FromRegistry("db_port", "Cluster");

                this.MasterDatabase = new Database(host, name, user, pass, port);
            }
            catch
            {
                // Any failure, in a registry read or in the Database constructor, leaves an empty
                // Database whose ConnectionString is null. GetContainer and ExecuteNonQuery
                // substitute CurrentDatabase only for a null Database argument, not for this one.
                this.MasterDatabase = new Database();
            };
        }

        private global::MySql.Data.MySqlClient.MySqlConnectionStringBuilder builder = new global::MySql.Data.MySqlClient.MySqlConnectionStringBuilder();
        
        /// <summary>
        /// Loads only the master; this instance has no settings of its own until loadByClusterId or
        /// setProperties is called.
        /// </summary>
        public ClusterDatabase()
        {
            this.loadMasterDatabase();
        }

        /// <summary>
        /// Used by loadAllClusterDatabases for each row: this instance's own settings are set
        /// first, then the master is loaded.
        /// </summary>
        public ClusterDatabase(string host, string name, string user, string pass, string port, int id)
        {
            this.setProperties(host, name, user, pass, port);
            this._Id = id;

            // Each instance built this way re-reads the registry, so a list of n rows causes n
            // further loads of the master settings.
            this.loadMasterDatabase();
        }

        /// <summary>
        /// The master database is loaded first, so the row is read from the cluster master.
        /// </summary>
        public ClusterDatabase(int clusterId)
        {
            this.loadMasterDatabase();

            // The returned instance is discarded here; the call fills this instance in place.
            this.loadByClusterId(clusterId);
        }

        /// <summary>
        /// Fills this instance's settings from the datenbanken row whose db_configid equals
        /// clusterId, read through MasterDatabase, and returns this for chaining. With no matching
        /// row the settings stay as they were. db_configid is the primary key, so at most one row
        /// matches and setProperties runs at most once. clusterId is an int and is formatted
        /// straight into the SQL.
        /// </summary>
        public ClusterDatabase loadByClusterId(int clusterId)
        {
            // The using block closes the reader and the connection even if setProperties throws.
            using (DisposableContainer container = MySql.GetContainer(string.Format("SELECT * FROM datenbanken WHERE db_configid={0}", clusterId), this.MasterDatabase))
            {
                if (container.Reader.HasRows)
                    while (container.Reader.Read())
                        this.setProperties
                            (
                              container.Reader["db_host"].ToString(),
                              container.Reader["db_name"].ToString(),
                              container.Reader["db_user"].ToString(),
                              container.Reader["db_pass"].ToString(),
                              container.Reader["db_port"].ToString()
                            );
            }

            return this;
        }

        //Liefert alle Datenbanken des Clusters
        public ObservableCollection<ClusterDatabase> loadAllClusterDatabases()
        {
            // Starts empty, so an empty datenbanken table yields an empty collection.
            ObservableCollection<ClusterDatabase> _clusterDatabases = new ObservableCollection<ClusterDatabase>();
            
            if (this.Exists())
            {
                // Each row becomes a ClusterDatabase with its db_configid as Id; the query has no
                // ORDER BY, so rows come in whatever order the server returns.
                using (DisposableContainer container = MySql.GetContainer("SELECT * FROM datenbanken", this.MasterDatabase))
                {
                    if (container.Reader.HasRows)
                        while (container.Reader.Read())
                            _clusterDatabases.Add(new ClusterDatabase(
                                container.Reader["db_host"].ToString(),
                                container.Reader["db_name"].ToString(),
                                container.Reader["db_user"].ToString(),
                                container.Reader["db_pass"].ToString(),
                                container.Reader["db_port"].ToString(),
                                container.Reader.GetInt32("db_configid")));
                }
            }

            return _clusterDatabases;
        }

        /// <summary>
        /// Creates the cluster schema on MasterDatabase: the emiscluster database, five tables, the
        /// dbcomplete view and the base config rows, followed by ALTER statements that extend these
        /// tables and make many of their columns nullable. The view inner-joins pfade, so a
        /// database without a path row is left out, and left-joins aktionen, giving one row per
        /// action. Each ExecuteNonQuery opens its own connection to MasterDatabase, so every
        /// statement runs against the database named in its settings. A failure throws and stops
        /// the remaining statements, and since no CREATE uses IF NOT EXISTS, objects that already
        /// exist make it throw.
        /// </summary>
        public void createClusterDatabase(Database masterDatabase)
        {
            //Datenbank anlegen
            MySql.ExecuteNonQuery("CREATE DATABASE emiscluster", this.MasterDatabase);

            //Tabelle datenbanken
            MySql.ExecuteNonQuery("CREATE TABLE datenbanken (" +
          "db_configid integer(11) NOT NULL,           " +
          "db_dsnname varchar(32) NOT NULL DEFAULT '', " +
          "db_emisname varchar(32) NOT NULL DEFAULT ''," +
          "db_host varchar(32) NOT NULL DEFAULT '',    " +
          "db_name varchar(32) NOT NULL DEFAULT '',    " +
          "db_user varchar(32) NOT NULL DEFAULT '',    " +
          "db_pass varchar(255) NOT NULL DEFAULT '',   " +
          "db_port varchar(5) NOT NULL DEFAULT '',     " +
          "PRIMARY KEY pk_db_configid (db_configid),   " +
          "UNIQUE INDEX idx_db_dsnname (db_dsnname),   " +
          "UNIQUE INDEX idx_db_name (db_name),         " +
          "UNIQUE INDEX idx_db_configid (db_configid)) " +
        "ENGINE=MyISAM DEFAULT CHARSET=latin1 COLLATE=latin1_german1_ci ROW_FORMAT=DYNAMIC;", this.MasterDatabase);

            //Tabelle pfade
            MySql.ExecuteNonQuery("CREATE TABLE pfade (" +
          "pfad_id int(11) auto_increment NOT NULL,          " +
          "pfad_db_id int(11) NOT NULL,                      " +
          "pfad_server varchar(255) NOT NULL DEFAULT '',     " +
          "pfad_reports varchar(255) NOT NULL DEFAULT '',    " +
          "pfad_scan varchar(255) NOT NULL DEFAULT '',       " +
          "pfad_wav varchar(255) NOT NULL DEFAULT '',        " +
          "pfad_vorlagen varchar(255) NOT NULL DEFAULT '',   " +
          "pfad_mysqlbackup varchar(255) NOT NULL DEFAULT ''," +
          "PRIMARY KEY pk_pfad_id (pfad_id),                 " +
          "UNIQUE INDEX idx_pfad_db_id (pfad_db_id))         " +
        "ENGINE=MyISAM DEFAULT CHARSET=latin1 COLLATE=latin1_german1_ci ROW_FORMAT=DYNAMIC;", this.MasterDatabase);

            //Tabelle config
            MySql.ExecuteNonQuery("CREATE TABLE config (" +
          "config_id int(11) AUTO_INCREMENT NOT NULL,          " +
          "config_key varchar(64) NOT NULL,                    " +
          "config_value text,                                  " +
          "config_default_value text,                          " +
          "config_type varchar(32) NOT NULL DEFAULT 'general', " +
          "config_comment text,                                " +
          "PRIMARY KEY pk_config_id (config_id),               " +
          "UNIQUE INDEX idx_config_key (config_key))           " +
        "ENGINE=MyISAM DEFAULT CHARSET=latin1 COLLATE=latin1_german1_ci ROW_FORMAT=DYNAMIC;", this.MasterDatabase);

            //Tabelle aktionen
            MySql.ExecuteNonQuery("CREATE TABLE aktionen (" +
        "ak_id int(11) AUTO_INCREMENT NOT NULL,        " +
        "ak_db_id int(11) NOT NULL,                    " +
        "ak_aktion varchar(32) NOT NULL DEFAULT '',    " +
        "ak_command varchar(32) NOT NULL DEFAULT '',   " +
        "ak_datum date,                                " +
        "ak_uhrzeit char(5) NOT NULL,                  " +
        "ak_intervall varchar(32) NOT NULL DEFAULT '', " +
        "PRIMARY KEY pk_ak_id (ak_id),                 " +
        "Index idx_ak_db_id(ak_db_id))                 " +
        "ENGINE=MyISAM DEFAULT CHARSET=latin1 COLLATE=latin1_german1_ci ROW_FORMAT=DYNAMIC;", this.MasterDatabase);

            //Tabelle debitorennummern
            MySql.ExecuteNonQuery("CREATE TABLE debitorennummern (" +
          "debitornr_nummer int(11),                              " +
          "debitornr_db_id int(11),                              " +
          "PRIMARY KEY pk_debitornr_nummer (debitornr_nummer),   " +
          "INDEX idx_debitornr_db_id(debitornr_db_id))            " +
        "ENGINE=MyISAM DEFAULT CHARSET=latin1 COLLATE=latin1_german1_ci ROW_FORMAT=DYNAMIC;", this.MasterDatabase);

            //View dbcomplete
            MySql.ExecuteNonQuery("CREATE VIEW dbcomplete AS\t" +
        "SELECT d.*, p.*, a.* FROM datenbanken d " +
        "INNER JOIN pfade p ON d.db_configid = p.pfad_db_id " +
        "LEFT JOIN aktionen a\t" +
        "ON d.db_configid = a.ak_db_id;", this.MasterDatabase);

            //Unsere benötigte Konfigurationen anfertigen
            MySql.ExecuteNonQuery("INSERT IGNORE INTO config (config_key, config_value, config_default_value, config_type, config_comment) VALUES ('dbcounter', '1', '1', 'int', 'Zähler für Datenbanken');", this.MasterDatabase);
            // config_key has a unique index, so INSERT IGNORE skips a row whose key already exists
            // instead of failing; the dbcounter row above and the rows below follow the same rule.
            MySql.ExecuteNonQuery("INSERT IGNORE INTO config (config_key, config_value, config_default_value, config_type, config_comment) VALUES ('counter_debitor', '1', '1', 'int', 'Zähler für Debitorennummern, die über alle Datenbanken gültig sind');", this.MasterDatabase);
            // Stores a mapping of type names to numbers as config_value and a CRLF-separated
            // description as config_default_value, with type hashtable.
            MySql.ExecuteNonQuery("INSERT IGNORE INTO config (config_key, config_value, config_default_value, config_type, config_comment) VALUES ('config_datatypes', 'text => 1, int => 2, bool => 3, date => 4, general => 5, hashtable => 5', " +
                                      "'text = Textfeld\r\nint, integer = Zahlenfeld\r\nbool = Ja/Nein Feld\r\ndate = Datums/Zeit Feld\r\ngeneral = Allgemeine Einstellung\r\nhashtable = Hash Tabelle'," +
                                      "'hashtable', 'Beschreibung der Datentypen');", this.MasterDatabase);
            // No config_type is given for the version rows, so they take the column default
            // 'general'.
            MySql.ExecuteNonQuery("INSERT IGNORE INTO config (config_key, config_value, config_default_value, config_comment) VALUES ('version', '0.9.10', '0.9.10', 'Die Programm Version des altatec.clusters');", this.MasterDatabase);
            MySql.ExecuteNonQuery("INSERT IGNORE INTO config (config_key, config_value, config_default_value, config_comment) VALUES ('version_db', '0.9.10', '0.9.10', 'Die Datenbank Version des altatec.clusters');", this.MasterDatabase);
            
            // These columns must exist before the next statement, which places KeinPOP3 after
            // Angelegt_Am and TStamp after Habenkonto23.
            MySql.ExecuteNonQuery("ALTER TABLE datenbanken ADD Angelegt_Am DATETIME NULL", this.MasterDatabase);
            MySql.ExecuteNonQuery("ALTER TABLE datenbanken ADD KeinPOP3 TINYINT(1) DEFAULT 0 NULL", this.MasterDatabase);
            MySql.ExecuteNonQuery("ALTER TABLE datenbanken ADD altatec_username VARCHAR(50) NULL", this.MasterDatabase);
            MySql.ExecuteNonQuery("ALTER TABLE datenbanken ADD altatec_pass VARCHAR(50) NULL", this.MasterDatabase);
            MySql.ExecuteNonQuery("ALTER TABLE datenbanken ADD Habenkonto1 VARCHAR(50) DEFAULT '0' NULL", this.MasterDatabase);
            MySql.ExecuteNonQuery("ALTER TABLE datenbanken ADD Habenkonto2 VARCHAR(50) DEFAULT '0' NULL", this.MasterDatabase);
            MySql.ExecuteNonQuery("ALTER TABLE datenbanken ADD Habenkonto3 VARCHAR(50) DEFAULT '0' NULL", this.MasterDatabase);
            MySql.ExecuteNonQuery("ALTER TABLE datenbanken ADD Habenkonto4 VARCHAR(50) DEFAULT '0' NULL", this.MasterDatabase);
            MySql.ExecuteNonQuery("ALTER TABLE datenbanken ADD Habenkonto23 VARCHAR(50) DEFAULT '0' NULL", this.MasterDatabase);

            // Turns db_configid into an AUTO_INCREMENT key, makes the text columns nullable with a
            // NULL default, changes the KeinPOP3 default from 0 to -1, adds TStamp and drops
            // idx_db_configid, which indexed the same column as the primary key.
            MySql.ExecuteNonQuery("ALTER TABLE `datenbanken`  " +
                                      "CHANGE COLUMN `db_configid` `db_configid` INT(11) NOT NULL AUTO_INCREMENT FIRST," +
                                      "CHANGE COLUMN `db_dsnname` `db_dsnname` VARCHAR(32) NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `db_configid`," +
                                      "CHANGE COLUMN `db_emisname` `db_emisname` VARCHAR(32) NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `db_dsnname`," +
                                      "CHANGE COLUMN `db_host` `db_host` VARCHAR(32) NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `db_emisname`," +
                                      "CHANGE COLUMN `db_name` `db_name` VARCHAR(32) NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `db_host`," +
                                      "CHANGE COLUMN `db_user` `db_user` VARCHAR(32) NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `db_name`," +
                                      "CHANGE COLUMN `db_pass` `db_pass` VARCHAR(255) NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `db_user`," +
                                      "CHANGE COLUMN `db_port` `db_port` VARCHAR(5) NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `db_pass`," +
                                      "CHANGE COLUMN `KeinPOP3` `KeinPOP3` TINYINT(1) NULL DEFAULT '-1' AFTER `Angelegt_Am`, " +
                                      " ADD COLUMN `TStamp` TIMESTAMP NULL DEFAULT CURRENT_TIMESTAMP AFTER `Habenkonto23`, " +
                                      " DROP INDEX `idx_db_configid`;", MasterDatabase);

            // Makes pfad_db_id and the path columns nullable and adds a TStamp column that, unlike
            // those of the other tables, is NOT NULL.
            MySql.ExecuteNonQuery("ALTER TABLE `pfade`  " +
                                      "CHANGE COLUMN `pfad_db_id` `pfad_db_id` INT(11) NULL DEFAULT NULL AFTER `pfad_id`," +
                                      "CHANGE COLUMN `pfad_server` `pfad_server` VARCHAR(255) NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `pfad_db_id`," +
                                      "CHANGE COLUMN `pfad_reports` `pfad_reports` VARCHAR(255) NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `pfad_server`," +
                                      "CHANGE COLUMN `pfad_scan` `pfad_scan` VARCHAR(255) NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `pfad_reports`," +
                                      "CHANGE COLUMN `pfad_wav` `pfad_wav` VARCHAR(255) NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `pfad_scan`," +
                                      "CHANGE COLUMN `pfad_vorlagen` `pfad_vorlagen` VARCHAR(255) NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `pfad_wav`," +
                                      "CHANGE COLUMN `pfad_mysqlbackup` `pfad_mysqlbackup` VARCHAR(255) NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `pfad_vorlagen`," +
                                      "ADD COLUMN `TStamp` TIMESTAMP NOT NULL DEFAULT CURRENT_TIMESTAMP AFTER `pfad_mysqlbackup`;", MasterDatabase);

            // Makes the aktionen text columns nullable with a NULL default and adds TStamp;
            // ak_uhrzeit stays NOT NULL.
            MySql.ExecuteNonQuery("ALTER TABLE `aktionen`  " +
                                     "CHANGE COLUMN `ak_aktion` `ak_aktion` VARCHAR(32) NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `ak_db_id`," +
                                     "CHANGE COLUMN `ak_command` `ak_command` VARCHAR(32) NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `ak_aktion`," +
                                     "CHANGE COLUMN `ak_intervall` `ak_intervall` VARCHAR(32) NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `ak_uhrzeit`," +
                                     "ADD COLUMN `TStamp` TIMESTAMP NULL DEFAULT CURRENT_TIMESTAMP AFTER `ak_intervall`;", MasterDatabase);

            // Makes config_key nullable while its unique index stays, so duplicate non-null keys
            // are still refused, and adds TStamp.
            MySql.ExecuteNonQuery("ALTER TABLE `config`  " +
                                     "CHANGE COLUMN `config_key` `config_key` VARCHAR(64) NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `config_id`," +
                                     "CHANGE COLUMN `config_value` `config_value` TEXT NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `config_key`," +
                                     "CHANGE COLUMN `config_default_value` `config_default_value` TEXT NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `config_value`," +
                                     "CHANGE COLUMN `config_comment` `config_comment` TEXT NULL DEFAULT NULL COLLATE 'latin1_german1_ci' AFTER `config_type`," +
                                     "ADD COLUMN `TStamp` TIMESTAMP NULL DEFAULT CURRENT_TIMESTAMP AFTER `config_comment`;", MasterDatabase);

            // Adds only a TStamp column to debitorennummern, after debitornr_db_id.
            MySql.ExecuteNonQuery("ALTER TABLE `debitorennummern`  " +
                                     "ADD COLUMN `TStamp` TIMESTAMP NULL DEFAULT CURRENT_TIMESTAMP AFTER `debitornr_db_id`;", MasterDatabase);

        }

        /// <summary>
        /// Returns true in every case, so the check in loadAllClusterDatabases never skips the
        /// query.
        /// </summary>
        public bool Exists()
        {
            return true;
        }
    }

}
