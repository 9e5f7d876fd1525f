/*
 * MySQL back end for the shared database base class. GetConnection hands out a pooled connection
 * that has no tracked open reader, or opens and pools a new one built from DBConfig. The execute
 * methods run a query on such a connection, and ExecuteReader records each reader in _openReaders
 * so later calls skip that busy connection. Insert and Update assemble SQL text from already
 * formatted column and value strings, with Insert drawing its key from the zaehlerid counter row
 * through GetPrimaryKey. Close shuts the tracked readers first, then every pooled connection.
 */
using System;
using System.Windows.Forms;
using System.Data;
using System.Collections.Generic;
using MySql.Data.MySqlClient;

using altatec;
using altatec.GUI.Forms;
using altatec.Settings;

namespace altatec.Database
{
    public class DatabaseMySQL : Database
    {
        #region Constructor
        /// <summary>
        /// DB-Klasse konstruktor.
        /// </summary>
        public DatabaseMySQL ()
        {
        }
        #endregion

        #region Verbindung
        /// <summary>
        /// Stays false because MySQL allows only one open reader per connection, which is why
        /// GetConnection must skip connections that still have a reader open.
        /// </summary>
        public override bool SupportsMultipleOpenReaders {
            get {
                // MySQL unterstützt immer nur einen DataReader pro Connection
                return false;
            }
        }

        /// <summary>
        /// Walks the pool in insertion order and returns the first connection with no open reader;
        /// connHasOpenReader also drops closed readers from _openReaders as it checks.
        /// </summary>
        public override IDbConnection GetConnection ()
        {
            MySqlConnection mysqlConnection = null;
            // Check, ob auf einer der Verbindungen aktuell ein DataReader offen ist
            if (this._connPool.Count != 0) {
                foreach (MySqlConnection conn in this._connPool) {
                    if (!this.connHasOpenReader (conn)) {
                        return conn;
                    }
                }
            }

            // Neue Verbindung aufbauen
            mysqlConnection = new MySqlConnection ();

            // Connection string parts come from DBConfig, with the character set fixed to utf8.
            MySqlConnectionStringBuilder mysql_cs = new MySqlConnectionStringBuilder();
            mysql_cs.Add("Server", DBConfig.Host);
            mysql_cs.Add("Port", DBConfig.Port);
            mysql_cs.Add("Database", DBConfig.Name);
            mysql_cs.Add("Uid", DBConfig.User);
            mysql_cs.Add("Pwd", DBConfig.Pass);
            mysql_cs.Add("CharSet", "utf8");

            mysqlConnection.ConnectionString = mysql_cs.ToString();

            // The connection joins the pool only after Open succeeds; on a MySqlException the
            // message goes to the console and the unopened connection is still returned to the
            // caller.
            try {
                mysqlConnection.Open ();
                this._connPool.Add (mysqlConnection);
            } catch (MySqlException ex) {
                Console.WriteLine(ex.Message);
            }
            return mysqlConnection;
        }
        #endregion

        #region Executers
        /// <summary>
        /// Executes the data set.
        /// </summary>
        /// <returns>System.Data.DataSet</returns>
        public DataSet ExecuteDataSet (string query, string setName)
        {
            // Any exception, including a failed connection or bad SQL, is written to the console
            // and turns into a null return.
            try {
                MySqlConnection conn = (MySqlConnection) GetConnection ();
                MySqlCommand cmd = new MySqlCommand (query, conn);
                MySqlDataAdapter adap = new MySqlDataAdapter (cmd);
                DataSet set = new DataSet ();
                // With a null or empty set name the adapter fills its default table; otherwise the
                // table gets the given name.
                if (setName == "" || setName == null) {
                    adap.Fill (set);
                } else {
                    adap.Fill (set, setName);
                }
                return set;
            } catch (Exception e) {
                Console.WriteLine (e.Message);
                return null;
            }
        }

        /// <summary>
        /// Executes the data set.
        /// </summary>
        /// <returns>The data set.</returns>
        /// <param name="query">Query.</param>
        public DataSet ExecuteDataSet (string query)
        {
            return this.ExecuteDataSet (query, null);
        }

        /// <summary>
        /// Executes the data table.
        /// </summary>
        /// <returns>The data table.</returns>
        /// <param name="query">Query.</param>
        public DataTable ExecuteDataTable (string query)
        {
            // Unlike ExecuteDataSet, there is no try here, so connection and query errors reach
            // the caller.
            MySqlConnection conn = (MySqlConnection)this.GetConnection ();
            MySqlCommand cmd = new MySqlCommand (query, conn);
            MySqlDataAdapter adap = new MySqlDataAdapter (cmd);
            DataTable table = new DataTable ();
            adap.Fill (table);
            return table;
        }

