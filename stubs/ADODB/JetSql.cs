// Stand-in for the ADODB COM library (runs the callers' Jet SQL on SQLite):
// bridges the Jet SQL that SQLite lacks; the callers' SQL text stays as written.
using System.Collections.Generic;
using System.Text.RegularExpressions;

namespace ADODB
{
    internal static class JetSql
    {
        const RegexOptions I = RegexOptions.IgnoreCase;
        static readonly Regex Quoted = new Regex(@"'(?:[^']|'')*'|""[^""]*""|\[[^\]]*\]");
        const string AfterName = @"(?<=[\w\x02]\s+)"; // a column type follows the column name

        /// <summary>Splits a script into statements and rewrites each for SQLite:
        /// CREATE/ALTER: AUTOINCREMENT/COUNTER columns become INTEGER PRIMARY KEY AUTOINCREMENT, text
        /// columns compare case-insensitively as in Jet (COLLATE NOCASE), Yes/No columns default to No.
        /// Others: SELECT TOP n becomes LIMIT n; "= TRUE" after WHERE matches any non-zero value.
        /// All: TRUE/FALSE become Jet's -1/0. Quoted text and [names] are left alone.</summary>
        internal static List<string> Translate(string sql)
        {
            var quoted = new List<string>();
            string masked = Quoted.Replace(sql, m => { quoted.Add(m.Value); return "\x01" + (quoted.Count - 1) + "\x02"; });
            var statements = new List<string>();
            foreach (string part in masked.Split(';'))
            {
                string s = part.Trim();
                if (s.Length == 0) continue;
                if (Regex.IsMatch(s, @"^(CREATE|ALTER)\b", I))
                {
                    s = Regex.Replace(s, AfterName + @"(?<!PRIMARY\s+KEY\s+)\b(AUTOINCREMENT|COUNTER)\b(\s*\(\s*\d+\s*,\s*\d+\s*\))?(\s+PRIMARY\s+KEY)?", "INTEGER PRIMARY KEY AUTOINCREMENT", I);
                    s = Regex.Replace(s, AfterName + @"\b(N?VARCHAR|N?CHAR|TEXT|MEMO|LONGTEXT)\b(?>(\s*\(\s*\d+\s*\))?)(?!\s+COLLATE)", "TEXT COLLATE NOCASE", I);
                    s = Regex.Replace(s, AfterName + @"\b(YESNO|BIT|LOGICAL)\b(?![^,)]*\bDEFAULT\b)", "$1 DEFAULT 0", I);
                }
                else
                {
                    Match top = Regex.Match(s, @"^(SELECT\s+(?:DISTINCT\s+)?)TOP\s+(\d+)\s+", I);
                    if (top.Success) s = top.Groups[1].Value + s.Substring(top.Length) + " LIMIT " + top.Groups[2].Value;
                    Match where = Regex.Match(s, @"\bWHERE\b", I);
                    if (where.Success)
                    {
                        string condition = Regex.Replace(s.Substring(where.Index), @"(?<![<>!])=\s*TRUE\b", "<> 0", I);
                        s = s.Substring(0, where.Index) + Regex.Replace(condition, @"(?<![<>!])=\s*FALSE\b", "= 0", I);
                    }
                }
                s = Regex.Replace(s, @"\bTRUE\b", "-1", I);
                s = Regex.Replace(s, @"\bFALSE\b", "0", I);
                statements.Add(Regex.Replace(s, @"\x01(\d+)\x02", m => quoted[int.Parse(m.Groups[1].Value)]));
            }
            return statements;
        }
    }
}
