// SQL Server stand-in: the TDS 7.4 front end (prelogin, login, SQL batches, RPC, transactions, attention) that hands each batch to IEngine.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Numerics;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

namespace SqlServerStandIn
{
    /// <summary>Listens on 127.0.0.1 and serves each client on a thread of its own.</summary>
    public sealed class TdsServer
    {
        readonly IEngine _engine;
        readonly int _port;

        public TdsServer(IEngine engine, int port)
        {
            _engine = engine;
            _port = port;
        }

        public void Run()
        {
            var listener = new TcpListener(IPAddress.Loopback, _port);
            listener.Start();
            Console.WriteLine("SQL Server stand-in listening on 127.0.0.1," + _port);
            int spid = 50;
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                client.NoDelay = true;
                var conn = new TdsConnection(_engine, client, (ushort)Interlocked.Increment(ref spid));
                new Thread(conn.Serve) { IsBackground = true, Name = "tds-" + spid }.Start();
            }
        }
    }

    /// <summary>One client connection.</summary>
    sealed class TdsConnection
    {
        const string ServerName = "SQLSTANDIN";
        // Latin1_General / SQL_Latin1_General_CP1_CI_AS (code page 1252).
        static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
        static readonly Encoding Ansi;

        static TdsConnection()
        {
            Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
            Ansi = Encoding.GetEncoding(1252);
        }

        readonly IEngine _engine;
        readonly TcpClient _client;
        readonly NetworkStream _stream;
        readonly ushort _spid;
        Session _session;
        string _loginDatabase = "master";
        int _packetSize = 4096;
        byte _packetId;
        bool _noBrowseTable, _fmtOnly;
        long _transactionId;

        public TdsConnection(IEngine engine, TcpClient client, ushort spid)
        {
            _engine = engine;
            _client = client;
            _stream = client.GetStream();
            _spid = spid;
        }

        public void Serve()
        {
            try
            {
                while (true)
                {
                    byte type, status;
                    byte[] msg = ReadMessage(out type, out status);
                    if (msg == null) break;
                    if ((status & 0x18) != 0 && _session != null) ResetConnection((status & 0x08) != 0);
                    switch (type)
                    {
                        case 0x12: SendPreLogin(); break;
                        case 0x10: if (!Login(msg)) return; break;
                        case 0x01: SqlBatch(msg); break;
                        case 0x03: Rpc(msg); break;
                        case 0x0E: TransactionRequest(msg); break;
                        case 0x06: // attention: acknowledge
                            {
                                var w = new TdsWriter();
                                w.Done(0xFD, 0x20, 0, 0);
                                Send(w);
                                break;
                            }
                        default:
                            Console.Error.WriteLine("tds: unsupported packet type 0x" + type.ToString("X2"));
                            return;
                    }
                }
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
            catch (Exception ex)
            {
                Console.Error.WriteLine("tds: connection failed: " + ex);
            }
            finally
            {
                if (_session != null)
                {
                    try { _engine.Close(_session); } catch (Exception ex) { Console.Error.WriteLine("tds: close: " + ex.Message); }
                }
                _client.Close();
            }
        }

        // ---------------------------------------------------------------- packets

        byte[] ReadMessage(out byte type, out byte status)
        {
            type = 0;
            status = 0;
            var data = new MemoryStream();
            var header = new byte[8];
            bool first = true;
            while (true)
            {
                if (!ReadExactly(header, 8)) return null;
                if (first)
                {
                    type = header[0];
                    status = header[1];
                    first = false;
                }
                int length = (header[2] << 8) | header[3];
                var body = new byte[Math.Max(0, length - 8)];
                if (!ReadExactly(body, body.Length)) return null;
                data.Write(body, 0, body.Length);
                if ((header[1] & 0x01) != 0) break;
            }
            return data.ToArray();
        }

        bool ReadExactly(byte[] buffer, int count)
        {
            int done = 0;
            while (done < count)
            {
                int n = _stream.Read(buffer, done, count - done);
                if (n <= 0) return false;
                done += n;
            }
            return true;
        }

        void Send(TdsWriter w)
        {
            byte[] data = w.ToArray();
            int chunk = _packetSize - 8;
            int offset = 0;
            var packet = new byte[_packetSize];
            do
            {
                int n = Math.Min(chunk, data.Length - offset);
                bool last = offset + n >= data.Length;
                packet[0] = 0x04;
                packet[1] = (byte)(last ? 0x01 : 0x00);
                packet[2] = (byte)((n + 8) >> 8);
                packet[3] = (byte)(n + 8);
                packet[4] = (byte)(_spid >> 8);
                packet[5] = (byte)_spid;
                packet[6] = ++_packetId;
                packet[7] = 0;
                Buffer.BlockCopy(data, offset, packet, 8, n);
                _stream.Write(packet, 0, n + 8);
                offset += n;
            } while (offset < data.Length);
            _stream.Flush();
        }

        // ---------------------------------------------------------------- login

        void SendPreLogin()
        {
            // VERSION (15.0.2000), ENCRYPTION = not supported, INSTOPT = 0, MARS = off
            var options = new List<(byte token, byte[] data)>
            {
                (0x00, new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }),
                (0x01, new byte[] { 0x02 }),
                (0x02, new byte[] { 0x00 }),
                (0x04, new byte[] { 0x00 }),
            };
            var w = new TdsWriter();
            int offset = options.Count * 5 + 1;
            foreach (var o in options)
            {
                w.Byte(o.token);
                w.Byte((byte)(offset >> 8)); w.Byte((byte)offset);
                w.Byte((byte)(o.data.Length >> 8)); w.Byte((byte)o.data.Length);
                offset += o.data.Length;
            }
            w.Byte(0xFF);
            foreach (var o in options) w.Bytes(o.data);
            Send(w);
        }

        bool Login(byte[] msg)
        {
            // Only the packet size and the database are read from the login record; the user name
            // and password are never checked, so a login fails only when the database cannot be
            // opened, unlike SQL Server, which verifies credentials first.
            int packetSize = BitConverter.ToInt32(msg, 8);
            string database = LoginString(msg, 68);
            if (string.IsNullOrEmpty(database)) database = "master";
            var w = new TdsWriter();
            try
            {
                _session = _engine.Open(database);
            }
            catch (SqlServerError e)
            {
                w.Message(0xAA, e.Number, 1, e.Severity, e.Message, ServerName);
                w.Done(0xFD, 0x02, 0, 0);
                Send(w);
                return false;
            }
            _loginDatabase = _session.Database ?? database;
            if (packetSize >= 512 && packetSize <= 32767) _packetSize = packetSize;

            w.EnvChange(1, _loginDatabase, "master");
            w.Message(0xAB, 5701, 2, 0, "Changed database context to '" + _loginDatabase + "'.", ServerName);
            w.EnvChangeBytes(7, Collation, new byte[0]);
            w.EnvChange(2, "us_english", "");
            w.Message(0xAB, 5703, 1, 0, "Changed language setting to us_english.", ServerName);
            // LOGINACK
            var ack = new TdsWriter();
            ack.Byte(1);
            ack.Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 });
            ack.BVarChar("Microsoft SQL Server");
            ack.Bytes(new byte[] { 15, 0, 0x07, 0xD0 });
            w.Byte(0xAD);
            w.UShort(ack.Length);
            w.Bytes(ack.ToArray());
            // the new packet size is sent as the old size would still be in force
            w.EnvChange(4, _packetSize.ToString(CultureInfo.InvariantCulture), "4096");
            w.Done(0xFD, 0, 0, 0);
            int negotiated = _packetSize;
            _packetSize = 4096;
            Send(w);
            _packetSize = negotiated;
            return true;
        }

        static string LoginString(byte[] msg, int at)
        {
            int offset = BitConverter.ToUInt16(msg, at);
            int chars = BitConverter.ToUInt16(msg, at + 2);
            if (chars == 0 || offset + chars * 2 > msg.Length) return "";
            return Encoding.Unicode.GetString(msg, offset, chars * 2);
        }

        /// <summary>
        /// Only an open transaction, the current database and the two SqlClient options are reset
        /// here, whereas SQL Server's connection reset also drops temporary tables and restores
        /// other SET options and session state.
        /// </summary>
        void ResetConnection(bool rollback)
        {
            try
            {
                if (rollback && _session.InTransaction) _engine.Rollback(_session);
                if (!string.Equals(_session.Database, _loginDatabase, StringComparison.OrdinalIgnoreCase))
                    _engine.ChangeDatabase(_session, _loginDatabase);
            }
            catch (SqlServerError e)
            {
                Console.Error.WriteLine("tds: reset: " + e.Message);
            }
            _noBrowseTable = false;
            _fmtOnly = false;
        }

        // ---------------------------------------------------------------- requests

        static int SkipAllHeaders(byte[] msg)
        {
            if (msg.Length < 4) return 0;
            int total = BitConverter.ToInt32(msg, 0);
            return total >= 4 && total <= msg.Length ? total : 0;
        }

        static readonly Regex SetOption = new Regex(@"\bSET\s+(FMTONLY|NO_BROWSETABLE)\s+(ON|OFF)\b\s*;?", RegexOptions.IgnoreCase);

        /// <summary>SqlClient's own option statements for CommandBehavior.KeyInfo / SchemaOnly, at the head of a batch
        /// or of sp_executesql's text (and at its tail to turn them off), are kept here, not passed on.
        /// Those at the head apply now; those at the tail are returned to be applied after the batch.</summary>
        string TakeSetOptions(string sql, out string tail)
        {
            tail = "";
            Match head = LeadingOptions.Match(sql);
            if (head.Success && head.Length > 0)
            {
                ApplySetOptions(head.Value);
                sql = sql.Substring(head.Length);
            }
            Match end = TrailingOptions.Match(sql);
            if (end.Success && end.Length > 0 && sql.Trim().Length > 0)
            {
                tail = end.Value;
                sql = sql.Substring(0, end.Index);
            }
            return sql;
        }

        static readonly Regex LeadingOptions = new Regex(@"^(\s*;?\s*SET\s+(FMTONLY|NO_BROWSETABLE)\s+(ON|OFF)\b\s*;?)*", RegexOptions.IgnoreCase);
        static readonly Regex TrailingOptions = new Regex(@"(\s*;?\s*SET\s+(FMTONLY|NO_BROWSETABLE)\s+(ON|OFF)\b\s*;?)+\s*$", RegexOptions.IgnoreCase);

        void ApplySetOptions(string options)
        {
            foreach (Match m in SetOption.Matches(options))
            {
                bool on = m.Groups[2].Value.Equals("ON", StringComparison.OrdinalIgnoreCase);
                if (m.Groups[1].Value.Equals("FMTONLY", StringComparison.OrdinalIgnoreCase)) _fmtOnly = on;
                else _noBrowseTable = on;
            }
        }

        void SqlBatch(byte[] msg)
        {
            int pos = SkipAllHeaders(msg);
            string sql = Encoding.Unicode.GetString(msg, pos, msg.Length - pos);
            // SqlClient's own option batches for CommandBehavior.KeyInfo / SchemaOnly are kept here.
            sql = TakeSetOptions(sql, out string tail);
            var w = new TdsWriter();
            Execute(w, sql, new List<SqlParam>(), false);
            ApplySetOptions(tail);
            Send(w);
        }

        void Rpc(byte[] msg)
        {
            var r = new TdsReader(msg, SkipAllHeaders(msg));
            var w = new TdsWriter();
            string procName = null;
            int procId = -1;
            try
            {
                int nameLen = r.UShort();
                if (nameLen == 0xFFFF) procId = r.UShort();
                else procName = r.UnicodeChars(nameLen);
                r.UShort(); // option flags
                var ps = new List<(SqlParam p, byte status)>();
                while (!r.AtEnd && r.Peek() != 0x80 && r.Peek() != 0xFF)
                {
                    string name = r.UnicodeChars(r.Byte());
                    byte status = r.Byte();
                    string declared;
                    object value = r.TypedValue(out declared);
                    ps.Add((new SqlParam { Name = name, Value = value, DeclaredType = declared }, status));
                }
                if (procId == 10 || (procName != null && Regex.IsMatch(procName, @"^(sys\.|dbo\.)?sp_executesql$", RegexOptions.IgnoreCase)))
                {
                    // SET options inside sp_executesql last until it ends, as on SQL Server
                    bool fmtOnly = _fmtOnly, noBrowseTable = _noBrowseTable;
                    string stmt = TakeSetOptions(ps.Count > 0 ? Convert.ToString(ps[0].p.Value, CultureInfo.InvariantCulture) : "", out string tail);
                    var args = new List<SqlParam>();
                    for (int i = 2; i < ps.Count; i++) args.Add(ps[i].p);
                    Execute(w, stmt, args, true);
                    _fmtOnly = fmtOnly;
                    _noBrowseTable = noBrowseTable;
                }
                else if (procName != null)
                {
                    // Output parameters get no values back after the call, unlike SQL Server,
                    // which returns each one once the procedure ends.
                    var sb = new StringBuilder("EXEC " + procName);
                    var args = new List<SqlParam>();
                    int n = 0;
                    foreach (var (p, status) in ps)
                    {
                        if ((status & 0x02) != 0) continue; // default value
                        n++;
                        if (string.IsNullOrEmpty(p.Name)) p.Name = "@P" + n;
                        sb.Append(args.Count == 0 ? " " : ", ").Append(p.Name).Append(" = ").Append(p.Name);
                        args.Add(p);
                    }
                    Execute(w, sb.ToString(), args, true);
                }
                else
                {
                    // A procedure called by number works here only for sp_executesql, while SQL
                    // Server also serves others, such as sp_prepare and sp_execute, the same way.
                    throw new SqlServerError(2812, "Could not find stored procedure with id " + procId + " (the stand-in serves sp_executesql only).");
                }
            }
            catch (SqlServerError e)
            {
                w = new TdsWriter();
                w.Message(0xAA, e.Number, 1, e.Severity, e.Message, ServerName);
                w.Done(0xFE, 0x02, 0, 0);
            }
            Send(w);
        }

        void TransactionRequest(byte[] msg)
        {
            var r = new TdsReader(msg, SkipAllHeaders(msg));
            var w = new TdsWriter();
            int request = r.UShort();
            try
            {
                switch (request)
                {
                    case 5: // begin
                        _engine.BeginTransaction(_session);
                        _transactionId++;
                        w.EnvChangeBytes(8, BitConverter.GetBytes(_transactionId), new byte[0]);
                        break;
                    case 7: // commit
                        _engine.Commit(_session);
                        w.EnvChangeBytes(9, new byte[0], BitConverter.GetBytes(_transactionId));
                        break;
                    case 8: // rollback
                        _engine.Rollback(_session);
                        w.EnvChangeBytes(10, new byte[0], BitConverter.GetBytes(_transactionId));
                        break;
                    default:
                        // Only begin, commit and rollback are handled; other transaction manager
                        // requests, such as a save point, fail with error 40000 here, where SQL
                        // Server carries them out.
                        throw new SqlServerError(40000, "Transaction manager request " + request + " is not supported by the stand-in.");
                }
                w.Done(0xFD, 0, 0, 0);
            }
            catch (SqlServerError e)
            {
                w = new TdsWriter();
                w.Message(0xAA, e.Number, 1, e.Severity, e.Message, ServerName);
                w.Done(0xFD, 0x02, 0, 0);
            }
            Send(w);
        }

        // ---------------------------------------------------------------- results

        void Execute(TdsWriter w, string sql, List<SqlParam> parameters, bool rpc)
        {
            byte doneToken = rpc ? (byte)0xFF : (byte)0xFD;
            BatchResult pending = null;
            SqlServerError error = null;
            // With FMTONLY on, SELECT statements still run against the engine and WriteResult
            // drops their rows, while every other statement is skipped, whereas SQL Server
            // executes nothing under FMTONLY and only returns the result metadata.
            bool skip = sql.Trim().Length == 0 || _fmtOnly && !Regex.IsMatch(sql, @"^\s*(\(\s*)*SELECT\b", RegexOptions.IgnoreCase);
            if (!skip)
            {
                try
                {
                    foreach (BatchResult result in _engine.Execute(_session, sql, parameters))
                    {
                        if (pending != null) WriteResult(w, pending, doneToken, true);
                        pending = result;
                    }
                }
                catch (SqlServerError e)
                {
                    error = e;
                }
                catch (Exception e)
                {
                    Console.Error.WriteLine("tds: engine failure: " + e);
                    error = new SqlServerError(50000, "SQL Server stand-in: " + e.Message);
                }
            }
            if (error != null)
                Console.Error.WriteLine("tds: error " + error.Number + ": " + error.Message + " | " + Shorten(sql));
            if (pending != null) WriteResult(w, pending, doneToken, rpc || error != null);
            if (error != null) w.Message(0xAA, error.Number, 1, error.Severity, error.Message, ServerName);
            if (rpc)
            {
                w.Byte(0x79);
                // The return status is fixed at 0, or -6 after an error, rather than being taken
                // from a RETURN statement in the procedure as SQL Server does.
                w.Int(error == null ? 0 : -6);
                w.Done(0xFE, (ushort)(error == null ? 0 : 0x02), 0, 0);
            }
            else if (error != null)
                w.Done(0xFD, 0x02, 0, 0);
            else if (pending == null)
                w.Done(0xFD, 0, 0, 0); // nothing ran (an empty batch, or options alone)
        }

        static string Shorten(string sql)
        {
            sql = Regex.Replace(sql, @"\s+", " ").Trim();
            return sql.Length > 300 ? sql.Substring(0, 300) + "..." : sql;
        }

        void WriteResult(TdsWriter w, BatchResult result, byte doneToken, bool more)
        {
            ushort moreBit = (ushort)(more ? 0x01 : 0x00);
            switch (result)
            {
                case ResultSet rs:
                    if (rs.Columns.Count == 0)
                    {
                        w.Done(doneToken, moreBit, 0, 0);
                        break;
                    }
                    WriteColMetaData(w, rs.Columns);
                    if (_noBrowseTable) WriteBrowseInfo(w, rs.Columns);
                    int rows = 0;
                    if (!_fmtOnly)
                    {
                        foreach (object[] row in rs.Rows)
                        {
                            w.Byte(0xD1);
                            for (int i = 0; i < rs.Columns.Count; i++)
                                WriteValue(w, rs.Columns[i], i < row.Length ? row[i] : DBNull.Value);
                            rows++;
                        }
                    }
                    w.Done(doneToken, (ushort)(moreBit | 0x10), 0xC1, rows);
                    break;
                case RowCount rc:
                    if (rc.Count >= 0) w.Done(doneToken, (ushort)(moreBit | 0x10), 0xC3, rc.Count);
                    else w.Done(doneToken, moreBit, 0, 0);
                    break;
                case DatabaseChanged dc:
                    w.EnvChange(1, dc.NewDatabase, dc.OldDatabase ?? "");
                    w.Message(0xAB, 5701, 1, 0, "Changed database context to '" + dc.NewDatabase + "'.", ServerName);
                    w.Done(doneToken, moreBit, 0, 0);
                    break;
                default:
                    w.Done(doneToken, moreBit, 0, 0);
                    break;
            }
        }

        // Wire form of a column type.
        enum Wire { IntN, BitN, FltN, MoneyN, DateTimeN, DecimalN, Guid, VarChar, NVarChar, VarBinary, Text, NText, Image }

        sealed class ColType
        {
            public Wire Wire;
            public byte Token;
            public int Length;      // byte length for fixed types; max bytes for var types; -1 = max (PLP)
            public byte Precision, Scale;
            public bool Fixed;      // NOT NULL int/bit/float/money/datetime: the fixed-length token, no length byte
        }

        /// <summary>A NOT NULL column of a fixed-length type goes as SQL Server sends it: INT4, BIT, FLT8, MONEY, DATETIME ...</summary>
        static ColType WireOf(ColumnInfo c)
        {
            ColType t = TypeOf(c);
            if (c.Nullable) return t;
            byte token = 0;
            switch (t.Wire)
            {
                case Wire.IntN: token = t.Length == 1 ? (byte)0x30 : t.Length == 2 ? (byte)0x34 : t.Length == 4 ? (byte)0x38 : (byte)0x7F; break;
                case Wire.BitN: token = 0x32; break;
                case Wire.FltN: token = t.Length == 4 ? (byte)0x3B : (byte)0x3E; break;
                case Wire.MoneyN: token = t.Length == 4 ? (byte)0x7A : (byte)0x3C; break;
                case Wire.DateTimeN: token = t.Length == 4 ? (byte)0x3A : (byte)0x3D; break;
            }
            if (token != 0) { t.Token = token; t.Fixed = true; }
            return t;
        }

        static ColType TypeOf(ColumnInfo c)
        {
            string t = (c.SqlType ?? "nvarchar").ToLowerInvariant();
            switch (t)
            {
                case "int": return new ColType { Wire = Wire.IntN, Token = 0x26, Length = 4 };
                case "bigint": return new ColType { Wire = Wire.IntN, Token = 0x26, Length = 8 };
                case "smallint": return new ColType { Wire = Wire.IntN, Token = 0x26, Length = 2 };
                case "tinyint": return new ColType { Wire = Wire.IntN, Token = 0x26, Length = 1 };
                case "bit": return new ColType { Wire = Wire.BitN, Token = 0x68, Length = 1 };
                case "float": return new ColType { Wire = Wire.FltN, Token = 0x6D, Length = 8 };
                case "real": return new ColType { Wire = Wire.FltN, Token = 0x6D, Length = 4 };
                case "money": return new ColType { Wire = Wire.MoneyN, Token = 0x6E, Length = 8 };
                case "smallmoney": return new ColType { Wire = Wire.MoneyN, Token = 0x6E, Length = 4 };
                // date and datetime2 columns go out as 8-byte datetime, so clients get datetime's
                // range and 1/300-second precision, unlike SQL Server, which sends each in its own
                // type.
                case "datetime": case "datetime2": case "date": return new ColType { Wire = Wire.DateTimeN, Token = 0x6F, Length = 8 };
                case "smalldatetime": return new ColType { Wire = Wire.DateTimeN, Token = 0x6F, Length = 4 };
                case "decimal":
                case "numeric":
                    {
                        byte p = c.Precision == 0 ? (byte)18 : Math.Min(c.Precision, (byte)38);
                        int len = p <= 9 ? 5 : p <= 19 ? 9 : p <= 28 ? 13 : 17;
                        return new ColType { Wire = Wire.DecimalN, Token = t == "decimal" ? (byte)0x6A : (byte)0x6C, Length = len, Precision = p, Scale = Math.Min(c.Scale, p) };
                    }
                case "uniqueidentifier": return new ColType { Wire = Wire.Guid, Token = 0x24, Length = 16 };
                case "varchar": return Var(Wire.VarChar, 0xA7, c.MaxLength, 8000, 1);
                case "char": return Var(Wire.VarChar, 0xAF, c.MaxLength, 8000, 1);
                case "nvarchar": return Var(Wire.NVarChar, 0xE7, c.MaxLength, 4000, 2);
                case "nchar": return Var(Wire.NVarChar, 0xEF, c.MaxLength, 4000, 2);
                case "varbinary": return Var(Wire.VarBinary, 0xA5, c.MaxLength, 8000, 1);
                case "binary": return Var(Wire.VarBinary, 0xAD, c.MaxLength, 8000, 1);
                case "text": return new ColType { Wire = Wire.Text, Token = 0x23, Length = int.MaxValue };
                case "ntext": return new ColType { Wire = Wire.NText, Token = 0x63, Length = int.MaxValue - 1 };
                case "image": return new ColType { Wire = Wire.Image, Token = 0x22, Length = int.MaxValue };
                // Any other type, such as time, datetimeoffset or xml, is sent as nvarchar(4000)
                // text, where SQL Server sends each in its own type.
                default: return Var(Wire.NVarChar, 0xE7, 4000, 4000, 2);
            }
        }

        static ColType Var(Wire wire, byte token, int maxLength, int limit, int width)
        {
            if (maxLength < 0 || maxLength > limit)
                return new ColType { Wire = wire, Token = token == 0xAF ? (byte)0xA7 : token == 0xEF ? (byte)0xE7 : token == 0xAD ? (byte)0xA5 : token, Length = -1 };
            return new ColType { Wire = wire, Token = token, Length = Math.Max(1, maxLength) * width };
        }

        void WriteColMetaData(TdsWriter w, List<ColumnInfo> columns)
        {
            w.Byte(0x81);
            w.UShort(columns.Count);
            foreach (ColumnInfo c in columns)
            {
                ColType t = WireOf(c);
                w.Int(0); // user type
                int flags = 0;
                if (c.Nullable) flags |= 0x01;
                if (c.IsIdentity) flags |= 0x10;
                else if (c.BaseColumn != null) flags |= 0x08; // updatable
                w.UShort(flags);
                w.Byte(t.Token);
                switch (t.Fixed ? (Wire)(-1) : t.Wire)
                {
                    case Wire.IntN: case Wire.BitN: case Wire.FltN: case Wire.MoneyN: case Wire.DateTimeN: case Wire.Guid:
                        w.Byte((byte)t.Length);
                        break;
                    case Wire.DecimalN:
                        w.Byte((byte)t.Length); w.Byte(t.Precision); w.Byte(t.Scale);
                        break;
                    case Wire.VarChar: case Wire.NVarChar:
                        w.UShort(t.Length < 0 ? 0xFFFF : t.Length);
                        // Every character column carries this one collation whatever its database
                        // or definition, unlike SQL Server, where each database and column can
                        // have its own.
                        w.Bytes(Collation);
                        break;
                    case Wire.VarBinary:
                        w.UShort(t.Length < 0 ? 0xFFFF : t.Length);
                        break;
                    case Wire.Text: case Wire.NText: case Wire.Image:
                        w.Int(t.Length);
                        if (t.Wire != Wire.Image) w.Bytes(Collation);
                        w.Byte(1);
                        w.UsVarChar(c.BaseTable ?? "");
                        break;
                }
                w.BVarChar(c.Name ?? "");
            }
        }

        void WriteBrowseInfo(TdsWriter w, List<ColumnInfo> columns)
        {
            var tables = new List<string>();
            foreach (ColumnInfo c in columns)
                if (c.BaseTable != null && !tables.Exists(x => string.Equals(x, c.BaseTable, StringComparison.OrdinalIgnoreCase)))
                    tables.Add(c.BaseTable);
            if (tables.Count == 0) return;
            var t = new TdsWriter();
            foreach (string name in tables)
            {
                t.Byte(1);
                t.UsVarChar(name);
            }
            w.Byte(0xA4);
            w.UShort(t.Length);
            w.Bytes(t.ToArray());

            var ci = new TdsWriter();
            for (int i = 0; i < columns.Count; i++)
            {
                ColumnInfo c = columns[i];
                int table = c.BaseTable == null ? 0 : tables.FindIndex(x => string.Equals(x, c.BaseTable, StringComparison.OrdinalIgnoreCase)) + 1;
                byte status = 0;
                if (table == 0 || c.BaseColumn == null) status |= 0x04; // expression
                if (c.IsKey) status |= 0x08;
                bool different = c.BaseColumn != null && c.BaseColumn != c.Name;
                if (different) status |= 0x20;
                ci.Byte((byte)(i + 1));
                ci.Byte((byte)table);
                ci.Byte(status);
                if (different) ci.BVarChar(c.BaseColumn);
            }
            w.Byte(0xA5);
            w.UShort(ci.Length);
            w.Bytes(ci.ToArray());
        }

        static readonly DateTime Epoch1900 = new DateTime(1900, 1, 1);

        void WriteValue(TdsWriter w, ColumnInfo c, object v)
        {
            ColType t = WireOf(c);
            bool isNull = v == null || v is DBNull;
            var inv = CultureInfo.InvariantCulture;
            if (t.Fixed)
            {
                // no length byte; a NULL in a NOT NULL column (should not happen) goes as zero
                var body = new TdsWriter();
                var nullable = new ColumnInfo { SqlType = c.SqlType, MaxLength = c.MaxLength };
                if (isNull) v = t.Wire == Wire.DateTimeN ? (object)Epoch1900 : 0;
                WriteValue(body, nullable, v);
                byte[] bytes = body.ToArray();
                w.Bytes(bytes.AsSpan(1).ToArray());
                return;
            }
            switch (t.Wire)
            {
                case Wire.IntN:
                    if (isNull) { w.Byte(0); break; }
                    {
                        long n = v is bool b ? (b ? 1 : 0) : Convert.ToInt64(v, inv);
                        w.Byte((byte)t.Length);
                        switch (t.Length)
                        {
                            case 1: w.Byte((byte)n); break;
                            case 2: w.UShort((ushort)(short)n); break;
                            case 4: w.Int((int)n); break;
                            default: w.Long(n); break;
                        }
                    }
                    break;
                case Wire.BitN:
                    if (isNull) { w.Byte(0); break; }
                    w.Byte(1);
                    w.Byte((byte)(ToBool(v) ? 1 : 0));
                    break;
                case Wire.FltN:
                    if (isNull) { w.Byte(0); break; }
                    w.Byte((byte)t.Length);
                    if (t.Length == 4) w.Bytes(BitConverter.GetBytes(Convert.ToSingle(v, inv)));
                    else w.Bytes(BitConverter.GetBytes(Convert.ToDouble(v, inv)));
                    break;
                case Wire.MoneyN:
                    if (isNull) { w.Byte(0); break; }
                    {
                        long units = (long)Math.Round(Convert.ToDecimal(v, inv) * 10000m);
                        w.Byte((byte)t.Length);
                        if (t.Length == 4) w.Int((int)units);
                        else { w.Int((int)(units >> 32)); w.Int((int)(units & 0xFFFFFFFF)); }
                    }
                    break;
                case Wire.DateTimeN:
                    if (isNull) { w.Byte(0); break; }
                    {
                        DateTime d = v is DateTime dt ? dt : Convert.ToDateTime(v, inv);
                        w.Byte((byte)t.Length);
                        if (t.Length == 4)
                        {
                            int minutes = (int)Math.Round(d.TimeOfDay.TotalMinutes);
                            DateTime day = d.Date;
                            if (minutes >= 1440) { minutes = 0; day = day.AddDays(1); }
                            w.UShort((ushort)(day - Epoch1900).Days);
                            w.UShort(minutes);
                        }
                        else
                        {
                            int days = (d.Date - Epoch1900).Days;
                            long ticks300 = (long)Math.Round(d.TimeOfDay.Ticks * 300.0 / TimeSpan.TicksPerSecond);
                            if (ticks300 >= 25920000) { ticks300 = 0; days++; }
                            w.Int(days);
                            w.Int((int)ticks300);
                        }
                    }
                    break;
                case Wire.DecimalN:
                    if (isNull) { w.Byte(0); break; }
                    {
                        decimal m = Math.Round(Convert.ToDecimal(v, inv), t.Scale);
                        bool negative = m < 0;
                        BigInteger units = new BigInteger(decimal.Truncate(Math.Abs(m) * Pow10(t.Scale)));
                        byte[] raw = units.ToByteArray();
                        var bytes = new byte[t.Length - 1];
                        Array.Copy(raw, bytes, Math.Min(raw.Length, bytes.Length));
                        w.Byte((byte)t.Length);
                        w.Byte((byte)(negative ? 0 : 1));
                        w.Bytes(bytes);
                    }
                    break;
                case Wire.Guid:
                    if (isNull) { w.Byte(0); break; }
                    w.Byte(16);
                    w.Bytes((v is Guid g ? g : Guid.Parse(Convert.ToString(v, inv))).ToByteArray());
                    break;
                case Wire.VarChar:
                case Wire.NVarChar:
                case Wire.VarBinary:
                    {
                        byte[] data = isNull ? null : t.Wire == Wire.VarBinary ? ToBytes(v)
                            : (t.Wire == Wire.VarChar ? Ansi : Encoding.Unicode).GetBytes(ToText(v));
                        if (t.Length < 0) w.Plp(data);
                        else if (data == null) w.UShort(0xFFFF);
                        else
                        {
                            if (data.Length > 8000) Array.Resize(ref data, 8000);
                            w.UShort(data.Length);
                            w.Bytes(data);
                        }
                    }
                    break;
                case Wire.Text:
                case Wire.NText:
                case Wire.Image:
                    if (isNull) { w.Byte(0); break; }
                    {
                        byte[] data = t.Wire == Wire.Image ? ToBytes(v) : (t.Wire == Wire.Text ? Ansi : Encoding.Unicode).GetBytes(ToText(v));
                        w.Byte(16);
                        w.Bytes(new byte[16]); // text pointer
                        w.Bytes(new byte[8]);  // timestamp
                        w.Int(data.Length);
                        w.Bytes(data);
                    }
                    break;
            }
        }

        static decimal Pow10(int n)
        {
            decimal r = 1m;
            for (int i = 0; i < n; i++) r *= 10m;
            return r;
        }

        static bool ToBool(object v)
        {
            if (v is bool b) return b;
            if (v is string s) return s == "1" || s.Equals("true", StringComparison.OrdinalIgnoreCase);
            return Convert.ToInt64(v, CultureInfo.InvariantCulture) != 0;
        }

        static string ToText(object v)
        {
            if (v is string s) return s;
            if (v is DateTime d) return d.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);
            if (v is byte[] b) return Encoding.UTF8.GetString(b);
            return Convert.ToString(v, CultureInfo.InvariantCulture);
        }

        static byte[] ToBytes(object v)
        {
            if (v is byte[] b) return b;
            if (v is Guid g) return g.ToByteArray();
            return Encoding.UTF8.GetBytes(ToText(v));
        }
    }

    /// <summary>Builds a TDS token stream (little-endian).</summary>
    sealed class TdsWriter
    {
        readonly MemoryStream _s = new MemoryStream();

        public int Length => (int)_s.Length;
        public byte[] ToArray() => _s.ToArray();
        public void Byte(byte b) => _s.WriteByte(b);
        public void Bytes(byte[] b) => _s.Write(b, 0, b.Length);
        public void UShort(int v) { _s.WriteByte((byte)v); _s.WriteByte((byte)(v >> 8)); }
        public void Int(int v) => Bytes(BitConverter.GetBytes(v));
        public void Long(long v) => Bytes(BitConverter.GetBytes(v));

        public void BVarChar(string s)
        {
            s = s ?? "";
            if (s.Length > 255) s = s.Substring(0, 255);
            Byte((byte)s.Length);
            Bytes(Encoding.Unicode.GetBytes(s));
        }

        public void UsVarChar(string s)
        {
            s = s ?? "";
            UShort(s.Length);
            Bytes(Encoding.Unicode.GetBytes(s));
        }

        public void Plp(byte[] data)
        {
            if (data == null) { Long(-1); return; }
            Long(data.Length);
            if (data.Length > 0) { Int(data.Length); Bytes(data); }
            Int(0);
        }

        public void Done(byte token, ushort status, ushort curCmd, long rows)
        {
            Byte(token);
            UShort(status);
            UShort(curCmd);
            Long(rows);
        }

        /// <summary>INFO (0xAB) or ERROR (0xAA).</summary>
        public void Message(byte token, int number, byte state, byte severity, string text, string server)
        {
            var m = new TdsWriter();
            m.Int(number);
            m.Byte(state);
            m.Byte(severity);
            m.UsVarChar(text);
            m.BVarChar(server);
            m.BVarChar("");
            // The line number is always 1, where SQL Server gives the line of the batch or
            // procedure in which the message arose.
            m.Int(1);
            Byte(token);
            UShort(m.Length);
            Bytes(m.ToArray());
        }

        public void EnvChange(byte type, string newValue, string oldValue)
        {
            var e = new TdsWriter();
            e.Byte(type);
            e.BVarChar(newValue);
            e.BVarChar(oldValue);
            Byte(0xE3);
            UShort(e.Length);
            Bytes(e.ToArray());
        }

        public void EnvChangeBytes(byte type, byte[] newValue, byte[] oldValue)
        {
            Byte(0xE3);
            UShort(1 + 1 + newValue.Length + 1 + oldValue.Length);
            Byte(type);
            Byte((byte)newValue.Length);
            Bytes(newValue);
            Byte((byte)oldValue.Length);
            Bytes(oldValue);
        }
    }

    /// <summary>Reads a request payload, including RPC parameter values by their TYPE_INFO.</summary>
    sealed class TdsReader
    {
        readonly byte[] _b;
        int _p;

        public TdsReader(byte[] b, int pos) { _b = b; _p = pos; }

        public bool AtEnd => _p >= _b.Length;
        public byte Peek() => _b[_p];
        public byte Byte() { Need(1); return _b[_p++]; }
        public int UShort() { Need(2); int v = BitConverter.ToUInt16(_b, _p); _p += 2; return v; }
        public int Int() { Need(4); int v = BitConverter.ToInt32(_b, _p); _p += 4; return v; }
        public long Long() { Need(8); long v = BitConverter.ToInt64(_b, _p); _p += 8; return v; }
        public byte[] Bytes(int n) { Need(n); var r = new byte[n]; Buffer.BlockCopy(_b, _p, r, 0, n); _p += n; return r; }
        public string UnicodeChars(int n) => Encoding.Unicode.GetString(Bytes(n * 2));

        void Need(int n)
        {
            if (n < 0 || _p + n > _b.Length) throw new SqlServerError(8009, "The incoming tabular data stream (TDS) remote procedure call (RPC) protocol stream is incorrect.");
        }

        static readonly DateTime Epoch1900 = new DateTime(1900, 1, 1);

        /// <summary>Reads TYPE_INFO and the value after it.</summary>
        public object TypedValue(out string declared)
        {
            byte type = Byte();
            var inv = CultureInfo.InvariantCulture;
            switch (type)
            {
                case 0x1F: declared = null; return DBNull.Value;
                case 0x30: declared = "tinyint"; return Byte();
                case 0x32: declared = "bit"; return Byte() != 0;
                case 0x34: declared = "smallint"; return (short)UShort();
                case 0x38: declared = "int"; return Int();
                case 0x7F: declared = "bigint"; return Long();
                case 0x3B: declared = "real"; return BitConverter.ToSingle(Bytes(4), 0);
                case 0x3E: declared = "float"; return BitConverter.ToDouble(Bytes(8), 0);
                case 0x3C: declared = "money"; return Money(8);
                case 0x7A: declared = "smallmoney"; return Money(4);
                case 0x3D: declared = "datetime"; return DateTimeValue(8);
                case 0x3A: declared = "smalldatetime"; return DateTimeValue(4);
                case 0x26:
                    {
                        int max = Byte();
                        declared = max == 1 ? "tinyint" : max == 2 ? "smallint" : max == 8 ? "bigint" : "int";
                        int len = Byte();
                        switch (len)
                        {
                            case 0: return DBNull.Value;
                            case 1: return Byte();
                            case 2: return (short)UShort();
                            case 4: return Int();
                            default: return Long();
                        }
                    }
                case 0x68:
                    {
                        Byte(); declared = "bit";
                        int len = Byte();
                        return len == 0 ? (object)DBNull.Value : Byte() != 0;
                    }
                case 0x6D:
                    {
                        int max = Byte(); declared = max == 4 ? "real" : "float";
                        int len = Byte();
                        if (len == 0) return DBNull.Value;
                        return len == 4 ? (object)BitConverter.ToSingle(Bytes(4), 0) : BitConverter.ToDouble(Bytes(8), 0);
                    }
                case 0x6E:
                    {
                        int max = Byte(); declared = max == 4 ? "smallmoney" : "money";
                        int len = Byte();
                        return len == 0 ? (object)DBNull.Value : Money(len);
                    }
                case 0x6F:
                    {
                        int max = Byte(); declared = max == 4 ? "smalldatetime" : "datetime";
                        int len = Byte();
                        return len == 0 ? (object)DBNull.Value : DateTimeValue(len);
                    }
                case 0x6A:
                case 0x6C:
                    {
                        Byte(); Byte();
                        int scale = Byte();
                        declared = type == 0x6A ? "decimal" : "numeric";
                        int len = Byte();
                        if (len == 0) return DBNull.Value;
                        bool positive = Byte() == 1;
                        byte[] mag = Bytes(len - 1);
                        var big = new BigInteger(mag, isUnsigned: true);
                        decimal d = (decimal)big;
                        for (int i = 0; i < scale; i++) d /= 10m;
                        return positive ? d : -d;
                    }
                case 0x24:
                    {
                        Byte(); declared = "uniqueidentifier";
                        int len = Byte();
                        return len == 0 ? (object)DBNull.Value : new Guid(Bytes(16));
                    }
                case 0x28:
                    {
                        declared = "date";
                        int len = Byte();
                        return len == 0 ? (object)DBNull.Value : new DateTime(1, 1, 1).AddDays(Date3());
                    }
                case 0x29:
                case 0x2A:
                case 0x2B:
                    {
                        int scale = Byte();
                        declared = type == 0x29 ? "time" : type == 0x2A ? "datetime2" : "datetimeoffset";
                        int len = Byte();
                        if (len == 0) return DBNull.Value;
                        int timeLen = scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                        byte[] tb = Bytes(timeLen);
                        long units = 0;
                        for (int i = timeLen - 1; i >= 0; i--) units = (units << 8) | tb[i];
                        long ticks = units;
                        for (int i = scale; i < 7; i++) ticks *= 10;
                        if (type == 0x29) return new DateTime(1900, 1, 1).AddTicks(ticks);
                        DateTime result = new DateTime(1, 1, 1).AddDays(Date3()).AddTicks(ticks);
                        if (type == 0x2B) { int offsetMinutes = (short)UShort(); result = result.AddMinutes(offsetMinutes); }
                        return result;
                    }
                case 0xA7:
                case 0xAF:
                case 0xE7:
                case 0xEF:
                    {
                        int max = UShort();
                        Bytes(5);
                        bool unicode = type == 0xE7 || type == 0xEF;
                        declared = type == 0xA7 ? "varchar" : type == 0xAF ? "char" : type == 0xE7 ? "nvarchar" : "nchar";
                        byte[] data = max == 0xFFFF ? Plp() : ShortData();
                        if (data == null) return DBNull.Value;
                        return unicode ? Encoding.Unicode.GetString(data) : Encoding.GetEncoding(1252).GetString(data);
                    }
                case 0xA5:
                case 0xAD:
                    {
                        int max = UShort();
                        declared = type == 0xA5 ? "varbinary" : "binary";
                        byte[] data = max == 0xFFFF ? Plp() : ShortData();
                        return data == null ? (object)DBNull.Value : data;
                    }
                case 0x23:
                case 0x63:
                case 0x22:
                    {
                        Int();
                        if (type != 0x22) Bytes(5);
                        declared = type == 0x23 ? "text" : type == 0x63 ? "ntext" : "image";
                        int len = Int();
                        if (len < 0) return DBNull.Value;
                        byte[] data = Bytes(len);
                        if (type == 0x22) return data;
                        return type == 0x63 ? Encoding.Unicode.GetString(data) : Encoding.GetEncoding(1252).GetString(data);
                    }
                default:
                    throw new SqlServerError(8009, "The stand-in does not read parameters of TDS type 0x" + type.ToString("X2", inv) + ".");
            }
        }

        int Date3()
        {
            byte[] d = Bytes(3);
            return d[0] | (d[1] << 8) | (d[2] << 16);
        }

        byte[] ShortData()
        {
            int len = UShort();
            return len == 0xFFFF ? null : Bytes(len);
        }

        byte[] Plp()
        {
            long total = Long();
            if (total == -1) return null;
            var ms = new MemoryStream();
            while (true)
            {
                int chunk = Int();
                if (chunk == 0) break;
                byte[] part = Bytes(chunk);
                ms.Write(part, 0, part.Length);
            }
            return ms.ToArray();
        }

        decimal Money(int len)
        {
            if (len == 4) return Int() / 10000m;
            long hi = Int();
            long lo = (uint)Int();
            return ((hi << 32) | lo) / 10000m;
        }

        DateTime DateTimeValue(int len)
        {
            if (len == 4)
            {
                int days = UShort();
                int minutes = UShort();
                return Epoch1900.AddDays(days).AddMinutes(minutes);
            }
            int d = Int();
            uint t = (uint)Int();
            return Epoch1900.AddDays(d).AddTicks((long)Math.Round(t * (TimeSpan.TicksPerSecond / 300.0)));
        }
    }
}
