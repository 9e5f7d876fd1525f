// Stand-in for ADODB.Connection / ADODB.ConnectionClass (Microsoft ActiveX Data Objects).
// Opens a real connection: ODBC-style MySQL strings (DRIVER={MySQL ODBC ...};SERVER=..;DATABASE=..;UID=..;PWD=..;PORT=..)
// and MySql.Data-style strings go to MySql.Data (MariaDB here); "driver={SQL Server}" strings go to SqlClient,
// "Provider=..." (Jet/ACE OLE DB) strings to OleDb.
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Data.Odbc;
using System.Data.OleDb;
using System.Data.SqlClient;
using MySql.Data.MySqlClient;

namespace ADODB
{
    public class Connection
    {
        internal DbConnection Db;
        internal DbTransaction Tx;

        public string ConnectionString { get; set; } = "";
        public CursorLocationEnum CursorLocation { get; set; } = CursorLocationEnum.adUseServer;

        public ObjectStateEnum State =>
            Db != null && Db.State == System.Data.ConnectionState.Open ? ObjectStateEnum.adStateOpen : ObjectStateEnum.adStateClosed;

        public void Open(string ConnectionString = "", string UserID = "", string Password = "", int Options = -1)
        {
            if (!string.IsNullOrEmpty(ConnectionString)) this.ConnectionString = ConnectionString;
            Db = Create(this.ConnectionString, UserID, Password);
            Db.Open();
        }

        public void Close()
        {
            if (Db != null) { Db.Close(); Db.Dispose(); Db = null; }
            Tx = null;
        }

        public int BeginTrans() { Tx = Db.BeginTransaction(); return 1; }
        public void CommitTrans() { Tx.Commit(); Tx = null; }
        public void RollbackTrans() { Tx.Rollback(); Tx = null; }

        /// <summary>Runs a statement on this connection (inside its transaction, if one is begun).</summary>
        public Recordset Execute(string CommandText, object RecordsAffected = null, int Options = -1) =>
            new Command { ActiveConnection = this, CommandText = CommandText }.Execute();

        internal bool IsMySql => Db is MySqlConnection;

        internal string Quote(string name) =>
            IsMySql ? "`" + name.Replace("`", "``") + "`" : "[" + name.Replace("]", "]]") + "]";

        internal string Marker(int i) => Db is OleDbConnection ? "?" : "@p" + i;

        internal DbCommand NewCommand(string sql)
        {
            var cmd = Db.CreateCommand();
            cmd.CommandText = sql;
            cmd.Transaction = Tx;
            return cmd;
        }

        internal void AddParameter(DbCommand cmd, int i, object value)
        {
            var p = cmd.CreateParameter();
            p.ParameterName = Marker(i);
            p.Value = value ?? DBNull.Value;
            cmd.Parameters.Add(p);
        }

        /// <summary>Turns an ADO connection string into a provider connection.</summary>
        private static DbConnection Create(string cs, string user, string password)
        {
            var odbc = new DbConnectionStringBuilder(true) { ConnectionString = cs };
            string driver = odbc.ContainsKey("driver") ? Convert.ToString(odbc["driver"]) : "";
            if (odbc.ContainsKey("provider"))
                return new OleDbConnection(cs);
            if (driver.IndexOf("SQL Server", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                var sql = new SqlConnectionStringBuilder();
                foreach (KeyValuePair<string, string> kv in Pairs(odbc, user, password)) sql[kv.Key] = kv.Value;
                return new SqlConnection(sql.ConnectionString);
            }
            if (driver.Length > 0 && driver.IndexOf("MySQL", StringComparison.OrdinalIgnoreCase) < 0)
                return new OdbcConnection(cs);
            var my = new MySqlConnectionStringBuilder();
            foreach (KeyValuePair<string, string> kv in Pairs(odbc, user, password))
            {
                try { my[kv.Key] = kv.Value; } catch (ArgumentException) { } // ODBC-only keys (OPTION, STMT, ...)
            }
            // What the MySQL ODBC driver hands ADO: tinyint(1) as a number, zero dates without an error.
            my.TreatTinyAsBoolean = false;
            my.ConvertZeroDateTime = true;
            return new MySqlConnection(my.ConnectionString);
        }

        private static IEnumerable<KeyValuePair<string, string>> Pairs(DbConnectionStringBuilder odbc, string user, string password)
        {
            foreach (string key in odbc.Keys)
            {
                string k = key.ToLowerInvariant();
                string v = Convert.ToString(odbc[key]);
                switch (k)
                {
                    case "driver": continue;
                    case "uid": case "user": case "username": k = "User ID"; break;
                    case "pwd": k = "Password"; break;
                    case "db": k = "Database"; break;
                }
                yield return new KeyValuePair<string, string>(k, v);
            }
            if (!string.IsNullOrEmpty(user)) yield return new KeyValuePair<string, string>("User ID", user);
            if (!string.IsNullOrEmpty(password)) yield return new KeyValuePair<string, string>("Password", password);
        }
    }

    public class ConnectionClass : Connection { }
}
