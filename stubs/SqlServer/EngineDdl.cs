// SQL Server stand-in: CREATE DATABASE, and CREATE/ALTER/DROP TABLE and CREATE INDEX in the form SQL Server's scripts write, for the engine.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using static SqlServerStandIn.Lexer;

namespace SqlServerStandIn
{
    public sealed partial class Engine
    {
        /// <summary>Reads a multi-part name at t[i]; returns (db, table).</summary>
        static (string db, string table) ObjName(List<Tok> t, ref int i)
        {
            var parts = new List<string>();
            bool expect = true;
            while (i < t.Count)
            {
                if (expect && IsIdent(t[i])) { parts.Add(t[i].T); i++; expect = false; continue; }
                if (t[i].K == TK.Dot) { if (expect) parts.Add(""); i++; expect = true; continue; }
                break;
            }
            if (parts.Count == 0) throw Err.Syntax(i < t.Count ? t[i].ToString() : "end");
            string table = parts[parts.Count - 1];
            string db = parts.Count >= 3 ? parts[parts.Count - 3] : null;
            if (db == "") db = null;
            return (db, table);
        }

        static int MatchP(List<Tok> t, int lp)
        {
            int d = 0;
            for (int k = lp; k < t.Count; k++) { if (t[k].K == TK.LP) d++; else if (t[k].K == TK.RP) { d--; if (d == 0) return k; } }
            throw Err.Syntax("(");
        }

        static List<List<Tok>> SplitTop(List<Tok> t, int a, int b)
        {
            var r = new List<List<Tok>>(); var cur = new List<Tok>(); int d = 0;
            for (int k = a; k < b; k++)
            {
                if (t[k].K == TK.LP) d++; else if (t[k].K == TK.RP) d--;
                if (t[k].K == TK.Comma && d == 0) { r.Add(cur); cur = new List<Tok>(); continue; }
                cur.Add(t[k]);
            }
            if (cur.Count > 0) r.Add(cur);
            return r;
        }

        void CreateStmt(Session s, List<Tok> t, Dictionary<string, object> ps, List<BatchResult> res)
        {
            if (t.Count >= 3 && Is(t[1], "DATABASE"))
            {
                if (!IsIdent(t[2])) throw Err.Syntax(t[2].ToString());
                var name = t[2].T;
                if (DbName(name) != null || SystemDbs.Contains(name, StringComparer.OrdinalIgnoreCase))
                    throw new SqlServerError(1801, "Database '" + name + "' already exists. Choose a different database name.");
                if (name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 || name.Trim() == "") throw new SqlServerError(102, "Incorrect syntax near '" + name + "'.", 15);
                using (var c = OpenConn(Path.Combine(_folder, name + ".db"))) { }
                res.Add(new RowCount { Count = -1 });
                return;
            }
            if (t.Count >= 3 && Is(t[1], "TABLE")) { CreateTable(s, t, res); return; }
            int i = 1; bool unique = false;
            if (Is(t[i], "UNIQUE")) { unique = true; i++; }
            if (IsAny(t[i], "CLUSTERED", "NONCLUSTERED")) i++;
            if (Is(t[i], "INDEX"))
            {
                i++;
                if (!IsIdent(t[i])) throw Err.Syntax(t[i].ToString());
                var iname = t[i].T; i++;
                if (!Is(t[i], "ON")) throw Err.Syntax(t[i].ToString());
                i++;
                var (db, table) = ObjName(t, ref i);
                var tm = Table(s, db, table) ?? throw Err.BadObject(table);
                if (i >= t.Count || t[i].K != TK.LP) throw Err.Syntax("INDEX");
                int m = MatchP(t, i);
                var cols = new List<string>();
                foreach (var item in SplitTop(t, i + 1, m))
                {
                    var c = tm.Col(item[0].T) ?? throw Err.BadColumn(item[0].T);
                    cols.Add(Q(c.Name) + (item.Count > 1 && Is(item[1], "DESC") ? " DESC" : ""));
                }
                var schema = Schema(s, db);
                // The SQLite index is named table$index because SQLite index names must be unique
                // across the schema, while SQL Server's only need to be unique within their table.
                Exec(s.Conn, "CREATE " + (unique ? "UNIQUE " : "") + "INDEX " + Q(schema) + "." + Q(tm.Name + "$" + iname) + " ON " + Q(tm.Name) + " (" + string.Join(", ", cols) + ")");
                res.Add(new RowCount { Count = -1 });
                return;
            }
            throw Err.Cannot(Err.Text(t));
        }

