// SQL Server stand-in: catalog views (sysdatabases, sysobjects, INFORMATION_SCHEMA ...), system/extended procedures and BACKUP DATABASE for the engine.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using Microsoft.Data.Sqlite;
using static SqlServerStandIn.Lexer;

namespace SqlServerStandIn
{
    internal static class SystemViews
    {
        /// <summary>
        /// Each definition holds only part of the real view's columns. For example, sys.columns has
        /// no user_type_id or collation_name, and sysdatabases has no sid or version.
        /// </summary>
        static readonly Dictionary<string, string> Defs = new Dictionary<string, string>
        {
            ["sysdatabases"] = "name nvarchar(128) COLLATE NOCASE, dbid smallint, mode smallint, status int, crdate datetime, filename nvarchar(260) COLLATE NOCASE, cmptlevel tinyint",
            ["databases"] = "name nvarchar(128) COLLATE NOCASE, database_id int, create_date datetime, compatibility_level tinyint, state tinyint, state_desc nvarchar(60) COLLATE NOCASE, collation_name nvarchar(128) COLLATE NOCASE",
            ["sysobjects"] = "name nvarchar(128) COLLATE NOCASE, id int, xtype char(2) COLLATE NOCASE, uid smallint, parent_obj int, crdate datetime, type char(2) COLLATE NOCASE",
            ["syscolumns"] = "name nvarchar(128) COLLATE NOCASE, id int, xtype tinyint, length smallint, colid smallint, colorder smallint, isnullable int, prec smallint, scale int",
            ["objects"] = "name nvarchar(128) COLLATE NOCASE, object_id int, principal_id int, schema_id int, parent_object_id int, type char(2) COLLATE NOCASE, type_desc nvarchar(60) COLLATE NOCASE, create_date datetime, modify_date datetime, is_ms_shipped bit",
            ["columns"] = "object_id int, name nvarchar(128) COLLATE NOCASE, column_id int, system_type_id tinyint, max_length smallint, precision tinyint, scale tinyint, is_nullable bit, is_identity bit",
            ["is_tables"] = "TABLE_CATALOG nvarchar(128) COLLATE NOCASE, TABLE_SCHEMA nvarchar(128) COLLATE NOCASE, TABLE_NAME nvarchar(128) COLLATE NOCASE, TABLE_TYPE varchar(10) COLLATE NOCASE",
            ["is_columns"] = "TABLE_CATALOG nvarchar(128) COLLATE NOCASE, TABLE_SCHEMA nvarchar(128) COLLATE NOCASE, TABLE_NAME nvarchar(128) COLLATE NOCASE, COLUMN_NAME nvarchar(128) COLLATE NOCASE, ORDINAL_POSITION int, COLUMN_DEFAULT nvarchar(4000), IS_NULLABLE varchar(3) COLLATE NOCASE, DATA_TYPE nvarchar(128) COLLATE NOCASE, CHARACTER_MAXIMUM_LENGTH int, CHARACTER_OCTET_LENGTH int, NUMERIC_PRECISION tinyint, NUMERIC_SCALE int, DATETIME_PRECISION smallint",
            ["extended_properties"] = "class tinyint, class_desc nvarchar(60) COLLATE NOCASE, major_id int, minor_id int, name nvarchar(128) COLLATE NOCASE, value sql_variant",
            ["database_files"] = "file_id int, type tinyint, type_desc nvarchar(60) COLLATE NOCASE, name nvarchar(128) COLLATE NOCASE, physical_name nvarchar(260) COLLATE NOCASE, state tinyint, size int",
        };

        /// <summary>Declared type of a catalog view column (the view's temp table name and column).</summary>
        public static ColMeta ColDecl(string temp, string col)
        {
            foreach (var kv in Defs)
            {
                if (!temp.StartsWith("__sv_" + kv.Key, StringComparison.OrdinalIgnoreCase) && !(kv.Key == "objects" && (temp.StartsWith("__sv_tables") || temp.StartsWith("__sv_all_objects")))) continue;
                foreach (var d in kv.Value.Split(", "))
                {
                    var w = d.Split(' ');
                    if (string.Equals(w[0], col, StringComparison.OrdinalIgnoreCase)) { var c = Engine.ParseDecl(w[1]); c.Name = w[0]; return c; }
                }
            }
            return null;
        }

