// SQL Server stand-in: T-SQL tokenizer and batch/statement splitter for the engine (Engine*.cs).
using System;
using System.Collections.Generic;
using System.Text;

namespace SqlServerStandIn
{
    internal enum TK { Word, QName, Str, Num, Hex, Param, Var, Op, LP, RP, Comma, Dot, Semi, Name }

    internal sealed class Tok
    {
        public TK K;
        /// <summary>Word text, unescaped bracket name, string content, number text, parameter name (with @), operator.</summary>
        public string T;
        public bool N;
        public int Pos;
        // Resolved names (K = Name)
        public string Out;
        public string Db, Table, Column;
        public List<string> Parts;
        public override string ToString() => K == TK.Str ? "'" + T + "'" : K == TK.QName ? "[" + T + "]" : T;
    }

    internal abstract class Stmt { }
    internal sealed class SimpleStmt : Stmt { public List<Tok> Toks; }
    internal sealed class IfStmt : Stmt { public List<Tok> Cond; public Stmt Then, Else; }
    internal sealed class BlockStmt : Stmt { public List<Stmt> Body = new List<Stmt>(); }

    internal static class Lexer
    {
        public static bool Is(Tok t, string kw) => t != null && t.K == TK.Word && string.Equals(t.T, kw, StringComparison.OrdinalIgnoreCase);
        public static bool IsAny(Tok t, params string[] kws) { foreach (var k in kws) if (Is(t, k)) return true; return false; }
        public static bool IsIdent(Tok t) => t != null && (t.K == TK.Word || t.K == TK.QName);

