// Stand-in for ADODB.Recordset / ADODB.RecordsetClass, ADODB.Fields and ADODB.Field (Microsoft ActiveX Data Objects).
// Works like a client-side cursor: Open reads the rows of the query, Update writes the current row back
// (INSERT for AddNew, else UPDATE by the primary key), with the values as parameters. With
// adLockBatchOptimistic, Update only marks the row and UpdateBatch writes all marked rows.
// EditMode tells whether the current row has pending changes (like ADO, it fails without a current row);
// CancelUpdate drops them, and a row from AddNew is removed again.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text;

namespace ADODB
{
    public class Recordset
    {
        internal sealed class Row
        {
            public object[] Values;
            public object[] Original;
            public bool IsNew;
            public readonly HashSet<int> Changed = new HashSet<int>();
        }

        internal sealed class Column
        {
            public string Name, BaseTable, BaseColumn;
            public Type Type;
            public bool IsKey, IsAutoIncrement;
        }

        internal List<Column> Columns = new List<Column>();
        internal List<Row> Rows = new List<Row>();
        private int pos, beforeAdd;
        private Connection con;
        private bool ownConnection;
        private LockTypeEnum lockType;
        private readonly Fields fields;

        public Recordset() { fields = new Fields(this); }

        public CursorLocationEnum CursorLocation { get; set; } = CursorLocationEnum.adUseServer;
        public ObjectStateEnum State { get; private set; } = ObjectStateEnum.adStateClosed;
        public Fields Fields => fields;
        public Field this[object Index] => fields[Index];
        public bool EOF => pos >= Rows.Count;
        public bool BOF => pos < 0 || Rows.Count == 0;
        public int RecordCount => Rows.Count;

        public void Open(object Source = null, object ActiveConnection = null, CursorTypeEnum CursorType = CursorTypeEnum.adOpenUnspecified,
            LockTypeEnum LockType = LockTypeEnum.adLockUnspecified, int Options = -1)
        {
            if (ActiveConnection == null || ActiveConnection is Missing) ActiveConnection = (Source as Command)?.ActiveConnection;
            Connection c = ActiveConnection as Connection;
            ownConnection = c == null;
            if (c == null)
            {
                c = new Connection();
                c.Open(Convert.ToString(ActiveConnection));
            }
            using (DbCommand cmd = Source is Command command ? command.Build(c) : c.NewCommand(Convert.ToString(Source)))
            using (DbDataReader reader = cmd.ExecuteReader(CommandBehavior.KeyInfo))
            {
                Load(reader, c, LockType);
            }
        }

        internal void Load(DbDataReader reader, Connection c, LockTypeEnum lockType)
        {
            con = c;
            this.lockType = lockType;
            Columns.Clear();
            Rows.Clear();
            DataTable schema = reader.GetSchemaTable();
            for (int i = 0; i < reader.FieldCount; i++)
            {
                var col = new Column { Name = reader.GetName(i), Type = reader.GetFieldType(i) };
                if (schema != null && i < schema.Rows.Count)
                {
                    DataRow s = schema.Rows[i];
                    col.BaseTable = Text(s, "BaseTableName");
                    col.BaseColumn = Text(s, "BaseColumnName");
                    col.IsKey = Flag(s, "IsKey");
                    col.IsAutoIncrement = Flag(s, "IsAutoIncrement");
                }
                if (string.IsNullOrEmpty(col.BaseColumn)) col.BaseColumn = col.Name;
                Columns.Add(col);
            }
            while (reader.Read())
            {
                var values = new object[reader.FieldCount];
                reader.GetValues(values);
                Rows.Add(new Row { Values = values, Original = (object[])values.Clone() });
            }
            pos = 0;
            State = ObjectStateEnum.adStateOpen;
        }

        private static string Text(DataRow r, string col) =>
            r.Table.Columns.Contains(col) && !(r[col] is DBNull) ? Convert.ToString(r[col]) : "";

        private static bool Flag(DataRow r, string col) =>
            r.Table.Columns.Contains(col) && r[col] is bool b && b;

        public void MoveNext() { Flush(); if (pos < Rows.Count) pos++; }
        public void MoveFirst() { Flush(); pos = 0; }
        public void MoveLast() { Flush(); pos = Math.Max(0, Rows.Count - 1); }

        public void AddNew()
        {
            Updatable();
            Flush();
            beforeAdd = pos;
            var values = Enumerable.Repeat((object)DBNull.Value, Columns.Count).ToArray();
            Rows.Add(new Row { Values = values, Original = (object[])values.Clone(), IsNew = true });
            pos = Rows.Count - 1;
        }

        public void Update()
        {
            if (lockType != LockTypeEnum.adLockBatchOptimistic) Write(Current());
        }

        public EditModeEnum EditMode
        {
            get
            {
                Row r = Current();
                return r.IsNew ? EditModeEnum.adEditAdd : r.Changed.Count > 0 ? EditModeEnum.adEditInProgress : EditModeEnum.adEditNone;
            }
        }

        public void CancelUpdate()
        {
            if (State != ObjectStateEnum.adStateOpen || pos < 0 || pos >= Rows.Count) return;
            Row r = Rows[pos];
            if (r.IsNew)
            {
                Rows.RemoveAt(pos);
                pos = Math.Min(beforeAdd, Rows.Count);
            }
            else
            {
                r.Values = (object[])r.Original.Clone();
                r.Changed.Clear();
            }
        }

        public void UpdateBatch()
        {
            foreach (Row r in Rows) Write(r);
        }

