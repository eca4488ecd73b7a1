// Stand-in for the ERP's Microsoft SQL Server: parses T-SQL batches, procedures and triggers into a small
// instruction list (control flow compiled to jumps) and translates each statement and expression to SQLite SQL.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    enum VT { Unknown, Int, Long, Float, Str, Date, Bin, Bit }

    enum Op { Sql, Declare, Set, Jump, JumpIfNot, Return, Exec, Tran, SetOpt, CursorDecl, CursorOp, CreateObj, DropObj, Use, Nop, Break, Continue }

    /// <summary>A translated SQLite statement or expression with the variables it binds.</summary>
    sealed class Q
    {
        public string Sql;
        public List<string> Params = new List<string>();  // SQLite parameter names without ':'
        public List<string> Names; public List<VT> Types;    // static result columns (null when the list holds '*')
        public List<string> Assign;                         // SELECT @v = ...: target variable per column
        public bool IsQuery;                                 // rows go to the client
        public string DmlOp, Table, TableName, Where;        // INSERT/UPDATE/DELETE target (for triggers, @@IDENTITY)
        public HashSet<string> SetCols;
        public string DroppedTable;
    }

    sealed class Ins
    {
        public Op Op; public string Name, Text, Type, Parent, Events; public int Len, Target;
        public Q Q; public List<Q> Args; public List<string> Names; public List<string> Outs;
        public override string ToString() => Op + " " + Name + " " + Q?.Sql;
    }

    sealed class VarInfo { public string Type; public int Len; public VT T; }

    sealed class ProcParam { public string Name; public VarInfo Info; public Q Default; public bool Output; }

    sealed class Prog
    {
        public List<Ins> Code = new List<Ins>();
        public List<ProcParam> Params = new List<ProcParam>();
        public HashSet<string> Dbs = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        public bool AnsiNullsOff;
    }

    struct E
    {
        public string S; public VT T; public int K; public string Lit; // K: 0 expr, 1 variable or NULL, 2 column, 3 literal
        public E(string s, VT t, int k = 0, string lit = null) { S = s; T = t; K = k; Lit = lit; }
    }

    sealed class TParser
    {
        static readonly HashSet<string> Reserved = new HashSet<string>(StringComparer.OrdinalIgnoreCase) {
            "SELECT","INSERT","UPDATE","DELETE","SET","IF","ELSE","BEGIN","END","DECLARE","WHILE","GOTO","RETURN","EXEC","EXECUTE",
            "OPEN","FETCH","CLOSE","DEALLOCATE","PRINT","COMMIT","ROLLBACK","CREATE","DROP","ALTER","USE","WHERE","FROM","GROUP","ORDER",
            "HAVING","UNION","JOIN","INNER","LEFT","RIGHT","FULL","OUTER","CROSS","ON","WITH","AND","OR","NOT","AS","TRUNCATE","VALUES",
            "INTO","BREAK","CONTINUE","CASE","WHEN","THEN","EXCEPT","INTERSECT","LIKE","IN","IS","BETWEEN","NULL","COLLATE","TOP",
            "DISTINCT","BY","ASC","DESC","FOR","OPTION" };

        readonly string src; readonly List<Tok> t; int p;
        readonly Func<string, string> mapDb;      // database name -> SQLite schema ("" = current database)
        readonly Func<string, VT> colType;
        readonly Dictionary<string, VarInfo> vars;
        readonly string triggerTable;
        bool ansiNullsOff;
        Prog prog; Q cur;
        readonly Dictionary<string, int> labels = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
        readonly List<Ins> gotos = new List<Ins>();
        readonly Stack<(int cont, List<Ins> breaks)> loops = new Stack<(int, List<Ins>)>();

        public TParser(string sql, bool quotedIdentifier, bool ansiNullsOff, Dictionary<string, VarInfo> vars,
            Func<string, string> mapDb, Func<string, VT> colType, string triggerTable = null)
        {
            src = sql; t = TSqlLexer.Lex(sql, quotedIdentifier); this.vars = vars; this.mapDb = mapDb; this.colType = colType;
            this.ansiNullsOff = ansiNullsOff; this.triggerTable = triggerTable;
        }

        // ---------------------------------------------------------------- helpers
        Tok Cur => t[p];
        Tok At(int k) => t[Math.Min(p + k, t.Count - 1)];
        bool Accept(string w) { if (Cur.Is(w)) { p++; return true; } return false; }
        bool AcceptOp(string o) { if (Cur.IsOp(o)) { p++; return true; } return false; }
        void Expect(string w) { if (!Accept(w)) throw Syntax(); }
        void ExpectOp(string o) { if (!AcceptOp(o)) throw Syntax(); }
        SqlErrorException Syntax() => new SqlErrorException(Cur.K == TK.End ? "Incorrect syntax near the end of the batch." : "Incorrect syntax near '" + Cur.T + "'.", Cur.K == TK.Word && Reserved.Contains(Cur.T) ? 156 : 102, 15);
        static string Qi(string name) => "[" + name.Replace("]", "") + "]";   // brackets: SQLite never reads them as a string
        static string Ql(string s) => "'" + s.Replace("'", "''") + "'";
        bool IsName(Tok k) => k.K == TK.QId || (k.K == TK.Word && !Reserved.Contains(k.T));
        string Name() { var k = Cur; if (k.K != TK.QId && k.K != TK.Word) throw Syntax(); p++; return k.T; }
        Ins Emit(Op op) { var i = new Ins { Op = op }; prog.Code.Add(i); return i; }
        Q NewQ() => cur = new Q();

        // ---------------------------------------------------------------- batches and procedures
        public Prog ParseBatch()
        {
            prog = new Prog();
            while (Cur.K != TK.End) Stmt();
            return Finish();
        }

        /// <summary>CREATE PROCEDURE text: parameters and body.</summary>
        public Prog ParseProcedure()
        {
            prog = new Prog();
            Expect("CREATE"); if (!Accept("PROCEDURE")) Expect("PROC");
            DottedName();
            bool paren = AcceptOp("(");
            while (Cur.K == TK.Var)
            {
                var pp = new ProcParam { Name = Cur.T.ToLowerInvariant() }; p++;
                Accept("AS"); pp.Info = TypeName();
                if (AcceptOp("=")) { NewQ(); var e = Expr(); cur.Sql = "SELECT " + e.S; pp.Default = cur; }
                if (Accept("OUTPUT") || Accept("OUT")) pp.Output = true;
                vars[pp.Name] = pp.Info; prog.Params.Add(pp);
                if (!AcceptOp(",")) break;
            }
            if (paren) ExpectOp(")");
            if (Accept("WITH")) { while (!Cur.Is("AS") && Cur.K != TK.End) p++; }
            Expect("AS");
            while (Cur.K != TK.End) Stmt();
            return Finish();
        }

        /// <summary>CREATE TRIGGER text: body after AS.</summary>
        public Prog ParseTriggerBody()
        {
            prog = new Prog();
            while (!Cur.Is("AS")) { if (Cur.K == TK.End) throw Syntax(); p++; }
            p++;
            while (Cur.K != TK.End) Stmt();
            return Finish();
        }

        Prog Finish()
        {
            foreach (var g in gotos)
            {
                if (!labels.TryGetValue(g.Name, out g.Target))
                    throw new SqlErrorException("A GOTO statement references the label '" + g.Name + "' but the label has not been declared.", 133, 15);
            }
            prog.AnsiNullsOff = ansiNullsOff;
            return prog;
        }

        // ---------------------------------------------------------------- statements
        void Stmt()
        {
            var k = Cur;
            if (k.IsOp(";")) { p++; return; }
            if (k.K == TK.Word && At(1).IsOp(":") && !Reserved.Contains(k.T)) { labels[k.T] = prog.Code.Count; p += 2; return; }
            if (k.K != TK.Word) throw Syntax();
            switch (k.U)
            {
                case "SELECT": { NewQ(); var sql = Query(true); cur.Sql = sql; Emit(Op.Sql).Q = cur; if (cur.Assign == null) cur.IsQuery = true; return; }
                case "INSERT": Insert(); return;
                case "UPDATE": Update(); return;
                case "DELETE": Delete(); return;
                case "TRUNCATE": { p++; Expect("TABLE"); NewQ(); var tb = TableName(out var tn); cur.Sql = "DELETE FROM " + tb; cur.DmlOp = "TRUNCATE"; Emit(Op.Sql).Q = cur; return; }
                case "DECLARE": Declare(); return;
                case "SET": SetStmt(); return;
                case "IF":
                    {
                        p++; var jf = Emit(Op.JumpIfNot); jf.Q = Cond();
                        Stmt();
                        int n = 0; while (At(n).IsOp(";")) n++;
                        if (n > 0 && At(n).Is("ELSE")) p += n; // "END; ELSE" is accepted, as SQL Server does
                        if (Accept("ELSE")) { var j = Emit(Op.Jump); jf.Target = prog.Code.Count; Stmt(); j.Target = prog.Code.Count; }
                        else jf.Target = prog.Code.Count;
                        return;
                    }
                case "WHILE":
                    {
                        p++; int top = prog.Code.Count; var jf = Emit(Op.JumpIfNot); jf.Q = Cond();
                        loops.Push((top, new List<Ins>()));
                        Stmt();
                        Emit(Op.Jump).Target = top; jf.Target = prog.Code.Count;
                        foreach (var b in loops.Pop().breaks) b.Target = prog.Code.Count;
                        return;
                    }
                case "BREAK": p++; if (loops.Count == 0) throw Syntax(); { var b = Emit(Op.Jump); loops.Peek().breaks.Add(b); } return;
                case "CONTINUE": p++; if (loops.Count == 0) throw Syntax(); Emit(Op.Jump).Target = loops.Peek().cont; return;
                case "BEGIN":
                    if (At(1).Is("TRAN") || At(1).Is("TRANSACTION")) { p += 2; if (IsName(Cur) && !StartsStatement(Cur) && !At(1).IsOp(":")) p++; Emit(Op.Tran).Name = "BEGIN"; return; }
                    // BEGIN TRY, BEGIN CATCH and BEGIN DISTRIBUTED stop the parse with the
                    // not-supported error here, while SQL Server accepts all three.
                    if (At(1).Is("TRY") || At(1).Is("CATCH") || At(1).Is("DISTRIBUTED")) throw Fail<Exception>("BEGIN " + At(1).T);
                    p++;
                    while (!Cur.Is("END")) { if (Cur.K == TK.End) throw Syntax(); Stmt(); }
                    p++; return;
                case "COMMIT": case "ROLLBACK": case "SAVE":
                    {
                        p++; var tr = Emit(Op.Tran); tr.Name = k.U;
                        if (Accept("TRAN") || Accept("TRANSACTION") || Accept("WORK")) { if (IsName(Cur) && !StartsStatement(Cur) && !At(1).IsOp(":")) tr.Text = Name(); }
                        else if (k.U == "SAVE") throw Syntax();
                        return;
                    }
                case "GOTO": { p++; var g = Emit(Op.Jump); g.Name = Name(); gotos.Add(g); return; }
                case "RETURN":
                    {
                        p++; var r = Emit(Op.Return);
                        if (Cur.K == TK.Num || Cur.K == TK.Var || Cur.K == TK.Str || Cur.IsOp("(") || Cur.IsOp("-")) r.Q = ExprQ();
                        return;
                    }
                case "EXEC": case "EXECUTE": Exec(); return;
                case "OPEN": case "CLOSE": case "DEALLOCATE":
                    { p++; Accept("GLOBAL"); var i = Emit(Op.CursorOp); i.Name = k.U; i.Text = Name(); return; }
                case "FETCH":
                    {
                        p++; var i = Emit(Op.CursorOp); i.Name = "FETCH";
                        // Every cursor is treated as forward only here, so PRIOR, FIRST and LAST
                        // always raise error 16911. SQL Server allows them on scrollable cursors,
                        // but the cursor options that Declare skips over never make one scrollable
                        // here.
                        if (Cur.Is("NEXT") || Cur.Is("PRIOR") || Cur.Is("FIRST") || Cur.Is("LAST")) { if (!Cur.Is("NEXT")) throw new SqlErrorException("The fetch type " + Cur.T + " cannot be used with forward only cursors.", 16911, 16); p++; }
                        Accept("FROM"); Accept("GLOBAL"); i.Text = Name();
                        i.Names = new List<string>();
                        if (Accept("INTO")) do { if (Cur.K != TK.Var) throw Syntax(); i.Names.Add(Cur.T.ToLowerInvariant()); p++; } while (AcceptOp(","));
                        return;
                    }
                // PRINT is parsed and then dropped. The Q that ExprQ builds is never emitted, so
                // the expression is not run and no message reaches the client. SQL Server, by
                // contrast, returns the printed text as an informational message.
                case "PRINT": p++; ExprQ(); Emit(Op.Nop); return;
                case "USE": { p++; Emit(Op.Use).Name = Name(); return; }
                case "CREATE": Create(); return;
                case "DROP": Drop(); return;
                case "ALTER": Alter(); return;
                default: throw Syntax();
            }
        }

        static bool StartsStatement(Tok k) => k.K == TK.Word && Reserved.Contains(k.T);

        Q Cond()
        {
            NewQ(); var c = Expr(); cur.Sql = "SELECT CASE WHEN " + c.S + " THEN 1 ELSE 0 END"; return cur;
        }

        Q ExprQ() { NewQ(); var e = Expr(); cur.Sql = "SELECT " + e.S; cur.Types = new List<VT> { e.T }; return cur; }

        VarInfo TypeName()
        {
            string ty = Name().ToLowerInvariant(); int len = 0;
            if (ty == "national") { Name(); ty = "nvarchar"; }
            if (AcceptOp("("))
            {
                if (Accept("MAX")) len = -1; else { len = int.Parse(Cur.T, CultureInfo.InvariantCulture); p++; }
                if (AcceptOp(",")) p++;
                ExpectOp(")");
            }
            return new VarInfo { Type = ty, Len = len, T = TypeOf(ty) };
        }

        public static VT TypeOf(string ty)
        {
            switch (ty.ToLowerInvariant())
            {
                case "int": case "integer": case "smallint": case "tinyint": return VT.Int;
                case "bigint": return VT.Long;
                // decimal, numeric, money and smallmoney are grouped with float and real, so their
                // values travel as approximate floating point. SQL Server keeps them as exact
                // fixed-point numbers, and TypeName here also drops the scale of decimal(p,s).
                case "float": case "real": case "decimal": case "numeric": case "money": case "smallmoney": case "double": return VT.Float;
                case "char": case "varchar": case "nchar": case "nvarchar": case "text": case "ntext": case "sysname": case "uniqueidentifier": return VT.Str;
                case "datetime": case "smalldatetime": case "date": case "datetime2": case "time": return VT.Date;
                case "bit": return VT.Bit;
                case "image": case "varbinary": case "binary": case "blob": return VT.Bin;
                default: return VT.Unknown;
            }
        }

        void Declare()
        {
            p++;
            if (Cur.K != TK.Var)
            {
                var i = Emit(Op.CursorDecl); i.Name = Name();
                // Every cursor option between the cursor name and FOR, such as SCROLL, STATIC or
                // KEYSET, is skipped without effect, whereas SQL Server changes the cursor's
                // behaviour for each of them.
                while (!Cur.Is("FOR")) { if (Cur.K == TK.End) throw Syntax(); p++; }
                p++; NewQ(); cur.Sql = Query(false); cur.IsQuery = false; i.Q = cur; return;
            }
            do
            {
                var name = Cur.T.ToLowerInvariant(); p++; Accept("AS");
                var vi = TypeName(); vars[name] = vi;
                var d = Emit(Op.Declare); d.Name = name; d.Type = vi.Type; d.Len = vi.Len;
                if (AcceptOp("=")) d.Q = ExprQ();
            } while (AcceptOp(","));
        }

        void SetStmt()
        {
            p++;
            if (Cur.K == TK.Var)
            {
                var name = Cur.T.ToLowerInvariant(); p++;
                string op = null;
                if (Cur.K == TK.Op && (Cur.T == "+" || Cur.T == "-" || Cur.T == "*" || Cur.T == "/") && At(1).IsOp("=")) { op = Cur.T; p++; }
                ExpectOp("=");
                var s = Emit(Op.Set); s.Name = name; NewQ(); var e = Expr();
                if (op != null) { var v = VarRef(name); e = op == "+" ? Plus(v, e) : new E("(" + v.S + " " + op + " " + e.S + ")", NumType(v, e)); }
                cur.Sql = "SELECT " + e.S; s.Q = cur; return;
            }
            // SET option: name [name...] ON|OFF|value
            var parts = new List<string>();
            if (Cur.Is("TRANSACTION")) { while (!Cur.Is("LEVEL")) p++; p++; parts.Add("ISOLATION"); parts.Add(Name()); if (Cur.Is("READ") || Cur.Is("UNCOMMITTED") || Cur.Is("COMMITTED")) p++; }
            else
            {
                parts.Add(Name().ToUpperInvariant());
                while (AcceptOp(",")) parts.Add(Name().ToUpperInvariant());
                if (Cur.K == TK.Word || Cur.K == TK.Num || Cur.K == TK.Str) { parts.Add(Cur.U); p++; }
            }
            var o = Emit(Op.SetOpt); o.Names = parts;
            if (parts.Contains("ANSI_NULLS")) ansiNullsOff = parts.Last() == "OFF";
        }

        void Exec()
        {
            p++;
            var i = Emit(Op.Exec); i.Args = new List<Q>(); i.Names = new List<string>(); i.Outs = new List<string>();
            if (Cur.K == TK.Var && At(1).IsOp("=")) { i.Text = Cur.T.ToLowerInvariant(); p += 2; }
            var parts = DottedName(); i.Name = parts.Last(s => s != "");
            while (Cur.K != TK.End && !Cur.IsOp(";") && !(Cur.K == TK.Word && Reserved.Contains(Cur.T) && !Cur.Is("NULL")) && !(Cur.K == TK.Word && At(1).IsOp(":")))
            {
                string pn = null;
                if (Cur.K == TK.Var && At(1).IsOp("=")) { pn = Cur.T.ToLowerInvariant(); p += 2; }
                string outVar = Cur.K == TK.Var ? Cur.T.ToLowerInvariant() : null;
                if (Accept("DEFAULT")) i.Args.Add(null); else i.Args.Add(ExprQ());
                i.Names.Add(pn);
                i.Outs.Add((Accept("OUTPUT") || Accept("OUT")) ? outVar : null);
                if (!AcceptOp(",")) break;
            }
        }

        void Create()
        {
            int start = Cur.P; p++;
            if (Cur.Is("PROC") || Cur.Is("PROCEDURE"))
            {
                p++; var parts = DottedName();
                var i = Emit(Op.CreateObj); i.Type = "P"; i.Name = parts.Last(s => s != ""); i.Text = src.Substring(start);
                p = t.Count - 1; return;
            }
            if (Cur.Is("TRIGGER"))
            {
                p++; var i = Emit(Op.CreateObj); i.Type = "TR"; i.Name = DottedName().Last(s => s != "");
                Expect("ON"); TableName(out var tn); i.Parent = tn;
                if (!Accept("FOR")) Expect("AFTER");
                var ev = new List<string>();
                do ev.Add(Name().ToUpperInvariant()); while (AcceptOp(","));
                i.Events = string.Join(",", ev); i.Text = src.Substring(start);
                p = t.Count - 1; return;
            }
            if (Cur.Is("TABLE")) { p++; CreateTable(); return; }
            bool unique = Accept("UNIQUE"); Accept("CLUSTERED"); Accept("NONCLUSTERED");
            if (Accept("INDEX"))
            {
                var idx = Name(); Expect("ON"); NewQ();
                var parts = DottedName(); var tbl = parts.Last();
                string schema = SchemaOf(parts);
                var sb = new StringBuilder("CREATE " + (unique ? "UNIQUE " : "") + "INDEX " + (schema != "" ? Qi(schema) + "." : "") + Qi(tbl + "__" + idx) + " ON " + Qi(tbl) + " (");
                ExpectOp("(");
                do { sb.Append(Qi(Name())); if (Accept("DESC")) sb.Append(" DESC"); else Accept("ASC"); if (Cur.IsOp(",")) sb.Append(", "); } while (AcceptOp(","));
                ExpectOp(")"); sb.Append(")");
                cur.Sql = sb.ToString(); Emit(Op.Sql).Q = cur; return;
            }
            throw Syntax();
        }

        void CreateTable()
        {
            NewQ(); var tb = TableName(out var tn);
            var sb = new StringBuilder("CREATE TABLE " + tb + " (");
            ExpectOp("(");
            bool first = true;
            do
            {
                if (!first) sb.Append(", "); first = false;
                if (Cur.Is("CONSTRAINT") || Cur.Is("PRIMARY") || Cur.Is("UNIQUE"))
                {
                    if (Accept("CONSTRAINT")) Name();
                    var sbc = new StringBuilder(); int depth = 0;
                    while (!(depth == 0 && (Cur.IsOp(",") || Cur.IsOp(")"))))
                    {
                        if (Cur.IsOp("(")) depth++; if (Cur.IsOp(")")) depth--;
                        if (!(Cur.Is("CLUSTERED") || Cur.Is("NONCLUSTERED"))) sbc.Append(Cur.K == TK.QId ? Qi(Cur.T) : Cur.T).Append(' ');
                        p++;
                    }
                    sb.Append(sbc.ToString().Trim()); continue;
                }
                sb.Append(ColumnDef());
            } while (AcceptOp(","));
            ExpectOp(")"); sb.Append(")");
            cur.Sql = sb.ToString(); Emit(Op.Sql).Q = cur;
        }

        string ColumnDef()
        {
            var col = Name(); var vi = TypeName();
            bool ident = false, pk = false; string def = null, extra = "";
            while (true)
            {
                if (Accept("IDENTITY")) { ident = true; if (AcceptOp("(")) { while (!AcceptOp(")")) p++; } }
                else if (Accept("PRIMARY")) { Expect("KEY"); Accept("CLUSTERED"); Accept("NONCLUSTERED"); pk = true; }
                else if (Accept("NOT")) { Expect("NULL"); extra += " NOT NULL"; }
                else if (Accept("NULL")) { }
                else if (Accept("UNIQUE")) extra += " UNIQUE";
                else if (Accept("CONSTRAINT")) Name();
                else if (Accept("COLLATE")) Name();
                else if (Accept("DEFAULT"))
                {
                    var e = Unary();
                    if (e.S == "tsql_getdate()") def = "(datetime('now','localtime'))";
                    else if (vi.T == VT.Date && e.K == 3 && (e.Lit == "0" || e.Lit == "")) def = "'1900-01-01 00:00:00'";
                    else def = e.S.StartsWith("(") || e.K == 3 ? e.S : "(" + e.S + ")";
                }
                else break;
            }
            // The IDENTITY seed and increment are skipped, and the column always becomes an SQLite
            // AUTOINCREMENT key, so numbering ignores the given seed and step, unlike SQL Server.
            // Any NOT NULL, UNIQUE or DEFAULT written on the same column is dropped as well.
            if (ident) return Qi(col) + " INTEGER PRIMARY KEY AUTOINCREMENT";
            string type = vi.Type.ToUpperInvariant() + (vi.Len > 0 ? "(" + vi.Len + ")" : vi.Len < 0 ? "(MAX)" : "");
            if (vi.T == VT.Str) type += " COLLATE NOCASE";
            return Qi(col) + " " + type + (pk ? " PRIMARY KEY" : "") + extra + (def != null ? " DEFAULT " + def : "");
        }

        void Drop()
        {
            p++;
            if (Accept("TABLE"))
            {
                NewQ(); var tb = TableName(out var tn);
                cur.Sql = "DROP TABLE " + tb; cur.DroppedTable = tn; Emit(Op.Sql).Q = cur; return;
            }
            if (Accept("INDEX"))
            {
                var parts = DottedName(); NewQ();
                // DROP INDEX table.index
                var nm = parts.Where(s => s != "" && !s.Equals("dbo", StringComparison.OrdinalIgnoreCase)).ToList();
                cur.Sql = "DROP INDEX " + Qi(nm.Count >= 2 ? nm[nm.Count - 2] + "__" + nm[nm.Count - 1] : nm[0]);
                Emit(Op.Sql).Q = cur; return;
            }
            string type = Accept("TRIGGER") ? "TR" : (Accept("PROCEDURE") || Accept("PROC")) ? "P" : Accept("VIEW") ? "V" : null;
            if (type == null) throw Syntax();
            do { var i = Emit(Op.DropObj); i.Type = type; i.Name = DottedName().Last(s => s != ""); } while (AcceptOp(","));
        }

        void Alter()
        {
            // Only ALTER TABLE ... ADD is accepted. Other forms that SQL Server supports, such as
            // ALTER COLUMN, DROP COLUMN or ALTER PROCEDURE, end in a syntax error from Expect.
            p++; Expect("TABLE"); NewQ(); var tb = TableName(out var tn);
            Expect("ADD"); Accept("COLUMN");
            var sb = new StringBuilder();
            do { sb.Append("ALTER TABLE " + tb + " ADD COLUMN " + ColumnDef() + ";"); } while (AcceptOp(","));
            cur.Sql = sb.ToString(); Emit(Op.Sql).Q = cur;
        }

        // ---------------------------------------------------------------- DML
        void Insert()
        {
            p++; Accept("INTO"); NewQ();
            var tb = TableName(out var tn);
            var sb = new StringBuilder("INSERT INTO " + tb);
            if (Cur.IsOp("(") && !At(1).Is("SELECT"))
            {
                p++; sb.Append(" (");
                do { var parts = DottedName(); sb.Append(Qi(parts.Last())); if (Cur.IsOp(",")) sb.Append(", "); } while (AcceptOp(","));
                ExpectOp(")"); sb.Append(")");
            }
            if (Accept("VALUES"))
            {
                sb.Append(" VALUES ");
                do
                {
                    ExpectOp("("); sb.Append("(");
                    // DEFAULT as a value in a VALUES row is refused here, although SQL Server
                    // stores the column's default for it.
                    do { sb.Append(Cur.Is("DEFAULT") ? Fail<string>("DEFAULT in VALUES") : Expr().S); if (Cur.IsOp(",")) sb.Append(", "); } while (AcceptOp(","));
                    ExpectOp(")"); sb.Append(")");
                    if (Cur.IsOp(",")) sb.Append(", ");
                } while (AcceptOp(","));
            }
            else if (Cur.Is("SELECT") || Cur.IsOp("(")) { sb.Append(" ").Append(Query(false)); }
            else if (Accept("DEFAULT")) { Expect("VALUES"); sb.Append(" DEFAULT VALUES"); }
            else throw Syntax();
            cur.Sql = sb.ToString(); cur.DmlOp = "INSERT"; cur.Table = tb; cur.TableName = tn; Emit(Op.Sql).Q = cur;
        }

        T Fail<T>(string what) => throw new SqlErrorException("Not supported by the stand-in: " + what, 102, 15);

        void Update()
        {
            p++; NewQ();
            var tb = TableName(out var tn);
            SkipHints();
            Expect("SET");
            var sb = new StringBuilder("UPDATE " + tb + " SET ");
            cur.SetCols = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            do
            {
                var parts = DottedName(); var col = parts.Last();
                cur.SetCols.Add(col);
                ExpectOp("="); sb.Append(Qi(col)).Append(" = ").Append(Expr().S);
                if (Cur.IsOp(",")) sb.Append(", ");
            } while (AcceptOp(","));
            // UPDATE with a FROM clause is refused here, while SQL Server accepts it to update
            // from joined tables.
            if (Cur.Is("FROM")) throw Fail<Exception>("UPDATE ... FROM");
            if (Accept("WHERE")) { cur.Where = Expr().S; sb.Append(" WHERE ").Append(cur.Where); }
            cur.Sql = sb.ToString(); cur.DmlOp = "UPDATE"; cur.Table = tb; cur.TableName = tn; Emit(Op.Sql).Q = cur;
        }

        void Delete()
        {
            p++; Accept("FROM"); NewQ();
            var tb = TableName(out var tn);
            SkipHints();
            var sb = new StringBuilder("DELETE FROM " + tb);
            // DELETE with a second FROM clause for joined tables is refused here, although SQL
            // Server accepts it.
            if (Cur.Is("FROM")) throw Fail<Exception>("DELETE ... FROM");
            if (Accept("WHERE")) { cur.Where = Expr().S; sb.Append(" WHERE ").Append(cur.Where); }
            cur.Sql = sb.ToString(); cur.DmlOp = "DELETE"; cur.Table = tb; cur.TableName = tn; Emit(Op.Sql).Q = cur;
        }

        void SkipHints()
        {
            if (Cur.Is("WITH") && At(1).IsOp("(") || Cur.IsOp("(") && At(1).K == TK.Word && (At(1).Is("NOLOCK") || At(1).Is("ROWLOCK") || At(1).Is("UPDLOCK") || At(1).Is("HOLDLOCK") || At(1).Is("READUNCOMMITTED") || At(1).Is("TABLOCK")))
            {
                Accept("WITH"); ExpectOp("(");
                while (!AcceptOp(")")) { if (Cur.K == TK.End) throw Syntax(); p++; }
            }
        }

        // ---------------------------------------------------------------- names
        List<string> DottedName()
        {
            var parts = new List<string>();
            if (Cur.IsOp(".")) parts.Add(""); else parts.Add(Name());
            while (Cur.IsOp("."))
            {
                p++;
                if (Cur.IsOp(".")) { parts.Add(""); continue; }
                if (Cur.IsOp("*")) { parts.Add("*"); p++; break; }
                parts.Add(Name());
            }
            return parts;
        }

        /// <summary>Schema for the database part of table-name parts [[[db.]owner.]table]; "" for the current database.</summary>
        string SchemaOf(List<string> tparts)
        {
            var db = tparts.Count >= 3 ? tparts[tparts.Count - 3] : "";
            if (db == "") return "";
            var s = mapDb(db); if (s != "") prog.Dbs.Add(db); return s;
        }

        string TableSql(List<string> tparts)
        {
            var tbl = tparts.Last();
            if (tparts.Count == 2 && tparts[0].Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase))
                return Qi("INFORMATION_SCHEMA_" + tbl.ToUpperInvariant());
            var schema = SchemaOf(tparts);
            return (schema != "" ? Qi(schema) + "." : "") + Qi(tbl);
        }

        string TableName(out string plainName)
        {
            var parts = DottedName();
            plainName = parts.Last();
            return TableSql(parts);
        }

        E ColumnRef(List<string> parts)
        {
            var last = parts.Last();
            var rest = parts.Take(parts.Count - 1).ToList();
            string sql = rest.Count == 0 ? Qi(last) : TableSql(rest) + "." + (last == "*" ? "*" : Qi(last));
            return new E(sql, last == "*" ? VT.Unknown : colType(last), 2);
        }

        // ---------------------------------------------------------------- queries
        /// <summary>Translates SELECT ... [UNION ...] [ORDER BY]; statement=true allows variable assignment.</summary>
        string Query(bool statement)
        {
            var sb = new StringBuilder(); string top = null;
            bool firstCore = true;
            while (true)
            {
                if (Cur.IsOp("(") && !statement) { p++; sb.Append("SELECT * FROM (").Append(Query(false)).Append(")"); ExpectOp(")"); }
                else { var tp = SelectCore(sb, statement && firstCore); if (firstCore) top = tp; }
                firstCore = false;
                if (Cur.Is("UNION")) { p++; sb.Append(Accept("ALL") ? " UNION ALL " : " UNION "); continue; }
                if (Cur.Is("EXCEPT") || Cur.Is("INTERSECT")) { sb.Append(" " + Cur.U + " "); p++; continue; }
                break;
            }
            if (Cur.Is("ORDER") && At(1).Is("BY"))
            {
                p += 2; sb.Append(" ORDER BY ");
                do
                {
                    var e = Expr(); sb.Append(e.S);
                    if (Accept("DESC")) sb.Append(" DESC"); else Accept("ASC");
                    if (Cur.IsOp(",")) sb.Append(", ");
                } while (AcceptOp(","));
            }
            if (top != null) sb.Append(" LIMIT ").Append(top);
            return sb.ToString();
        }

        string SelectCore(StringBuilder sb, bool allowAssign)
        {
            Expect("SELECT"); sb.Append("SELECT ");
            if (Accept("DISTINCT")) sb.Append("DISTINCT "); else Accept("ALL");
            string top = null;
            if (Accept("TOP"))
            {
                bool par = AcceptOp("(");
                if (Cur.K == TK.Num) { top = Cur.T; p++; }
                else if (Cur.K == TK.Var) { var v = VarRef(Cur.T.ToLowerInvariant()); p++; top = v.S; }
                else throw Syntax();
                if (par) ExpectOp(")");
                // TOP ... PERCENT is refused here, while SQL Server returns that share of the
                // rows.
                if (Accept("PERCENT")) throw Fail<Exception>("TOP PERCENT");
            }
            var names = new List<string>(); var types = new List<VT>(); var assign = new List<string>(); bool star = false, anyAssign = false;
            do
            {
                if (Cur.IsOp("*")) { p++; sb.Append("*"); star = true; }
                else if (Cur.K == TK.Var && At(1).IsOp("=") && allowAssign)
                {
                    var v = Cur.T.ToLowerInvariant(); p += 2; var e = Expr();
                    sb.Append(e.S); assign.Add(v); names.Add(""); types.Add(e.T); anyAssign = true;
                }
                else if ((Cur.K == TK.Word && !Reserved.Contains(Cur.T) || Cur.K == TK.QId) && At(1).IsOp("=") )
                {
                    var alias = Cur.T; p += 2; var e = Expr();
                    sb.Append(e.S).Append(" AS ").Append(Qi(alias)); names.Add(alias); types.Add(e.T); assign.Add(null);
                }
                else
                {
                    var e = Expr();
                    string alias = null;
                    if (Accept("AS")) { alias = Cur.T; p++; }
                    else if ((IsName(Cur) && !At(1).IsOp(":")) || Cur.K == TK.Str) { alias = Cur.T; p++; }
                    if (e.S.EndsWith(".*")) { sb.Append(e.S); star = true; }
                    else
                    {
                        if (alias == null) alias = e.K == 2 ? UnQi(e.S) : "";
                        sb.Append(e.S).Append(" AS ").Append(Qi(alias)); names.Add(alias); types.Add(e.T); assign.Add(null);
                    }
                }
                if (Cur.IsOp(",")) sb.Append(", ");
            } while (AcceptOp(","));
            if (cur.Names == null && cur.Assign == null)
            {
                if (!star) { cur.Names = names; cur.Types = types; }
                if (anyAssign)
                {
                    if (assign.Any(a => a == null)) throw new SqlErrorException("A SELECT statement that assigns a value to a variable must not be combined with data-retrieval operations.", 141, 15);
                    cur.Assign = assign;
                }
            }
            // SELECT ... INTO, which SQL Server uses to create and fill a new table, is refused
            // here.
            if (Accept("INTO")) throw Fail<Exception>("SELECT INTO");
            if (Accept("FROM")) { sb.Append(" FROM "); FromList(sb); }
            if (Accept("WHERE")) sb.Append(" WHERE ").Append(Expr().S);
            if (Cur.Is("GROUP") && At(1).Is("BY"))
            {
                p += 2; sb.Append(" GROUP BY ");
                do { sb.Append(Expr().S); if (Cur.IsOp(",")) sb.Append(", "); } while (AcceptOp(","));
            }
            if (Accept("HAVING")) sb.Append(" HAVING ").Append(Expr().S);
            return top;
        }

        static string UnQi(string s) { int i = s.LastIndexOf('['); return s.Substring(i + 1, s.Length - i - 2); }

        void FromList(StringBuilder sb)
        {
            do
            {
                TableSource(sb);
                while (true)
                {
                    string j = null;
                    if (Accept("JOIN") || (Cur.Is("INNER") && At(1).Is("JOIN") && (p += 2) > 0)) j = " INNER JOIN ";
                    else if (Cur.Is("LEFT") || Cur.Is("RIGHT") || Cur.Is("FULL")) { var side = Cur.U; p++; Accept("OUTER"); Expect("JOIN"); j = " " + side + " JOIN "; }
                    else if (Cur.Is("CROSS")) { p++; Expect("JOIN"); j = " CROSS JOIN "; }
                    if (j == null) break;
                    sb.Append(j); TableSource(sb);
                    if (Accept("ON")) sb.Append(" ON ").Append(Expr().S);
                }
                if (Cur.IsOp(",")) sb.Append(", ");
            } while (AcceptOp(","));
        }

        void TableSource(StringBuilder sb)
        {
            if (Cur.IsOp("("))
            {
                p++;
                if (Cur.Is("SELECT")) { var saved = cur; cur = new Q { Params = saved.Params }; sb.Append("(").Append(Query(false)).Append(")"); cur = saved; }
                else { sb.Append("("); FromList(sb); sb.Append(")"); }
                ExpectOp(")");
            }
            else
            {
                sb.Append(TableSql(DottedName()));
            }
            Accept("AS");
            if (IsName(Cur) && !Cur.Is("NOLOCK") && !At(1).IsOp(":")) { sb.Append(" AS ").Append(Qi(Cur.T)); p++; }
            SkipHints();
        }

        // ---------------------------------------------------------------- expressions
        E Expr() => Or();

        E Or()
        {
            var a = And();
            while (Accept("OR")) { var b = And(); a = new E("(" + a.S + " OR " + b.S + ")", VT.Int); }
            return a;
        }

        E And()
        {
            var a = Not();
            while (Accept("AND")) { var b = Not(); a = new E("(" + a.S + " AND " + b.S + ")", VT.Int); }
            return a;
        }

        E Not()
        {
            if (Accept("NOT")) { var a = Not(); return new E("(NOT " + a.S + ")", VT.Int); }
            return Pred();
        }

        E Pred()
        {
            if (Accept("EXISTS"))
            {
                ExpectOp("("); var saved = cur; cur = new Q { Params = saved.Params };
                var q = Query(false); cur = saved; ExpectOp(")");
                return new E("EXISTS (" + q + ")", VT.Int);
            }
            var a = Add();
            var k = Cur;
            if (k.K == TK.Op && (k.T == "=" || k.T == "<>" || k.T == "!=" || k.T == "<" || k.T == ">" || k.T == "<=" || k.T == ">=" || k.T == "!<" || k.T == "!>"))
            {
                p++; var b = Add();
                string op = k.T == "!=" ? "<>" : k.T == "!<" ? ">=" : k.T == "!>" ? "<=" : k.T;
                if (a.T == VT.Date && b.K == 3 && b.T == VT.Str) b = DateLit(b.Lit);
                if (b.T == VT.Date && a.K == 3 && a.T == VT.Str) a = DateLit(a.Lit);
                if (ansiNullsOff && (a.K == 1 || b.K == 1) && (op == "=" || op == "<>"))
                    return new E("(" + a.S + (op == "=" ? " IS " : " IS NOT ") + b.S + ")", VT.Int);
                var coll = (a.T == VT.Str || b.T == VT.Str) && a.T != VT.Date && b.T != VT.Date ? " COLLATE NOCASE" : "";
                return new E("(" + a.S + " " + op + " " + b.S + coll + ")", VT.Int);
            }
            bool not = false;
            if (Cur.Is("NOT") && (At(1).Is("LIKE") || At(1).Is("IN") || At(1).Is("BETWEEN"))) { p++; not = true; }
            string n = not ? "NOT " : "";
            if (Accept("LIKE"))
            {
                var b = Add(); string esc = "";
                if (Accept("ESCAPE")) esc = " ESCAPE " + Add().S;
                return new E("(" + a.S + " " + n + "LIKE " + b.S + esc + ")", VT.Int);
            }
            if (Accept("IN"))
            {
                ExpectOp("(");
                string inner;
                if (Cur.Is("SELECT")) { var saved = cur; cur = new Q { Params = saved.Params }; inner = Query(false); cur = saved; }
                else
                {
                    var l = new List<string>();
                    do { var e = Expr(); if (a.T == VT.Date && e.K == 3) e = DateLit(e.Lit); l.Add(e.S); } while (AcceptOp(","));
                    inner = string.Join(", ", l);
                }
                ExpectOp(")");
                return new E("(" + a.S + (a.T == VT.Str ? " COLLATE NOCASE" : "") + " " + n + "IN (" + inner + "))", VT.Int);
            }
            if (Accept("BETWEEN"))
            {
                var lo = Add(); Expect("AND"); var hi = Add();
                if (a.T == VT.Date) { if (lo.K == 3) lo = DateLit(lo.Lit); if (hi.K == 3) hi = DateLit(hi.Lit); }
                return new E("(" + a.S + " " + n + "BETWEEN " + lo.S + " AND " + hi.S + ")", VT.Int);
            }
            if (Accept("IS")) { bool isnot = Accept("NOT"); Expect("NULL"); return new E("(" + a.S + (isnot ? " IS NOT NULL)" : " IS NULL)"), VT.Int); }
            return a;
        }

        E DateLit(string s)
        {
            var d = SqliteEngine.ParseDate(s);
            if (d == null) throw new SqlErrorException("Conversion failed when converting date and/or time from character string.", 241, 16);
            return new E(Ql(SqliteEngine.DateText(d.Value)), VT.Date, 3, null);
        }

        static VT NumType(E a, E b)
        {
            if (a.T == VT.Float || b.T == VT.Float) return VT.Float;
            if (a.T == VT.Long || b.T == VT.Long) return VT.Long;
            if ((a.T == VT.Int || a.T == VT.Bit) && (b.T == VT.Int || b.T == VT.Bit)) return VT.Int;
            return a.T == VT.Unknown || b.T == VT.Unknown ? VT.Unknown : VT.Float;
        }

        static bool IsNum(VT v) => v == VT.Int || v == VT.Long || v == VT.Float || v == VT.Bit;

        E Plus(E a, E b)
        {
            if (a.T == VT.Str && b.T == VT.Str) return new E("(" + a.S + " || " + b.S + ")", VT.Str);
            if (a.T == VT.Str && IsNum(b.T) || b.T == VT.Str && IsNum(a.T)) return new E("tsql_add(" + a.S + ", " + b.S + ")", IsNum(a.T) ? a.T : b.T);
            if ((IsNum(a.T) && b.K == 3 && b.T != VT.Str) || (IsNum(b.T) && a.K == 3 && a.T != VT.Str) || (IsNum(a.T) && IsNum(b.T)))
                return new E("(" + a.S + " + " + b.S + ")", NumType(a, b));
            return new E("tsql_add(" + a.S + ", " + b.S + ")", a.T == VT.Str || b.T == VT.Str ? VT.Str : IsNum(a.T) ? a.T : IsNum(b.T) ? b.T : VT.Unknown);
        }

        E Add()
        {
            var a = Mul();
            while (true)
            {
                if (AcceptOp("+")) { var b = Mul(); a = Plus(a, b); }
                else if (Cur.IsOp("-") || Cur.IsOp("&") || Cur.IsOp("|") || Cur.IsOp("^"))
                {
                    var o = Cur.T; p++; var b = Mul();
                    a = o == "^" ? new E("((" + a.S + " | " + b.S + ") - (" + a.S + " & " + b.S + "))", VT.Int) : new E("(" + a.S + " " + o + " " + b.S + ")", o == "-" ? NumType(a, b) : VT.Int);
                }
                else return a;
            }
        }

        E Mul()
        {
            var a = Unary();
            while (Cur.IsOp("*") || Cur.IsOp("/") || Cur.IsOp("%"))
            {
                var o = Cur.T; p++; var b = Unary();
                a = new E("(" + a.S + " " + o + " " + b.S + ")", NumType(a, b));
            }
            return a;
        }

        E Unary()
        {
            if (AcceptOp("-")) { var a = Unary(); return new E("(-" + a.S + ")", a.T, a.K == 3 ? 3 : 0, a.Lit == null ? null : "-" + a.Lit); }
            if (AcceptOp("+")) return Unary();
            if (AcceptOp("~")) { var a = Unary(); return new E("(~" + a.S + ")", a.T); }
            var e = Primary();
            if (Accept("COLLATE"))
            {
                var c = Name().ToUpperInvariant();
                e = new E(e.S + (c.Contains("_BIN") || c.Contains("_CS_") ? " COLLATE BINARY" : " COLLATE NOCASE"), e.T);
            }
            return e;
        }

        E VarRef(string name)
        {
            if (name.StartsWith("@@"))
            {
                var sys = name.Substring(2);
                string pn = "s_" + sys; if (!cur.Params.Contains(pn)) cur.Params.Add(pn);
                return new E(":" + pn, sys == "identity" ? VT.Long : VT.Int, 1);
            }
            if (!vars.TryGetValue(name, out var vi))
                throw new SqlErrorException("Must declare the scalar variable \"" + name + "\".", 137, 15);
            var p2 = "v_" + name.Substring(1);
            if (!cur.Params.Contains(p2)) cur.Params.Add(p2);
            return new E(":" + p2, vi.T, 1);
        }

        E Primary()
        {
            var k = Cur;
            switch (k.K)
            {
                case TK.Num:
                    {
                        p++;
                        bool flt = k.T.Contains('.') || k.T.Contains('e') || k.T.Contains('E');
                        return new E(k.T, flt ? VT.Float : long.Parse(k.T, CultureInfo.InvariantCulture) > int.MaxValue ? VT.Long : VT.Int, 3, k.T);
                    }
                case TK.Str: p++; return new E(Ql(k.T), VT.Str, 3, k.T);
                case TK.Var: p++; return VarRef(k.T.ToLowerInvariant());
                case TK.Op:
                    if (k.T == "(")
                    {
                        p++;
                        if (Cur.Is("SELECT"))
                        {
                            var saved = cur; cur = new Q { Params = saved.Params };
                            var q = Query(false); var ty = cur.Types != null && cur.Types.Count > 0 ? cur.Types[0] : VT.Unknown;
                            cur = saved; ExpectOp(")"); return new E("(" + q + ")", ty);
                        }
                        var e = Expr(); ExpectOp(")");
                        return new E("(" + e.S + ")", e.T, e.K, e.Lit);
                    }
                    if (k.T == ".") return ColumnRef(DottedName());
                    throw Syntax();
                case TK.QId: return ColumnRef(DottedName());
                case TK.Word:
                    if (k.Is("NULL")) { p++; return new E("NULL", VT.Unknown, 1); }
                    if (k.Is("CASE")) return Case();
                    if (k.Is("CURRENT_TIMESTAMP")) { p++; return new E("tsql_getdate()", VT.Date); }
                    if (At(1).IsOp("(") && (!Reserved.Contains(k.T) || k.Is("LEFT") || k.Is("RIGHT") || k.Is("UPDATE"))) return Func();
                    if (Reserved.Contains(k.T)) throw Syntax();
                    return ColumnRef(DottedName());
            }
            throw Syntax();
        }

        E Case()
        {
            p++; var sb = new StringBuilder("(CASE"); VT ty = VT.Unknown;
            if (!Cur.Is("WHEN")) sb.Append(" ").Append(Expr().S);
            while (Accept("WHEN"))
            {
                sb.Append(" WHEN ").Append(Expr().S); Expect("THEN");
                var r = Expr(); if (ty == VT.Unknown) ty = r.T; sb.Append(" THEN ").Append(r.S);
            }
            if (Accept("ELSE")) { var r = Expr(); if (ty == VT.Unknown) ty = r.T; sb.Append(" ELSE ").Append(r.S); }
            Expect("END"); sb.Append(" END)");
            return new E(sb.ToString(), ty);
        }

        List<E> Args()
        {
            var l = new List<E>(); ExpectOp("(");
            if (AcceptOp(")")) return l;
            do l.Add(Expr()); while (AcceptOp(","));
            ExpectOp(")"); return l;
        }

        E Func()
        {
            var name = Cur.U; p++;
            switch (name)
            {
                case "CAST":
                    {
                        ExpectOp("("); var x = Expr(); Expect("AS"); var ti = TypeName(); ExpectOp(")");
                        return Convert(ti, x);
                    }
                case "CONVERT":
                    {
                        ExpectOp("("); var ti = TypeName(); ExpectOp(","); var x = Expr();
                        // The optional style argument of CONVERT is parsed and discarded, so
                        // values are never formatted by style code as SQL Server formats them.
                        if (AcceptOp(",")) Expr();
                        ExpectOp(")"); return Convert(ti, x);
                    }
                case "UPDATE":
                    {
                        ExpectOp("("); var col = Name(); ExpectOp(")");
                        if (triggerTable == null) throw Syntax();
                        var pn = "u_" + col.ToLowerInvariant(); if (!cur.Params.Contains(pn)) cur.Params.Add(pn);
                        return new E("(:" + pn + " = 1)", VT.Int);
                    }
                case "COUNT":
                    {
                        ExpectOp("(");
                        string inner;
                        if (AcceptOp("*")) inner = "*";
                        else { bool d = Accept("DISTINCT"); Accept("ALL"); inner = (d ? "DISTINCT " : "") + Expr().S; }
                        ExpectOp(")"); return new E("count(" + inner + ")", VT.Int);
                    }
                case "SUM": case "MIN": case "MAX": case "AVG":
                    {
                        ExpectOp("("); bool d = Accept("DISTINCT"); Accept("ALL"); var x = Expr(); ExpectOp(")");
                        // AVG is typed Float, and SQLite's avg gives a fractional result, whereas
                        // SQL Server returns an integer average, truncated, for integer input.
                        return new E(name.ToLowerInvariant() + "(" + (d ? "DISTINCT " : "") + x.S + ")", name == "AVG" ? VT.Float : x.T);
                    }
            }
            var a = Args();
            string A(int i) => a[i].S;
            switch (name)
            {
                case "ISNULL": return new E("ifnull(" + A(0) + ", " + A(1) + ")", a[0].T != VT.Unknown ? a[0].T : a[1].T);
                case "COALESCE": return new E("coalesce(" + string.Join(", ", a.Select(x => x.S)) + ")", a[0].T);
                // GETUTCDATE is translated to the same function as GETDATE, so it gives the same
                // value as GETDATE rather than the UTC time that SQL Server returns.
                case "GETDATE": case "SYSDATETIME": case "GETUTCDATE": return new E("tsql_getdate()", VT.Date);
                case "LEN": return new E("tsql_len(" + A(0) + ")", VT.Int);
                // SQLite length() counts characters for text, while SQL Server DATALENGTH counts
                // bytes, for example two per character of an nvarchar value.
                case "DATALENGTH": return new E("length(" + A(0) + ")", VT.Int);
                case "SPACE": return new E("tsql_space(" + A(0) + ")", VT.Str);
                case "YEAR": case "MONTH": case "DAY": return new E("tsql_datepart('" + name + "', " + A(0) + ")", VT.Int);
                // A third ROUND argument, which in SQL Server asks for truncation instead of
                // rounding, is parsed but ignored here.
                case "ROUND": return new E("round(" + A(0) + ", " + A(1) + ")", a[0].T == VT.Unknown ? VT.Float : a[0].T);
                case "ABS": case "FLOOR": case "CEILING": return new E((name == "ABS" ? "abs(" : "tsql_" + name.ToLowerInvariant() + "(") + A(0) + ")", a[0].T);
                case "RTRIM": case "LTRIM": return new E(name.ToLowerInvariant() + "(" + A(0) + ", ' ')", VT.Str);
                case "UPPER": case "LOWER": return new E("tsql_" + name.ToLowerInvariant() + "(" + A(0) + ")", VT.Str);
                case "REPLACE": return new E("replace(" + A(0) + ", " + A(1) + ", " + A(2) + ")", VT.Str);
                case "SUBSTRING": return new E("substr(" + A(0) + ", " + A(1) + ", " + A(2) + ")", VT.Str);
                case "LEFT": return new E("substr(" + A(0) + ", 1, " + A(1) + ")", VT.Str);
                case "RIGHT": return new E("tsql_right(" + A(0) + ", " + A(1) + ")", VT.Str);
                // The optional third CHARINDEX argument, SQL Server's start position, is parsed
                // but ignored, so the search always begins at the first character.
                case "CHARINDEX": return new E("instr(" + A(1) + ", " + A(0) + ")", VT.Int);
                // DATEPART, DATEDIFF and DATEADD, all built into SQL Server, raise the
                // not-supported error here.
                case "DATEPART": case "DATEDIFF": case "DATEADD": return Fail<E>(name);
                case "INDEXPROPERTY": return new E("tsql_indexproperty(" + string.Join(", ", a.Select(x => x.S)) + ")", VT.Int);
                case "OBJECT_ID": return new E("(SELECT id FROM sysobjects WHERE name = " + A(0) + " COLLATE NOCASE)", VT.Int);
                default:
                    throw new SqlErrorException("'" + name.ToLowerInvariant() + "' is not a recognized built-in function name.", 195, 15);
            }
        }

        E Convert(VarInfo ti, E x)
        {
            switch (ti.T)
            {
                case VT.Date:
                    if (x.K == 3 && x.T == VT.Str) return DateLit(x.Lit);
                    return new E("tsql_todate(" + x.S + ")", VT.Date);
                case VT.Str: return new E("tsql_tostr(" + x.S + ", " + (ti.Len == 0 ? 30 : ti.Len) + ")", VT.Str);
                case VT.Int: case VT.Long: return new E("CAST(" + x.S + " AS INTEGER)", ti.T);
                case VT.Float:
                    return new E("CAST(" + x.S + " AS REAL)", VT.Float);
                case VT.Bit: return new E("(CASE WHEN " + x.S + " IS NULL THEN NULL WHEN " + x.S + " <> 0 THEN 1 ELSE 0 END)", VT.Bit);
                default: return new E(x.S, ti.T);
            }
        }
    }
}