        public static List<Tok> Lex(string s)
        {
            var l = new List<Tok>();
            int i = 0, n = s.Length;
            while (i < n)
            {
                char c = s[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && i + 1 < n && s[i + 1] == '-') { while (i < n && s[i] != '\n') i++; continue; }
                if (c == '/' && i + 1 < n && s[i + 1] == '*')
                {
                    int depth = 0;
                    while (i < n)
                    {
                        if (i + 1 < n && s[i] == '/' && s[i + 1] == '*') { depth++; i += 2; }
                        else if (i + 1 < n && s[i] == '*' && s[i + 1] == '/') { depth--; i += 2; if (depth == 0) break; }
                        else i++;
                    }
                    continue;
                }
                int start = i;
                if ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\'') { i++; var t = ReadStr(s, ref i, start); t.N = true; l.Add(t); continue; }
                if (c == '\'') { l.Add(ReadStr(s, ref i, start)); continue; }
                if (c == '[')
                {
                    var sb = new StringBuilder(); i++;
                    while (true)
                    {
                        if (i >= n) throw Err.Syntax("[" + sb);
                        if (s[i] == ']') { if (i + 1 < n && s[i + 1] == ']') { sb.Append(']'); i += 2; continue; } i++; break; }
                        sb.Append(s[i++]);
                    }
                    l.Add(new Tok { K = TK.QName, T = sb.ToString(), Pos = start });
                    continue;
                }
                // Double quotes always delimit an identifier here. SQL Server does so only while
                // QUOTED_IDENTIFIER is ON and reads them as string literals when it is OFF.
                if (c == '"')
                {
                    var sb = new StringBuilder(); i++;
                    while (true)
                    {
                        if (i >= n) throw Err.Syntax("\"" + sb);
                        if (s[i] == '"') { if (i + 1 < n && s[i + 1] == '"') { sb.Append('"'); i += 2; continue; } i++; break; }
                        sb.Append(s[i++]);
                    }
                    l.Add(new Tok { K = TK.QName, T = sb.ToString(), Pos = start });
                    continue;
                }
                if (c == '0' && i + 1 < n && (s[i + 1] == 'x' || s[i + 1] == 'X'))
                {
                    i += 2; while (i < n && Uri.IsHexDigit(s[i])) i++;
                    l.Add(new Tok { K = TK.Hex, T = s.Substring(start + 2, i - start - 2), Pos = start });
                    continue;
                }
                if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
                {
                    while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                    if (i < n && (s[i] == 'e' || s[i] == 'E') && i + 1 < n && (char.IsDigit(s[i + 1]) || ((s[i + 1] == '-' || s[i + 1] == '+') && i + 2 < n && char.IsDigit(s[i + 2]))))
                    { i += 2; while (i < n && char.IsDigit(s[i])) i++; }
                    l.Add(new Tok { K = TK.Num, T = s.Substring(start, i - start), Pos = start });
                    continue;
                }
                if (c == '@')
                {
                    bool sys = i + 1 < n && s[i + 1] == '@';
                    i += sys ? 2 : 1;
                    while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '#' || s[i] == '$' || s[i] == '@')) i++;
                    l.Add(new Tok { K = sys ? TK.Var : TK.Param, T = s.Substring(start, i - start), Pos = start });
                    continue;
                }
                if (char.IsLetter(c) || c == '_' || c == '#')
                {
                    while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '#' || s[i] == '$' || s[i] == '@')) i++;
                    l.Add(new Tok { K = TK.Word, T = s.Substring(start, i - start), Pos = start });
                    continue;
                }
                i++;
                switch (c)
                {
                    case '(': l.Add(new Tok { K = TK.LP, T = "(", Pos = start }); continue;
                    case ')': l.Add(new Tok { K = TK.RP, T = ")", Pos = start }); continue;
                    case ',': l.Add(new Tok { K = TK.Comma, T = ",", Pos = start }); continue;
                    case '.': l.Add(new Tok { K = TK.Dot, T = ".", Pos = start }); continue;
                    case ';': l.Add(new Tok { K = TK.Semi, T = ";", Pos = start }); continue;
                }
                string op = c.ToString();
                if (i < n)
                {
                    string two = op + s[i];
                    // Of T-SQL's compound assignment operators, only += and -= are joined into one
                    // token. So *=, /=, %=, &=, |= and ^= come out as two tokens here, while SQL
                    // Server reads each as one operator.
                    if (two == "<=" || two == ">=" || two == "<>" || two == "!=" || two == "!<" || two == "!>" || two == "||" || two == "+=" || two == "-=")
                    { op = two; i++; }
                }
                // A colon, as in the T-SQL scope qualifier ::, reaches this check and throws a
                // syntax error here. SQL Server accepts it in statements such as GRANT ... ON
                // SCHEMA::name.
                if ("+-*/%=<>&|^~!".IndexOf(op[0]) < 0) throw Err.Syntax(op);
                l.Add(new Tok { K = TK.Op, T = op, Pos = start });
            }
            return l;
        }

        static Tok ReadStr(string s, ref int i, int start)
        {
            var sb = new StringBuilder(); i++;
            while (true)
            {
                if (i >= s.Length) throw new SqlServerError(105, "Unclosed quotation mark after the character string '" + sb + "'.");
                if (s[i] == '\'') { if (i + 1 < s.Length && s[i + 1] == '\'') { sb.Append('\''); i += 2; continue; } i++; break; }
                sb.Append(s[i++]);
            }
            return new Tok { K = TK.Str, T = sb.ToString(), Pos = start };
        }

        /// <summary>
        /// Statements are split only at these words. A statement opened by another keyword, such as
        /// RAISERROR, GRANT or WAITFOR, with no semicolon before it, is appended to the previous
        /// statement; SQL Server parses it as a statement of its own.
        /// </summary>
        static readonly HashSet<string> StartWords = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "SELECT","INSERT","UPDATE","DELETE","SET","CREATE","ALTER","DROP","EXEC","EXECUTE","USE","IF","BEGIN","BACKUP","DECLARE","PRINT","RETURN","COMMIT","ROLLBACK","WHILE","TRUNCATE","MERGE","RESTORE" };

        public static List<Stmt> Parse(List<Tok> t)
        {
            int i = 0; var l = new List<Stmt>();
            while (i < t.Count)
            {
                if (t[i].K == TK.Semi) { i++; continue; }
                l.Add(ParseStmt(t, ref i));
            }
            return l;
        }

        static Stmt ParseStmt(List<Tok> t, ref int i)
        {
            while (i < t.Count && t[i].K == TK.Semi) i++;
            if (i >= t.Count) throw Err.Syntax("end of batch");
            var k = t[i];
            if (Is(k, "IF"))
            {
                i++;
                var cond = Collect(t, ref i, true);
                if (cond.Count == 0) throw Err.Syntax("IF");
                var st = new IfStmt { Cond = cond, Then = ParseStmt(t, ref i) };
                int j = i; while (j < t.Count && t[j].K == TK.Semi) j++;
                if (j < t.Count && Is(t[j], "ELSE")) { i = j + 1; st.Else = ParseStmt(t, ref i); }
                return st;
            }
            // Only a bare BEGIN opens a block here. BEGIN TRY and BEGIN CATCH become simple
            // statements, and the END that closes them is not paired with them, so at batch level
            // it throws a syntax error; SQL Server accepts TRY...CATCH.
            if (Is(k, "BEGIN") && !(i + 1 < t.Count && IsAny(t[i + 1], "TRAN", "TRANSACTION", "TRY", "CATCH", "DISTRIBUTED")))
            {
                i++;
                var b = new BlockStmt();
                while (true)
                {
                    if (i >= t.Count) throw Err.Syntax("BEGIN");
                    if (t[i].K == TK.Semi) { i++; continue; }
                    if (Is(t[i], "END")) { i++; break; }
                    b.Body.Add(ParseStmt(t, ref i));
                }
                return b;
            }
            if (Is(k, "ELSE") || Is(k, "END")) throw Err.Syntax(k.T);
            var toks = new List<Tok> { k };
            i++;
            toks.AddRange(Collect(t, ref i, false, k));
            return new SimpleStmt { Toks = toks };
        }

        /// <summary>Collects tokens up to the start of the next statement (depth 0).</summary>
        static List<Tok> Collect(List<Tok> t, ref int i, bool cond, Tok first = null)
        {
            var r = new List<Tok>();
            int depth = 0, caseDepth = 0;
            bool seenSet = false, seenValues = false, seenSelect = false;
            while (i < t.Count)
            {
                var x = t[i];
                if (x.K == TK.LP) depth++;
                else if (x.K == TK.RP) depth--;
                else if (x.K == TK.Semi && depth <= 0) { if (!cond) i++; break; }
                else if (x.K == TK.Word)
                {
                    if (Is(x, "CASE")) caseDepth++;
                    else if (Is(x, "END")) { if (caseDepth > 0) caseDepth--; else if (depth <= 0) break; }
                    else if (Is(x, "ELSE")) { if (caseDepth == 0 && depth <= 0) break; }
                    else if (Is(x, "VALUES")) seenValues = true;
                    else if (depth <= 0 && StartWords.Contains(x.T))
                    {
                        var prev = r.Count > 0 ? r[r.Count - 1] : first;
                        bool cont = false;
                        if (!cond && first != null)
                        {
                            if (Is(x, "SELECT") && (IsAny(prev, "UNION", "ALL", "EXCEPT", "INTERSECT", "AS") || (Is(first, "INSERT") && !seenValues && !seenSelect))) { cont = true; seenSelect = true; }
                            else if (Is(x, "SET") && Is(first, "UPDATE") && !seenSet) { cont = true; seenSet = true; }
                            else if (IsAny(x, "DELETE", "UPDATE") && Is(prev, "ON")) cont = true;
                            else if (Is(first, "ALTER") && Is(x, "ALTER") && i + 1 < t.Count && Is(t[i + 1], "COLUMN")) cont = true;
                            else if (Is(first, "ALTER") && Is(x, "DROP") && i + 1 < t.Count && !IsAny(t[i + 1], "TABLE", "INDEX", "DATABASE", "VIEW", "PROCEDURE", "PROC", "FUNCTION", "TRIGGER")) cont = true;
                            else if (Is(first, "MERGE") && IsAny(x, "UPDATE", "INSERT", "DELETE", "SET")) cont = true;
                        }
                        else if (cond && IsAny(x, "SELECT") && IsAny(prev, "UNION", "ALL", "EXCEPT", "INTERSECT")) cont = true;
                        if (!cont) break;
                    }
                }
                r.Add(x);
                i++;
            }
            return r;
        }
    }

    internal static class Err
    {
        public static SqlServerError Syntax(string near) => new SqlServerError(102, "Incorrect syntax near '" + near + "'.", 15);
        public static SqlServerError Cannot(string what) => new SqlServerError(102, "SQL stand-in cannot translate: " + what, 15);
        public static SqlServerError BadObject(string name) => new SqlServerError(208, "Invalid object name '" + name + "'.");
        public static SqlServerError BadColumn(string name) => new SqlServerError(207, "Invalid column name '" + name + "'.");
        public static string Text(List<Tok> t, int max = 200)
        {
            var sb = new StringBuilder();
            foreach (var x in t) { if (sb.Length > max) { sb.Append(" ..."); break; } if (sb.Length > 0) sb.Append(' '); sb.Append(x.Out ?? x.ToString()); }
            return sb.ToString();
        }
    }
}