        public static string TempName(string key, string db) => "__sv_" + key + (string.IsNullOrEmpty(db) ? "" : "_" + db);

        /// <summary>
        /// sys.tables and sys.all_objects take sys.objects' column list here, so the columns SQL
        /// Server adds to sys.tables, such as lob_data_space_id, are absent.
        /// </summary>
        static string DefKey(string key) => key == "tables" || key == "all_objects" ? "objects" : key;

        /// <summary>
        /// Ids come from a 32-bit FNV-1a hash of the upper-cased name, kept in 1000..2000000999.
        /// SQL Server assigns ids at creation instead, so here a table name gets the same id in
        /// every database and two names can collide.
        /// </summary>
        internal static int ObjectId(string name)
        {
            uint h = 2166136261;
            foreach (var ch in name.ToUpperInvariant()) { h ^= ch; h *= 16777619; }
            return (int)(h % 2000000000) + 1000;
        }

        /// <summary>
        /// A type missing from this list, such as time or xml, is reported as 231, the nvarchar id.
        /// SQL Server gives each type its own id.
        /// </summary>
        internal static int XType(string t) => t switch
        {
            "int" => 56, "bigint" => 127, "smallint" => 52, "tinyint" => 48, "bit" => 104, "varchar" => 167, "nvarchar" => 231, "char" => 175, "nchar" => 239,
            "text" => 35, "ntext" => 99, "datetime" => 61, "smalldatetime" => 58, "date" => 40, "datetime2" => 42, "money" => 60, "smallmoney" => 122,
            "decimal" => 106, "numeric" => 108, "float" => 62, "real" => 59, "varbinary" => 165, "binary" => 173, "image" => 34, "uniqueidentifier" => 36, _ => 231
        };

        static string CrDate(string file) => file == null ? "2000-01-01 00:00:00.000" : File.GetCreationTime(file).ToString(Engine.DateFmt, CultureInfo.InvariantCulture);

