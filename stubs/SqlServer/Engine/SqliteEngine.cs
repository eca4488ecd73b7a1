// Stand-in for the ERP's Microsoft SQL Server: the SQL engine. It keeps each database in a SQLite file
// (<dataDir>/<name>.sqlite), creates a missing one from the shipped schema file, and runs the T-SQL it receives:
// plain statements are translated to SQLite; batches, stored procedures and triggers are interpreted.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn
{
    public sealed class SqliteEngine : ISqlEngine
    {
        internal readonly string DataDir;
        internal readonly Dictionary<string, string> Sections = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        internal readonly Dictionary<string, Prog> ProgCache = new Dictionary<string, Prog>();
        internal readonly Dictionary<string, List<string[]>> TrigCache = new Dictionary<string, List<string[]>>(StringComparer.OrdinalIgnoreCase);
        internal int SchemaVersion;
        internal readonly object Sync = new object();

        public SqliteEngine(string dataDir, string schemaFile = null)
        {
            DataDir = Path.GetFullPath(dataDir);
            Directory.CreateDirectory(DataDir);
            schemaFile = schemaFile ?? Path.Combine(Path.GetDirectoryName(typeof(SqliteEngine).Assembly.Location), "schema.sql");
            string section = "*"; var sb = new StringBuilder();
            foreach (var line in File.ReadAllLines(schemaFile))
            {
                var m = Regex.Match(line, @"^--\s*@database\s+(\S+)");
                if (m.Success) { Sections[section] = (Sections.TryGetValue(section, out var s) ? s : "") + sb; sb.Clear(); section = m.Groups[1].Value; continue; }
                sb.AppendLine(line);
            }
            Sections[section] = (Sections.TryGetValue(section, out var s2) ? s2 : "") + sb;
        }

        public ISqlSession OpenSession(string database)
        {
            if (string.IsNullOrEmpty(database)) database = "master";
            // An unknown database name that passes the name check in DbPath is created on the spot
            // from the schema file, whereas SQL Server refuses the login with error 4060 when the
            // requested database does not exist.
            return new Session(this, database, DbPath(database), false);
        }

        /// <summary>File of a database; a missing one is created from its schema section ("-- @database NAME", else "*").</summary>
        internal string DbPath(string name)
        {
            lock (Sync)
            {
                foreach (var f in Directory.GetFiles(DataDir, "*.sqlite"))
                    if (string.Equals(Path.GetFileNameWithoutExtension(f), name, StringComparison.OrdinalIgnoreCase)) return f;
                if (!Regex.IsMatch(name, @"^[\p{L}\p{N}_][\p{L}\p{N}_\- ]{0,120}$"))
                    throw new SqlErrorException("Cannot open database \"" + name + "\" requested by the login. The login failed.", 4060, 11);
                var path = Path.Combine(DataDir, name + ".sqlite");
                string ddl = Sections.TryGetValue(name, out var d) ? d : name.Equals("master", StringComparison.OrdinalIgnoreCase) ? "" : Sections["*"];
                using (var s = new Session(this, name, path, true)) s.Execute(ddl, new SqlParam[0], r => { });
                return path;
            }
        }

        // ---------------------------------------------------------------- values shared by the parser and the sessions
        static readonly Regex DateRx = new Regex(@"^\s*(\d{4})[-./](\d{1,2})[-./](\d{1,2})(?:[ T]+(\d{1,2}):(\d{1,2})(?::(\d{1,2})(?:\.(\d+))?)?)?\s*$", RegexOptions.Compiled);
        internal static readonly CultureInfo Tr = CultureInfo.GetCultureInfo("tr-TR");
        static readonly DateTime Zero = new DateTime(1900, 1, 1);

        internal static DateTime? ParseDate(object v)
        {
            if (v == null || v is DBNull) return null;
            if (v is DateTime dt) return dt;
            if (v is long l) return Zero.AddDays(l);
            if (v is double dd) return Zero.AddDays(dd);
            var s = v.ToString();
            var m = DateRx.Match(s);
            if (m.Success)
            {
                int G(int i) => m.Groups[i].Success ? int.Parse(m.Groups[i].Value, CultureInfo.InvariantCulture) : 0;
                try { return new DateTime(G(1), G(2), G(3), G(4), G(5), G(6)); } catch (ArgumentException) { return null; }
            }
            if (Regex.IsMatch(s, @"^\s*\d{8}\s*$")) { if (DateTime.TryParseExact(s.Trim(), "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out var r8)) return r8; }
            if (DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out var r)) return r;
            return null;
        }

        /// <summary>
        /// Datetimes are kept as text to whole seconds, so any milliseconds are dropped on storage,
        /// unlike SQL Server's datetime, which keeps fractions to about 3 ms.
        /// </summary>
        internal static string DateText(DateTime d) => d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);

        /// <summary>A client value as SQLite stores it: long, double, string, byte[] or null.</summary>
        internal static object Native(object v)
        {
            switch (v)
            {
                case null: case DBNull _: return null;
                case bool b: return b ? 1L : 0L;
                case int i: return (long)i;
                case short sh: return (long)sh;
                case byte by: return (long)by;
                case long l: return l;
                // Decimal values are stored as double here, so exact decimal arithmetic is lost
                // beyond about 15 significant digits; SQL Server's decimal type keeps every
                // declared digit.
                case decimal de: return (double)de;
                case float f: return (double)f;
                case double d: return d;
                case DateTime dt: return DateText(dt);
                case byte[] bytes: return bytes;
                default: return Convert.ToString(v, CultureInfo.InvariantCulture);
            }
        }

        internal static string FloatText(double d) => d == Math.Floor(d) && Math.Abs(d) < 1e15 ? d.ToString("0", CultureInfo.InvariantCulture) : d.ToString("G15", CultureInfo.InvariantCulture);

        internal static string Text(object v) => v is double d ? FloatText(d) : v is byte[] b ? Encoding.UTF8.GetString(b) : Convert.ToString(v, CultureInfo.InvariantCulture);

        internal static bool TryNum(object v, out double d)
        {
            d = 0;
            if (v is long l) { d = l; return true; }
            if (v is double x) { d = x; return true; }
            return v is string s && double.TryParse(s.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out d);
        }

        /// <summary>Converts a value to a declared T-SQL type (assignment to a variable or parameter).</summary>
        internal static object ToType(object v, VarInfo vi)
        {
            if (v == null || v is DBNull) return null;
            switch (vi.T)
            {
                case VT.Int: case VT.Long: case VT.Bit:
                    {
                        if (v is long l0) return vi.T == VT.Bit ? (l0 != 0 ? 1L : 0L) : l0;
                        if (!TryNum(v, out var d)) throw new SqlErrorException("Conversion failed when converting the varchar value '" + v + "' to data type " + vi.Type + ".", 245);
                        var l = (long)Math.Truncate(d); return vi.T == VT.Bit ? (l != 0 ? 1L : 0L) : l;
                    }
                case VT.Float:
                    {
                        if (!TryNum(v, out var d)) throw new SqlErrorException("Error converting data type varchar to " + vi.Type + ".", 8114);
                        return d;
                    }
                case VT.Str:
                    {
                        var s = v is string s0 ? s0 : Text(v);
                        return vi.Len > 0 && s.Length > vi.Len ? s.Substring(0, vi.Len) : s;
                    }
                case VT.Date:
                    {
                        var d = ParseDate(v);
                        if (d == null) throw new SqlErrorException("Conversion failed when converting date and/or time from character string.", 241);
                        return DateText(d.Value);
                    }
                default: return v;
            }
        }
    }

    sealed class Var { public VarInfo Info; public object Val; }

    sealed class Frame
    {
        public readonly Dictionary<string, Var> Vars = new Dictionary<string, Var>();
        public HashSet<string> UpdatedCols; public bool AllUpdated;
    }

    sealed class Cursor { public Q Q; public List<object[]> Rows; public int Pos; }

    sealed class Session : ISqlSession
    {
        readonly SqliteEngine eng;
        readonly SqliteConnection con;
        readonly Dictionary<string, SqliteCommand> cmds = new Dictionary<string, SqliteCommand>();
        readonly HashSet<string> attached = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        readonly Dictionary<string, Cursor> cursors = new Dictionary<string, Cursor>(StringComparer.OrdinalIgnoreCase);
        Dictionary<string, VT> colTypes; HashSet<string> identityTables; int schemaVersion = -1;
        int tranCount, rowCount, error, fetchStatus = -1, trigDepth, savepoints;
        object identity;
        bool nocount, ansiNullsOff, quotedIdentifier = true;
        Action<StatementResult> onResult;
        public string Database { get; }

        public Session(SqliteEngine eng, string database, string path, bool bare)
        {
            this.eng = eng; Database = database;
            con = new SqliteConnection("Data Source=" + path + ";Pooling=False");
            con.Open();
            con.CreateCollation("NOCASE", (a, b) => SqliteEngine.Tr.CompareInfo.Compare(a.TrimEnd(' '), b.TrimEnd(' '), CompareOptions.IgnoreCase));
            RegisterFunctions();
            // A lock wait gives up after 30 seconds and surfaces as error 1222 (see Map), whereas
            // SQL Server's default LOCK_TIMEOUT of -1 waits without limit.
            Exec("PRAGMA busy_timeout = 30000");
            if (bare) Exec("PRAGMA journal_mode = WAL");
            Exec("PRAGMA synchronous = NORMAL");
            Exec("CREATE TABLE IF NOT EXISTS main._tsql_objects (name TEXT PRIMARY KEY COLLATE NOCASE, type TEXT, parent TEXT COLLATE NOCASE, events TEXT, ansi_nulls_off INT, quoted_identifier INT, body TEXT)");
            if (!bare)
                foreach (var db in eng.Sections.Keys)
                    if (db != "*" && !db.Equals(database, StringComparison.OrdinalIgnoreCase)) Attach(db);
            CreateViews();
        }

        void Attach(string db)
        {
            if (attached.Contains(db)) return;
            // Here a database not yet attached cannot be reached while a transaction is open
            // (error 911), whereas SQL Server lets a transaction touch other databases on the same
            // server.
            if (tranCount > 0) throw new SqlErrorException("Database '" + db + "' cannot be opened inside a transaction by the stand-in.", 911);
            var path = eng.DbPath(db);
            var c = con.CreateCommand(); c.CommandText = "ATTACH DATABASE $p AS \"" + db.Replace("\"", "\"\"") + "\""; c.Parameters.AddWithValue("$p", path); c.ExecuteNonQuery();
            attached.Add(db); schemaVersion = -1;
        }

        void CreateViews()
        {
            const string user = "type IN ('table','view') AND substr(name,1,7) <> 'sqlite_' AND name <> '_tsql_objects'";
            Exec("CREATE TEMP VIEW sysobjects AS SELECT name, rowid AS id, CASE type WHEN 'table' THEN 'U' ELSE 'V' END AS xtype, CASE type WHEN 'table' THEN 'U' ELSE 'V' END AS type, 1 AS uid, 0 AS parent_obj FROM main.sqlite_master WHERE " + user +
                 " UNION ALL SELECT o.name, 1000000 + o.rowid, o.type, o.type, 1, ifnull((SELECT m.rowid FROM main.sqlite_master m WHERE m.type = 'table' AND m.name = o.parent COLLATE NOCASE), 0) FROM main._tsql_objects o");
            Exec("CREATE TEMP VIEW INFORMATION_SCHEMA_TABLES AS SELECT '" + Database.Replace("'", "''") + "' AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, name AS TABLE_NAME, CASE type WHEN 'table' THEN 'BASE TABLE' ELSE 'VIEW' END AS TABLE_TYPE FROM main.sqlite_master WHERE " + user);
            Exec("CREATE TEMP VIEW INFORMATION_SCHEMA_COLUMNS AS SELECT 'dbo' AS TABLE_SCHEMA, m.name AS TABLE_NAME, c.name AS COLUMN_NAME, c.cid + 1 AS ORDINAL_POSITION, lower(c.type) AS DATA_TYPE FROM main.sqlite_master m JOIN pragma_table_info(m.name, 'main') c WHERE m.type = 'table' AND substr(m.name,1,7) <> 'sqlite_' AND m.name <> '_tsql_objects'");
            const string tid = "(SELECT t.rowid FROM main.sqlite_master t WHERE t.type = 'table' AND t.name = i.tbl_name)";
            const string own = "i.type = 'index' AND substr(i.name, 1, length(i.tbl_name) + 2) = i.tbl_name || '__'";
            Exec("CREATE TEMP VIEW sysindexes AS SELECT " + tid + " AS id, i.rowid AS indid, substr(i.name, length(i.tbl_name) + 3) AS name FROM main.sqlite_master i WHERE " + own);
            Exec("CREATE TEMP VIEW sysindexkeys AS SELECT " + tid + " AS id, i.rowid AS indid, k.cid + 1 AS colid, k.seqno + 1 AS keyno FROM main.sqlite_master i JOIN pragma_index_info(i.name, 'main') k WHERE " + own);
            Exec("CREATE TEMP VIEW syscolumns AS SELECT m.rowid AS id, c.cid + 1 AS colid, c.name AS name FROM main.sqlite_master m JOIN pragma_table_info(m.name, 'main') c WHERE m.type = 'table'");
        }

        void RegisterFunctions()
        {
            con.CreateFunction<object, object, object>("tsql_add", (a, b) =>
            {
                if (a == null || a is DBNull || b == null || b is DBNull) return null;
                if (a is string sa && b is string sb) return sa + sb;
                if (a is long la && b is long lb) return la + lb;
                if (SqliteEngine.TryNum(a, out var x) && SqliteEngine.TryNum(b, out var y)) return x + y;
                throw new SqlErrorException("Conversion failed when converting the varchar value to a number.", 245);
            }, true);
            // GETDATE gives local time as text truncated to seconds, unlike SQL Server, whose
            // datetime result carries milliseconds.
            con.CreateFunction("tsql_getdate", () => SqliteEngine.DateText(DateTime.Now), false);
            con.CreateFunction<object, object>("tsql_len", a => a == null || a is DBNull ? null : (object)(long)SqliteEngine.Text(a).TrimEnd(' ').Length, true);
            con.CreateFunction<object, object>("tsql_space", a => a == null || a is DBNull || !SqliteEngine.TryNum(a, out var n) || n < 0 ? null : new string(' ', (int)n), true);
            con.CreateFunction<string, object, object>("tsql_datepart", (part, a) =>
            {
                var d = SqliteEngine.ParseDate(a); if (d == null) return null;
                // Only YEAR and MONTH are told apart here, and every other part name gives the day
                // of the month, whereas SQL Server's DATEPART also returns parts such as hour,
                // minute, week and weekday.
                return (long)(part == "YEAR" ? d.Value.Year : part == "MONTH" ? d.Value.Month : d.Value.Day);
            }, true);
            con.CreateFunction<object, object>("tsql_todate", a => a == null || a is DBNull ? null : SqliteEngine.ToType(a, new VarInfo { T = VT.Date }), true);
            con.CreateFunction<object, long, object>("tsql_tostr", (a, len) => a == null || a is DBNull ? null : SqliteEngine.ToType(a, new VarInfo { T = VT.Str, Len = (int)len }), true);
            con.CreateFunction<string, string>("tsql_upper", a => a?.ToUpper(SqliteEngine.Tr), true);
            con.CreateFunction<string, string>("tsql_lower", a => a?.ToLower(SqliteEngine.Tr), true);
            con.CreateFunction<string, long, string>("tsql_right", (a, n) => a == null ? null : n >= a.Length ? a : a.Substring(a.Length - (int)Math.Max(n, 0)), true);
            con.CreateFunction<object, object>("tsql_floor", a => SqliteEngine.TryNum(a, out var d) ? (object)Math.Floor(d) : null, true);
            con.CreateFunction<object, object>("tsql_ceiling", a => SqliteEngine.TryNum(a, out var d) ? (object)Math.Ceiling(d) : null, true);
            // INDEXPROPERTY always gives 0 here, whatever the object, index or property, whereas
            // SQL Server returns the property's actual value, or NULL for a bad name.
            con.CreateFunction<object, object, object, long>("tsql_indexproperty", (a, b, c) => 0L, true);
            con.CreateFunction<string, string, object>("like", (pat, s) => Like(pat, s, null), true);
            con.CreateFunction<string, string, string, object>("like", (pat, s, esc) => Like(pat, s, esc), true);
        }

        static readonly Dictionary<string, Regex> likeCache = new Dictionary<string, Regex>();

        /// <summary>T-SQL LIKE under a case-insensitive Turkish collation: % _ [set] [^set], optional escape.</summary>
        static object Like(string pat, string s, string esc)
        {
            if (pat == null || s == null) return null;
            pat = pat.ToUpper(SqliteEngine.Tr);
            Regex rx;
            lock (likeCache)
            {
                if (!likeCache.TryGetValue(pat + "\0" + esc, out rx))
                {
                    var sb = new StringBuilder("^");
                    for (int i = 0; i < pat.Length; i++)
                    {
                        char c = pat[i];
                        if (esc != null && esc.Length == 1 && c == esc[0] && i + 1 < pat.Length) { sb.Append(Regex.Escape(pat[++i].ToString())); continue; }
                        if (c == '%') sb.Append(".*");
                        else if (c == '_') sb.Append('.');
                        else if (c == '[')
                        {
                            int e = pat.IndexOf(']', i + 1);
                            if (e < 0) { sb.Append("\\["); continue; }
                            var set = pat.Substring(i + 1, e - i - 1); i = e;
                            sb.Append('[').Append(set.StartsWith("^") ? "^" + set.Substring(1).Replace("\\", "\\\\") : set.Replace("\\", "\\\\")).Append(']');
                        }
                        else sb.Append(Regex.Escape(c.ToString()));
                    }
                    rx = new Regex(sb.Append("$").ToString(), RegexOptions.Singleline);
                    likeCache[pat + "\0" + esc] = rx;
                }
            }
            return rx.IsMatch(s.ToUpper(SqliteEngine.Tr)) ? 1L : 0L;
        }

        void Exec(string sql) { var c = con.CreateCommand(); c.CommandText = sql; c.ExecuteNonQuery(); }

        public void Dispose()
        {
            try { if (tranCount > 0) Exec("ROLLBACK"); } catch (SqliteException) { }
            foreach (var c in cmds.Values) c.Dispose();
            con.Dispose();
        }

        // ---------------------------------------------------------------- schema knowledge for typing
        void LoadSchema()
        {
            if (schemaVersion == eng.SchemaVersion && colTypes != null) return;
            schemaVersion = eng.SchemaVersion;
            colTypes = new Dictionary<string, VT>(StringComparer.OrdinalIgnoreCase);
            identityTables = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            foreach (var schema in new[] { "main" }.Concat(attached))
            {
                var c = con.CreateCommand();
                c.CommandText = "SELECT m.name, m.sql, p.name, p.type FROM \"" + schema + "\".sqlite_master m JOIN pragma_table_info(m.name, '" + schema.Replace("'", "''") + "') p WHERE m.type = 'table'";
                using (var r = c.ExecuteReader())
                    while (r.Read())
                    {
                        var t = DeclType(r.GetString(3));
                        if (t != VT.Unknown && !colTypes.ContainsKey(r.GetString(2))) colTypes[r.GetString(2)] = t;
                        if (!r.IsDBNull(1) && r.GetString(1).IndexOf("AUTOINCREMENT", StringComparison.OrdinalIgnoreCase) >= 0)
                            identityTables.Add(schema == "main" ? r.GetString(0) : schema + "." + r.GetString(0));
                    }
            }
        }

        static VT DeclType(string decl)
        {
            if (string.IsNullOrEmpty(decl)) return VT.Unknown;
            int i = decl.IndexOfAny(new[] { '(', ' ' });
            return TParser.TypeOf(i < 0 ? decl : decl.Substring(0, i));
        }

        VT ColType(string name) { LoadSchema(); return colTypes.TryGetValue(name, out var t) ? t : VT.Unknown; }

        string MapDb(string db) => db.Equals(Database, StringComparison.OrdinalIgnoreCase) ? "" : db;

        Prog Parse(string sql, Dictionary<string, VarInfo> vars, bool ansiOff, bool qi, Func<TParser, Prog> how, string triggerTable = null)
            => how(new TParser(sql, qi, ansiOff, vars, MapDb, ColType, triggerTable));

        Prog Cached(string kind, string text, bool ansiOff, bool qi, string parent)
        {
            var key = Database + "\0" + kind + "\0" + ansiOff + qi + "\0" + text;
            lock (eng.ProgCache)
                if (eng.ProgCache.TryGetValue(key, out var pr)) return pr;
            var prog = Parse(text, new Dictionary<string, VarInfo>(), ansiOff, qi, kind == "P" ? (Func<TParser, Prog>)(x => x.ParseProcedure()) : x => x.ParseTriggerBody(), parent);
            lock (eng.ProgCache) eng.ProgCache[key] = prog;
            return prog;
        }

        // ---------------------------------------------------------------- batches
        public void Execute(string sql, IReadOnlyList<SqlParam> parameters, Action<StatementResult> onResult)
        {
            this.onResult = onResult;
            var frame = new Frame(); var infos = new Dictionary<string, VarInfo>();
            foreach (var p in parameters ?? new SqlParam[0])
            {
                var ty = (p.SqlType ?? "").Trim(); int k = ty.IndexOf('(');
                var vi = new VarInfo { Type = (k < 0 ? ty : ty.Substring(0, k)).ToLowerInvariant() };
                vi.T = TParser.TypeOf(vi.Type);
                if (vi.T == VT.Unknown) vi.T = p.Value is string ? VT.Str : p.Value is double || p.Value is float || p.Value is decimal ? VT.Float : p.Value is DateTime ? VT.Date : p.Value is long ? VT.Long : p.Value == null ? VT.Unknown : VT.Int;
                var name = p.Name.StartsWith("@") ? p.Name.ToLowerInvariant() : "@" + p.Name.ToLowerInvariant();
                infos[name] = vi; frame.Vars[name] = new Var { Info = vi, Val = SqliteEngine.Native(p.Value) };
            }
            try
            {
                var prog = Parse(sql, infos, ansiNullsOff, quotedIdentifier, x => x.ParseBatch());
                foreach (var db in prog.Dbs) Attach(db);
                Run(prog, frame);
            }
            catch (SqliteException e) { throw Map(e); }
        }

        long Run(Prog prog, Frame f)
        {
            var code = prog.Code; int pc = 0;
            while (pc < code.Count)
            {
                var i = code[pc++];
                try { if (Step(i, f, ref pc, out var ret)) return ret; }
                catch (SqlErrorException e) when (StatementLevel.Contains(e.Number))
                {
                    error = e.Number; rowCount = 0;
                    onResult(new StatementResult { Error = e }); // reported where it happens, as SQL Server does
                }
            }
            return 0;
        }

        /// <summary>Errors after which SQL Server goes on with the next statement (the rest end the batch).</summary>
        static readonly HashSet<int> StatementLevel = new HashSet<int> { 245, 241, 515, 2627, 2812, 8114, 8144, 201, 3902, 3903, 16915, 16916, 16917, 16905 };

        bool Step(Ins i, Frame f, ref int pc, out long ret)
        {
            ret = 0;
            {
                switch (i.Op)
                {
                    case Op.Sql: RunSql(i.Q, f); break;
                    case Op.Declare:
                        if (!f.Vars.TryGetValue(i.Name, out var v)) f.Vars[i.Name] = v = new Var { Info = new VarInfo { Type = i.Type, Len = i.Len, T = TParser.TypeOf(i.Type) } };
                        if (i.Q != null) { v.Val = SqliteEngine.ToType(Eval(i.Q, f), v.Info); rowCount = 1; }
                        break;
                    case Op.Set:
                        {
                            var val = Eval(i.Q, f);
                            if (!f.Vars.TryGetValue(i.Name, out var sv)) throw new SqlErrorException("Must declare the scalar variable \"" + i.Name + "\".", 137, 15);
                            sv.Val = SqliteEngine.ToType(val, sv.Info); rowCount = 1; error = 0; break;
                        }
                    case Op.Jump: pc = i.Target; break;
                    case Op.JumpIfNot: { var c = Eval(i.Q, f); error = 0; if (!(c is long l && l != 0)) pc = i.Target; break; }
                    case Op.Return: ret = i.Q == null ? 0 : Convert.ToInt64(SqliteEngine.ToType(Eval(i.Q, f), new VarInfo { Type = "int", T = VT.Int }) ?? 0L); return true;
                    case Op.Exec: ExecProc(i, f); break;
                    case Op.Tran: Tran(i.Name, i.Text); break;
                    case Op.SetOpt:
                        {
                            var on = i.Names.Last() == "ON";
                            if (i.Names.Contains("NOCOUNT")) nocount = on;
                            if (i.Names.Contains("ANSI_NULLS")) ansiNullsOff = !on;
                            if (i.Names.Contains("QUOTED_IDENTIFIER")) quotedIdentifier = on;
                            rowCount = 0; error = 0; break;
                        }
                    case Op.CursorDecl:
                        if (cursors.ContainsKey(i.Name)) throw new SqlErrorException("A cursor with the name '" + i.Name + "' already exists.", 16915);
                        cursors[i.Name] = new Cursor { Q = i.Q }; rowCount = 1; break;
                    case Op.CursorOp: CursorOp(i, f); break;
                    case Op.CreateObj: CreateObj(i); break;
                    case Op.DropObj: DropObj(i); break;
                    case Op.Use:
                        // USE naming another database fails here with 40508, whereas SQL Server
                        // switches the connection's current database, so the client must open a
                        // new connection to that database instead.
                        if (!i.Name.Equals(Database, StringComparison.OrdinalIgnoreCase))
                            throw new SqlErrorException("USE of another database is not supported by the stand-in; connect to '" + i.Name + "' instead.", 40508);
                        break;
                }
            }
            return false;
        }

        readonly HashSet<string> userSavepoints = new HashSet<string>(StringComparer.OrdinalIgnoreCase);

        void Tran(string kind, string name)
        {
            rowCount = 0;
            // BEGIN IMMEDIATE takes SQLite's write lock on the whole database file at once, so a
            // second session's writes wait from BEGIN onward, unlike SQL Server, which locks only
            // the rows and pages it touches as it goes.
            if (kind == "BEGIN") { if (tranCount == 0) Exec("BEGIN IMMEDIATE"); tranCount++; return; }
            if (tranCount == 0)
                throw new SqlErrorException(kind == "SAVE" ? "Cannot issue SAVE TRANSACTION when there is no active transaction." : "The " + kind + " TRANSACTION request has no corresponding BEGIN TRANSACTION.", kind == "COMMIT" ? 3902 : kind == "SAVE" ? 628 : 3903);
            var sp = "\"u_" + name?.Replace("\"", "") + "\"";
            if (kind == "SAVE") { Exec("SAVEPOINT " + sp); userSavepoints.Add(name); }
            else if (kind == "COMMIT") { if (--tranCount == 0) { Exec("COMMIT"); userSavepoints.Clear(); } }
            else if (name != null && userSavepoints.Contains(name)) Exec("ROLLBACK TO " + sp);
            else { Exec("ROLLBACK"); tranCount = 0; savepoints = 0; userSavepoints.Clear(); }
        }

        SqliteCommand Cmd(Q q, Frame f)
        {
            if (!cmds.TryGetValue(q.Sql, out var c))
            {
                c = con.CreateCommand(); c.CommandText = q.Sql;
                cmds[q.Sql] = c;
            }
            foreach (var p in q.Params)
            {
                if (!c.Parameters.Contains(":" + p)) c.Parameters.Add(new SqliteParameter(":" + p, DBNull.Value));
                c.Parameters[":" + p].Value = Param(p, f) ?? DBNull.Value;
            }
            return c;
        }

        object Param(string p, Frame f)
        {
            if (p.StartsWith("v_"))
            {
                if (f.Vars.TryGetValue("@" + p.Substring(2), out var v)) return v.Val;
                throw new SqlErrorException("Must declare the scalar variable \"@" + p.Substring(2) + "\".", 137, 15);
            }
            if (p.StartsWith("u_")) return f.AllUpdated || (f.UpdatedCols != null && f.UpdatedCols.Contains(p.Substring(2))) ? 1L : 0L;
            switch (p)
            {
                case "s_rowcount": return (long)rowCount;
                case "s_error": return (long)error;
                case "s_trancount": return (long)tranCount;
                case "s_fetch_status": return (long)fetchStatus;
                case "s_identity": return identity;
                // @@SPID is always 51 here for every session, unlike SQL Server, where each
                // connection has its own session id.
                case "s_spid": return 51L;
                case "s_servername": return Environment.MachineName;
                // @@VERSION names SQLite and its version rather than a SQL Server build string, so
                // client code that parses the SQL Server version number from it finds none.
                case "s_version": return "Microsoft SQL Server stand-in (SQLite " + con.ServerVersion + ")";
                default: throw new SqlErrorException("Unknown global variable @@" + p.Substring(2) + ".", 137, 15);
            }
        }

        object Eval(Q q, Frame f)
        {
            var r = Cmd(q, f).ExecuteScalar();
            return r is DBNull ? null : r;
        }

        // ---------------------------------------------------------------- statements
        void RunSql(Q q, Frame f)
        {
            try
            {
                if (q.IsQuery || q.Assign != null)
                {
                    var rows = Rows(q, f, out var rs);
                    rowCount = rows.Count; error = 0;
                    if (q.Assign != null)
                    {
                        foreach (var row in rows)
                            for (int k = 0; k < q.Assign.Count; k++)
                            {
                                if (!f.Vars.TryGetValue(q.Assign[k], out var v)) throw new SqlErrorException("Must declare the scalar variable \"" + q.Assign[k] + "\".", 137, 15);
                                v.Val = SqliteEngine.ToType(row[k], v.Info);
                            }
                    }
                    else onResult(new StatementResult { Rows = rs, RowCount = nocount ? -1 : rows.Count });
                    return;
                }
                if (q.DmlOp != null) { Dml(q, f); return; }
                Cmd(q, f).ExecuteNonQuery();
                lock (eng.Sync) { eng.SchemaVersion++; eng.TrigCache.Clear(); }
                if (q.DroppedTable != null) { var c = con.CreateCommand(); c.CommandText = "DELETE FROM main._tsql_objects WHERE parent = $t"; c.Parameters.AddWithValue("$t", q.DroppedTable); c.ExecuteNonQuery(); }
                rowCount = 0; error = 0;
            }
            catch (SqliteException e) { throw Map(e); }
        }

        List<object[]> Rows(Q q, Frame f, out ResultSet rs)
        {
            var rows = new List<object[]>(); rs = null;
            using (var r = Cmd(q, f).ExecuteReader())
            {
                int n = r.FieldCount;
                string[] decl = new string[n];
                bool first = true;
                while (r.Read())
                {
                    if (first) { for (int k = 0; k < n; k++) decl[k] = r.GetDataTypeName(k); first = false; }
                    var row = new object[n];
                    for (int k = 0; k < n; k++) { var v = r.GetValue(k); row[k] = v is DBNull ? null : v; }
                    rows.Add(row);
                }
                if (!q.IsQuery) return rows;
                if (first) for (int k = 0; k < n; k++) try { decl[k] = r.GetDataTypeName(k); } catch (Exception) { decl[k] = null; }
                rs = new ResultSet();
                for (int k = 0; k < n; k++)
                {
                    VT t = VT.Unknown; var d = decl[k];
                    bool fallback = d == null || d == "INTEGER" || d == "REAL" || d == "TEXT" || d == "BLOB";
                    if (!fallback) t = DeclType(d);
                    if (t == VT.Unknown && q.Types != null && q.Types.Count == n) t = q.Types[k];
                    if (t == VT.Unknown) t = FromValues(rows, k);
                    if (t == VT.Int && rows.Any(x => x[k] is long l && (l > int.MaxValue || l < int.MinValue))) t = VT.Long;
                    rs.Columns.Add(new ResultColumn { Name = r.GetName(k), ClrType = Clr(t) });
                    foreach (var row in rows) row[k] = Out(row[k], t);
                }
                rs.Rows = rows;
            }
            return rows;
        }

        static readonly Regex DateValue = new Regex(@"^\d{4}-\d{2}-\d{2} \d{2}:\d{2}:\d{2}(\.\d+)?$");

        static VT FromValues(List<object[]> rows, int k)
        {
            VT t = VT.Unknown;
            foreach (var row in rows)
            {
                var v = row[k];
                if (v == null) continue;
                if (v is byte[]) return VT.Bin;
                if (v is string s) { if (!DateValue.IsMatch(s)) return VT.Str; t = VT.Date; continue; }
                if (t == VT.Date) return VT.Str;
                if (v is double) t = VT.Float; else if (t == VT.Unknown) t = VT.Int;
            }
            return t == VT.Unknown ? VT.Str : t;
        }

        static Type Clr(VT t)
        {
            switch (t)
            {
                case VT.Int: return typeof(int);
                case VT.Long: return typeof(long);
                case VT.Float: return typeof(double);
                case VT.Date: return typeof(DateTime);
                case VT.Bit: return typeof(bool);
                case VT.Bin: return typeof(byte[]);
                default: return typeof(string);
            }
        }

        static object Out(object v, VT t)
        {
            if (v == null) return null;
            switch (t)
            {
                case VT.Int: return SqliteEngine.TryNum(v, out var i) ? (object)(int)Math.Truncate(i) : null;
                case VT.Long: return SqliteEngine.TryNum(v, out var l) ? (object)(long)Math.Truncate(l) : null;
                case VT.Float: return SqliteEngine.TryNum(v, out var d) ? (object)d : null;
                case VT.Bit: return SqliteEngine.TryNum(v, out var b) ? (object)(b != 0) : null;
                case VT.Date: return SqliteEngine.ParseDate(v);
                case VT.Bin: return v is byte[] ? v : Encoding.UTF8.GetBytes(SqliteEngine.Text(v));
                default: return v is string ? v : SqliteEngine.Text(v);
            }
        }

        // ---------------------------------------------------------------- DML and triggers
        List<string[]> Triggers(string table)
        {
            lock (eng.Sync)
            {
                var key = Database + "." + table;
                if (eng.TrigCache.TryGetValue(key, out var l)) return l;
                l = new List<string[]>();
                var c = con.CreateCommand();
                c.CommandText = "SELECT name, events, body, ansi_nulls_off, quoted_identifier FROM main._tsql_objects WHERE type = 'TR' AND parent = $t ORDER BY rowid";
                c.Parameters.AddWithValue("$t", table);
                using (var r = c.ExecuteReader())
                    while (r.Read()) l.Add(new[] { r.GetString(0), r.GetString(1), r.GetString(2), r.GetInt64(3).ToString(), r.GetInt64(4).ToString() });
                eng.TrigCache[key] = l;
                return l;
            }
        }

        void Dml(Q q, Frame f)
        {
            // Triggers fire here only for tables in the session's own database; a table named with
            // a database prefix (containing "].[") runs no trigger, whereas SQL Server fires the
            // triggers of a table in any database.
            bool local = !q.Table.Contains("].[") && q.DmlOp != "TRUNCATE";
            var trigs = local ? Triggers(q.TableName).Where(t => t[1].Split(',').Contains(q.DmlOp)).ToList() : new List<string[]>();
            int n;
            if (trigs.Count == 0)
            {
                n = Cmd(q, f).ExecuteNonQuery();
                AfterDml(q, n);
                return;
            }
            var sp = "sp" + (++savepoints);
            Exec("SAVEPOINT " + sp);
            try
            {
                string saveIns = null, saveDel = null;
                if (trigDepth > 0) { saveIns = "inserted_" + trigDepth; saveDel = "deleted_" + trigDepth; Exec("ALTER TABLE temp.inserted RENAME TO " + saveIns); Exec("ALTER TABLE temp.deleted RENAME TO " + saveDel); }
                var where = q.Where != null ? " WHERE " + q.Where : "";
                string rowids = null; object maxRow = null;
                Exec("CREATE TEMP TABLE deleted AS SELECT * FROM " + q.Table + " WHERE 0");
                if (q.DmlOp == "INSERT") maxRow = Eval(new Q { Sql = "SELECT ifnull(max(rowid), 0) FROM " + q.Table }, f);
                else
                {
                    var ids = new List<string>();
                    var sel = new Q { Sql = "SELECT rowid FROM " + q.Table + where, Params = q.Params };
                    using (var r = Cmd(sel, f).ExecuteReader()) while (r.Read()) ids.Add(r.GetInt64(0).ToString(CultureInfo.InvariantCulture));
                    rowids = string.Join(",", ids);
                    Exec("INSERT INTO temp.deleted SELECT * FROM " + q.Table + " WHERE rowid IN (" + rowids + ")");
                }
                n = Cmd(q, f).ExecuteNonQuery();
                AfterDml(q, n);
                Exec("CREATE TEMP TABLE inserted AS SELECT * FROM " + q.Table + (q.DmlOp == "INSERT" ? " WHERE rowid > " + Convert.ToInt64(maxRow) : q.DmlOp == "UPDATE" ? " WHERE rowid IN (" + rowids + ")" : " WHERE 0"));
                int saveCount = rowCount; trigDepth++;
                try
                {
                    foreach (var t in trigs)
                    {
                        var prog = Cached("TR", t[2], t[3] == "1", t[4] == "1", q.TableName);
                        var tf = new Frame { AllUpdated = q.DmlOp == "INSERT", UpdatedCols = q.SetCols };
                        rowCount = saveCount;
                        Run(prog, tf);
                    }
                }
                finally { trigDepth--; }
                rowCount = saveCount;
                Exec("DROP TABLE temp.inserted"); Exec("DROP TABLE temp.deleted");
                if (saveIns != null) { Exec("ALTER TABLE temp." + saveIns + " RENAME TO inserted"); Exec("ALTER TABLE temp." + saveDel + " RENAME TO deleted"); }
                Exec("RELEASE " + sp); savepoints--;
            }
            catch
            {
                if (savepoints > 0) { try { Exec("ROLLBACK TO " + sp); Exec("RELEASE " + sp); } catch (SqliteException) { } savepoints--; }
                throw;
            }
        }

        void AfterDml(Q q, int n)
        {
            rowCount = n; error = 0;
            if (q.DmlOp == "INSERT" && n > 0)
            {
                LoadSchema();
                var key = q.Table.Contains("].[") ? q.Table.Replace("[", "").Replace("]", "") : q.TableName;
                if (identityTables.Contains(key)) identity = Eval(new Q { Sql = "SELECT last_insert_rowid()" }, null);
            }
            if (!nocount) onResult(new StatementResult { RowCount = n });
        }

        // ---------------------------------------------------------------- procedures, cursors, catalog
        void ExecProc(Ins i, Frame f)
        {
            var c = con.CreateCommand();
            c.CommandText = "SELECT body, ansi_nulls_off, quoted_identifier FROM main._tsql_objects WHERE type = 'P' AND name = $n";
            c.Parameters.AddWithValue("$n", i.Name);
            string body; bool ansiOff, qi;
            using (var r = c.ExecuteReader())
            {
                if (!r.Read()) throw new SqlErrorException("Could not find stored procedure '" + i.Name + "'.", 2812);
                body = r.GetString(0); ansiOff = r.GetInt64(1) == 1; qi = r.GetInt64(2) == 1;
            }
            var prog = Cached("P", body, ansiOff, qi, null);
            var pf = new Frame();
            var given = new Dictionary<string, object>();
            for (int k = 0; k < i.Args.Count; k++)
            {
                ProcParam pp;
                if (i.Names[k] != null)
                {
                    pp = prog.Params.FirstOrDefault(x => x.Name == i.Names[k]);
                    if (pp == null) throw new SqlErrorException("Procedure or function " + i.Name + " has too many arguments specified.", 8144);
                }
                else if (k < prog.Params.Count) pp = prog.Params[k];
                else throw new SqlErrorException("Procedure or function " + i.Name + " has too many arguments specified.", 8144);
                if (i.Args[k] != null) given[pp.Name] = Eval(i.Args[k], f);
            }
            foreach (var pp in prog.Params)
            {
                object val;
                if (given.TryGetValue(pp.Name, out var gv)) val = gv;
                else if (pp.Default != null) val = Eval(pp.Default, pf);
                else throw new SqlErrorException("Procedure or function '" + i.Name + "' expects parameter '" + pp.Name + "', which was not supplied.", 201);
                pf.Vars[pp.Name] = new Var { Info = pp.Info, Val = SqliteEngine.ToType(val, pp.Info) };
            }
            var ret = Run(prog, pf);
            for (int k = 0; k < i.Args.Count; k++)
                if (i.Outs[k] != null && f.Vars.TryGetValue(i.Outs[k], out var ov))
                {
                    var pp = i.Names[k] != null ? prog.Params.First(x => x.Name == i.Names[k]) : prog.Params[k];
                    if (pp.Output) ov.Val = SqliteEngine.ToType(pf.Vars[pp.Name].Val, ov.Info);
                }
            if (i.Text != null && f.Vars.TryGetValue(i.Text, out var rv)) rv.Val = ret;
        }

        void CursorOp(Ins i, Frame f)
        {
            if (!cursors.TryGetValue(i.Text, out var cu)) throw new SqlErrorException("A cursor with the name '" + i.Text + "' does not exist.", 16916);
            switch (i.Name)
            {
                case "OPEN":
                    if (cu.Rows != null) throw new SqlErrorException("The cursor is already open.", 16905);
                    cu.Rows = Rows(cu.Q, f, out _); cu.Pos = 0; rowCount = 0; break;
                case "FETCH":
                    if (cu.Rows == null) throw new SqlErrorException("The cursor is not open.", 16917);
                    if (cu.Pos >= cu.Rows.Count) { fetchStatus = -1; rowCount = 0; break; }
                    var row = cu.Rows[cu.Pos++];
                    for (int k = 0; k < i.Names.Count && k < row.Length; k++)
                    {
                        if (!f.Vars.TryGetValue(i.Names[k], out var v)) throw new SqlErrorException("Must declare the scalar variable \"" + i.Names[k] + "\".", 137, 15);
                        v.Val = SqliteEngine.ToType(row[k], v.Info);
                    }
                    fetchStatus = 0; rowCount = 1; break;
                case "CLOSE":
                    if (cu.Rows == null) throw new SqlErrorException("The cursor is not open.", 16917);
                    cu.Rows = null; rowCount = 0; break;
                case "DEALLOCATE": cursors.Remove(i.Text); rowCount = 0; break;
            }
        }

        void CreateObj(Ins i)
        {
            var c = con.CreateCommand();
            c.CommandText = "SELECT count(*) FROM sysobjects WHERE name = $n COLLATE NOCASE";
            c.Parameters.AddWithValue("$n", i.Name);
            if ((long)c.ExecuteScalar() > 0) throw new SqlErrorException("There is already an object named '" + i.Name + "' in the database.", 2714);
            if (i.Type == "TR")
            {
                c.CommandText = "SELECT count(*) FROM main.sqlite_master WHERE type = 'table' AND name = $n COLLATE NOCASE";
                c.Parameters["$n"].Value = i.Parent;
                if ((long)c.ExecuteScalar() == 0) throw new SqlErrorException("The object '" + i.Parent + "' does not exist or is invalid for this operation.", 8197);
            }
            // parse now, as SQL Server compiles at CREATE: a syntax error is reported here
            Cached(i.Type, i.Text, ansiNullsOff, quotedIdentifier, i.Parent);
            c = con.CreateCommand();
            c.CommandText = "INSERT INTO main._tsql_objects (name, type, parent, events, ansi_nulls_off, quoted_identifier, body) VALUES ($n, $t, $p, $e, $a, $q, $b)";
            c.Parameters.AddWithValue("$n", i.Name); c.Parameters.AddWithValue("$t", i.Type);
            c.Parameters.AddWithValue("$p", (object)i.Parent ?? DBNull.Value); c.Parameters.AddWithValue("$e", (object)i.Events ?? DBNull.Value);
            c.Parameters.AddWithValue("$a", ansiNullsOff ? 1 : 0); c.Parameters.AddWithValue("$q", quotedIdentifier ? 1 : 0); c.Parameters.AddWithValue("$b", i.Text);
            c.ExecuteNonQuery();
            lock (eng.Sync) eng.TrigCache.Clear();
            rowCount = 0; error = 0;
        }

        void DropObj(Ins i)
        {
            var c = con.CreateCommand();
            c.CommandText = "DELETE FROM main._tsql_objects WHERE name = $n AND type = $t";
            c.Parameters.AddWithValue("$n", i.Name); c.Parameters.AddWithValue("$t", i.Type);
            if (c.ExecuteNonQuery() == 0)
                throw new SqlErrorException("Cannot drop the " + (i.Type == "P" ? "procedure" : i.Type == "TR" ? "trigger" : "view") + " '" + i.Name + "', because it does not exist or you do not have permission.", 3701, 11);
            lock (eng.Sync) eng.TrigCache.Clear();
            rowCount = 0; error = 0;
        }

        static SqlErrorException Map(SqliteException e)
        {
            var msg = e.Message;
            var m = Regex.Match(msg, @"'?SQLite Error \d+: '(.*)'\.?$", RegexOptions.Singleline);
            var text = m.Success ? m.Groups[1].Value : msg;
            string Obj(string s) { s = s.Trim().Replace("[", "").Replace("]", "").Replace("\"", ""); return s.Substring(s.LastIndexOf('.') + 1); }
            Match x;
            if ((x = Regex.Match(text, @"^no such table: (.*)$")).Success) return new SqlErrorException("Invalid object name '" + Obj(x.Groups[1].Value) + "'.", 208);
            if ((x = Regex.Match(text, @"^no such column: (.*)$")).Success) return new SqlErrorException("Invalid column name '" + Obj(x.Groups[1].Value) + "'.", 207);
            if ((x = Regex.Match(text, @"^ambiguous column name: (.*)$")).Success) return new SqlErrorException("Ambiguous column name '" + Obj(x.Groups[1].Value) + "'.", 209);
            if ((x = Regex.Match(text, @"^(?:table|view) (.*) already exists$")).Success) return new SqlErrorException("There is already an object named '" + Obj(x.Groups[1].Value) + "' in the database.", 2714);
            if ((x = Regex.Match(text, @"^index (.*) already exists$")).Success) return new SqlErrorException("The operation failed because an index or statistics with name '" + Obj(x.Groups[1].Value) + "' already exists.", 1913);
            if ((x = Regex.Match(text, @"^table (.*) has no column named (.*)$")).Success) return new SqlErrorException("Invalid column name '" + x.Groups[2].Value + "'.", 207);
            if (text.StartsWith("UNIQUE constraint failed")) return new SqlErrorException("Violation of PRIMARY KEY or UNIQUE KEY constraint: " + text + ". Cannot insert duplicate key.", 2627, 14);
            if (text.StartsWith("NOT NULL constraint failed")) return new SqlErrorException("Cannot insert the value NULL into column: " + text + ".", 515);
            if (text.StartsWith("Conversion failed") || text.StartsWith("Error converting")) return new SqlErrorException(text, text.Contains("date") ? 241 : 245);
            if (text.Contains("syntax error")) return new SqlErrorException("Incorrect syntax: " + text, 102, 15);
            // Both a locked and a busy SQLite file become error 1222, so a 1222 here can come from
            // another connection holding the write lock from BEGIN, not only from row locks as in
            // SQL Server.
            if (text.Contains("database is locked") || text.Contains("busy")) return new SqlErrorException("Lock request time out period exceeded.", 1222);
            return new SqlErrorException(text, 50000);
        }
    }
}
