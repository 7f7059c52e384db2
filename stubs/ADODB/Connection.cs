// Stand-in for the ADODB COM library (runs the callers' Jet SQL on SQLite):
// a connection to one SQLite database file, named as Jet/ACE/ODBC name their .mdb file.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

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
            var db = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = path }.ConnectionString);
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
            cmd.CommandText = sql;
            if (args != null)
                foreach (object arg in args) cmd.Parameters.Add(new SqliteParameter { Value = ToDb(arg, false) });
            return cmd;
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

        // Jet's Long Integer and AutoNumber come back as Int32.
        internal static object FromDb(object v) =>
            v is long l && l >= int.MinValue && l <= int.MaxValue ? (object)(int)l : v;
    }
}