        /// <summary>
        /// Executes the reader.
        /// </summary>
        /// <returns>The reader.</returns>
        /// <param name="query">Query.</param>
        public MySqlDataReader ExecuteReader (string query)
        {
            MySqlConnection conn = (MySqlConnection)this.GetConnection ();
            MySqlCommand cmd = new MySqlCommand (query, conn);
            MySqlDataReader reader = null;

            try {
                // If the command throws, an ExceptionForm dialog is shown, nothing is registered
                // and null is returned.
                reader = cmd.ExecuteReader ();

                // Registering the reader with its connection is what keeps GetConnection from
                // handing this connection out again until the reader is closed.
                this._openReaders.Add (new OpenDataReader (reader, conn));

            } catch (Exception e) {
                ExceptionForm eForm = new ExceptionForm (e);
                eForm.ShowDialog ();
            }
            return reader;
        }

        /// <summary>
        /// Executes the scalar.
        /// </summary>
        /// <returns>The scalar.</returns>
        /// <param name="query">Query.</param>
        public object ExecuteScalar (string query)
        {
            // Also used for INSERT and UPDATE statements; a null result means either an error
            // (already shown to the user) or no value.
            MySqlConnection conn = (MySqlConnection)this.GetConnection ();
            MySqlCommand cmd = new MySqlCommand (query, conn);

            try { 
                return cmd.ExecuteScalar ();
            } catch (MySqlException ex) {
                Core.ShowExceptionForm (ex);

            } catch (Exception e) {
                Core.ShowExceptionForm (e);
            }
            return null;
        }
        #endregion

        #region DB- Funktionen
        /// <summary>
        /// Insert the specified tabelle, KeyVal and pkField.
        /// </summary>
        /// <returns>The insert.</returns>
        /// <param name="tabelle">Tabelle.</param>
        /// <param name="KeyVal">Key Value.</param>
        /// <param name="pkField">Pk field.</param>
        public int Insert (string tabelle, Dictionary<string, string> KeyVal, string pkField)
        {
            // The key stays -1 when pkField is empty, so no key column is added and the caller
            // must find the key elsewhere.
            int key = -1;

            List<string> cols = new List<string> ();
            List<string> vals = new List<string> ();

            if (pkField != "") {
                // A non-empty pkField draws the next counter value and wraps the field in
                // backticks, e.g. "Nummer" becomes "`nummer`" as the first column, with the drawn
                // key as its value.
                key = GetPrimaryKey (tabelle);
                if (!pkField.StartsWith ("`"))
                    pkField = "`" + pkField;
                if (!pkField.EndsWith ("`"))
                    pkField = pkField + "`";

                cols.Add (pkField.ToLower ());//Primary key
                vals.Add (key.ToString ());//Nummernvergabe
            }

            //Spalten innerhalb der Insert-Query
            foreach (string f in KeyVal.Keys) {
                // Keys from Entity arrive backtick-wrapped, e.g. "`Nummer`"; lowercased it matches
                // "`nummer`", which is already in cols, so the caller's own key value is dropped
                // in favour of the drawn one.
                if (f.ToLower () == pkField.ToLower ()) {
                    if (!cols.Contains (f.ToLower ())) {
                        cols.Add (f);
                        vals.Add (KeyVal [f]);
                    }
                } else {
                    cols.Add (f);
                    vals.Add (KeyVal [f]);
                }
            }

            // Values are joined verbatim, so each must already be quoted and escaped as SQL text
            // by the caller.
            string strCols = string.Join (",", cols.ToArray ());
            string strVals = string.Join (",", vals.ToArray ());

            string sql = "INSERT INTO " + tabelle + " (" + strCols + ") VALUES (" + strVals + ")";

            this.ExecuteScalar (sql);
            // Returns the drawn key, or -1 when no key column was requested.
            return key;
        }
        
        /// <summary>
        /// Update the specified tabelle, keyVal, pkField and id.
        /// </summary>
        /// <returns>The update.</returns>
        /// <param name="tabelle">Tabelle.</param>
        /// <param name="keyVal">Key value.</param>
        /// <param name="pkField">Pk field.</param>
        /// <param name="id">Identifier.</param>
        public int Update (string tabelle, Dictionary<string, string> keyVal, string pkField, int id)
        {
            string sql;

            List<string> cols = new List<string> ();

            foreach (string f in keyVal.Keys) {
                cols.Add (f + "=" + keyVal [f]);
            }

            // Column names, values and pkField go into the statement as given; id is appended as a
            // bare number.
            sql = "UPDATE " + tabelle + " SET " + string.Join (",", cols.ToArray ()) + " WHERE " + pkField + "=" + id;
            Core.DB.ExecuteScalar (sql);
            // Returns the id passed in, whatever the statement did.
            return id;
        }