        public static void Fill(Engine e, Session s, string key, string db)
        {
            string name = TempName(key, db);
            string q = "temp." + Engine.Q(name);
            var rows = new List<object[]>();
            var dbs = new List<(string name, string file)> { ("master", null), ("tempdb", null), ("model", null), ("msdb", null) };
            dbs.AddRange(e.UserDatabases().Select(n => (n, e.DbFile(n))));
            Dictionary<string, TableMeta> tabs = (key == "sysdatabases" || key == "databases") ? null : e.Tables(s, db);
            switch (key)
            {
                case "sysdatabases":
                    // dbid is the position in this list, so user databases are numbered from 5 in
                    // the order UserDatabases returns them. An id can change when another database
                    // is dropped, while SQL Server keeps the id given at creation.
                    for (int i = 0; i < dbs.Count; i++) rows.Add(new object[] { dbs[i].name, i + 1, 0, 0, CrDate(dbs[i].file), dbs[i].file ?? "", 100 });
                    break;
                case "databases":
                    for (int i = 0; i < dbs.Count; i++) rows.Add(new object[] { dbs[i].name, i + 1, CrDate(dbs[i].file), 100, 0, "ONLINE", "SQL_Latin1_General_CP1_CI_AS" });
                    break;
                case "sysobjects":
                    // Only user tables are listed. SQL Server's sysobjects also holds views,
                    // procedures, constraints and system tables.
                    foreach (var t in tabs.Values) rows.Add(new object[] { t.Name, ObjectId(t.Name), "U", 1, 0, CrDate(null), "U" });
                    break;
                case "objects": case "tables": case "all_objects":
                    foreach (var t in tabs.Values) rows.Add(new object[] { t.Name, ObjectId(t.Name), DBNull.Value, 1, 0, "U", "USER_TABLE", CrDate(null), CrDate(null), 0 });
                    break;
                case "syscolumns":
                    foreach (var t in tabs.Values)
                        for (int i = 0; i < t.Cols.Count; i++)
                        {
                            var c = t.Cols[i];
                            rows.Add(new object[] { c.Name, ObjectId(t.Name), XType(c.Type), ByteLen(c), i + 1, i + 1, c.Nullable ? 1 : 0, c.Prec, c.Scale });
                        }
                    break;
                case "columns":
                    foreach (var t in tabs.Values)
                        for (int i = 0; i < t.Cols.Count; i++)
                        {
                            var c = t.Cols[i];
                            rows.Add(new object[] { ObjectId(t.Name), c.Name, i + 1, XType(c.Type), ByteLen(c), c.Prec, c.Scale, c.Nullable ? 1 : 0, c.Identity ? 1 : 0 });
                        }
                    break;
                case "is_tables":
                    foreach (var t in tabs.Values) rows.Add(new object[] { db, "dbo", t.Name, "BASE TABLE" });
                    break;
                case "is_columns":
                    foreach (var t in tabs.Values)
                        for (int i = 0; i < t.Cols.Count; i++)
                        {
                            var c = t.Cols[i];
                            bool chr = Engine.IsCharType(c.Type) || c.Type == "varbinary" || c.Type == "binary" || c.Type == "image";
                            object len = chr ? (object)(c.Len == 0 ? 2147483647 : c.Len) : DBNull.Value;
                            if (chr && (c.Type == "text" || c.Type == "image")) len = 2147483647;
                            if (chr && c.Type == "ntext") len = 1073741823;
                            // real is not handled, so its NUMERIC_PRECISION is NULL where SQL
                            // Server reports 24. DATETIME_PRECISION below is a fixed 3 for every
                            // type IsDateType accepts, while SQL Server varies it by type.
                            object prec = Engine.IsIntType(c.Type) ? (object)(c.Type == "int" ? 10 : c.Type == "bigint" ? 19 : c.Type == "smallint" ? 5 : 3)
                                : c.Type == "decimal" || c.Type == "numeric" || c.Type == "money" ? c.Prec : c.Type == "float" ? 53 : DBNull.Value;
                            object scale = Engine.IsIntType(c.Type) ? 0 : c.Type == "decimal" || c.Type == "numeric" || c.Type == "money" ? (object)c.Scale : DBNull.Value;
                            rows.Add(new object[] { db, "dbo", t.Name, c.Name, i + 1, c.Default == null ? DBNull.Value : "(" + c.Default + ")", c.Nullable ? "YES" : "NO", c.Type, len,
                                chr ? (object)(c.Len < 0 || c.Len == 0 ? -1 : (c.Type.StartsWith("n") ? 2 * c.Len : c.Len)) : DBNull.Value, prec, scale, Engine.IsDateType(c.Type) ? (object)3 : DBNull.Value });
                        }
                    break;
                case "extended_properties":
                    if (!Engine.IsMaster(db))
                        using (var cmd = s.Conn.CreateCommand())
                        {
                            cmd.CommandText = "SELECT name, value FROM " + Engine.Q(e.Schema(s, db)) + ".__tsql_props ORDER BY name";
                            using var rd = cmd.ExecuteReader();
                            while (rd.Read()) rows.Add(new object[] { 0, "DATABASE", 0, 0, rd.GetString(0), rd.IsDBNull(1) ? DBNull.Value : rd.GetValue(1) });
                        }
                    break;
                case "database_files":
                    {
                        var f = e.DbFile(db);
                        // Only the data file is listed. SQL Server also returns the log file as a
                        // row of type 1.
                        if (f != null) rows.Add(new object[] { 1, 0, "ROWS", db, f, 0, (int)(new FileInfo(f).Length / 8192) });
                        break;
                    }
                default: throw Err.BadObject(key);
            }
            Engine.Exec(s.Conn, "DROP TABLE IF EXISTS " + q);
            Engine.Exec(s.Conn, "CREATE TEMP TABLE " + Engine.Q(name) + "(" + Defs[DefKey(key)] + ")");
            if (rows.Count == 0) return;
            int n = rows[0].Length;
            using var ins = s.Conn.CreateCommand();
            ins.CommandText = "INSERT INTO " + q + " VALUES (" + string.Join(",", Enumerable.Range(0, n).Select(i => "@p" + i)) + ")";
            var ps = Enumerable.Range(0, n).Select(i => ins.Parameters.Add("@p" + i, SqliteType.Text)).ToArray();
            foreach (var r in rows)
            {
                for (int i = 0; i < n; i++) { ps[i].SqliteType = r[i] is string ? SqliteType.Text : r[i] is byte[] ? SqliteType.Blob : SqliteType.Integer; ps[i].Value = r[i] ?? DBNull.Value; }
                ins.ExecuteNonQuery();
            }
        }

