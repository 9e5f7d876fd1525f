using System;
using MySql.Data.MySqlClient;

namespace altatec.Database
{
    /// <summary>
    /// Holds the connection settings for one MySQL database and the connection string built from
    /// them.
    /// </summary>
    public class Database
    {
        private string _host { get; set; }
        public string Host { get { return _host; } }

        private string _name { get; set; }
        public string Name { get { return _name; } }

        private string _user { get; set; }
        public string User { get { return _user; } }

        private string _pass { get; set; }
        public string Pass { get { return _pass; } }

        private string _port { get; set; }
        public string Port { get { return _port; } }

        private string _connectionString { get; set; }
        public string ConnectionString { get { return _connectionString; } }

        private MySqlConnectionStringBuilder builder = new MySqlConnectionStringBuilder();

        public Database(string host, string name, string user, string pass, string port)
        {
            setProperties(host, name, user, pass, port);
        }

        public Database()
        {

        }

        /// <summary>
        /// The pass argument is expected encrypted and is passed through Entschluesseln here. The
        /// builder is reused, so calling this again overwrites the same keys. The command timeout
        /// is 60 * 60 = 3600 seconds.
        /// </summary>
        public void setProperties(string host, string name, string user, string pass, string port)
        {
            this._host = host;
            this._name = name;
            this._user = user;
            this._pass = Helpers.Strings.Entschluesseln(pass);
            this._port = port;

            builder.Add("Server", this._host);
            builder.Add("Port", this._port);
            builder.Add("Database", this._name);
            builder.Add("Uid", this._user );
            builder.Add("Pwd", this._pass);
            builder.Add("default command timeout", 60 * 60);
            builder.Add("Allow Zero Datetime", true );

            builder.Add("CharSet", "utf8");

            this._connectionString = builder.ToString();
        }

        /// <summary>
        /// Increments the counter column named by tabelle and returns its value before the increment, on this database when it
        /// has connection settings, else on CurrentDatabase. The update and the read run as one batch on one connection
        /// (LAST_INSERT_ID), so two callers never get the same id. Returns -1 when the table has no row.
        /// </summary>
        public Int64 ZählerID(String tabelle)
        {
            Int64 id = -1;
            Database database = _connectionString == null ? null : this;
            using (DisposableContainer container = MySql.GetContainer(String.Format("UPDATE zaehlerid SET {0} = LAST_INSERT_ID({0} + 1); SELECT CAST(LAST_INSERT_ID() - 1 AS SIGNED) AS {0} FROM zaehlerid", tabelle), database))
            {
                if(container.Reader.HasRows)
                { 
                    while(container.Reader.Read())
                    {
                        id = container.Reader.GetInt64(tabelle);
                    }
                }
            }

            return id;
        }
    }
}