        void CreateTable(Session s, List<Tok> t, List<BatchResult> res)
        {
            int i = 2;
            var (db, table) = ObjName(t, ref i);
            db = db ?? s.Database;
            // Tables in master are refused here, where SQL Server creates them there as in any
            // other database.
            if (IsMaster(db)) throw Err.Cannot("CREATE TABLE in master");
            if (Table(s, db, table) != null) throw new SqlServerError(2714, "There is already an object named '" + table + "' in the database.");
            if (i >= t.Count || t[i].K != TK.LP) throw Err.Syntax(i < t.Count ? t[i].ToString() : table);
            int m = MatchP(t, i);
            var tm = new TableMeta { Name = table };
            foreach (var item in SplitTop(t, i + 1, m))
            {
                if (item.Count == 0) continue;
                if (Is(item[0], "CONSTRAINT") || IsAny(item[0], "PRIMARY", "UNIQUE", "FOREIGN", "CHECK", "INDEX"))
                {
                    TableConstraint(tm, item, 0);
                    continue;
                }
                var c = ColumnDef(s, item, out var pkInline);
                if (tm.Col(c.Name) != null) throw new SqlServerError(2705, "Column names in each table must be unique. Column name '" + c.Name + "' in table '" + table + "' is specified more than once.");
                tm.Cols.Add(c);
            }
            // the rest (ON [PRIMARY], TEXTIMAGE_ON [PRIMARY], WITH (...)) is storage detail
            if (tm.Cols.Count(c => c.Identity) > 1) throw new SqlServerError(2744, "Multiple identity columns specified for table '" + table + "'. Only one identity column per table is allowed.");
            Build(s, db, tm, false);
            res.Add(new RowCount { Count = -1 });
        }

        static void TableConstraint(TableMeta tm, List<Tok> item, int i)
        {
            string cname = null;
            if (Is(item[i], "CONSTRAINT")) { cname = item[i + 1].T; i += 2; }
            if (i >= item.Count) throw Err.Syntax(cname ?? "CONSTRAINT");
            if (Is(item[i], "PRIMARY"))
            {
                int lp = item.FindIndex(i, x => x.K == TK.LP);
                if (lp < 0) throw Err.Syntax("PRIMARY KEY");
                int m = MatchP(item, lp);
                foreach (var c in tm.Cols) c.Pk = false;
                foreach (var part in SplitTop(item, lp + 1, m))
                {
                    var c = tm.Col(part[0].T) ?? throw Err.BadColumn(part[0].T);
                    c.Pk = true;
                }
                return;
            }
            if (Is(item[i], "DEFAULT"))
            {
                int f = item.FindLastIndex(x => Is(x, "FOR"));
                if (f < 0) throw Err.Syntax("DEFAULT");
                var c = tm.Col(item[f + 1].T) ?? throw Err.BadColumn(item[f + 1].T);
                c.Default = DefaultExpr(item.GetRange(i + 1, f - i - 1));
                c.DefaultName = cname;
                return;
            }
            if (IsAny(item[i], "UNIQUE", "FOREIGN", "CHECK", "INDEX")) return; // not enforced by the stand-in
            throw Err.Cannot("constraint " + Err.Text(item));
        }

        static string DefaultExpr(List<Tok> e)
        {
            // constants and GETDATE() only (what the scripts carry)
            var sb = new StringBuilder();
            for (int k = 0; k < e.Count; k++)
            {
                var x = e[k];
                switch (x.K)
                {
                    case TK.LP: case TK.RP: case TK.Num: case TK.Comma: sb.Append(x.T); break;
                    case TK.Op when x.T == "-" || x.T == "+": sb.Append(x.T); break;
                    case TK.Str: sb.Append("'").Append(x.T.Replace("'", "''")).Append("'"); break;
                    case TK.Word when IsAny(x, "GETDATE", "SYSDATETIME", "CURRENT_TIMESTAMP"):
                        sb.Append(NowExpr);
                        if (k + 2 < e.Count && e[k + 1].K == TK.LP && e[k + 2].K == TK.RP) k += 2;
                        break;
                    case TK.Word when Is(x, "GETUTCDATE"):
                        sb.Append("strftime('%Y-%m-%d %H:%M:%f','now')");
                        if (k + 2 < e.Count && e[k + 1].K == TK.LP && e[k + 2].K == TK.RP) k += 2;
                        break;
                    case TK.Word when Is(x, "NEWID"):
                        sb.Append("tsql_newid()");
                        if (k + 2 < e.Count && e[k + 1].K == TK.LP && e[k + 2].K == TK.RP) k += 2;
                        break;
                    case TK.Word when Is(x, "NULL"): sb.Append("NULL"); break;
                    default: throw Err.Cannot("DEFAULT " + Err.Text(e));
                }
            }
            var r = sb.ToString();
            return r.StartsWith("(") ? r : "(" + r + ")";
        }

