// SQL Server stand-in: translation of T-SQL SELECT/INSERT/UPDATE/DELETE (and IF conditions) into SQLite, and typing of their results.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;
using static SqlServerStandIn.Lexer;

namespace SqlServerStandIn
{
    internal sealed class Translator
    {
        readonly Engine E;
        readonly Session S;
        readonly Dictionary<string, object> P;
        readonly Dictionary<string, object> Bind = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        readonly List<(string key, string db)> Views = new List<(string, string)>();
        readonly List<TableMeta> Tabs = new List<TableMeta>();
        readonly Stack<(int depth, string limit)> Limits = new Stack<(int, string)>();
        int Depth;

        static readonly HashSet<string> ViewNames = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "objects", "tables", "columns", "databases", "extended_properties", "database_files", "all_objects", "sysobjects", "syscolumns", "sysdatabases" };
        static readonly HashSet<string> OldViews = new HashSet<string>(StringComparer.OrdinalIgnoreCase) { "sysobjects", "syscolumns", "sysdatabases" };
        static readonly HashSet<string> NotNames = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "FROM", "JOIN", "INTO", "UPDATE", "TABLE", "DELETE", "SELECT", "WHERE", "ON", "AND", "OR", "BY", "SET", "NOT", "IN", "EXISTS", "WHEN", "THEN", "ELSE", "AS", "DISTINCT", "TOP", "UNION", "ALL", "VALUES", "IS", "LIKE", "CASE" };
        static readonly HashSet<string> CmpOps = new HashSet<string> { "=", "<", ">", "<=", ">=", "<>", "!=" };

        public Translator(Engine e, Session s, Dictionary<string, object> ps) { E = e; S = s; P = ps; }

        // ------------------------------------------------------------ names
        List<Tok> Resolve(List<Tok> t)
        {
            var r = new List<Tok>();
            for (int i = 0; i < t.Count; i++)
            {
                var x = t[i];
                bool seq = x.K == TK.QName || (x.K == TK.Word && !NotNames.Contains(x.T) && i + 1 < t.Count && t[i + 1].K == TK.Dot && !(i + 2 < t.Count && t[i + 2].K == TK.Op));
                if (x.K == TK.Word && i + 1 < t.Count && t[i + 1].K == TK.Dot && i + 2 < t.Count && t[i + 2].K == TK.Op && t[i + 2].T == "*")
                {   // alias.*
                    r.Add(new Tok { K = TK.Name, Out = Engine.Q(x.T) + ".*", Parts = new List<string> { x.T }, Pos = x.Pos });
                    i += 2; continue;
                }
                if (x.K == TK.Dot && i + 1 < t.Count && (IsIdent(t[i + 1]) || t[i + 1].K == TK.Dot) &&
                    (i == 0 || IsAny(t[i - 1], "FROM", "JOIN", "INTO", "UPDATE", "TABLE", "DELETE") || t[i - 1].K == TK.Comma || t[i - 1].K == TK.LP))
                    seq = true; // a name with its leading parts left out (.dbo.T, ..T)
                if (!seq)
                {
                    if (x.K == TK.Word && i > 0 && IsAny(t[i - 1], "FROM", "JOIN", "INTO", "UPDATE", "TABLE") || (x.K == TK.Word && i > 0 && t[i - 1].K == TK.Comma && IsTableContext(t, i)))
                    {
                        if (OldViews.Contains(x.T) && E.Table(S, null, x.T) == null)
                        { r.Add(ViewTok(x.T.ToLowerInvariant(), S.Database, x)); continue; }
                        var tm = E.Table(S, null, x.T);
                        if (tm != null) { Tabs.Add(tm); r.Add(new Tok { K = TK.Name, Out = Engine.Q(tm.Name), Parts = new List<string> { x.T }, Table = x.T, Column = x.T, Pos = x.Pos }); continue; }
                    }
                    r.Add(x);
                    continue;
                }
                var parts = new List<string> { x.K == TK.Dot ? "" : x.T };
                int j = x.K == TK.Dot ? i : i + 1; bool star = false;
                while (j < t.Count && t[j].K == TK.Dot)
                {
                    if (j + 1 < t.Count && t[j + 1].K == TK.Dot) { parts.Add(""); j++; continue; }
                    if (j + 1 < t.Count && IsIdent(t[j + 1])) { parts.Add(t[j + 1].T); j += 2; continue; }
                    if (j + 1 < t.Count && t[j + 1].K == TK.Op && t[j + 1].T == "*") { star = true; j += 2; }
                    break;
                }
                i = j - 1;
                while (parts.Count > 2 && parts[0] == "") parts.RemoveAt(0);
                r.Add(NameTok(parts, star, x, i + 1 < t.Count ? t[i + 1] : null, r.Count > 0 ? r[r.Count - 1] : null));
            }
            return r;
        }

        static bool IsTableContext(List<Tok> t, int i)
        {
            // a comma inside a FROM list: look back for FROM before any SELECT/WHERE at this depth
            int depth = 0;
            for (int k = i - 1; k >= 0; k--)
            {
                if (t[k].K == TK.RP) depth++;
                else if (t[k].K == TK.LP) { if (depth == 0) return false; depth--; }
                else if (depth == 0 && IsAny(t[k], "SELECT", "WHERE", "SET", "VALUES", "ON", "BY")) return false;
                else if (depth == 0 && Is(t[k], "FROM")) return true;
            }
            return false;
        }

        Tok ViewTok(string key, string db, Tok at)
        {
            if (key == "databases" || key == "sysdatabases") db = "";
            Views.Add((key, db));
            return new Tok { K = TK.Name, Out = "temp." + Engine.Q(SystemViews.TempName(key, db)), Parts = new List<string> { key }, Pos = at.Pos };
        }

        Tok NameTok(List<string> parts, bool star, Tok at, Tok next, Tok prev)
        {
            int si = -1;
            for (int k = 0; k < parts.Count - 1 && k <= 1; k++)
            {
                var p = parts[k];
                if (p == "" || p.Equals("dbo", StringComparison.OrdinalIgnoreCase) || p.Equals("sys", StringComparison.OrdinalIgnoreCase) || p.Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase))
                { si = k; break; }
            }
            string full = string.Join(".", parts);
            if (si < 0)
            {
                // table, alias.column or column
                if (parts.Count == 1)
                {
                    var p0 = parts[0];
                    if (prev != null && IsAny(prev, "FROM", "JOIN", "INTO", "UPDATE", "TABLE") || prev?.K == TK.Comma)
                    {
                        if (OldViews.Contains(p0) && E.Table(S, null, p0) == null && prev?.K != TK.Comma) return ViewTok(p0.ToLowerInvariant(), S.Database, at);
                        var tm = E.Table(S, null, p0);
                        if (tm != null) Tabs.Add(tm);
                    }
                    return new Tok { K = TK.Name, Out = Engine.Q(p0), Parts = parts, Column = p0, Table = p0, Pos = at.Pos };
                }
                if (parts.Count == 2)
                {
                    var tm = E.Table(S, null, parts[0]);
                    if (tm != null && !Tabs.Contains(tm)) Tabs.Add(tm);
                    return new Tok { K = TK.Name, Out = Engine.Q(parts[0]) + "." + Engine.Q(parts[1]) + (star ? ".*" : ""), Parts = parts, Column = star ? null : parts[1], Pos = at.Pos };
                }
                throw Err.BadObject(full);
            }
            string schema = parts[si].ToLowerInvariant();
            string db = si > 0 ? parts[si - 1] : null;
            if (si + 1 >= parts.Count) throw Err.BadObject(full);
            string table = parts[si + 1];
            string col = si + 2 < parts.Count ? parts[si + 2] : null;
            if (si + 3 < parts.Count) throw Err.BadObject(full);
            bool master = Engine.IsMaster(db);
            if (schema == "sys" || schema == "information_schema" || ((schema == "dbo" || schema == "") && OldViews.Contains(table) && (master || E.Table(S, db, table) == null)))
            {
                string key = table.ToLowerInvariant();
                if (schema == "information_schema")
                {
                    if (key == "tables") key = "is_tables"; else if (key == "columns") key = "is_columns"; else throw Err.BadObject(full);
                }
                else if (!ViewNames.Contains(key)) throw Err.BadObject(full);
                var vdb = db == null ? S.Database : (E.DbName(db) ?? throw new SqlServerError(911, "Database '" + db + "' does not exist. Make sure that the name is entered correctly."));
                var v = ViewTok(key, vdb, at);
                if (col != null) v.Out += "." + Engine.Q(col);
                if (star) v.Out += ".*";
                return v;
            }
            if (master) throw Err.BadObject(full);
            string alias = E.Schema(S, db);
            var meta = E.Table(S, db, table);
            if (meta != null && !Tabs.Contains(meta)) Tabs.Add(meta);
            string tq = Engine.Q(meta?.Name ?? table);
            string o;
            if (star) o = tq + ".*";
            else o = (alias == "main" ? "" : Engine.Q(alias) + ".") + tq + (col != null ? "." + Engine.Q(col) : "");
            return new Tok { K = TK.Name, Out = o, Parts = parts, Db = db, Table = table, Column = col, Pos = at.Pos };
        }

        ColMeta ColOf(Tok x)
        {
            if (x == null) return null;
            string c = x.K == TK.Name ? x.Column : x.K == TK.Word ? x.T : null;
            if (c == null) return null;
            foreach (var t in Tabs) { var m = t.Col(c); if (m != null) return m; }
            return null;
        }

        // ------------------------------------------------------------ emission
        public string Expr(List<Tok> t)
        {
            var r = Resolve(t);
            var sb = new StringBuilder();
            Emit(r, 0, r.Count, sb);
            Flush(sb, 0);
            return sb.ToString();
        }

        void Flush(StringBuilder sb, int depth)
        {
            while (Limits.Count > 0 && Limits.Peek().depth >= depth) sb.Append(" LIMIT ").Append(Limits.Pop().limit).Append(' ');
        }

        static int Match(List<Tok> t, int lp)
        {
            int d = 0;
            for (int k = lp; k < t.Count; k++)
            {
                if (t[k].K == TK.LP) d++;
                else if (t[k].K == TK.RP) { d--; if (d == 0) return k; }
            }
            throw Err.Syntax("(");
        }

        static List<(int a, int b)> Args(List<Tok> t, int a, int b)
        {
            var l = new List<(int, int)>(); int d = 0, s = a;
            for (int k = a; k < b; k++)
            {
                if (t[k].K == TK.LP) d++;
                else if (t[k].K == TK.RP) d--;
                else if (t[k].K == TK.Comma && d == 0) { l.Add((s, k)); s = k + 1; }
            }
            if (b > s || l.Count > 0) l.Add((s, b));
            return l;
        }

        string Sub(List<Tok> t, int a, int b) { var sb = new StringBuilder(); Emit(t, a, b, sb); return sb.ToString().Trim(); }

        static string TypeText(List<Tok> t, int a, int b)
        {
            var sb = new StringBuilder();
            for (int k = a; k < b; k++) sb.Append(t[k].K == TK.Name ? string.Join(".", t[k].Parts) : t[k].T);
            return sb.ToString();
        }

        static string Lit(string s) => "'" + s.Replace("'", "''") + "'";

        void Emit(List<Tok> t, int a, int b, StringBuilder sb)
        {
            for (int k = a; k < b; k++)
            {
                var x = t[k];
                switch (x.K)
                {
                    case TK.Name: sb.Append(x.Out).Append(' '); break;
                    case TK.QName: sb.Append(Engine.Q(x.T)).Append(' '); break;
                    case TK.Str: sb.Append(Lit(x.T)).Append(' '); break;
                    case TK.Num: sb.Append(x.T).Append(' '); break;
                    case TK.Hex: sb.Append("X'").Append(x.T.Length % 2 == 1 ? "0" + x.T : x.T).Append("' "); break;
                    case TK.Comma: sb.Append(", "); break;
                    case TK.Dot: sb.Append('.'); break;
                    case TK.Semi: break;
                    case TK.LP: Depth++; sb.Append('('); break;
                    case TK.RP: Flush(sb, Depth); Depth--; sb.Append(") "); break;
                    case TK.Param: sb.Append(Param(t, k)).Append(' '); break;
                    case TK.Var: sb.Append(SysVar(x.T)).Append(' '); break;
                    case TK.Op:
                        // Compound assignment operators such as += and -= throw in this stub,
                        // unlike SQL Server, which accepts them.
                        if (x.T == "+") sb.Append(IsConcat(t, k) ? "|| " : "+ ");
                        else if (x.T == "!<") sb.Append(">= ");
                        else if (x.T == "!>") sb.Append("<= ");
                        else if (x.T == "+=" || x.T == "-=" || x.T == "||") throw Err.Cannot(x.T);
                        else sb.Append(x.T).Append(' ');
                        break;
                    case TK.Word:
                        k = EmitWord(t, k, b, sb);
                        break;
                }
            }
        }

        int EmitWord(List<Tok> t, int k, int b, StringBuilder sb)
        {
            var x = t[k];
            string w = x.T.ToUpperInvariant();
            bool call = k + 1 < b && t[k + 1].K == TK.LP;
            if (w == "SELECT")
            {
                sb.Append("SELECT ");
                int j = k + 1;
                if (j < b && IsAny(t[j], "DISTINCT", "ALL")) { sb.Append(t[j].T.ToUpperInvariant()).Append(' '); j++; }
                if (j < b && Is(t[j], "TOP"))
                {
                    string lim;
                    if (j + 1 < b && t[j + 1].K == TK.Num) { lim = t[j + 1].T; j += 2; }
                    else if (j + 1 < b && t[j + 1].K == TK.Param) { lim = Param(t, j + 1); j += 2; }
                    else if (j + 1 < b && t[j + 1].K == TK.LP) { int m = Match(t, j + 1); lim = "(" + Sub(t, j + 2, m) + ")"; j = m + 1; }
                    else throw Err.Syntax("TOP");
                    // TOP ... PERCENT and TOP ... WITH TIES throw in this stub. SQL Server
                    // supports both, returning a percentage of rows or including rows that tie
                    // with the last one.
                    if (j < b && IsAny(t[j], "PERCENT", "WITH")) throw Err.Cannot("TOP ... " + t[j].T);
                    Limits.Push((Depth, lim));
                }
                return j - 1;
            }
            if (w == "TOP") throw Err.Cannot("TOP outside SELECT");
            if (w == "AS" && k + 1 < b && t[k + 1].K == TK.Str) { sb.Append("AS ").Append(Engine.Q(t[k + 1].T)).Append(' '); return k + 1; }
            // Table hints such as WITH (NOLOCK) or WITH (UPDLOCK) are skipped up to their closing
            // parenthesis and have no effect in this stub. SQL Server applies them to its locking
            // and isolation behaviour.
            if (w == "WITH" && call && k + 2 < b && IsAny(t[k + 2], "NOLOCK", "READUNCOMMITTED", "ROWLOCK", "UPDLOCK", "HOLDLOCK", "TABLOCK", "TABLOCKX", "READPAST", "PAGLOCK", "XLOCK"))
                return Match(t, k + 1);
            // A COLLATE clause is dropped together with its collation name in this stub, so
            // comparisons and sorts keep the default behaviour. SQL Server applies the named
            // collation.
            if (w == "COLLATE" && k + 1 < b) return k + 1;
            if (w == "CURRENT_TIMESTAMP") { sb.Append(Engine.NowExpr).Append(' '); return k; }
            if (!call) { sb.Append(x.T).Append(' '); return k; }
            int rp = Match(t, k + 1);
            var args = Args(t, k + 2, rp);
            string A(int i) => Sub(t, args[i].a, args[i].b);
            string AllArgs() => string.Join(", ", args.Select(g => Sub(t, g.a, g.b)));
            string part(int i) => Lit(TypeText(t, args[i].a, args[i].b).ToLowerInvariant());
            switch (w)
            {
                case "GETDATE": case "SYSDATETIME": sb.Append(Engine.NowExpr); break;
                case "GETUTCDATE": case "SYSUTCDATETIME": sb.Append("strftime('%Y-%m-%d %H:%M:%f','now')"); break;
                case "ISNULL": sb.Append("ifnull(").Append(AllArgs()).Append(')'); break;
                case "LEN": sb.Append("tsql_len(").Append(AllArgs()).Append(')'); break;
                // DATALENGTH becomes SQLite length(), which counts characters for text. SQL Server
                // counts bytes, so an nvarchar value gives twice its character count there but not
                // in this stub.
                case "DATALENGTH": sb.Append("length(").Append(AllArgs()).Append(')'); break;
                // SUBSTRING becomes SQLite substr(), which counts a negative start from the end of
                // the string. SQL Server instead treats positions before 1 as lying before the
                // string and shortens the result.
                case "SUBSTRING": sb.Append("substr(").Append(AllArgs()).Append(')'); break;
                case "CHARINDEX": sb.Append("tsql_charindex(").Append(AllArgs()).Append(')'); break;
                case "LEFT": sb.Append("tsql_left(").Append(AllArgs()).Append(')'); break;
                case "RIGHT": sb.Append("tsql_right(").Append(AllArgs()).Append(')'); break;
                case "SPACE": sb.Append("tsql_space(").Append(AllArgs()).Append(')'); break;
                case "REPLICATE": sb.Append("tsql_replicate(").Append(AllArgs()).Append(')'); break;
                case "ISNUMERIC": sb.Append("tsql_isnumeric(").Append(AllArgs()).Append(')'); break;
                case "NEWID": sb.Append("tsql_newid()"); break;
                case "COUNT_BIG": sb.Append("count(").Append(AllArgs()).Append(')'); break;
                // SCOPE_IDENTITY gives the same session value as @@IDENTITY in this stub. SQL
                // Server limits SCOPE_IDENTITY to the current scope, so the two differ when a
                // trigger inserts into another identity table.
                case "SCOPE_IDENTITY": sb.Append(S.LastIdentity?.ToString(CultureInfo.InvariantCulture) ?? "NULL"); break;
                // DB_NAME ignores any argument and always yields the session's current database in
                // this stub. In SQL Server, DB_NAME(id) returns the name of the database with that
                // id.
                case "DB_NAME": sb.Append(Lit(S.Database)); break;
                case "CONVERT":
                    if (args.Count < 2) throw Err.Syntax("CONVERT");
                    sb.Append("tsql_convert(").Append(Lit(TypeText(t, args[0].a, args[0].b))).Append(", ").Append(A(1)).Append(", ").Append(args.Count > 2 ? A(2) : "NULL").Append(", 0)");
                    break;
                case "CAST":
                    {
                        int asAt = -1, d = 0;
                        for (int j = k + 2; j < rp; j++) { if (t[j].K == TK.LP) d++; else if (t[j].K == TK.RP) d--; else if (d == 0 && Is(t[j], "AS")) asAt = j; }
                        if (asAt < 0) throw Err.Syntax("CAST");
                        sb.Append("tsql_convert(").Append(Lit(TypeText(t, asAt + 1, rp))).Append(", ").Append(Sub(t, k + 2, asAt)).Append(", NULL, 0)");
                        break;
                    }
                case "DATEADD": case "DATEDIFF": case "DATEPART": case "DATENAME":
                    sb.Append("tsql_").Append(w.ToLowerInvariant()).Append('(').Append(part(0));
                    for (int i = 1; i < args.Count; i++) sb.Append(", ").Append(A(i));
                    sb.Append(')');
                    break;
                case "YEAR": case "MONTH": case "DAY":
                    sb.Append("tsql_datepart(").Append(Lit(w.ToLowerInvariant())).Append(", ").Append(A(0)).Append(')');
                    break;
                // In this stub, these functions all throw. SQL Server evaluates OBJECT_ID,
                // COL_LENGTH, STUFF and PATINDEX as built-in functions.
                case "TRY_CONVERT": case "TRY_CAST": case "OBJECT_ID": case "COL_LENGTH": case "FORMAT": case "STUFF": case "PATINDEX":
                    throw Err.Cannot(x.T + "()");
                default:
                    sb.Append(x.T).Append('(');
                    Depth++;
                    Emit(t, k + 2, rp, sb);
                    Flush(sb, Depth);
                    Depth--;
                    sb.Append(')');
                    break;
            }
            sb.Append(' ');
            return rp;
        }

        string SysVar(string v)
        {
            switch (v.ToUpperInvariant())
            {
                case "@@IDENTITY": return S.LastIdentity?.ToString(CultureInfo.InvariantCulture) ?? "NULL";
                // SQLite changes() counts only the rows changed by the last INSERT, UPDATE or
                // DELETE. SQL Server's @@ROWCOUNT also reports the number of rows a SELECT
                // returned.
                case "@@ROWCOUNT": return "changes()";
                // In this stub, @@TRANCOUNT is only ever 0 or 1. SQL Server raises it with each
                // nested BEGIN TRANSACTION.
                case "@@TRANCOUNT": return S.InTransaction ? "1" : "0";
                // @@ERROR is fixed at 0 here. SQL Server returns the error number raised by the
                // previous statement.
                case "@@ERROR": return "0";
                // @@SPID is a fixed value here. SQL Server returns the id of the current session.
                case "@@SPID": return "51";
                case "@@VERSION": return "'Microsoft SQL Server 2008 (SQL stand-in over SQLite)'";
                case "@@SERVERNAME": return "'" + Environment.MachineName.Replace("'", "''") + "'";
                default: throw Err.Cannot(v);
            }
        }

        string Param(List<Tok> t, int k)
        {
            var name = t[k].T;
            if (!P.TryGetValue(name, out var v)) throw new SqlServerError(137, "Must declare the scalar variable \"" + name + "\".", 15);
            var key = "@" + name.Substring(1).ToLowerInvariant();
            Bind[key] = ToSqlite(v);
            if (v is string)
            {
                bool dateCmp =
                    (k >= 2 && t[k - 1].K == TK.Op && CmpOps.Contains(t[k - 1].T) && IsDateCol(t[k - 2])) ||
                    (k + 2 < t.Count && t[k + 1].K == TK.Op && CmpOps.Contains(t[k + 1].T) && IsDateCol(t[k + 2]));
                if (dateCmp) return "tsql_convert('datetime', " + key + ", NULL, 0)";
            }
            return key;
        }

        bool IsDateCol(Tok x) { var c = ColOf(x); return c != null && Engine.IsDateType(c.Type); }

        internal static object ToSqlite(object v)
        {
            switch (v)
            {
                case null: return DBNull.Value;
                case DBNull _: return DBNull.Value;
                case DateTime d: return d.ToString(Engine.DateFmt, CultureInfo.InvariantCulture);
                case DateTimeOffset o: return o.DateTime.ToString(Engine.DateFmt, CultureInfo.InvariantCulture);
                case bool b: return b ? 1L : 0L;
                case decimal m: return decimal.Truncate(m) == m && Math.Abs(m) < long.MaxValue ? (object)(long)m : (double)m;
                case Guid g: return g.ToString("D").ToUpperInvariant();
                case TimeSpan ts: return ts.ToString();
                case float f: return (double)f;
                case byte or sbyte or short or ushort or int or uint: return Convert.ToInt64(v);
                case char c: return c.ToString();
                default: return v;
            }
        }

        // --- string concatenation: + becomes || only where an operand is a string
        bool IsConcat(List<Tok> t, int k)
        {
            if (k == 0 || k + 1 >= t.Count) return false;
            var l = t[k - 1];
            if (l.K == TK.Op || l.K == TK.LP || l.K == TK.Comma || IsAny(l, "SELECT", "WHERE", "AND", "OR", "THEN", "ELSE", "WHEN", "SET")) return false; // unary
            return Stringy(t, k - 1, true) || Stringy(t, k + 1, false);
        }

        bool Stringy(List<Tok> t, int i, bool left)
        {
            var x = t[i];
            switch (x.K)
            {
                case TK.Str: return true;
                case TK.Num: return false;
                case TK.Param: return P.TryGetValue(x.T, out var v) && (v is string || v is char);
                case TK.Name: case TK.Word:
                    if (x.K == TK.Word && i + 1 < t.Count && t[i + 1].K == TK.LP && !left) return CallStringy(t, i, Match(t, i + 1));
                    { var c = ColOf(x); return c != null && Engine.IsCharType(c.Type); }
                case TK.RP:
                    if (!left) return false;
                    {
                        int d = 0, lp = -1;
                        for (int j = i; j >= 0; j--) { if (t[j].K == TK.RP) d++; else if (t[j].K == TK.LP) { d--; if (d == 0) { lp = j; break; } } }
                        if (lp < 0) return false;
                        if (lp > 0 && t[lp - 1].K == TK.Word && !IsAny(t[lp - 1], "IN", "AND", "OR", "WHERE", "SELECT", "THEN", "ELSE", "WHEN"))
                            return CallStringy(t, lp - 1, i);
                        for (int j = lp + 1; j < i; j++) if (Stringy(t, j, true) && t[j].K != TK.RP) return true;
                        return false;
                    }
                case TK.LP:
                    if (left) return false;
                    {
                        int m = Match(t, i);
                        for (int j = i + 1; j < m; j++) if (t[j].K == TK.Str || ((t[j].K == TK.Name || t[j].K == TK.Param) && Stringy(t, j, true))) return true;
                        return false;
                    }
            }
            return false;
        }

        bool CallStringy(List<Tok> t, int fn, int rp)
        {
            var w = t[fn].T.ToUpperInvariant();
            switch (w)
            {
                case "LEN": case "DATALENGTH": case "CHARINDEX": case "COUNT": case "DATEDIFF": case "DATEPART": case "YEAR": case "MONTH": case "DAY":
                case "ABS": case "ROUND": case "SUM": case "AVG": case "ISNUMERIC": case "GETDATE": case "DATEADD": case "COUNT_BIG":
                    return false;
                case "CONVERT": return Regex.IsMatch(TypeText(t, fn + 2, rp), "^\\[?n?(var)?char|^\\[?n?text", RegexOptions.IgnoreCase);
                case "CAST": return Regex.IsMatch(TypeText(t, fn + 2, rp), "AS\\[?n?(var)?char|AS\\[?n?text", RegexOptions.IgnoreCase);
                case "LTRIM": case "RTRIM": case "UPPER": case "LOWER": case "SUBSTRING": case "LEFT": case "RIGHT": case "REPLACE": case "SPACE": case "REPLICATE": case "NEWID": case "DB_NAME":
                    return true;
            }
            for (int j = fn + 2; j < rp; j++) if (t[j].K != TK.RP && t[j].K != TK.LP && Stringy(t, j, true)) return true;
            return false;
        }

        // ------------------------------------------------------------ statements
        public SqliteCommand Command(string sql)
        {
            var cmd = S.Conn.CreateCommand();
            cmd.CommandText = sql;
            foreach (var kv in Bind) cmd.Parameters.AddWithValue(kv.Key, kv.Value ?? DBNull.Value);
            return cmd;
        }

        public void FillViews()
        {
            foreach (var (key, db) in Views.Distinct()) SystemViews.Fill(E, S, key, db);
        }

        public void RunDml(List<Tok> t0, List<BatchResult> res)
        {
            var t = Resolve(t0);
            string w = t[0].T.ToUpperInvariant();
            string sql;
            TableMeta target = null;
            if (w == "INSERT") sql = BuildInsert(t, out target);
            else if (w == "UPDATE") sql = BuildUpdate(t);
            else if (w == "DELETE") sql = BuildDelete(t);
            else
            {
                var sb = new StringBuilder();
                Emit(t, 0, t.Count, sb);
                Flush(sb, 0);
                sql = sb.ToString();
            }
            FillViews();
            if (S.FmtOnly && w != "SELECT" && w != "WITH") return;
            using var cmd = Command(S.FmtOnly ? "SELECT * FROM (" + sql + ") LIMIT 0" : sql);
            if (w == "SELECT" || w == "WITH")
            {
                using var rd = cmd.ExecuteReader();
                if (rd.FieldCount > 0)
                {
                    var aliases = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
                    for (int k = 0; k + 1 < t.Count; k++)
                        if (Is(t[k], "AS")) { var a = t[k + 1]; aliases.Add(a.K == TK.Name ? a.Parts.Last() : a.T); }
                    res.Add(ReadResult(rd, aliases));
                }
                return;
            }
            int n = cmd.ExecuteNonQuery();
            res.Add(new RowCount { Count = n });
            if (w == "INSERT" && target?.IdentityCol != null && n > 0)
                S.LastIdentity = Convert.ToInt64(Engine.Scalar(S.Conn, "SELECT last_insert_rowid()"));
        }

        TableMeta TargetOf(Tok x, out string outName)
        {
            if (x.K == TK.Name)
            {
                if (x.Out.StartsWith("temp.")) throw Err.Cannot("writing to a system view");
                var tm = x.Parts.Count == 1 ? E.Table(S, null, x.Parts[0]) : E.Table(S, x.Db, x.Table);
                if (tm == null || (x.Parts.Count == 2 && x.Db == null && x.Table == null)) throw Err.BadObject(string.Join(".", x.Parts));
                outName = x.Out;
                return tm;
            }
            if (x.K == TK.Word)
            {
                var tm = E.Table(S, null, x.T) ?? throw Err.BadObject(x.T);
                outName = Engine.Q(tm.Name);
                return tm;
            }
            throw Err.Syntax(x.T);
        }

        string Conv(ColMeta c, string expr) => c == null || c.Identity ? expr : "tsql_convert(" + Lit(c.Decl) + ", " + expr + ", NULL, 1)";

        string BuildInsert(List<Tok> t, out TableMeta tm)
        {
            int i = 1;
            if (i < t.Count && Is(t[i], "INTO")) i++;
            if (i >= t.Count) throw Err.Syntax("INSERT");
            tm = TargetOf(t[i], out var outName);
            if (!Tabs.Contains(tm)) Tabs.Add(tm);
            i++;
            List<string> cols = null;
            if (i < t.Count && t[i].K == TK.LP)
            {
                int m = Match(t, i);
                cols = new List<string>();
                foreach (var (a, b) in Args(t, i + 1, m))
                {
                    if (b - a != 1) throw Err.Syntax(TypeText(t, a, b));
                    var c = t[a].K == TK.Name ? t[a].Parts.Last() : t[a].T;
                    var cm = tm.Col(c) ?? throw Err.BadColumn(c);
                    cols.Add(cm.Name);
                }
                i = m + 1;
            }
            var sb = new StringBuilder("INSERT INTO ").Append(outName).Append(' ');
            if (i < t.Count && Is(t[i], "DEFAULT")) { sb.Append("DEFAULT VALUES"); return sb.ToString(); }
            if (i < t.Count && Is(t[i], "VALUES"))
            {
                i++;
                var rows = new List<string>();
                while (i < t.Count)
                {
                    if (t[i].K != TK.LP) throw Err.Syntax(t[i].ToString());
                    int m = Match(t, i);
                    var args = Args(t, i + 1, m);
                    // Without a column list, a VALUES row with as many items as the table has
                    // columns is written to every column, identity included. SQL Server refuses an
                    // explicit identity value unless IDENTITY_INSERT is on.
                    if (cols == null)
                        cols = (args.Count == tm.Cols.Count ? tm.Cols : tm.Cols.Where(c => !c.Identity)).Select(c => c.Name).ToList();
                    if (args.Count > cols.Count) throw new SqlServerError(110, "There are fewer columns in the INSERT statement than values specified in the VALUES clause. The number of values in the VALUES clause must match the number of columns specified in the INSERT statement.", 15);
                    if (args.Count < cols.Count) throw new SqlServerError(109, "There are more columns in the INSERT statement than values specified in the VALUES clause. The number of values in the VALUES clause must match the number of columns specified in the INSERT statement.", 15);
                    var vals = new List<string>();
                    for (int a = 0; a < args.Count; a++)
                    {
                        var col = tm.Col(cols[a]);
                        var (x, y) = args[a];
                        if (y - x == 1 && Is(t[x], "DEFAULT")) vals.Add(col.Default ?? "NULL");
                        else if (y - x == 1 && Is(t[x], "NULL")) vals.Add("NULL");
                        else vals.Add(Conv(col, Sub(t, x, y)));
                    }
                    rows.Add("(" + string.Join(", ", vals) + ")");
                    i = m + 1;
                    if (i < t.Count && t[i].K == TK.Comma) { i++; continue; }
                    break;
                }
                if (i < t.Count) throw Err.Syntax(t[i].ToString());
                sb.Append('(').Append(string.Join(", ", cols.Select(Engine.Q))).Append(") VALUES ").Append(string.Join(", ", rows));
                return sb.ToString();
            }
            if (i < t.Count && (Is(t[i], "SELECT") || t[i].K == TK.LP || Is(t[i], "WITH")))
            {
                if (cols == null) cols = tm.Cols.Where(c => !c.Identity).Select(c => c.Name).ToList();
                sb.Append('(').Append(string.Join(", ", cols.Select(Engine.Q))).Append(") ");
                Emit(t, i, t.Count, sb);
                Flush(sb, 0);
                return sb.ToString();
            }
            throw Err.Cannot(Err.Text(t));
        }

        string BuildUpdate(List<Tok> t)
        {
            if (t.Count < 4 || !Is(t[2], "SET")) throw Err.Cannot(Err.Text(t));
            var tm = TargetOf(t[1], out var outName);
            if (!Tabs.Contains(tm)) Tabs.Add(tm);
            int i = 3, end = t.Count, d = 0;
            for (int k = 3; k < t.Count; k++)
            {
                if (t[k].K == TK.LP) d++; else if (t[k].K == TK.RP) d--;
                else if (d == 0 && IsAny(t[k], "FROM", "WHERE", "OPTION")) { end = k; break; }
            }
            var items = new List<string>();
            foreach (var (a, b) in Args(t, i, end))
            {
                if (b - a < 3 || t[a + 1].K != TK.Op || t[a + 1].T != "=") throw Err.Cannot(TypeText(t, a, b));
                var c = t[a].K == TK.Name ? t[a].Parts.Last() : t[a].T;
                var cm = tm.Col(c) ?? throw Err.BadColumn(c);
                if (cm.Identity) throw new SqlServerError(8102, "Cannot update identity column '" + cm.Name + "'.");
                var (x, y) = (a + 2, b);
                string v = (y - x == 1 && Is(t[x], "DEFAULT")) ? (cm.Default ?? "NULL") : (y - x == 1 && Is(t[x], "NULL")) ? "NULL" : Conv(cm, Sub(t, x, y));
                items.Add(Engine.Q(cm.Name) + " = " + v);
            }
            var sb = new StringBuilder("UPDATE ").Append(outName).Append(" SET ").Append(string.Join(", ", items)).Append(' ');
            Emit(t, end, t.Count, sb);
            Flush(sb, 0);
            return sb.ToString();
        }

        string BuildDelete(List<Tok> t)
        {
            int i = 1;
            if (i < t.Count && Is(t[i], "FROM")) i++;
            if (i >= t.Count) throw Err.Syntax("DELETE");
            TargetOf(t[i], out var outName);
            i++;
            // A DELETE with a second FROM clause, a join delete, throws in this stub. SQL Server
            // accepts this form and deletes the target rows matched by the join.
            if (i < t.Count && Is(t[i], "FROM")) throw Err.Cannot("DELETE ... FROM ... (join delete)");
            var sb = new StringBuilder("DELETE FROM ").Append(outName).Append(' ');
            Emit(t, i, t.Count, sb);
            Flush(sb, 0);
            return sb.ToString();
        }

        // ------------------------------------------------------------ results
        static readonly Regex IsoDate = new Regex(@"^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}$");

        ResultSet ReadResult(SqliteDataReader rd, HashSet<string> aliases)
        {
            int n = rd.FieldCount;
            var rs = new ResultSet();
            var metas = new ColMeta[n];
            var bases = new (string table, string col)[n];
            var unnamed = new bool[n];
            DataTable schema = null;
            try { schema = rd.GetSchemaTable(); } catch { }
            for (int i = 0; i < n; i++)
            {
                string bt = null, bc = null, bs = null, decl = null;
                if (schema != null)
                {
                    var row = schema.Rows[i];
                    bt = Str(row, "BaseTableName"); bc = Str(row, "BaseColumnName"); bs = Str(row, "BaseCatalogName"); decl = Str(row, "DataTypeName");
                    unnamed[i] = string.IsNullOrEmpty(bc) && !aliases.Contains(rd.GetName(i));
                }
                if (!string.IsNullOrEmpty(bt) && !string.IsNullOrEmpty(bc))
                {
                    if (bs == "temp") metas[i] = SystemViews.ColDecl(bt, bc) ?? Engine.ParseDecl(decl);
                    else
                    {
                        var db = E.DbOfSchema(S, bs);
                        var tm = E.Table(S, db, bt);
                        metas[i] = tm?.Col(bc);
                        if (metas[i] != null) bases[i] = (tm.Name, metas[i].Name);
                        else if (!string.IsNullOrEmpty(decl)) metas[i] = Engine.ParseDecl(decl);
                    }
                }
            }
            var raw = new List<object[]>();
            while (rd.Read())
            {
                var r = new object[n];
                for (int i = 0; i < n; i++) r[i] = rd.IsDBNull(i) ? DBNull.Value : rd.GetValue(i);
                raw.Add(r);
            }
            for (int i = 0; i < n; i++)
            {
                string name = rd.GetName(i);
                ColumnInfo ci;
                if (metas[i] != null)
                {
                    ci = Engine.InfoFor(metas[i], name);
                    if (bases[i].table != null) { ci.BaseTable = bases[i].table; ci.BaseColumn = bases[i].col; }
                    else { ci.IsKey = false; ci.IsIdentity = false; }
                }
                else
                {
                    if (unnamed[i]) name = "";
                    ci = Infer(raw, i, name);
                }
                rs.Columns.Add(ci);
            }
            foreach (var r in raw)
            {
                var o = new object[n];
                for (int i = 0; i < n; i++) o[i] = Engine.ToNet(rs.Columns[i], r[i]);
                rs.Rows.Add(o);
            }
            return rs;
        }

        static string Str(DataRow r, string col) => r.Table.Columns.Contains(col) && !(r[col] is DBNull) ? Convert.ToString(r[col]) : null;

        static ColumnInfo Infer(List<object[]> raw, int i, string name)
        {
            bool anyLong = false, anyDouble = false, anyStr = false, anyBlob = false, allDate = true; long maxAbs = 0; int maxLen = 1;
            foreach (var r in raw)
            {
                var v = r[i];
                switch (v)
                {
                    case long l: anyLong = true; maxAbs = Math.Max(maxAbs, l == long.MinValue ? long.MaxValue : Math.Abs(l)); allDate = false; break;
                    case double _: anyDouble = true; allDate = false; break;
                    case string s: anyStr = true; maxLen = Math.Max(maxLen, s.Length); if (!IsoDate.IsMatch(s)) allDate = false; break;
                    case byte[] b: anyBlob = true; maxLen = Math.Max(maxLen, b.Length); allDate = false; break;
                }
            }
            var c = new ColumnInfo { Name = name, Nullable = true };
            if (anyBlob) { c.SqlType = "varbinary"; c.MaxLength = maxLen > 8000 ? -1 : 8000; }
            else if (anyStr && allDate) c.SqlType = "datetime";
            else if (anyStr) { c.SqlType = "nvarchar"; c.MaxLength = maxLen > 4000 ? -1 : 4000; }
            else if (anyDouble) { c.SqlType = "float"; c.Precision = 53; }
            else if (anyLong && maxAbs > int.MaxValue) c.SqlType = "bigint";
            else if (anyLong) c.SqlType = "int";
            else { c.SqlType = "nvarchar"; c.MaxLength = 4000; } // no value to tell the type by
            return c;
        }
    }
}
