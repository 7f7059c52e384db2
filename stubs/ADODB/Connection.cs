// Stand-in for the ADODB COM library (runs the callers' Jet SQL on SQLite):
// a connection to one SQLite database file, named as Jet/ACE/ODBC name their .mdb file.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;
using SQLitePCL;

namespace ADODB
{
    public class Connection
    {
        internal SqliteConnection Db;

        public CursorLocationEnum CursorLocation { get; set; } = CursorLocationEnum.adUseServer;

        public string Provider { get; private set; } = "MSDASQL";

        public ObjectStateEnum State => Db == null ? ObjectStateEnum.adStateClosed : ObjectStateEnum.adStateOpen;

        /// <summary>Jet 4.0 and ACE 12.0 strings name the file in Data Source=, the ODBC Access driver in Dbq=.
        /// As with Jet, the file must exist; an empty file is an empty database.</summary>
        public void Open(string ConnectionString)
        {
            Match provider = Regex.Match(ConnectionString, @"Provider\s*=\s*([^;]*)", RegexOptions.IgnoreCase);
            if (provider.Success) Provider = provider.Groups[1].Value.Trim();
            else if (Regex.IsMatch(ConnectionString, @"Driver\s*=", RegexOptions.IgnoreCase)) Provider = "MSDASQL.1";
            Match file = Regex.Match(ConnectionString, @"(?:Data Source|Dbq)\s*=\s*([^;]+)", RegexOptions.IgnoreCase);
            if (!file.Success) throw new InvalidOperationException("Data source name not found and no default driver specified");
            string path = file.Groups[1].Value.Trim();
            if (Path.DirectorySeparatorChar == '/') path = path.Replace('\\', '/');
            if (!File.Exists(path)) throw new FileNotFoundException("Could not find file '" + path + "'.", path);
            var db = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = path, Pooling = false }.ConnectionString);
            db.Open();
            Db = db;
        }

        public void Close()
        {
            Db?.Dispose();
            Db = null;
        }

        /// <summary>Runs one statement or a script of several; a SELECT at the end comes back as a
        /// forward-only, read-only recordset, anything else as a closed one.</summary>
        public Recordset Execute(string CommandText) => Run(CommandText, null);

        internal Recordset Run(string sql, Parameters args)
        {
            var rs = new Recordset();
            List<string> statements = JetSql.Translate(sql);
            for (int i = 0; i < statements.Count; i++)
            {
                if (i == statements.Count - 1 && Regex.IsMatch(statements[i], @"^SELECT\b", RegexOptions.IgnoreCase))
                    rs.Load(this, statements[i], args, true);
                else
                    using (SqliteCommand cmd = Command(statements[i], args?.Values)) cmd.ExecuteNonQuery();
            }
            return rs;
        }

        internal SqliteCommand Command(string sql, IEnumerable<object> args)
        {
            if (Db == null) throw new InvalidOperationException("Operation is not allowed when the object is closed.");
            SqliteCommand cmd = Db.CreateCommand();
            // The provider binds by name only: the "?" placeholders (outside quotes and [names]) become @p1, @p2, ...
            int n = 0;
            cmd.CommandText = args == null ? sql : Regex.Replace(sql, @"'(?:[^']|'')*'|""[^""]*""|\[[^\]]*\]|\?", m => m.Value == "?" ? "@p" + ++n : m.Value);
            n = 0;
            if (args != null)
                foreach (object arg in args) cmd.Parameters.AddWithValue("@p" + ++n, ToDb(arg, false));
            return cmd;
        }

        /// <summary>The declared type of each column the query returns ("" for an expression).</summary>
        internal string[] DeclaredTypes(string sql)
        {
            raw.sqlite3_prepare_v2(Db.Handle, sql, out sqlite3_stmt stmt);
            using (stmt)
                return Enumerable.Range(0, raw.sqlite3_column_count(stmt)).Select(i => raw.sqlite3_column_decltype(stmt, i).utf8_to_string() ?? "").ToArray();
        }

        // Jet stores Yes as -1; a Boolean written to a text column reads "True"/"False".
        internal static object ToDb(object v, bool textColumn)
        {
            switch (v)
            {
                case null: return DBNull.Value;
                case bool b: return textColumn ? (object)b.ToString() : b ? -1L : 0L;
                case Enum e: return Convert.ToInt64(e);
                case decimal d: return (double)d;
                case char c: return c.ToString();
                default: return v;
            }
        }

        // The provider gives a value as SQLite stores it (dates as text, Yes/No as 0/-1, currency as a double):
        // read it by its column's declared type, as Jet types it. A name not listed types by SQLite's affinity
        // rules; an expression's value stays as stored.
        static readonly Dictionary<string, Func<SqliteDataReader, int, object>> ByType = new (string Names, Func<SqliteDataReader, int, object> Read)[]
        {
            ("COUNTER AUTOINCREMENT IDENTITY LONG INTEGER BIGINT", (r, i) => r.GetInt64(i)),
            ("INT", (r, i) => (int)r.GetInt64(i)),
            ("TINYINT", (r, i) => checked((byte)r.GetInt64(i))),
            ("SMALLINT", (r, i) => checked((short)r.GetInt64(i))),
            ("TEXT NTEXT VARCHAR NVARCHAR CHAR NCHAR STRING MEMO NOTE LONGTEXT LONGCHAR LONGVARCHAR", (r, i) => r.GetString(i)),
            ("DOUBLE FLOAT", (r, i) => r.GetDouble(i)),
            ("REAL", (r, i) => (float)r.GetDouble(i)),
            ("BIT YESNO LOGICAL BOOL BOOLEAN", (r, i) => r.GetBoolean(i)),
            ("NUMERIC DECIMAL MONEY CURRENCY", (r, i) => Convert.ToDecimal(r.GetDouble(i))),
            ("DATE DATETIME SMALLDATE TIME TIMESTAMP", (r, i) => r.GetDateTime(i)),
            ("BLOB IMAGE OLEOBJECT GENERAL BINARY VARBINARY", (r, i) => r.GetFieldValue<byte[]>(i)),
            ("GUID UNIQUEIDENTIFIER", (r, i) => r.GetGuid(i)),
        }.SelectMany(t => t.Names.Split(' ').Select(n => (n, t.Read))).ToDictionary(t => t.n, t => t.Read, StringComparer.OrdinalIgnoreCase);

        internal static Func<SqliteDataReader, int, object> Reader(string declaredType) =>
            ByType.TryGetValue(declaredType.Split('(')[0], out var read) ? read
            : Regex.IsMatch(declaredType, "INT", RegexOptions.IgnoreCase) ? ByType["INTEGER"]
            : Regex.IsMatch(declaredType, "CHAR|CLOB|TEXT", RegexOptions.IgnoreCase) ? ByType["TEXT"]
            : Regex.IsMatch(declaredType, "^(?!.*BLOB).*(REAL|FLOA|DOUB)", RegexOptions.IgnoreCase) ? ByType["DOUBLE"]
            : (r, i) => r.GetValue(i);

        // NULL reads as DBNull; Jet's Long Integer and AutoNumber come back as Int32.
        internal static object FromDb(SqliteDataReader r, int i, Func<SqliteDataReader, int, object> read)
        {
            object v = r.IsDBNull(i) ? DBNull.Value : read(r, i);
            return v is long l && l >= int.MinValue && l <= int.MaxValue ? (object)(int)l : v;
        }
    }
}