        ColMeta ColumnDef(Session s, List<Tok> item, out bool pk)
        {
            pk = false;
            if (!IsIdent(item[0])) throw Err.Syntax(item[0].ToString());
            if (item.Count < 2) throw Err.Syntax(item[0].T);
            int i = 1;
            // Computed columns (name AS expression) are refused here, though SQL Server supports
            // them.
            if (Is(item[1], "AS")) throw Err.Cannot("computed column " + item[0].T);
            var typeSb = new StringBuilder(item[i].T); i++;
            // A schema-qualified type name is refused, so alias types made with CREATE TYPE cannot
            // be used, unlike in SQL Server.
            if (i < item.Count && item[i].K == TK.Dot) throw Err.Cannot("user-defined type");
            if (i < item.Count && item[i].K == TK.LP)
            {
                int m = MatchP(item, i);
                typeSb.Append('(');
                for (int k = i + 1; k < m; k++) typeSb.Append(item[k].T);
                typeSb.Append(')');
                i = m + 1;
            }
            var c = ParseDecl(typeSb.ToString());
            c.Name = item[0].T;
            string cname = null;
            while (i < item.Count)
            {
                var x = item[i];
                if (Is(x, "IDENTITY"))
                {
                    c.Identity = true; c.Nullable = false; i++;
                    // The seed and increment in IDENTITY(seed, increment) are skipped. Values come
                    // from SQLite's AUTOINCREMENT in Build, so they step by 1 from 1 whatever SQL
                    // Server would use.
                    if (i < item.Count && item[i].K == TK.LP) i = MatchP(item, i) + 1;
                }
                else if (Is(x, "NOT") && i + 1 < item.Count && Is(item[i + 1], "NULL")) { c.Nullable = false; i += 2; }
                else if (Is(x, "NOT") && i + 1 < item.Count && Is(item[i + 1], "FOR")) { i += 3; }
                else if (Is(x, "NULL")) { i++; }
                else if (Is(x, "CONSTRAINT")) { cname = item[i + 1].T; i += 2; }
                else if (Is(x, "DEFAULT"))
                {
                    i++;
                    int a = i;
                    if (item[i].K == TK.LP) i = MatchP(item, i) + 1;
                    else { if (item[i].K == TK.Op) i++; i++; if (i < item.Count && item[i].K == TK.LP) i = MatchP(item, i) + 1; }
                    c.Default = DefaultExpr(item.GetRange(a, i - a));
                    c.DefaultName = cname;
                }
                else if (Is(x, "PRIMARY")) { pk = true; c.Pk = true; c.Nullable = false; i += 2; if (i < item.Count && IsAny(item[i], "CLUSTERED", "NONCLUSTERED")) i++; }
                else if (Is(x, "UNIQUE")) { i++; if (i < item.Count && IsAny(item[i], "CLUSTERED", "NONCLUSTERED")) i++; }
                else if (Is(x, "COLLATE")) i += 2;
                else if (IsAny(x, "ROWGUIDCOL", "SPARSE", "FILESTREAM")) i++;
                else if (Is(x, "CHECK")) { i++; if (i < item.Count && item[i].K == TK.LP) i = MatchP(item, i) + 1; }
                else if (Is(x, "REFERENCES"))
                {
                    // The referenced table's name is read, but no foreign key is created, so
                    // references are never checked, unlike in SQL Server.
                    i++; ObjName(item, ref i);
                    if (i < item.Count && item[i].K == TK.LP) i = MatchP(item, i) + 1;
                    while (i < item.Count && Is(item[i], "ON")) i += 3;
                }
                else if (Is(x, "WITH") && i + 1 < item.Count && item[i + 1].K == TK.LP) i = MatchP(item, i + 1) + 1;
                else if (Is(x, "ON")) i += 2;
                else throw Err.Cannot("column option " + x + " in " + Err.Text(item));
            }
            return c;
        }

