/*
 * Pairs a data reader with the connection it runs on, so the database class can tell which
 * connections are busy.
 */
using System.Data;

namespace altatec.Database
{
    public class OpenDataReader
    {
        public IDataReader Reader {
            get;
            set;
        }

        public IDbConnection Connection {
            get;
            set;
        }

        public OpenDataReader (IDataReader reader, IDbConnection conn)
        {
            Reader = reader;
            Connection = conn;
        }
    }
}
