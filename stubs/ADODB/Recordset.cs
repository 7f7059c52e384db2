// Stand-in for the ADODB COM library (runs the callers' Jet SQL on SQLite):
// a recordset holds the rows of one query; a keyset/optimistic one over a single table writes
// its changes back to that table by rowid.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;

namespace ADODB
{
    public class Recordset
    {
        const string Closed = "Operation is not allowed when the object is closed.";
        const string NoCurrent = "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.";
        Connection conn;
        string table;              // set when the rows can be written back
        internal string[] Names;
        bool[] textColumn;
        Func<SqliteDataReader, int, object>[] readers;
        List<object[]> rows;       // a deleted row is null
        List<long> rowIds;
        int pos;
        bool adding;
        readonly HashSet<int> changed = new HashSet<int>();
        Fields fields;

        /// <summary>Source is SQL text, a table name or a Command (then ActiveConnection is left out).</summary>
        public void Open(object Source, object ActiveConnection = null,
            CursorTypeEnum CursorType = CursorTypeEnum.adOpenForwardOnly, LockTypeEnum LockType = LockTypeEnum.adLockReadOnly)
        {
            var cmd = Source as Command;
            string sql = cmd != null ? cmd.CommandText : Convert.ToString(Source);
            if (Regex.IsMatch(sql, @"^\s*(\w+|\[[^\]]+\])\s*$")) sql = "SELECT * FROM " + sql;
            // This stub ignores CursorType, unlike ADO, which uses it to choose the cursor. Here
            // only a LockType other than read-only lets changes be written back.
            Load(cmd != null ? cmd.ActiveConnection : (Connection)ActiveConnection, JetSql.Translate(sql)[0], cmd?.Parameters, LockType == LockTypeEnum.adLockReadOnly);
        }

        internal void Load(Connection c, string sql, Parameters args, bool readOnly)
        {
            conn = c;
            table = null;
            Match single = Regex.Match(sql, @"^SELECT\s+(?!DISTINCT\b)[\s\S]*?\bFROM\s+(\w+|\[[^\]]+\])\s*(?:$|WHERE\b|ORDER\b|LIMIT\b)", RegexOptions.IgnoreCase);
            if (!readOnly && single.Success)
            {
                table = single.Groups[1].Value.Trim('[', ']');
                sql = Regex.Replace(sql, @"^SELECT\s+", "SELECT rowid AS __rowid, ", RegexOptions.IgnoreCase);
            }
            int skip = table == null ? 0 : 1;
            rows = new List<object[]>();
            rowIds = new List<long>();
            using (SqliteCommand cmd = c.Command(sql, args?.Values))
            using (SqliteDataReader r = cmd.ExecuteReader())
            {
                string[] types = c.DeclaredTypes(sql).Skip(skip).ToArray();
                readers = types.Select(Connection.Reader).ToArray();
                Names = new string[r.FieldCount - skip];
                textColumn = new bool[Names.Length];
                for (int i = 0; i < Names.Length; i++)
                {
                    Names[i] = r.GetName(i + skip);
                    textColumn[i] = Regex.IsMatch(types[i], "CHAR|TEXT|MEMO", RegexOptions.IgnoreCase);
                }
                while (r.Read())
                {
                    rowIds.Add(skip == 1 ? r.GetInt64(0) : 0);
                    rows.Add(Read(r, skip));
                }
            }
            pos = 0;
            adding = false;
            changed.Clear();
            fields = new Fields(this);
        }

        object[] Read(SqliteDataReader r, int skip)
        {
            var row = new object[r.FieldCount - skip];
            for (int i = 0; i < row.Length; i++)
                row[i] = Connection.FromDb(r, i + skip, readers[i]);
            return row;
        }

        List<object[]> Rows => rows ?? throw new InvalidOperationException(Closed);

        public bool EOF => Rows.Count == 0 || pos >= rows.Count;

        public bool BOF => Rows.Count == 0 || pos < 0;

        public ObjectStateEnum State => rows == null ? ObjectStateEnum.adStateClosed : ObjectStateEnum.adStateOpen;

        public EditModeEnum EditMode => adding ? EditModeEnum.adEditAdd : changed.Count > 0 ? EditModeEnum.adEditInProgress : EditModeEnum.adEditNone;

        public Fields Fields => rows == null ? throw new InvalidOperationException(Closed) : fields;

        public Field this[object Index] => Fields[Index];

        internal object[] Current => EOF || rows[pos] == null ? throw new InvalidOperationException(NoCurrent) : rows[pos];

        void Writable()
        {
            if (table == null) throw new InvalidOperationException("Current Recordset does not support updating. This may be a limitation of the provider, or of the selected locktype.");
        }

        internal void SetValue(int index, object value)
        {
            Writable();
            Current[index] = value;
            changed.Add(index);
        }

        public void MoveNext()
        {
            if (EOF) throw new InvalidOperationException(NoCurrent);
            Update();
            pos++;
        }

        public void AddNew()
        {
            Update();
            Writable();
            Rows.Add(Enumerable.Repeat((object)DBNull.Value, Names.Length).ToArray());
            rowIds.Add(0);
            pos = rows.Count - 1;
            adding = true;
        }