        /// <summary>Creates (or re-creates, keeping its rows) a table from its metadata.</summary>
        void Build(Session s, string db, TableMeta tm, bool rebuild, List<string> keep = null)
        {
            var schema = Schema(s, db);
            var sq = Q(schema);
            var ident = tm.IdentityCol;
            var pk = tm.Cols.Where(c => c.Pk).ToList();
            var defs = new List<string>();
            foreach (var c in tm.Cols)
            {
                var sb = new StringBuilder(Q(c.Name)).Append(' ');
                if (c.Identity) sb.Append("INTEGER PRIMARY KEY AUTOINCREMENT");
                else
                {
                    sb.Append(c.Len == -1 ? c.Type : c.Decl);
                    if (IsCharType(c.Type)) sb.Append(" COLLATE NOCASE");
                }
                if (!c.Nullable) sb.Append(" NOT NULL");
                if (c.Default != null) sb.Append(" DEFAULT ").Append(c.Default);
                defs.Add(sb.ToString());
            }
            // When an identity column exists, the declared key is written as UNIQUE instead of
            // PRIMARY KEY, because the identity column already holds SQLite's primary key. In SQL
            // Server the declared columns would be the primary key.
            if (pk.Count > 0 && !(pk.Count == 1 && pk[0].Identity))
                defs.Add((ident != null ? "UNIQUE (" : "PRIMARY KEY (") + string.Join(", ", pk.Select(c => Q(c.Name))) + ")");
            string tmp = rebuild ? "__tsql_new" : tm.Name;
            bool ownTx = rebuild && !s.InTransaction;
            if (ownTx) Exec(s.Conn, "SAVEPOINT tsql_rebuild");
            try
            {
                if (rebuild) Exec(s.Conn, "DROP TABLE IF EXISTS " + sq + ".__tsql_new");
                Exec(s.Conn, "CREATE TABLE " + sq + "." + Q(tmp) + " (" + string.Join(", ", defs) + ")");
                if (rebuild)
                {
                    var cols = string.Join(", ", (keep ?? tm.Cols.Select(c => c.Name).ToList()).Select(Q));
                    Exec(s.Conn, "INSERT INTO " + sq + ".__tsql_new (" + cols + ") SELECT " + cols + " FROM " + sq + "." + Q(tm.Name));
                    Exec(s.Conn, "DROP TABLE " + sq + "." + Q(tm.Name));
                    Exec(s.Conn, "ALTER TABLE " + sq + ".__tsql_new RENAME TO " + Q(tm.Name));
                }
                Exec(s.Conn, "DELETE FROM " + sq + ".__tsql_meta WHERE tbl=@t", ("@t", tm.Name));
                for (int k = 0; k < tm.Cols.Count; k++)
                {
                    var c = tm.Cols[k];
                    Exec(s.Conn, "INSERT INTO " + sq + ".__tsql_meta VALUES (@t,@o,@c,@ty,@l,@p,@s,@n,@i,@k,@d,@dn)",
                        ("@t", tm.Name), ("@o", k), ("@c", c.Name), ("@ty", c.Type), ("@l", c.Len), ("@p", c.Prec), ("@s", c.Scale),
                        ("@n", c.Nullable ? 1 : 0), ("@i", c.Identity ? 1 : 0), ("@k", c.Pk ? 1 : 0), ("@d", c.Default), ("@dn", c.DefaultName));
                }
                if (ownTx) Exec(s.Conn, "RELEASE tsql_rebuild");
            }
            catch
            {
                if (ownTx) { try { Exec(s.Conn, "ROLLBACK TO tsql_rebuild"); Exec(s.Conn, "RELEASE tsql_rebuild"); } catch { } }
                Invalidate(db);
                throw;
            }
            Invalidate(db);
        }

