// Stand-in for the ERP's Microsoft SQL Server: tokenizer of the T-SQL text the program sends.
using System.Collections.Generic;
using System.Text;

namespace SqlServerStandIn
{
    enum TK { Word, QId, Var, Str, Num, Op, End }

    sealed class Tok
    {
        public TK K; public string T; public int P;
        public string U => T.ToUpperInvariant();
        public bool Is(string w) => K == TK.Word && string.Equals(T, w, System.StringComparison.OrdinalIgnoreCase);
        public bool IsOp(string o) => K == TK.Op && T == o;
        public override string ToString() => T;
    }

    static class TSqlLexer
    {
        /// <summary>Splits T-SQL into tokens; comments are dropped. quotedIdentifier=false makes "..." a string.</summary>
        public static List<Tok> Lex(string s, bool quotedIdentifier = true)
        {
            var r = new List<Tok>();
            int i = 0, n = s.Length;
            while (i < n)
            {
                char c = s[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && i + 1 < n && s[i + 1] == '-') { while (i < n && s[i] != '\n') i++; continue; }
                if (c == '/' && i + 1 < n && s[i + 1] == '*')
                {
                    int e = s.IndexOf("*/", i + 2); i = e < 0 ? n : e + 2; continue;
                }
                int st = i;
                if ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\'') { i++; c = '\''; }
                if (c == '\'' || (c == '"' && !quotedIdentifier)) { r.Add(new Tok { K = TK.Str, T = Quoted(s, ref i, c, c), P = st }); continue; }
                if (c == '"') { r.Add(new Tok { K = TK.QId, T = Quoted(s, ref i, '"', '"'), P = st }); continue; }
                if (c == '[') { r.Add(new Tok { K = TK.QId, T = Quoted(s, ref i, '[', ']'), P = st }); continue; }
                if (c == '@')
                {
                    i++; if (i < n && s[i] == '@') i++;
                    while (i < n && IsWordChar(s[i])) i++;
                    r.Add(new Tok { K = TK.Var, T = s.Substring(st, i - st), P = st }); continue;
                }
                if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
                {
                    while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                    if (i < n && (s[i] == 'e' || s[i] == 'E') && i + 1 < n && (char.IsDigit(s[i + 1]) || ((s[i + 1] == '-' || s[i + 1] == '+') && i + 2 < n && char.IsDigit(s[i + 2]))))
                    { i += 2; while (i < n && char.IsDigit(s[i])) i++; }
                    r.Add(new Tok { K = TK.Num, T = s.Substring(st, i - st), P = st }); continue;
                }
                if (IsWordChar(c))
                {
                    while (i < n && IsWordChar(s[i])) i++;
                    r.Add(new Tok { K = TK.Word, T = s.Substring(st, i - st), P = st }); continue;
                }
                string two = i + 1 < n ? s.Substring(i, 2) : "";
                if (two == "<>" || two == "!=" || two == ">=" || two == "<=" || two == "!<" || two == "!>" || two == "||")
                { r.Add(new Tok { K = TK.Op, T = two, P = st }); i += 2; continue; }
                r.Add(new Tok { K = TK.Op, T = c.ToString(), P = st }); i++;
            }
            r.Add(new Tok { K = TK.End, T = "", P = n });
            return r;
        }

        static bool IsWordChar(char c) => char.IsLetterOrDigit(c) || c == '_' || c == '#' || c == '$';

        static string Quoted(string s, ref int i, char open, char close)
        {
            var sb = new StringBuilder(); i++;
            while (i < s.Length)
            {
                if (s[i] == close) { if (i + 1 < s.Length && s[i + 1] == close) { sb.Append(close); i += 2; continue; } i++; return sb.ToString(); }
                sb.Append(s[i++]);
            }
            throw new SqlErrorException("Unclosed quotation mark after the character string '" + sb + "'.", 105, 15);
        }
    }
}