        static int ByteLen(ColMeta c)
        {
            switch (c.Type)
            {
                case "int": return 4; case "bigint": return 8; case "smallint": return 2; case "tinyint": case "bit": return 1;
                case "datetime": case "money": case "float": return 8; case "smalldatetime": case "real": case "smallmoney": return 4;
                case "decimal": case "numeric": return c.Prec <= 9 ? 5 : c.Prec <= 19 ? 9 : c.Prec <= 28 ? 13 : 17;
                case "uniqueidentifier": return 16; case "text": case "ntext": case "image": return 16;
            }
            if (c.Len < 0) return -1;
            return c.Type.StartsWith("n") ? 2 * c.Len : c.Len;
        }
    }

    public sealed partial class Engine
    {
        // ---------------------------------------------------------------- procedures
        void RunProc(Session s, List<Tok> t, Dictionary<string, object> ps, List<BatchResult> res)
        {
            if (t.Count == 0) throw Err.Syntax("EXEC");
            // name (possibly multi-part)
            int i = 0; var parts = new List<string>();
            while (i < t.Count)
            {
                if (t[i].K == TK.Dot) { if (i + 1 < t.Count && t[i + 1].K == TK.Dot) parts.Add(""); i++; continue; }
                if (IsIdent(t[i]) && (parts.Count == 0 || t[i - 1].K == TK.Dot)) { parts.Add(t[i].T); i++; continue; }
                break;
            }
            if (parts.Count == 0) throw Err.Cannot(Err.Text(t));
            string proc = parts.Last().ToLowerInvariant();
            // arguments: positional values or @name = value
            var pos = new List<object>();
            var named = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            while (i < t.Count)
            {
                string pname = null;
                if (t[i].K == TK.Param && i + 1 < t.Count && t[i + 1].K == TK.Op && t[i + 1].T == "=") { pname = t[i].T; i += 2; }
                if (i >= t.Count) throw Err.Syntax(pname ?? "EXEC");
                object v = ArgValue(t[i], ps, out bool isOut);
                i++;
                // The OUTPUT keyword is skipped and nothing is written back to the variable.
                // xp_fileexist with an OUTPUT flag argument still returns its result set here,
                // while SQL Server stores the flag in that variable.
                if (i < t.Count && IsAny(t[i], "OUTPUT", "OUT")) i++;
                if (pname != null) named[pname] = v; else pos.Add(v);
                if (i < t.Count && t[i].K == TK.Comma) { i++; continue; }
                if (i < t.Count) throw Err.Syntax(t[i].ToString());
            }
            // a stored-procedure call from the front end may carry its parameters by name only
            object Arg(int n, string name)
            {
                if (named.TryGetValue(name, out var v)) return v;
                if (n < pos.Count) return pos[n];
                if (ps.TryGetValue(name, out v)) return v;
                return DBNull.Value;
            }
            switch (proc)
            {
                case "sp_addextendedproperty":
                case "sp_updateextendedproperty":
                case "sp_dropextendedproperty":
                    {
                        var pname = Convert.ToString(Arg(0, "@name"));
                        // Only database-level properties are kept, so any @level0type makes the
                        // call fail. SQL Server also attaches properties to schemas, tables and
                        // columns.
                        if (!(Arg(2, "@level0type") is DBNull)) throw Err.Cannot(proc + " on an object (only database properties are kept)");
                        if (IsMaster(s.Database)) throw Err.Cannot(proc + " in master");
                        object val = proc == "sp_dropextendedproperty" ? null : Translator.ToSqlite(Arg(1, "@value"));
                        var cur = Scalar(s.Conn, "SELECT count(*) FROM main.__tsql_props WHERE name=@n", ("@n", pname));
                        bool exists = Convert.ToInt64(cur) > 0;
                        if (proc == "sp_addextendedproperty")
                        {
                            if (exists) throw new SqlServerError(15233, "Property cannot be added. Property '" + pname + "' already exists for 'object specified'.");
                            Exec(s.Conn, "INSERT INTO main.__tsql_props(name, value) VALUES (@n, @v)", ("@n", pname), ("@v", val));
                        }
                        else
                        {
                            if (!exists) throw new SqlServerError(15217, "Property cannot be updated or deleted. Property '" + pname + "' does not exist for 'object specified'.");
                            if (proc == "sp_dropextendedproperty") Exec(s.Conn, "DELETE FROM main.__tsql_props WHERE name=@n", ("@n", pname));
                            else Exec(s.Conn, "UPDATE main.__tsql_props SET value=@v WHERE name=@n", ("@n", pname), ("@v", val));
                        }
                        res.Add(new RowCount { Count = -1 });
                        return;
                    }
                case "sp_databases":
                    {
                        var rs = new ResultSet();
                        rs.Columns.Add(new ColumnInfo { Name = "DATABASE_NAME", SqlType = "nvarchar", MaxLength = 128, Nullable = false });
                        rs.Columns.Add(new ColumnInfo { Name = "DATABASE_SIZE", SqlType = "int" });
                        rs.Columns.Add(new ColumnInfo { Name = "REMARKS", SqlType = "varchar", MaxLength = 254 });
                        // Only user databases are listed. SQL Server's sp_databases also returns
                        // master, tempdb, model and msdb.
                        foreach (var d in UserDatabases()) rs.Rows.Add(new object[] { d, (int)(new FileInfo(DbFile(d)).Length / 1024), DBNull.Value });
                        res.Add(rs);
                        return;
                    }
                case "xp_fileexist":
                    {
                        var p = ServerPath(Convert.ToString(Arg(0, "@filename")) ?? "");
                        var rs = new ResultSet();
                        foreach (var n in new[] { "File Exists", "File is a Directory", "Parent Directory Exists" }) rs.Columns.Add(new ColumnInfo { Name = n, SqlType = "int", Nullable = false });
                        string parent = null;
                        try { parent = Path.GetDirectoryName(p.TrimEnd('/')); } catch { }
                        rs.Rows.Add(new object[] { File.Exists(p) ? 1 : 0, Directory.Exists(p) ? 1 : 0, parent != null && Directory.Exists(parent) ? 1 : 0 });
                        res.Add(rs);
                        return;
                    }
                case "xp_dirtree":
                    {
                        var root = ServerPath(Convert.ToString(Arg(0, "@path")) ?? "");
                        int depth = Arg(1, "@depth") is DBNull ? 0 : Convert.ToInt32(Arg(1, "@depth"), CultureInfo.InvariantCulture);
                        bool files = !(Arg(2, "@file") is DBNull) && Convert.ToInt32(Arg(2, "@file"), CultureInfo.InvariantCulture) != 0;
                        var rs = new ResultSet();
                        rs.Columns.Add(new ColumnInfo { Name = "subdirectory", SqlType = "nvarchar", MaxLength = 512 });
                        rs.Columns.Add(new ColumnInfo { Name = "depth", SqlType = "int" });
                        if (files) rs.Columns.Add(new ColumnInfo { Name = "file", SqlType = "int" });
                        void Walk(string dir, int level)
                        {
                            if (depth > 0 && level > depth) return;
                            IEnumerable<string> subs;
                            try { subs = Directory.GetDirectories(dir).OrderBy(x => x, StringComparer.OrdinalIgnoreCase).ToList(); } catch { return; }
                            foreach (var d in subs)
                            {
                                rs.Rows.Add(files ? new object[] { Path.GetFileName(d), level, 0 } : new object[] { Path.GetFileName(d), level });
                                Walk(d, level + 1);
                            }
                            if (files)
                                try { foreach (var f in Directory.GetFiles(dir).OrderBy(x => x, StringComparer.OrdinalIgnoreCase)) rs.Rows.Add(new object[] { Path.GetFileName(f), level, 1 }); } catch { }
                        }
                        if (Directory.Exists(root)) Walk(root, 1);
                        res.Add(rs);
                        return;
                    }
                case "xp_fixeddrives":
                    {
                        var rs = new ResultSet();
                        rs.Columns.Add(new ColumnInfo { Name = "drive", SqlType = "nchar", MaxLength = 1 });
                        rs.Columns.Add(new ColumnInfo { Name = "MB free", SqlType = "int" });
                        // The server's C: drive is the root of this machine's file system (see ServerPath).
                        var di = new DriveInfo(Path.GetPathRoot(_folder) ?? "/");
                        // This returns a single row for the drive holding the data folder, where
                        // SQL Server returns one row per fixed drive.
                        rs.Rows.Add(new object[] { "C", (int)Math.Min(int.MaxValue, di.AvailableFreeSpace / (1024 * 1024)) });
                        res.Add(rs);
                        return;
                    }
            }
            throw Err.Cannot("procedure " + string.Join(".", parts));
        }