        void AlterStmt(Session s, List<Tok> t, Dictionary<string, object> ps, List<BatchResult> res)
        {
            if (t.Count < 4 || !Is(t[1], "TABLE")) throw Err.Cannot(Err.Text(t));
            int i = 2;
            var (db, table) = ObjName(t, ref i);
            db = db ?? s.Database;
            var cur = Table(s, db, table) ?? throw Err.BadObject(table);
            // work on a copy of the metadata
            var tm = new TableMeta { Name = cur.Name, Cols = cur.Cols.Select(c => (ColMeta)c.MemberwiseCloneCol()).ToList() };
            if (i < t.Count && Is(t[i], "WITH")) i += 2; // WITH CHECK / NOCHECK
            if (i >= t.Count) throw Err.Syntax(table);
            if (IsAny(t[i], "CHECK", "NOCHECK")) { res.Add(new RowCount { Count = -1 }); return; } // (NO)CHECK CONSTRAINT: not enforced
            var keep = tm.Cols.Select(c => c.Name).ToList();
            if (Is(t[i], "ADD"))
            {
                foreach (var item in SplitTop(t, i + 1, t.Count))
                {
                    if (item.Count == 0) throw Err.Syntax("ADD");
                    if (Is(item[0], "CONSTRAINT") || IsAny(item[0], "PRIMARY", "UNIQUE", "FOREIGN", "CHECK", "DEFAULT")) { TableConstraint(tm, item, 0); continue; }
                    var c = ColumnDef(s, item, out _);
                    if (tm.Col(c.Name) != null) throw new SqlServerError(2705, "Column names in each table must be unique. Column name '" + c.Name + "' in table '" + tm.Name + "' is specified more than once.");
                    if (c.Identity && tm.IdentityCol != null) throw new SqlServerError(2744, "Multiple identity columns specified for table '" + tm.Name + "'. Only one identity column per table is allowed.");
                    tm.Cols.Add(c);
                }
            }
            else if (Is(t[i], "DROP"))
            {
                i++;
                if (i < t.Count && Is(t[i], "CONSTRAINT"))
                {
                    var n = t[i + 1].T;
                    // A name that matches no default changes nothing, and names of primary key or
                    // other constraints are not looked at. SQL Server raises an error for an
                    // unknown constraint name and drops whatever constraint carries the name.
                    foreach (var c in tm.Cols) if (string.Equals(c.DefaultName, n, StringComparison.OrdinalIgnoreCase)) { c.Default = null; c.DefaultName = null; }
                }
                else
                {
                    if (i < t.Count && Is(t[i], "COLUMN")) i++;
                    foreach (var item in SplitTop(t, i, t.Count))
                    {
                        var c = tm.Col(item[0].T) ?? throw new SqlServerError(4924, "ALTER TABLE DROP COLUMN failed because column '" + item[0].T + "' does not exist in table '" + tm.Name + "'.");
                        tm.Cols.Remove(c);
                        keep.RemoveAll(k => string.Equals(k, c.Name, StringComparison.OrdinalIgnoreCase));
                    }
                }
            }
            else if (Is(t[i], "ALTER") && i + 1 < t.Count && Is(t[i + 1], "COLUMN"))
            {
                var def = ColumnDef(s, t.GetRange(i + 2, t.Count - i - 2), out _);
                var c = tm.Col(def.Name) ?? throw Err.BadColumn(def.Name);
                c.Type = def.Type; c.Len = def.Len; c.Prec = def.Prec; c.Scale = def.Scale; c.Nullable = def.Nullable;
            }
            else throw Err.Cannot(Err.Text(t));
            Build(s, db, tm, true, keep);
            res.Add(new RowCount { Count = -1 });
        }

        void DropStmt(Session s, List<Tok> t, List<BatchResult> res)
        {
            if (t.Count < 3) throw Err.Syntax("DROP");
            if (Is(t[1], "TABLE"))
            {
                int i = 2; bool ifExists = false;
                if (Is(t[i], "IF") && i + 1 < t.Count && Is(t[i + 1], "EXISTS")) { ifExists = true; i += 2; }
                while (i < t.Count)
                {
                    var (db, table) = ObjName(t, ref i);
                    db = db ?? s.Database;
                    var tm = Table(s, db, table);
                    if (tm == null)
                    {
                        if (!ifExists) throw new SqlServerError(3701, "Cannot drop the table '" + table + "', because it does not exist or you do not have permission.", 11);
                    }
                    else
                    {
                        var sq = Q(Schema(s, db));
                        Exec(s.Conn, "DROP TABLE " + sq + "." + Q(tm.Name));
                        Exec(s.Conn, "DELETE FROM " + sq + ".__tsql_meta WHERE tbl=@t", ("@t", tm.Name));
                        Invalidate(db);
                    }
                    if (i < t.Count && t[i].K == TK.Comma) { i++; continue; }
                    if (i < t.Count) throw Err.Syntax(t[i].ToString());
                }
                res.Add(new RowCount { Count = -1 });
                return;
            }
            // Only DROP TABLE is handled. DROP INDEX, VIEW, PROCEDURE or DATABASE fail here, while
            // SQL Server runs them.
            throw Err.Cannot(Err.Text(t));
        }
    }

    internal static class ColMetaExt
    {
        public static ColMeta MemberwiseCloneCol(this ColMeta c) => new ColMeta
        {
            Name = c.Name, Type = c.Type, Len = c.Len, Prec = c.Prec, Scale = c.Scale, Nullable = c.Nullable, Identity = c.Identity, Pk = c.Pk, Default = c.Default, DefaultName = c.DefaultName
        };
    }
}
