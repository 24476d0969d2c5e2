// SQL Server stand-in: the T-SQL engine (one SQLite file <dataFolder>/<name>.db per database; master is implicit) that runs the batches the TDS front end hands it.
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
    public sealed partial class Session
    {
        internal SqliteConnection Conn;
        internal readonly Dictionary<string, string> Attached = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        internal bool FmtOnly;
        internal readonly HashSet<string> TempViews = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
    }

    internal sealed class ColMeta
    {
        public string Name, Type;          // Type: normalized T-SQL base type (int, varchar, decimal ...)
        public int Len, Prec, Scale;       // Len: declared length (-1 = max, 0 = none)
        public bool Nullable = true, Identity, Pk;
        public string Default, DefaultName; // Default: SQLite expression text
        public string Decl => Type + (Len == -1 ? "(max)" : Len > 0 ? "(" + Len + ")" : (Type == "decimal" || Type == "numeric") ? "(" + Prec + "," + Scale + ")" : "");
    }

    internal sealed class TableMeta
    {
        public string Name;
        public List<ColMeta> Cols = new List<ColMeta>();
        public ColMeta Col(string n) => Cols.FirstOrDefault(c => string.Equals(c.Name, n, StringComparison.OrdinalIgnoreCase));
        public ColMeta IdentityCol => Cols.FirstOrDefault(c => c.Identity);
    }

    public sealed partial class Engine : IEngine
    {
        internal const string DateFmt = "yyyy-MM-dd HH:mm:ss.fff";
        internal const string NowExpr = "strftime('%Y-%m-%d %H:%M:%f','now','localtime')";
        readonly string _folder;
        readonly object _lock = new object();
        readonly Dictionary<string, Dictionary<string, TableMeta>> _meta = new Dictionary<string, Dictionary<string, TableMeta>>(StringComparer.OrdinalIgnoreCase);
        static readonly string[] SystemDbs = { "master", "tempdb", "model", "msdb" };

        public Engine(string dataFolder)
        {
            _folder = Path.GetFullPath(dataFolder);
            Directory.CreateDirectory(_folder);
        }

        // ---------------------------------------------------------------- databases and sessions
        internal string DbFile(string name)
        {
            if (string.IsNullOrEmpty(name)) return null;
            foreach (var f in Directory.GetFiles(_folder, "*.db"))
                if (string.Equals(Path.GetFileNameWithoutExtension(f), name, StringComparison.OrdinalIgnoreCase)) return f;
            return null;
        }

        internal List<string> UserDatabases() =>
            Directory.GetFiles(_folder, "*.db").Select(Path.GetFileNameWithoutExtension)
                .Where(n => !SystemDbs.Contains(n, StringComparer.OrdinalIgnoreCase)).OrderBy(n => n, StringComparer.OrdinalIgnoreCase).ToList();

        internal static bool IsMaster(string db) => string.Equals(db, "master", StringComparison.OrdinalIgnoreCase);

        /// <summary>The database's own spelling (file name) or null.</summary>
        internal string DbName(string name)
        {
            if (IsMaster(name)) return "master";
            var f = DbFile(name);
            return f == null ? null : Path.GetFileNameWithoutExtension(f);
        }

        SqliteConnection OpenConn(string path)
        {
            var c = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = path ?? ":memory:", Pooling = false, DefaultTimeout = 30 }.ToString());
            c.Open();
            Functions.Register(c);
            Exec(c, "PRAGMA busy_timeout=10000");
            if (path != null) EnsureMetaTables(c, "main");
            return c;
        }

        internal static void Exec(SqliteConnection c, string sql, params (string, object)[] ps)
        {
            using var cmd = c.CreateCommand();
            cmd.CommandText = sql;
            foreach (var (n, v) in ps) cmd.Parameters.AddWithValue(n, v ?? DBNull.Value);
            cmd.ExecuteNonQuery();
        }

        internal static object Scalar(SqliteConnection c, string sql, params (string, object)[] ps)
        {
            using var cmd = c.CreateCommand();
            cmd.CommandText = sql;
            foreach (var (n, v) in ps) cmd.Parameters.AddWithValue(n, v ?? DBNull.Value);
            return cmd.ExecuteScalar();
        }

        static void EnsureMetaTables(SqliteConnection c, string schema)
        {
            Exec(c, $"CREATE TABLE IF NOT EXISTS {Q(schema)}.__tsql_meta(tbl TEXT COLLATE NOCASE, ord INTEGER, col TEXT COLLATE NOCASE, type TEXT, len INTEGER, prec INTEGER, scale INTEGER, nullable INTEGER, ident INTEGER, pk INTEGER, dflt TEXT, dfltname TEXT)");
            Exec(c, $"CREATE TABLE IF NOT EXISTS {Q(schema)}.__tsql_props(name TEXT PRIMARY KEY COLLATE NOCASE, value TEXT)");
        }

        internal static string Q(string name) => "\"" + name.Replace("\"", "\"\"") + "\"";

        public Session Open(string database)
        {
            var s = new Session();
            try { ChangeDatabase(s, string.IsNullOrEmpty(database) ? "master" : database); }
            catch (SqlServerError e) when (e.Number == 911)
            {
                throw new SqlServerError(4060, "Cannot open database \"" + database + "\" requested by the login. The login failed.", 11);
            }
            return s;
        }

        public void ChangeDatabase(Session session, string database)
        {
            var name = DbName(database);
            if (name == null) throw new SqlServerError(911, "Database '" + database + "' does not exist. Make sure that the name is entered correctly.");
            if (session.Conn != null && string.Equals(session.Database, name, StringComparison.OrdinalIgnoreCase)) { session.Database = name; return; }
            if (session.InTransaction) throw new SqlServerError(226, "SQL stand-in: cannot change the database inside a transaction.");
            session.Conn?.Dispose();
            session.Attached.Clear();
            session.TempViews.Clear();
            session.Conn = OpenConn(IsMaster(name) ? null : DbFile(name));
            session.Database = name;
        }

        public void BeginTransaction(Session session)
        {
            // A second BEGIN TRANSACTION is ignored, so one COMMIT or ROLLBACK ends everything.
            // SQL Server instead nests transactions and counts them in @@TRANCOUNT. Only up to
            // eight other user databases are attached before BEGIN. Any database left out cannot
            // be reached until the transaction ends (see Schema), whereas SQL Server can reach
            // every database inside a transaction.
            if (session.InTransaction) return;
            // ATTACH is not possible inside a transaction: attach the other databases now.
            foreach (var db in UserDatabases()) { if (session.Attached.Count >= 8) break; try { Schema(session, db); } catch (SqlServerError) { } }
            Exec(session.Conn, "BEGIN");
            session.InTransaction = true;
        }

        public void Commit(Session session)
        {
            if (!session.InTransaction) throw new SqlServerError(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            Exec(session.Conn, "COMMIT");
            session.InTransaction = false;
        }

        public void Rollback(Session session)
        {
            if (!session.InTransaction) throw new SqlServerError(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            Exec(session.Conn, "ROLLBACK");
            session.InTransaction = false;
            lock (_lock) _meta.Clear();
        }

        public void Close(Session session)
        {
            try { if (session.InTransaction) Exec(session.Conn, "ROLLBACK"); } catch { }
            session.InTransaction = false;
            session.Conn?.Dispose();
            session.Conn = null;
        }

        /// <summary>The SQLite schema name under which a database is reachable in this session (attaching it when needed).</summary>
        internal string Schema(Session s, string db)
        {
            if (string.IsNullOrEmpty(db) || string.Equals(db, s.Database, StringComparison.OrdinalIgnoreCase)) return "main";
            if (s.Attached.TryGetValue(db, out var alias)) return alias;
            var file = DbFile(db);
            if (file == null || IsMaster(db)) throw new SqlServerError(911, "Database '" + db + "' does not exist. Make sure that the name is entered correctly.");
            if (s.InTransaction) throw new SqlServerError(226, "SQL stand-in: database '" + db + "' was not attached when the transaction began.");
            alias = Path.GetFileNameWithoutExtension(file);
            if (s.Attached.Count >= 9)
            {   // SQLite attaches at most 10 databases: let the others go (they are attached again when named)
                foreach (var a in s.Attached.Values.Distinct().ToList()) Exec(s.Conn, "DETACH DATABASE " + Q(a));
                s.Attached.Clear();
            }
            Exec(s.Conn, "ATTACH DATABASE @f AS " + Q(alias), ("@f", file));
            EnsureMetaTables(s.Conn, alias);
            s.Attached[db] = alias;
            return alias;
        }

        internal string DbOfSchema(Session s, string schema)
        {
            if (string.IsNullOrEmpty(schema) || schema == "main") return s.Database;
            foreach (var kv in s.Attached) if (string.Equals(kv.Value, schema, StringComparison.OrdinalIgnoreCase)) return kv.Value;
            return null;
        }

        // ---------------------------------------------------------------- metadata
        internal Dictionary<string, TableMeta> Tables(Session s, string db)
        {
            db = string.IsNullOrEmpty(db) ? s.Database : db;
            // The table list for master is always empty here, while SQL Server's master can hold
            // tables.
            if (IsMaster(db)) return new Dictionary<string, TableMeta>(StringComparer.OrdinalIgnoreCase);
            lock (_lock) if (_meta.TryGetValue(db, out var m)) return m;
            var schema = Schema(s, db);
            var r = new Dictionary<string, TableMeta>(StringComparer.OrdinalIgnoreCase);
            var names = new List<string>();
            using (var cmd = s.Conn.CreateCommand())
            {
                cmd.CommandText = $"SELECT name FROM {Q(schema)}.sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite%' AND name NOT LIKE '\\_\\_tsql%' ESCAPE '\\' ORDER BY name";
                using var rd = cmd.ExecuteReader();
                while (rd.Read()) names.Add(rd.GetString(0));
            }
            foreach (var n in names)
            {
                var t = new TableMeta { Name = n };
                using (var cmd = s.Conn.CreateCommand())
                {
                    cmd.CommandText = $"SELECT col,type,len,prec,scale,nullable,ident,pk,dflt,dfltname FROM {Q(schema)}.__tsql_meta WHERE tbl=@t ORDER BY ord";
                    cmd.Parameters.AddWithValue("@t", n);
                    using var rd = cmd.ExecuteReader();
                    while (rd.Read())
                        t.Cols.Add(new ColMeta
                        {
                            Name = rd.GetString(0), Type = rd.GetString(1), Len = rd.GetInt32(2), Prec = rd.GetInt32(3), Scale = rd.GetInt32(4),
                            Nullable = rd.GetInt32(5) != 0, Identity = rd.GetInt32(6) != 0, Pk = rd.GetInt32(7) != 0,
                            Default = rd.IsDBNull(8) ? null : rd.GetString(8), DefaultName = rd.IsDBNull(9) ? null : rd.GetString(9)
                        });
                }
                if (t.Cols.Count == 0)
                {
                    using var cmd = s.Conn.CreateCommand();
                    cmd.CommandText = $"PRAGMA {Q(schema)}.table_info({Q(n)})";
                    using var rd = cmd.ExecuteReader();
                    while (rd.Read())
                    {
                        var c = ParseDecl(rd.IsDBNull(2) ? "" : rd.GetString(2));
                        c.Name = rd.GetString(1);
                        c.Nullable = rd.GetInt32(3) == 0;
                        c.Default = rd.IsDBNull(4) ? null : rd.GetString(4);
                        c.Pk = rd.GetInt32(5) > 0;
                        t.Cols.Add(c);
                    }
                }
                r[n] = t;
            }
            lock (_lock) _meta[db] = r;
            return r;
        }

        internal TableMeta Table(Session s, string db, string table)
        {
            if (table == null) return null;
            var ts = Tables(s, db);
            return ts.TryGetValue(table, out var t) ? t : null;
        }

        internal void Invalidate(string db) { lock (_lock) { if (db == null) _meta.Clear(); else _meta.Remove(db); } }

        /// <summary>Parses a T-SQL type declaration like "varchar(50)", "decimal(18, 2)", "nvarchar(max)", "INTEGER".</summary>
        internal static ColMeta ParseDecl(string decl)
        {
            var c = new ColMeta();
            var m = Regex.Match(decl ?? "", @"^\s*([A-Za-z_ ]+?)\s*(?:\(\s*(max|-?\d+)\s*(?:,\s*(\d+)\s*)?\))?\s*$", RegexOptions.IgnoreCase);
            string b = m.Success ? m.Groups[1].Value.Trim().ToLowerInvariant() : (decl ?? "").Trim().ToLowerInvariant();
            c.Type = NormType(b);
            // A length on float is dropped, so float(24) stays float here, while SQL Server takes
            // float(1) to float(24) as real.
            if (m.Success && m.Groups[2].Success)
            {
                if (m.Groups[2].Value.Equals("max", StringComparison.OrdinalIgnoreCase)) c.Len = -1;
                else if (c.Type == "decimal" || c.Type == "numeric") { c.Prec = int.Parse(m.Groups[2].Value); c.Scale = m.Groups[3].Success ? int.Parse(m.Groups[3].Value) : 0; }
                else if (c.Type == "float") { }
                else c.Len = int.Parse(m.Groups[2].Value);
            }
            if ((c.Type == "decimal" || c.Type == "numeric") && c.Prec == 0) { c.Prec = 18; c.Scale = 0; }
            if (c.Type == "money") { c.Prec = 19; c.Scale = 4; }
            if (c.Type == "smallmoney") { c.Prec = 10; c.Scale = 4; }
            if ((c.Type == "varchar" || c.Type == "char" || c.Type == "nvarchar" || c.Type == "nchar" || c.Type == "varbinary" || c.Type == "binary") && c.Len == 0) c.Len = 1;
            return c;
        }

        internal static string NormType(string b)
        {
            switch (b)
            {
                case "integer": return "int";
                case "double": case "double precision": return "float";
                case "sysname": return "nvarchar";
                case "character varying": return "varchar";
                case "character": return "char";
                case "boolean": return "bit";
                case "": return "sql_variant";
                default: return b;
            }
        }

        internal static bool IsCharType(string t) => t == "varchar" || t == "nvarchar" || t == "char" || t == "nchar" || t == "text" || t == "ntext" || t == "sysname" || t == "xml";
        internal static bool IsDateType(string t) => t == "datetime" || t == "smalldatetime" || t == "date" || t == "datetime2" || t == "datetimeoffset";
        internal static bool IsIntType(string t) => t == "int" || t == "bigint" || t == "smallint" || t == "tinyint";

        // ---------------------------------------------------------------- execution
        public IEnumerable<BatchResult> Execute(Session session, string sql, IList<SqlParam> parameters)
        {
            var ps = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            if (parameters != null)
                foreach (var p in parameters)
                {
                    if (string.IsNullOrEmpty(p.Name)) continue;
                    var n = p.Name.StartsWith("@") ? p.Name : "@" + p.Name;
                    ps[n] = p.Value ?? DBNull.Value;
                }
            List<Stmt> stmts;
            SqlServerError parseErr = null;
            stmts = null;
            try { stmts = Lexer.Parse(Lexer.Lex(sql ?? "")); }
            catch (SqlServerError e) { parseErr = e; }
            if (parseErr != null) throw parseErr;
            for (int i = 0; i < stmts.Count; i++)
            {
                var results = new List<BatchResult>();
                SqlServerError err = null;
                try { Run(session, stmts[i], ps, results, i == 0); }
                catch (SqlServerError e) { err = e; }
                catch (SqliteException e) { err = MapError(e); }
                catch (Exception e) { err = new SqlServerError(50000, "SQL stand-in: " + e.Message); }
                foreach (var r in results) yield return r;
                if (err != null) throw err;
            }
        }

        static SqlServerError MapError(SqliteException e)
        {
            var msg = e.Message;
            var mm = Regex.Match(msg, @"^SQLite Error \d+: '(.*)'\.?$", RegexOptions.Singleline);
            if (mm.Success) msg = mm.Groups[1].Value;
            var m = Regex.Match(msg, @"\[\[(\d+)\]\]\s*(.*)$", RegexOptions.Singleline);
            if (m.Success) return new SqlServerError(int.Parse(m.Groups[1].Value), m.Groups[2].Value.Trim());
            m = Regex.Match(msg, @"no such table: (?:[^.\s]+\.)?(\S+)");
            if (m.Success) return Err.BadObject(m.Groups[1].Value.Trim('\'', '"'));
            m = Regex.Match(msg, @"no such column: (\S+)");
            if (m.Success) return Err.BadColumn(m.Groups[1].Value.Split('.').Last().Trim('"'));
            m = Regex.Match(msg, @"table (\S+) already exists");
            if (m.Success) return new SqlServerError(2714, "There is already an object named '" + m.Groups[1].Value.Trim('"') + "' in the database.");
            m = Regex.Match(msg, @"UNIQUE constraint failed: ([^.]+)\.");
            // Every SQLite UNIQUE failure becomes error 2627 with a PK_ constraint name, even for
            // a unique index, where SQL Server raises 2601 naming the index.
            if (m.Success) return new SqlServerError(2627, "Violation of PRIMARY KEY constraint 'PK_" + m.Groups[1].Value + "'. Cannot insert duplicate key in object 'dbo." + m.Groups[1].Value + "'.", 14);
            m = Regex.Match(msg, @"NOT NULL constraint failed: ([^.]+)\.(.+)$");
            if (m.Success) return new SqlServerError(515, "Cannot insert the value NULL into column '" + m.Groups[2].Value + "', table 'dbo." + m.Groups[1].Value + "'; column does not allow nulls. INSERT fails.");
            m = Regex.Match(msg, @"no such function: (\S+)");
            if (m.Success) return new SqlServerError(195, "'" + m.Groups[1].Value + "' is not a recognized built-in function name.", 15);
            m = Regex.Match(msg, "near \"(.*?)\": syntax error");
            if (m.Success) return new SqlServerError(102, "Incorrect syntax near '" + m.Groups[1].Value + "'. (SQL stand-in: " + msg + ")", 15);
            if (msg.Contains("incomplete input")) return new SqlServerError(102, "Incorrect syntax near the end of the batch. (SQL stand-in: incomplete input)", 15);
            if (msg.Contains("database is locked") || msg.Contains("busy")) return new SqlServerError(1222, "Lock request time out period exceeded.");
            return new SqlServerError(50000, "SQL stand-in: " + msg);
        }

        void Run(Session s, Stmt st, Dictionary<string, object> ps, List<BatchResult> res, bool first)
        {
            switch (st)
            {
                case BlockStmt b:
                    foreach (var x in b.Body) Run(s, x, ps, res, false);
                    return;
                case IfStmt f:
                    {
                        var tr = new Translator(this, s, ps);
                        var sql = "SELECT CASE WHEN " + tr.Expr(f.Cond) + " THEN 1 ELSE 0 END";
                        tr.FillViews();
                        bool ok;
                        using (var cmd = tr.Command(sql)) ok = Convert.ToInt64(cmd.ExecuteScalar()) == 1;
                        if (ok) Run(s, f.Then, ps, res, false);
                        else if (f.Else != null) Run(s, f.Else, ps, res, false);
                        return;
                    }
                case SimpleStmt ss:
                    RunSimple(s, ss.Toks, ps, res, first);
                    return;
            }
        }

        void RunSimple(Session s, List<Tok> t, Dictionary<string, object> ps, List<BatchResult> res, bool first)
        {
            var k = t[0];
            string w = k.K == TK.Word ? k.T.ToUpperInvariant() : "";
            switch (w)
            {
                case "SELECT": case "INSERT": case "UPDATE": case "DELETE": case "WITH":
                    new Translator(this, s, ps).RunDml(t, res);
                    return;
                case "SET":
                    RunSet(s, t);
                    return;
                case "USE":
                    {
                        if (t.Count != 2 || !Lexer.IsIdent(t[1])) throw Err.Syntax(Err.Text(t));
                        var old = s.Database;
                        ChangeDatabase(s, t[1].T);
                        res.Add(new DatabaseChanged { OldDatabase = old, NewDatabase = s.Database });
                        return;
                    }
                case "CREATE": CreateStmt(s, t, ps, res); return;
                case "ALTER": AlterStmt(s, t, ps, res); return;
                case "DROP": DropStmt(s, t, res); return;
                case "EXEC": case "EXECUTE":
                    RunProc(s, t.Skip(1).ToList(), ps, res);
                    return;
                case "BACKUP": Backup(s, t, ps, res); return;
                case "BEGIN":
                    BeginTransaction(s); return;
                case "COMMIT": Commit(s); return;
                case "ROLLBACK": Rollback(s); return;
                // PRINT is accepted and dropped, so no message reaches the client, unlike SQL
                // Server, which returns the text as an informational message.
                case "PRINT": return;
            }
            // A statement led by an identifier that is not a keyword runs as a procedure wherever
            // it stands in the batch. SQL Server allows leaving out EXEC only for the first
            // statement of a batch.
            if (Lexer.IsIdent(k) && !Keywords.Contains(k.T)) { RunProc(s, t, ps, res); return; }
            throw Err.Cannot(Err.Text(t));
        }

        static readonly HashSet<string> Keywords = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "DECLARE","WHILE","TRUNCATE","MERGE","RESTORE","RETURN","IF","ELSE","END","GO","FROM","WHERE","VALUES","GRANT","DENY","REVOKE","DBCC","RAISERROR","THROW","GOTO","WAITFOR","OPEN","CLOSE","FETCH","DEALLOCATE","KILL","CHECKPOINT","SHUTDOWN","RECONFIGURE","BULK","READTEXT","WRITETEXT","UPDATETEXT" };

        void RunSet(Session s, List<Tok> t)
        {
            if (t.Count >= 2 && t[1].K == TK.Word)
            {
                var opt = t[1].T.ToUpperInvariant();
                switch (opt)
                {
                    // These SET options are accepted and have no effect here. In SQL Server,
                    // options such as NOCOUNT, XACT_ABORT, LOCK_TIMEOUT and IDENTITY_INSERT change
                    // behaviour. SET ROWCOUNT is accepted only with 0, and any option not listed
                    // is refused.
                    case "NOCOUNT": case "ANSI_NULLS": case "QUOTED_IDENTIFIER": case "ANSI_PADDING": case "ANSI_WARNINGS": case "ARITHABORT":
                    case "CONCAT_NULL_YIELDS_NULL": case "NUMERIC_ROUNDABORT": case "XACT_ABORT": case "DATEFORMAT": case "DATEFIRST": case "LANGUAGE":
                    case "TEXTSIZE": case "TRANSACTION": case "LOCK_TIMEOUT": case "ANSI_NULL_DFLT_ON": case "ANSI_NULL_DFLT_OFF": case "CURSOR_CLOSE_ON_COMMIT":
                    case "IMPLICIT_TRANSACTIONS": case "DEADLOCK_PRIORITY": case "IDENTITY_INSERT": case "ROWCOUNT" when t.Count == 3 && t[2].T == "0":
                    case "STATISTICS": case "NO_BROWSETABLE": case "ANSI_DEFAULTS":
                        return;
                    case "FMTONLY":
                        s.FmtOnly = t.Count == 3 && Lexer.Is(t[2], "ON");
                        return;
                }
            }
            throw Err.Cannot(Err.Text(t));
        }

        // ---------------------------------------------------------------- value conversion (out)
        internal static object ToNet(ColumnInfo c, object v)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            var inv = CultureInfo.InvariantCulture;
            switch (c.SqlType)
            {
                case "int": return Convert.ToInt32(NumOf(v), inv);
                case "bigint": return Convert.ToInt64(NumOf(v), inv);
                case "smallint": return Convert.ToInt16(NumOf(v), inv);
                case "tinyint": return Convert.ToByte(NumOf(v), inv);
                case "bit":
                    if (v is string bs) { if (bool.TryParse(bs.Trim(), out var bb)) return bb; return Convert.ToDouble(NumOf(bs), inv) != 0; }
                    return Convert.ToDouble(v, inv) != 0;
                case "money": case "smallmoney": case "decimal": case "numeric":
                    {
                        var d = Convert.ToDecimal(NumOf(v), inv);
                        return c.Scale >= 0 && c.Scale <= 28 ? Math.Round(d, c.Scale) : d;
                    }
                case "float": return Convert.ToDouble(NumOf(v), inv);
                case "real": return Convert.ToSingle(NumOf(v), inv);
                case "datetime": case "smalldatetime":
                    return Functions.ToDate(v) ?? throw new SqlServerError(241, "Conversion failed when converting date and/or time from character string.");
                case "varbinary": case "image": case "binary":
                    if (v is byte[]) return v;
                    return Encoding.Latin1.GetBytes(Convert.ToString(v, inv));
                case "uniqueidentifier":
                    return v is byte[] gb && gb.Length == 16 ? new Guid(gb) : Guid.Parse(Convert.ToString(v, inv));
                default:
                    if (v is byte[] b) return Encoding.UTF8.GetString(b);
                    if (v is double dd) return dd.ToString("R", inv);
                    return Convert.ToString(v, inv);
            }
        }

        static object NumOf(object v)
        {
            if (v is string s)
            {
                s = s.Trim();
                if (s == "") return 0;
                if (decimal.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out var d)) return d;
                if (bool.TryParse(s, out var b)) return b ? 1 : 0;
                throw new SqlServerError(245, "Conversion failed when converting the varchar value '" + s + "' to a number.");
            }
            return v;
        }

        internal static ColumnInfo InfoFor(ColMeta m, string name)
        {
            var c = new ColumnInfo { Name = name, SqlType = ApiType(m.Type), MaxLength = m.Len, Precision = (byte)m.Prec, Scale = (byte)m.Scale, Nullable = m.Nullable, IsIdentity = m.Identity, IsKey = m.Pk };
            switch (m.Type)
            {
                case "text": case "ntext": case "image": case "xml": c.MaxLength = -1; break;
                case "sysname": c.MaxLength = 128; break;
                // date, datetime2 and datetimeoffset columns are reported as datetime here, where
                // SQL Server reports their own types.
                case "date": case "datetime2": case "datetimeoffset": c.SqlType = "datetime"; break;
                case "float": c.Precision = 53; break;
                case "real": c.Precision = 24; break;
                // sql_variant is reported as nvarchar(4000), and time below as varchar(16), unlike
                // SQL Server, which reports sql_variant and time.
                case "sql_variant": c.SqlType = "nvarchar"; c.MaxLength = 4000; break;
                case "time": c.SqlType = "varchar"; c.MaxLength = 16; break;
            }
            return c;
        }

        static string ApiType(string t)
        {
            switch (t)
            {
                case "sysname": return "nvarchar";
                case "smallmoney": return "money";
                case "binary": return "varbinary";
                case "xml": return "ntext";
                case "timestamp": case "rowversion": return "varbinary";
                default: return t;
            }
        }

        // ---------------------------------------------------------------- paths as the server sees them
        internal static string ServerPath(string p)
        {
            if (p == null || Path.DirectorySeparatorChar == '\\') return p;
            if (p.Length >= 2 && p[1] == ':' && char.IsLetter(p[0]))
            {
                p = p.Substring(2);
                if ((p + "\\").StartsWith("\\ProgramData\\", StringComparison.OrdinalIgnoreCase))
                    p = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + p.Substring(12);
            }
            return p.Replace('\\', '/');
        }
    }
}