        static object ArgValue(Tok x, Dictionary<string, object> ps, out bool isOut)
        {
            isOut = false;
            switch (x.K)
            {
                case TK.Str: return x.T;
                case TK.Num:
                    if (long.TryParse(x.T, NumberStyles.Integer, CultureInfo.InvariantCulture, out var l)) return l;
                    return double.Parse(x.T, CultureInfo.InvariantCulture);
                case TK.Param:
                    if (!ps.TryGetValue(x.T, out var v)) throw new SqlServerError(137, "Must declare the scalar variable \"" + x.T + "\".", 15);
                    return v;
                case TK.Word:
                    if (Is(x, "NULL") || Is(x, "DEFAULT")) return DBNull.Value;
                    return x.T;
                case TK.QName: return x.T;
            }
            throw Err.Syntax(x.ToString());
        }

        // ---------------------------------------------------------------- BACKUP DATABASE [db] TO DISK = @file [WITH ...]
        void Backup(Session s, List<Tok> t, Dictionary<string, object> ps, List<BatchResult> res)
        {
            if (t.Count < 6 || !Is(t[1], "DATABASE") || !IsIdent(t[2]) || !Is(t[3], "TO") || !Is(t[4], "DISK") || t[5].K != TK.Op || t[5].T != "=")
                throw Err.Cannot(Err.Text(t));
            var db = DbName(t[2].T);
            // master cannot be backed up here, though SQL Server allows it.
            if (db == null || IsMaster(db)) throw new SqlServerError(911, "Database '" + t[2].T + "' does not exist. Make sure that the name is entered correctly.");
            if (t.Count < 7) throw Err.Syntax("=");
            var target = Convert.ToString(ArgValue(t[6], ps, out _), CultureInfo.InvariantCulture);
            // Tokens after the target are scanned only for a second DISK. WITH options such as
            // INIT, NOINIT or COPY_ONLY have no effect here.
            for (int i = 7; i < t.Count; i++)
                if (t[i].K == TK.Comma && i + 1 < t.Count && Is(t[i + 1], "DISK")) throw Err.Cannot("BACKUP to several devices");
            var path = ServerPath(target);
            var dir = Path.GetDirectoryName(Path.GetFullPath(path));
            if (!Directory.Exists(dir))
                throw new SqlServerError(3201, "Cannot open backup device '" + target + "'. Operating system error 3(The system cannot find the path specified.).");
            if (s.InTransaction) throw new SqlServerError(3021, "Cannot perform a backup or restore operation within a transaction.");
            // A copy of the database file (a SQLite file holds one backup set: an existing file is replaced).
            if (File.Exists(path)) File.Delete(path);
            using (var src = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = DbFile(db), Pooling = false }.ToString()))
            using (var dst = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = path, Pooling = false }.ToString()))
            {
                src.Open(); dst.Open();
                src.BackupDatabase(dst);
            }
            res.Add(new RowCount { Count = -1 });
        }
    }
}
