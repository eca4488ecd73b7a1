// Stand-in for System.Data.SqlServerCe (SQL Server Compact), which can't be had on Mono/Linux: the local
// database db.sdf is an SQLite file reached through Mono.Data.Sqlite. This part turns the SQL CE dialect the
// program writes into SQLite's and gives SQLite SQL CE's text comparison (a collation and LIKE).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    internal static class SqlCeDialect
    {
        internal const string Collation = "SQLCE_CI";
        const RegexOptions I = RegexOptions.IgnoreCase | RegexOptions.CultureInvariant;
        static readonly Regex NoLock = new Regex(@"\bWITH\s*\(\s*NOLOCK\s*\)", I);
        static readonly Regex Ddl = new Regex(@"^\s*(CREATE|ALTER)\s+TABLE\b", I);
        static readonly Regex Identity = new Regex(@"\bINT\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)(\s*PRIMARY\s+KEY)?", I);
        static readonly Regex DateZero = new Regex(@"\b(DATETIME|SMALLDATETIME|DATE)(\s+DEFAULT\s+)(\(0\)|0)(?![\w.])", I);
        static readonly Regex TextType = new Regex(@"\bN?(VAR)?CHAR\s*\(\s*\d+\s*\)|\bNTEXT\b", I);
        static readonly Regex CreateIndex = new Regex(@"^\s*CREATE\s+(UNIQUE\s+)?((NON)?CLUSTERED\s+)?INDEX\s+(\w+)\s+ON\s+(\w+)", I);
        static readonly Regex DropIndex = new Regex(@"^\s*DROP\s+INDEX\s+(\w+)\.(\w+)", I);
        static readonly Regex Convert_ = new Regex(@"\bCONVERT\s*\(", I);
        static readonly Regex Catalog = new Regex(@"\bINFORMATION_SCHEMA\s*\.\s*(TABLES|COLUMNS|INDEXES)\b", I);
        static readonly Regex Masked = new Regex("\u0001(\\d+)\u0002");
        static readonly Regex DateText = new Regex(@"^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d(\.\d{1,7})?$");
        internal const string DateFormat = "yyyy-MM-dd HH:mm:ss";
        static readonly string[] DateFormats = { DateFormat, "yyyy-MM-dd HH:mm:ss.FFFFFFF" };
        static readonly CompareInfo Turkish = new CultureInfo("tr-TR").CompareInfo;

        // SQL CE's INFORMATION_SCHEMA views over SQLite's catalog; an index named t__i is index i of table t.
        static readonly Dictionary<string, string> Views = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "TABLES", "(SELECT NULL AS TABLE_CATALOG, NULL AS TABLE_SCHEMA, name COLLATE NOCASE AS TABLE_NAME, 'TABLE' AS TABLE_TYPE " +
                        "FROM sqlite_master WHERE type = 'table' AND substr(name, 1, 7) <> 'sqlite_')" },
            { "COLUMNS", "(SELECT NULL AS TABLE_CATALOG, NULL AS TABLE_SCHEMA, m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, " +
                         "p.cid + 1 AS ORDINAL_POSITION, p.dflt_value AS COLUMN_DEFAULT, CASE p.\"notnull\" WHEN 0 THEN 'YES' ELSE 'NO' END AS IS_NULLABLE, " +
                         "lower(rtrim(substr(p.type, 1, instr(p.type || '(', '(') - 1))) AS DATA_TYPE " +
                         "FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table' AND substr(m.name, 1, 7) <> 'sqlite_')" },
            { "INDEXES", "(SELECT NULL AS TABLE_CATALOG, NULL AS TABLE_SCHEMA, m.name COLLATE NOCASE AS TABLE_NAME, " +
                         "(CASE WHEN substr(i.name, 1, length(m.name) + 2) = m.name || '__' THEN substr(i.name, length(m.name) + 3) ELSE i.name END) COLLATE NOCASE AS INDEX_NAME, " +
                         "0 AS PRIMARY_KEY, i.\"unique\" AS \"UNIQUE\", c.seqno + 1 AS ORDINAL_POSITION, c.name COLLATE NOCASE AS COLUMN_NAME " +
                         "FROM sqlite_master m JOIN pragma_index_list(m.name) i JOIN pragma_index_info(i.name) c WHERE m.type = 'table' AND i.origin = 'c')" },
        };

        static SqlCeDialect()
        {
            SqliteFunction.RegisterFunction(typeof(CeCollation));
            SqliteFunction.RegisterFunction(typeof(CeLike));
        }

        /// <summary>Registers the collation and LIKE (in the static constructor) before a connection opens.</summary>
        internal static void Register() { }

        /// <summary>SQL CE text to SQLite text; catalog is set when the result must be read whole before the caller goes on.</summary>
        internal static string Translate(string sql, out bool catalog)
        {
            var literals = new List<string>();
            var masked = Mask(sql ?? "", literals);
            masked = NoLock.Replace(masked, "");
            masked = ConvertCalls(masked, literals);
            bool found = false;
            masked = Catalog.Replace(masked, m => { found = true; return Views[m.Groups[1].Value]; });
            catalog = found;
            if (Ddl.IsMatch(masked))
            {
                masked = Identity.Replace(masked, "INTEGER PRIMARY KEY AUTOINCREMENT");
                masked = DateZero.Replace(masked, "$1$2'1900-01-01 00:00:00'");
                masked = TextType.Replace(masked, "$0 COLLATE " + Collation);
            }
            masked = CreateIndex.Replace(masked, "CREATE $1INDEX $5__$4 ON $5");
            masked = DropIndex.Replace(masked, "DROP INDEX $1__$2");
            return Masked.Replace(masked, m => literals[int.Parse(m.Groups[1].Value)]);
        }

        // Replaces every '...' literal with a numbered mark, so that rewriting never looks inside data.
        static string Mask(string sql, List<string> literals)
        {
            var sb = new StringBuilder(sql.Length);
            for (int i = 0; i < sql.Length; i++)
            {
                if (sql[i] != '\'') { sb.Append(sql[i]); continue; }
                int j = i + 1;
                while (j < sql.Length && !(sql[j] == '\'' && (j + 1 >= sql.Length || sql[j + 1] != '\''))) j += sql[j] == '\'' ? 2 : 1;
                literals.Add(sql.Substring(i, Math.Min(j + 1, sql.Length) - i));
                sb.Append('\u0001').Append(literals.Count - 1).Append('\u0002');
                i = j;
            }
            return sb.ToString();
        }

        // CONVERT(DATETIME, 'y-m-d h:m:s', 102) becomes the stored date text; CONVERT(type, x) becomes CAST(x AS type).
        static string ConvertCalls(string s, List<string> literals)
        {
            for (var m = Convert_.Match(s); m.Success; m = Convert_.Match(s, m.Index + 1))
            {
                var args = new List<string>();
                int depth = 0, start = m.Index + m.Length, end = -1;
                for (int i = start; i < s.Length && end < 0; i++)
                {
                    if (s[i] == '(') depth++;
                    else if (s[i] == ')' && depth > 0) depth--;
                    else if ((s[i] == ',' && depth == 0) || s[i] == ')')
                    {
                        args.Add(s.Substring(start, i - start).Trim());
                        start = i + 1;
                        if (s[i] == ')') end = i;
                    }
                }
                if (end < 0 || args.Count < 2) break;
                string type = args[0].ToUpperInvariant(), value = args[1], text;
                var lit = Masked.Match(value);
                if (type.Contains("DATE") && lit.Success && lit.Length == value.Length && TryDate(literals[int.Parse(lit.Groups[1].Value)], out var d))
                    text = "'" + d.ToString(DateFormat, CultureInfo.InvariantCulture) + "'";
                else
                    text = "CAST(" + value + " AS " + (type.Contains("INT") ? "INTEGER" : type.Contains("FLOAT") || type.Contains("REAL") ? "REAL" : "TEXT") + ")";
                s = s.Substring(0, m.Index) + text + s.Substring(end + 1);
            }
            return s;
        }

        // 'y-m-d h:m:s' or 'y.m.d' as SQL CE's style 102 reads it, fields not necessarily padded.
        static bool TryDate(string literal, out DateTime d)
        {
            d = default(DateTime);
            var f = Regex.Split(literal.Trim('\'').Trim(), @"[^0-9]+");
            if (f.Length < 3 || f.Length > 7) return false;
            var n = new int[7];
            for (int i = 0; i < f.Length; i++) if (!int.TryParse(f[i], out n[i])) return false;
            try { d = new DateTime(n[0], n[1], n[2], n[3], n[4], n[5]); return true; } catch (ArgumentException) { return false; }
        }

        /// <summary>A value as the program expects it from SQL CE: whole numbers as Int32, date text in untyped columns as DateTime.</summary>
        internal static object FromSqlite(object v, bool untyped)
        {
            if (v is long l && l >= int.MinValue && l <= int.MaxValue) return (int)l;
            if (untyped && v is string s && DateText.IsMatch(s))
                return DateTime.ParseExact(s, DateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None);
            return v;
        }

        /// <summary>A parameter value as SQLite stores it: dates as the same text the CONVERT literals give.</summary>
        internal static object ToSqlite(object v)
        {
            if (v == null) return DBNull.Value;
            if (v is DateTime d) return d.ToString(d.Millisecond == 0 ? DateFormat : DateFormat + ".fff", CultureInfo.InvariantCulture);
            if (v is decimal || v is float) return Convert.ToDouble(v, CultureInfo.InvariantCulture);
            if (v is bool b) return b ? 1 : 0;
            if (v is char) return v.ToString();
            if (v is Enum) return Convert.ToInt64(v, CultureInfo.InvariantCulture);
            return v;
        }

        // SQL CE compares text case-insensitively and ignores trailing spaces. Letters fold to upper case with their
        // Turkish partners (ş/Ş, ğ/Ğ, ç/Ç, ö/Ö, ü/Ü), and i, ı, I and İ fold together, since data typed on non-Turkish
        // keyboards mixes them; the order is Turkish.
        internal static string Fold(string s)
        {
            var c = s.TrimEnd(' ').ToCharArray();
            for (int i = 0; i < c.Length; i++)
                c[i] = c[i] == 'i' || c[i] == 'ı' || c[i] == 'İ' ? 'I' : char.ToUpperInvariant(c[i]);
            return new string(c);
        }

        internal static int Compare(string a, string b)
        {
            string x = Fold(a), y = Fold(b);
            if (x == y) return 0;
            int r = Turkish.Compare(x, y, CompareOptions.None);
            return r != 0 ? r : string.CompareOrdinal(x, y);
        }

        [SqliteFunction(Name = Collation, FuncType = FunctionType.Collation)]
        sealed class CeCollation : SqliteFunction
        {
            public override int Compare(string a, string b) { return SqlCeDialect.Compare(a, b); }
        }

        // LIKE with the same folding (SQLite's own folds ASCII letters only); % and _ as in SQL CE (ESCAPE is never used).
        static readonly Dictionary<string, Regex> LikeCache = new Dictionary<string, Regex>();

        internal static object Like(object pattern, object value)
        {
            if (pattern is DBNull || value is DBNull || pattern == null || value == null) return DBNull.Value;
            string p = Fold(Convert.ToString(pattern, CultureInfo.InvariantCulture));
            Regex rx;
            lock (LikeCache)
                if (!LikeCache.TryGetValue(p, out rx))
                {
                    var sb = new StringBuilder("^");
                    for (int i = 0; i < p.Length; i++)
                    {
                        if (p[i] == '%') sb.Append(".*");
                        else if (p[i] == '_') sb.Append('.');
                        else sb.Append(Regex.Escape(p[i].ToString()));
                    }
                    if (LikeCache.Count > 500) LikeCache.Clear();
                    LikeCache[p] = rx = new Regex(sb.Append('$').ToString(), RegexOptions.Singleline | RegexOptions.CultureInvariant);
                }
            return rx.IsMatch(Fold(Convert.ToString(value, CultureInfo.InvariantCulture))) ? 1 : 0;
        }

        [SqliteFunction(Name = "like", Arguments = 2, FuncType = FunctionType.Scalar)]
        sealed class CeLike : SqliteFunction
        {
            public override object Invoke(object[] args) { return Like(args[0], args[1]); }
        }
    }
}