        /// <summary>
        /// Gets the primary key.
        /// </summary>
        /// <returns>The primary key.</returns>
        /// <param name="tableName">Table name.</param>
        public int GetPrimaryKey (string tableName)
        {
            string key = "";
            // The counter column is named after the table, except that "adressen" in any letter
            // case uses "Adressenzaehler"; e.g. "Auftrag0" reads column Auftrag0 of the row with
            // Nummer=1.
            switch (tableName.ToLower ()) {
            case "adressen":
                key = "Adressenzaehler";
                break;
            default:
                key = tableName;
                break;
            }
            object tempKey = this.ExecuteScalar ("SELECT " + key + " FROM zaehlerid WHERE Nummer=1");
            int keyInt;
            // A missing or empty counter starts numbering at 1.
            if (tempKey == null || tempKey.ToString () == "") {
                keyInt = 1;
            } else {
                // Unboxing needs the counter value to be an Int32; e.g. a stored 41 becomes 42,
                // and if 42 already exists in the matching table the loop moves on to 43 and so
                // on.
                keyInt = (int)tempKey;
                keyInt++;
                // check ob key bereits vorhanden ist - wenn ja, weiterzählen...
                if (key == "Adressenzaehler") {
					// Adressen => ALTATEC-Nr. im Datensatz muss mit der Nummer übereinstimmen, als Key darf sie nicht vorhanden sein
                    while (this.altatecNrExists (keyInt)) {
                        keyInt++;
                    }
                }
				// Compared in lower case, so "Auftrag0" in any casing gets the same existence
				// check against auftrag0.
				if (key.ToLower() == "auftrag0") {
					// gleiches Procedere für Aufträge
					while (this.auftragsNrExists (keyInt)) {
						keyInt++;
					}
				}
            }
            // den Zählerwert nachführen
            this.ExecuteScalar ("UPDATE zaehlerid SET " + key + "=" + keyInt);
            // The preceding UPDATE has no WHERE, so it writes the new value into the counter
            // column of every zaehlerid row.
            return keyInt;
        }

        /// <summary>
        /// Gets the schema.
        /// </summary>
        /// <returns>The schema.</returns>
        /// <param name="TableName">Table name.</param>
        public DataTable GetSchema (string TableName)
        {
            MySqlConnection mysqlcon = (MySqlConnection)GetConnection ();
            // Restriction positions are catalog, schema, table and column, so only the columns of
            // TableName are returned.
            string[] restrictions = new string[]{ null, null, TableName, null };
            DataTable columns = mysqlcon.GetSchema ("Columns", restrictions);
            // The connection is taken out of the pool and closed, even when GetConnection returned
            // an existing pooled connection.
            this._connPool.Remove (mysqlcon);
            mysqlcon.Close ();
            return columns;
        }
        #endregion

        #region Helper


        /// <summary>
        /// Prüft, ob ALTATECNr bereits vergeben ist
        /// </summary>
        private bool altatecNrExists (int altatecNr)
        {
            // When no row matches, ExecuteScalar gives null and the number counts as free.
            object res = this.ExecuteScalar ("SELECT ALTATECNummer FROM adressen WHERE ALTATECNummer=" + altatecNr.ToString ());
            if (res == null || res.ToString () == "") {
                return false;
            } else {
                return true;
            }
        }

		/// <summary>
		/// Prüft, ob die Auftrags-Nr bereits vergeben ist
		/// </summary>
		private bool auftragsNrExists (int auftragsNr)
		{
			// Same check as for addresses, against the Nummer column of auftrag0.
			object res = this.ExecuteScalar ("SELECT Nummer FROM auftrag0 WHERE Nummer=" + auftragsNr.ToString ());
			if (res == null || res.ToString () == "") {
				return false;
			} else {
				return true;
			}
		}
        #endregion

        /// <summary>
        /// Beendet die aktuelle DatenbankSession - schliesst alle offenen Reader und Verbindungen.
        /// </summary>
        public override void Close ()
        {
            // DataReader schliessen und Connections beenden...
            foreach (OpenDataReader o in this._openReaders) {
                // Each reader is closed on its own, so one failure shows a dialog and the loop
                // goes on; readers are closed before their connections.
                try {

                    MySqlDataReader reader = (MySqlDataReader) o.Reader;
                    if (!reader.IsClosed) {
                        reader.Close ();
                    }
                } catch (Exception e) {
                    ExceptionForm eForm = new ExceptionForm (e);
                    eForm.ShowDialog ();
                }
            }
            foreach (MySqlConnection c in this._connPool) {
                try {
                    c.Close ();
                } catch (Exception e) {
                    ExceptionForm eForm = new ExceptionForm (e);
                    eForm.ShowDialog ();
                }
            }

            // The base Close has an empty body.
            base.Close ();
        }
    }
}
