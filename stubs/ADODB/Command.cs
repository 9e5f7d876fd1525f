// Stand-in for ADODB.Command, ADODB.Parameters and ADODB.Parameter (Microsoft ActiveX Data Objects).
// The "?" marks of the command text are bound in order to the appended parameters.
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Text;

namespace ADODB
{
    public class Command
    {
        public Connection ActiveConnection { get; set; }
        public string CommandText { get; set; } = "";
        public CommandTypeEnum CommandType { get; set; } = CommandTypeEnum.adCmdText;
        public Parameters Parameters { get; } = new Parameters();

        public Parameter CreateParameter(string Name = "", DataTypeEnum Type = DataTypeEnum.adVarWChar,
            ParameterDirectionEnum Direction = ParameterDirectionEnum.adParamInput, int Size = 0, object Value = null)
        {
            return new Parameter { Name = Name, Type = Type, Direction = Direction, Size = Size, Value = Value };
        }

        /// <summary>Runs the command; a statement without rows gives back a closed recordset.</summary>
        public Recordset Execute()
        {
            var rs = new Recordset();
            using (DbCommand cmd = Build(ActiveConnection))
            using (DbDataReader reader = cmd.ExecuteReader())
            {
                if (reader.FieldCount > 0) rs.Load(reader, ActiveConnection, LockTypeEnum.adLockReadOnly);
            }
            return rs;
        }

        internal DbCommand Build(Connection con)
        {
            if (con == null || con.Db == null) throw new InvalidOperationException("The command has no open ActiveConnection.");
            return Bind(con, CommandText, Parameters.Values());
        }

        /// <summary>Replaces each "?" outside quotes with the provider's parameter mark and binds the values in order.</summary>
        internal static DbCommand Bind(Connection con, string sql, IList<object> values)
        {
            var sb = new StringBuilder();
            char quote = '\0';
            int n = 0;
            foreach (char c in sql)
            {
                if (quote != '\0') { if (c == quote) quote = '\0'; sb.Append(c); continue; }
                if (c == '\'' || c == '"' || c == '`') { quote = c; sb.Append(c); continue; }
                if (c == '?' && n < values.Count) { sb.Append(con.Marker(n)); n++; continue; }
                sb.Append(c);
            }
            DbCommand cmd = con.NewCommand(sb.ToString());
            for (int i = 0; i < n; i++) con.AddParameter(cmd, i, values[i]);
            return cmd;
        }
    }

    public class Parameter
    {
        public string Name { get; set; }
        public DataTypeEnum Type { get; set; }
        public ParameterDirectionEnum Direction { get; set; }
        public int Size { get; set; }
        public object Value { get; set; }
    }

    public class Parameters : System.Collections.IEnumerable
    {
        private readonly List<Parameter> list = new List<Parameter>();

        public void Append(Parameter Object) => list.Add(Object);
        public int Count => list.Count;

        public Parameter this[object Index]
        {
            get
            {
                if (Index is string name) return list.Find(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
                    ?? throw new IndexOutOfRangeException("Item cannot be found in the collection: " + name);
                return list[Convert.ToInt32(Index)];
            }
        }

        internal IList<object> Values() => list.ConvertAll(p => p.Value);
        public System.Collections.IEnumerator GetEnumerator() => list.GetEnumerator();
    }
}