        public void Close()
        {
            Rows.Clear();
            pos = 0;
            State = ObjectStateEnum.adStateClosed;
            if (ownConnection && con != null) con.Close();
            con = null;
        }

        internal Row Current()
        {
            if (State != ObjectStateEnum.adStateOpen) throw new InvalidOperationException("Operation is not allowed when the object is closed.");
            if (pos < 0 || pos >= Rows.Count) throw new InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.");
            return Rows[pos];
        }

        internal int Ordinal(object index)
        {
            if (index is string name)
            {
                int i = Columns.FindIndex(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase));
                if (i < 0) throw new IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal: " + name);
                return i;
            }
            return Convert.ToInt32(index);
        }

        internal void Set(int i, object value)
        {
            Updatable();
            Row r = Current();
            Type t = Columns[i].Type;
            if (value == null) value = DBNull.Value;
            // ADO turns text into the column's type with the user's locale (e.g. "0,00" or "24.12.2020").
            if (value is string s && t != null && t != typeof(string) && t != typeof(byte[]))
            {
                try { value = s.Trim().Length == 0 ? DBNull.Value : Convert.ChangeType(s, t, CultureInfo.CurrentCulture); }
                catch (FormatException) { } catch (InvalidCastException) { } catch (OverflowException) { }
            }
            r.Values[i] = value;
            r.Changed.Add(i);
        }

        private void Updatable()
        {
            if (State != ObjectStateEnum.adStateOpen) throw new InvalidOperationException("Operation is not allowed when the object is closed.");
            if (lockType == LockTypeEnum.adLockReadOnly || lockType == LockTypeEnum.adLockUnspecified)
                throw new InvalidOperationException("Current Recordset does not support updating. This may be a limitation of the provider, or of the selected locktype.");
        }

        /// <summary>Writes a pending row at once unless the recordset works in batch mode.</summary>
        private void Flush()
        {
            if (lockType != LockTypeEnum.adLockBatchOptimistic && State == ObjectStateEnum.adStateOpen && pos >= 0 && pos < Rows.Count)
                Write(Rows[pos]);
        }

        private void Write(Row r)
        {
            if (r.Changed.Count == 0) return;
            string table = Columns.Select(c => c.BaseTable).FirstOrDefault(t => !string.IsNullOrEmpty(t));
            if (table == null) throw new InvalidOperationException("Insufficient base table information for updating or refreshing.");
            var values = new List<object>();
            var sql = new StringBuilder();
            List<int> changed = r.Changed.OrderBy(i => i).ToList();
            if (r.IsNew)
            {
                sql.Append("INSERT INTO ").Append(con.Quote(table)).Append(" (")
                   .Append(string.Join(", ", changed.Select(i => con.Quote(Columns[i].BaseColumn)))).Append(") VALUES (")
                   .Append(string.Join(", ", changed.Select(i => "?"))).Append(")");
                values.AddRange(changed.Select(i => r.Values[i]));
            }
            else
            {
                List<int> mine = Enumerable.Range(0, Columns.Count).Where(i => string.Equals(Columns[i].BaseTable, table, StringComparison.OrdinalIgnoreCase)).ToList();
                List<int> keys = mine.Where(i => Columns[i].IsKey).ToList();
                if (keys.Count == 0) keys = mine;
                sql.Append("UPDATE ").Append(con.Quote(table)).Append(" SET ")
                   .Append(string.Join(", ", changed.Select(i => con.Quote(Columns[i].BaseColumn) + " = ?"))).Append(" WHERE ")
                   .Append(string.Join(" AND ", keys.Select(i => con.Quote(Columns[i].BaseColumn) + (r.Original[i] is DBNull ? " IS NULL" : " = ?"))));
                values.AddRange(changed.Select(i => r.Values[i]));
                values.AddRange(keys.Where(i => !(r.Original[i] is DBNull)).Select(i => r.Original[i]));
                if (con.IsMySql) sql.Append(" LIMIT 1");
            }
            using (DbCommand cmd = Command.Bind(con, sql.ToString(), values))
                cmd.ExecuteNonQuery();
            if (r.IsNew && con.IsMySql)
            {
                int auto = Columns.FindIndex(c => c.IsAutoIncrement);
                if (auto >= 0 && !r.Changed.Contains(auto))
                    using (DbCommand id = con.NewCommand("SELECT LAST_INSERT_ID()"))
                        r.Values[auto] = Convert.ChangeType(id.ExecuteScalar(), Columns[auto].Type ?? typeof(long), CultureInfo.InvariantCulture);
            }
            r.IsNew = false;
            r.Changed.Clear();
            r.Original = (object[])r.Values.Clone();
        }
    }

    public class RecordsetClass : Recordset { }

    public class Fields : System.Collections.IEnumerable
    {
        private readonly Recordset rs;
        internal Fields(Recordset rs) { this.rs = rs; }

        public int Count => rs.Columns.Count;
        public Field this[object Index] => new Field(rs, rs.Ordinal(Index));
        public System.Collections.IEnumerator GetEnumerator() =>
            Enumerable.Range(0, Count).Select(i => new Field(rs, i)).GetEnumerator();
    }

    public class Field
    {
        private readonly Recordset rs;
        private readonly int i;
        internal Field(Recordset rs, int i) { this.rs = rs; this.i = i; }

        public string Name => rs.Columns[i].Name;

        public object Value
        {
            get => rs.Current().Values[i];
            set => rs.Set(i, value);
        }
    }
}
