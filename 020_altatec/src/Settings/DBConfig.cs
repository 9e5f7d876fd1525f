using altatec.Database;
using altatec.Helpers;

namespace altatec.Settings
{
    /// <summary>
    /// The connection settings of the current database, set once by Core.Init and read by DatabaseMySQL
    /// for every new connection. Pass holds the plain password.
    /// </summary>
    public static class DBConfig
    {
        public static string Host { get; private set; }
        public static string Port { get; private set; }
        public static string Name { get; private set; }
        public static string User { get; private set; }
        public static string Pass { get; private set; }

        /// <summary>
        /// pass is the stored (scrambled) password, as it stands in the registry.
        /// </summary>
        public static void SetData(string host, string name, string user, string pass, string port)
        {
            Host = host;
            Name = name;
            User = user;
            Pass = Strings.Entschluesseln(pass ?? "");
            Port = port;
        }

        /// <summary>
        /// Takes the settings of database clusterID from the cluster's master table datenbanken.
        /// </summary>
        public static void ReadClusterData(int clusterID)
        {
            ClusterDatabase db = new ClusterDatabase().loadByClusterId(clusterID);
            Host = db.Host;
            Name = db.Name;
            User = db.User;
            Pass = db.Pass;
            Port = db.Port;
        }
    }
}