        /// <summary>Writes the changed fields of the current row (or the new row), then reads the row
        /// back, so a new AutoNumber and column defaults show.</summary>
        public void Update()
        {
            if (!adding && changed.Count == 0) return;
            Writable();
            object[] row = Current;
            List<int> cols = changed.OrderBy(i => i).ToList();
            var args = cols.Select(i => Connection.ToDb(row[i], textColumn[i])).ToList();
            string sql;
            if (!adding)
            {
                sql = "UPDATE [" + table + "] SET " + string.Join(", ", cols.Select(i => "[" + Names[i] + "] = ?")) + " WHERE rowid = ?";
                args.Add(rowIds[pos]);
            }
            else if (cols.Count == 0) sql = "INSERT INTO [" + table + "] DEFAULT VALUES";
            else sql = "INSERT INTO [" + table + "] (" + string.Join(", ", cols.Select(i => "[" + Names[i] + "]")) + ") VALUES (" + string.Join(", ", cols.Select(i => "?")) + ")";
            using (SqliteCommand cmd = conn.Command(sql, args)) cmd.ExecuteNonQuery();
            if (adding)
                using (SqliteCommand cmd = conn.Command("SELECT last_insert_rowid()", null)) rowIds[pos] = Convert.ToInt64(cmd.ExecuteScalar());
            adding = false;
            changed.Clear();
            Reread();
        }

        void Reread()
        {
            string reread = "SELECT " + string.Join(", ", Names.Select(n => "[" + n + "]")) + " FROM [" + table + "] WHERE rowid = ?";
            using (SqliteCommand cmd = conn.Command(reread, new object[] { rowIds[pos] }))
            using (SqliteDataReader r = cmd.ExecuteReader())
                if (r.Read()) rows[pos] = Read(r, 0);
        }

        /// <summary>Drops the new row, or reads the changed row back as it stands in the table.</summary>
        public void CancelUpdate()
        {
            // Cancelling a new row here leaves the recordset at EOF, unlike ADO, which goes back
            // to the record that was current before AddNew.
            if (adding) { rows.RemoveAt(pos); rowIds.RemoveAt(pos); pos = rows.Count; }
            else if (changed.Count > 0)
                Reread();
            adding = false;
            changed.Clear();
        }

        public void Delete(AffectEnum AffectRecords = AffectEnum.adAffectCurrent)
        {
            Writable();
            _ = Current;
            if (!adding)
                using (SqliteCommand cmd = conn.Command("DELETE FROM [" + table + "] WHERE rowid = ?", new object[] { rowIds[pos] })) cmd.ExecuteNonQuery();
            rows[pos] = null;
            adding = false;
            changed.Clear();
        }

        public void Close()
        {
            rows = null;
            fields = null;
        }
    }

    public class RecordsetClass : Recordset
    {
    }

    public class Fields
    {
        readonly Recordset rs;
        readonly Field[] items;

        internal Fields(Recordset rs)
        {
            this.rs = rs;
            items = rs.Names.Select((n, i) => new Field(rs, i)).ToArray();
        }

        /// <summary>By column name (any case) or ordinal.</summary>
        public Field this[object Index]
        {
            get
            {
                int i = Index is string name
                    ? Array.FindIndex(rs.Names, n => string.Equals(n, name, StringComparison.OrdinalIgnoreCase))
                    : Convert.ToInt32(Index);
                if (i < 0 || i >= items.Length)
                    throw new ArgumentException("Item cannot be found in the collection corresponding to the requested name or ordinal.");
                return items[i];
            }
        }
    }

    public class Field
    {
        readonly Recordset rs;
        readonly int index;
        object[] chunkRow, appendRow;
        int chunkOffset;

        internal Field(Recordset rs, int index)
        {
            this.rs = rs;
            this.index = index;
        }

        /// <summary>NULL reads as DBNull; Yes/No columns read as Boolean.</summary>
        public object Value
        {
            get => rs.Current[index];
            set => rs.SetValue(index, value);
        }

        public int ActualSize => Value is byte[] b ? b.Length : Value is string s ? s.Length : 0;

        /// <summary>The next Length bytes of a binary field, from where the last call on this row stopped.</summary>
        public byte[] GetChunk(int Length)
        {
            object[] row = rs.Current;
            if (row != chunkRow) { chunkRow = row; chunkOffset = 0; }
            // A text field gives null in this stub, unlike ADO, where GetChunk also reads long
            // text fields.
            if (!(row[index] is byte[] data)) return null;
            byte[] part = data.Skip(chunkOffset).Take(Math.Max(0, Length)).ToArray();
            chunkOffset += part.Length;
            return part;
        }

        /// <summary>The first call on a row replaces the field's data, later calls add to it.</summary>
        public void AppendChunk(object Data)
        {
            object[] row = rs.Current;
            byte[] old = row == appendRow && Value is byte[] b ? b : new byte[0];
            // This stub accepts only byte arrays, so text throws InvalidCastException, unlike ADO,
            // where AppendChunk also writes long text fields.
            Value = old.Concat((byte[])Data).ToArray();
            appendRow = row;
        }
    }
}
