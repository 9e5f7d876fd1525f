using System;
using MySql.Data.MySqlClient;

namespace altatec.Database
{
    public class MySql
    {
        /// <summary>
        /// Returns an open reader. The caller must dispose the container, or the connection stays
        /// open. A null database means altatecClient.CurrentDatabase. sqlString is run as given,
        /// with no parameters.
        /// </summary>
        public static DisposableContainer GetContainer(String sqlString, Database database = null)
        {
            if (database == null)
                database = altatecClient.CurrentDatabase;

            MySqlDataReader DBReader;
            MySqlConnection DBConn = new MySqlConnection(database.ConnectionString);
            // The first argument puts the connection string into the command text, but the assignment
            // below overwrites it before execution.
            MySqlCommand DBCommand = new MySqlCommand(database.ConnectionString, DBConn);

            DBCommand.CommandText = sqlString;
            try
            {
                DBConn.Open();
                DBReader = DBCommand.ExecuteReader();
            }
            catch
            {
                DBConn.Dispose();
                throw;
            }
            return new DisposableContainer(DBConn, DBReader);
        }

        /// <summary>
        /// Names and the value are formatted straight into the SQL. The result is true when at
        /// least one row matches.
        /// </summary>
        public static bool existsRecord(string tableName, string primaryKeyName, Int64 primaryKeyValue, Database database = null)
        {
            if (database == null)
                database = altatecClient.CurrentDatabase;

            string sqlString = String.Format("SELECT {0} FROM {1} WHERE {0} = {2}", primaryKeyName, tableName, primaryKeyValue);

            using (DisposableContainer container = MySql.GetContainer(sqlString, database))
            {
                return container.Reader.HasRows;
            }
        }

        /// <summary>
        /// Returns false both when the column or table is missing and when the table is empty.
        /// </summary>
        public static bool existsTableAttribute(string tableName, string attribute, Database database = null)
        {
            if (database == null)
                database = altatecClient.CurrentDatabase;

            string sqlString = String.Format("SELECT {0} FROM {1};", attribute, tableName);

            try
            {
                using (DisposableContainer container = MySql.GetContainer(sqlString, database))
                {
                    return container.Reader.HasRows;
                }
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Any exception counts as "table missing", including a failed connection.
        /// </summary>
        public static bool existsTable(string tableName, Database database = null)
        {
            if (database == null)
                database = altatecClient.CurrentDatabase;

            string sqlString = String.Format("SELECT * FROM {0};", tableName);

            try
            {
                using (DisposableContainer container = MySql.GetContainer(sqlString, database))
                {
                    return true;
                }
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// True when a row of the table has every field equal to its value; FelderWert holds one
        /// {field, value} pair per row. The values go in as parameters.
        /// </summary>
        public static bool existsRecord(string Tabelle, string[,] FelderWert, Database Datenbank = null)
        {
            if (Datenbank == null)
                Datenbank = altatecClient.CurrentDatabase;

            using (MySqlConnection DBConn = new MySqlConnection(Datenbank.ConnectionString))
            using (MySqlCommand DBCommand = new MySqlCommand())
            {
                string[] conditions = new string[FelderWert.GetLength(0)];
                for (int i = 0; i < conditions.Length; i++)
                {
                    conditions[i] = String.Format("`{0}` = @p{1}", FelderWert[i, 0], i);
                    DBCommand.Parameters.AddWithValue("@p" + i, FelderWert[i, 1]);
                }
                DBCommand.Connection = DBConn;
                DBCommand.CommandText = String.Format("SELECT 1 FROM {0} WHERE {1} LIMIT 1", Tabelle, String.Join(" AND ", conditions));
                DBConn.Open();
                return DBCommand.ExecuteScalar() != null;
            }
        }

        /// <summary>
        /// Escapes text for use inside a quoted SQL string literal; the caller adds the quotes.
        /// </summary>
        public static string QuoteMySql(string value)
        {
            return value == null ? "" : MySqlHelper.EscapeString(value);
        }

        public static int ExecuteNonQuery(String sqlString, Database database = null)
        {
            if (database == null)
                database = altatecClient.CurrentDatabase;

            using (MySqlConnection DBConn = new MySqlConnection(database.ConnectionString))
            {
                MySqlCommand DBCommand = new MySqlCommand();
                DBCommand.Connection = DBConn;

                DBConn.Open();
                DBCommand.CommandText = sqlString;

                return DBCommand.ExecuteNonQuery();
            }
        }
    }
}
