// SQL Server stand-in: T-SQL functions (CONVERT/CAST, LEN, DATEADD, DATEDIFF, ...) registered as SQLite functions for the engine.
using System;
using System.Globalization;
using System.Text;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn
{
    internal static class Functions
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        static readonly DateTime Base = new DateTime(1900, 1, 1);

        public static void Register(SqliteConnection c)
        {
            // SQL Server's default collation: case-insensitive, trailing spaces ignored (replaces SQLite's NOCASE on this connection).
            c.CreateCollation("NOCASE", (x, y) => string.Compare(x.TrimEnd(' '), y.TrimEnd(' '), StringComparison.OrdinalIgnoreCase));
            c.CreateFunction("tsql_convert", (object[] a) => Convert_(a), false);
            c.CreateFunction("tsql_len", (object[] a) => a[0] is DBNull || a[0] == null ? null : (object)(long)Text(a[0]).TrimEnd(' ').Length, true);
            c.CreateFunction("tsql_charindex", (object[] a) =>
            {
                if (a[0] is DBNull || a[1] is DBNull) return null;
                int start = a.Length > 2 && !(a[2] is DBNull) ? Math.Max(1, Convert.ToInt32(a[2], Inv)) : 1;
                var s = Text(a[1]);
                if (start > s.Length) return (object)0L;
                return (object)(long)(s.IndexOf(Text(a[0]), start - 1, StringComparison.OrdinalIgnoreCase) + 1);
            }, true);
            // A negative length gives an empty string here, where SQL Server raises error 536.
            // tsql_right below does the same.
            c.CreateFunction("tsql_left", (object[] a) => a[0] is DBNull || a[1] is DBNull ? null : (object)Sub(Text(a[0]), 0, Convert.ToInt32(a[1], Inv)), true);
            c.CreateFunction("tsql_right", (object[] a) =>
            {
                if (a[0] is DBNull || a[1] is DBNull) return null;
                var s = Text(a[0]); int n = Math.Max(0, Math.Min(s.Length, Convert.ToInt32(a[1], Inv)));
                return (object)s.Substring(s.Length - n);
            }, true);
            // A negative count gives an empty string here, where SQL Server returns NULL.
            // tsql_replicate below also gives an empty string for a negative count.
            c.CreateFunction("tsql_space", (object[] a) => a[0] is DBNull ? null : (object)new string(' ', Math.Max(0, Convert.ToInt32(a[0], Inv))), true);
            c.CreateFunction("tsql_replicate", (object[] a) =>
            {
                if (a[0] is DBNull || a[1] is DBNull) return null;
                var sb = new StringBuilder(); var s = Text(a[0]);
                for (int i = 0; i < Convert.ToInt32(a[1], Inv); i++) sb.Append(s);
                return (object)sb.ToString();
            }, true);
            c.CreateFunction("tsql_isnumeric", (object[] a) => a[0] is long || a[0] is double || (a[0] is string s && double.TryParse(s, NumberStyles.Any, Inv, out _)) ? 1L : 0L, true);
            c.CreateFunction("tsql_newid", (object[] a) => Guid.NewGuid().ToString("D").ToUpperInvariant(), false);
            c.CreateFunction("tsql_dateadd", (object[] a) =>
            {
                if (a[1] is DBNull || a[2] is DBNull) return null;
                var d = ToDate(a[2]) ?? throw Fail(241, "Conversion failed when converting date and/or time from character string.");
                var n = Convert.ToDouble(a[1], Inv);
                int ni = (int)Math.Truncate(n);
                switch (Part(a[0]))
                {
                    case "year": d = d.AddYears(ni); break;
                    case "quarter": d = d.AddMonths(3 * ni); break;
                    case "month": d = d.AddMonths(ni); break;
                    case "dayofyear": case "day": case "weekday": d = d.AddDays(ni); break;
                    case "week": d = d.AddDays(7 * ni); break;
                    case "hour": d = d.AddHours(ni); break;
                    case "minute": d = d.AddMinutes(ni); break;
                    case "second": d = d.AddSeconds(ni); break;
                    case "millisecond": d = d.AddMilliseconds(ni); break;
                    // Parts such as microsecond and nanosecond fall to this error, though SQL
                    // Server accepts them.
                    default: throw Fail(155, "'" + a[0] + "' is not a recognized dateadd option.");
                }
                return (object)d.ToString(Engine.DateFmt, Inv);
            }, false);
            c.CreateFunction("tsql_datediff", (object[] a) =>
            {
                if (a[1] is DBNull || a[2] is DBNull) return null;
                var x = ToDate(a[1]) ?? throw Fail(241, "Conversion failed when converting date and/or time from character string.");
                var y = ToDate(a[2]) ?? throw Fail(241, "Conversion failed when converting date and/or time from character string.");
                switch (Part(a[0]))
                {
                    case "year": return (object)(long)(y.Year - x.Year);
                    case "quarter": return (object)(long)((y.Year * 4 + (y.Month - 1) / 3) - (x.Year * 4 + (x.Month - 1) / 3));
                    case "month": return (object)(long)((y.Year * 12 + y.Month) - (x.Year * 12 + x.Month));
                    case "dayofyear": case "day": return (object)(long)(y.Date - x.Date).TotalDays;
                    case "week": return (object)(long)(((y.Date - Base).Days + 1) / 7 - ((x.Date - Base).Days + 1) / 7);
                    case "hour": return (object)(long)Math.Floor((Trunc(y, TimeSpan.TicksPerHour) - Trunc(x, TimeSpan.TicksPerHour)).TotalHours);
                    case "minute": return (object)(long)Math.Floor((Trunc(y, TimeSpan.TicksPerMinute) - Trunc(x, TimeSpan.TicksPerMinute)).TotalMinutes);
                    case "second": return (object)(long)Math.Floor((Trunc(y, TimeSpan.TicksPerSecond) - Trunc(x, TimeSpan.TicksPerSecond)).TotalSeconds);
                    case "millisecond": return (object)(long)(y - x).TotalMilliseconds;
                    default: throw Fail(155, "'" + a[0] + "' is not a recognized datediff option.");
                }
            }, true);
            c.CreateFunction("tsql_datepart", (object[] a) =>
            {
                if (a[1] is DBNull) return null;
                var d = ToDate(a[1]) ?? throw Fail(241, "Conversion failed when converting date and/or time from character string.");
                switch (Part(a[0]))
                {
                    case "year": return (object)(long)d.Year;
                    case "quarter": return (object)(long)((d.Month - 1) / 3 + 1);
                    case "month": return (object)(long)d.Month;
                    case "dayofyear": return (object)(long)d.DayOfYear;
                    case "day": return (object)(long)d.Day;
                    // Sunday is always 1, as in SQL Server with DATEFIRST 7. A SET DATEFIRST value
                    // is never consulted.
                    case "weekday": return (object)(long)((int)d.DayOfWeek + 1);
                    case "hour": return (object)(long)d.Hour;
                    case "minute": return (object)(long)d.Minute;
                    case "second": return (object)(long)d.Second;
                    case "millisecond": return (object)(long)d.Millisecond;
                    default: throw Fail(155, "'" + a[0] + "' is not a recognized datepart option.");
                }
            }, true);
            c.CreateFunction("tsql_datename", (object[] a) =>
            {
                if (a[1] is DBNull) return null;
                var d = ToDate(a[1]) ?? throw Fail(241, "Conversion failed when converting date and/or time from character string.");
                switch (Part(a[0]))
                {
                    case "month": return (object)d.ToString("MMMM", Inv);
                    case "weekday": return (object)d.ToString("dddd", Inv);
                    // Other parts are read as a DateTime property named like the part. So quarter,
                    // week and dayofyear give an empty string here, where SQL Server returns their
                    // numbers.
                    default: return (object)Convert.ToString(d.GetType().GetProperty(char.ToUpper(Part(a[0])[0]) + Part(a[0]).Substring(1))?.GetValue(d) ?? "", Inv);
                }
            }, true);
        }

        static DateTime Trunc(DateTime d, long ticks) => new DateTime(d.Ticks - d.Ticks % ticks);

        static string Part(object p)
        {
            switch (Text(p).Trim().ToLowerInvariant())
            {
                case "yy": case "yyyy": case "year": return "year";
                case "qq": case "q": case "quarter": return "quarter";
                case "mm": case "m": case "month": return "month";
                case "dy": case "y": case "dayofyear": return "dayofyear";
                case "dd": case "d": case "day": return "day";
                case "wk": case "ww": case "week": return "week";
                case "dw": case "w": case "weekday": return "weekday";
                case "hh": case "hour": return "hour";
                case "mi": case "n": case "minute": return "minute";
                case "ss": case "s": case "second": return "second";
                case "ms": case "millisecond": return "millisecond";
                default: return Text(p);
            }
        }

        static string Sub(string s, int a, int n) => n <= 0 ? "" : s.Substring(a, Math.Min(n, s.Length - a));

        static string Text(object v) => v switch
        {
            null => null,
            DBNull _ => null,
            string s => s,
            byte[] b => Encoding.UTF8.GetString(b),
            double d => d.ToString("R", Inv),
            _ => Convert.ToString(v, Inv)
        };

        /// <summary>An error that MapError turns back into a SqlServerError with the number.</summary>
        static Exception Fail(int number, string msg) => new InvalidOperationException("[[" + number + "]] " + msg);

        static readonly string[] IsoFormats =
        {
            "yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-ddTHH:mm:ss.fff", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.FFFFFFF",
            "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyyMMdd", "yyyyMMdd HH:mm:ss", "yyyyMMdd HH:mm:ss.fff", "yyyy-MM-ddTHH:mm:ss.FFFFFFFK"
        };

        public static DateTime? ToDate(object v)
        {
            switch (v)
            {
                case null: case DBNull _: return null;
                case DateTime d: return d;
                case byte[] b when b.Length == 8: // SQL Server's binary datetime: days since 1900-01-01, then 1/300 s ticks
                    return Base.AddDays((b[0] << 24) | (b[1] << 16) | (b[2] << 8) | b[3]).AddMilliseconds(((long)(uint)((b[4] << 24) | (b[5] << 16) | (b[6] << 8) | b[7])) * 10 / 3.0);
                case long l: return Base.AddDays(l);
                case double x: return Base.AddDays(x);
                case string s:
                    s = s.Trim();
                    if (s == "") return Base;
                    if (DateTime.TryParseExact(s, IsoFormats, Inv, DateTimeStyles.AllowWhiteSpaces, out var r)) return r;
                    if (DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, out r)) return r;
                    if (DateTime.TryParse(s, CultureInfo.GetCultureInfo("en-US"), DateTimeStyles.AllowWhiteSpaces, out r)) return r;
                    if (DateTime.TryParse(s, Inv, DateTimeStyles.AllowWhiteSpaces, out r)) return r;
                    return null;
            }
            return null;
        }

        static object Convert_(object[] a)
        {
            var type = Engine.ParseDecl(Text(a[0]).Replace("[", "").Replace("]", ""));
            var v = a[1];
            object style = a.Length > 2 ? a[2] : DBNull.Value;
            bool strict = a.Length > 3 && Convert.ToInt64(a[3], Inv) == 1;
            if (v == null || v is DBNull) return null;
            string t = type.Type;
            if (Engine.IsIntType(t))
            {
                long r;
                switch (v)
                {
                    case long l: r = l; break;
                    case double d: r = (long)Math.Truncate(d); break;
                    case byte[] _: throw Fail(529, "Explicit conversion from data type varbinary to " + t + " is not allowed.");
                    default:
                        var s = Text(v).Trim();
                        if (s == "") r = 0;
                        else if (!long.TryParse(s, NumberStyles.AllowLeadingSign | NumberStyles.AllowLeadingWhite | NumberStyles.AllowTrailingWhite, Inv, out r))
                        {
                            // The strings true and false become 1 and 0 here. SQL Server converts
                            // them only to bit and fails for an integer type.
                            if (bool.TryParse(s, out var b)) r = b ? 1 : 0;
                            else throw Fail(245, "Conversion failed when converting the varchar value '" + s + "' to data type " + t + ".");
                        }
                        break;
                }
                long min = t == "tinyint" ? 0 : t == "smallint" ? short.MinValue : t == "int" ? int.MinValue : long.MinValue;
                long max = t == "tinyint" ? 255 : t == "smallint" ? short.MaxValue : t == "int" ? int.MaxValue : long.MaxValue;
                if (r < min || r > max) throw Fail(220, "Arithmetic overflow error for data type " + t + ", value = " + r + ".");
                return r;
            }
            if (t == "bit")
            {
                switch (v)
                {
                    case long l: return l != 0 ? 1L : 0L;
                    case double d: return d != 0 ? 1L : 0L;
                    default:
                        var s = Text(v).Trim();
                        if (s == "") return 0L;
                        if (bool.TryParse(s, out var b)) return b ? 1L : 0L;
                        if (double.TryParse(s, NumberStyles.Float, Inv, out var x)) return x != 0 ? 1L : 0L;
                        throw Fail(245, "Conversion failed when converting the varchar value '" + s + "' to data type bit.");
                }
            }
            if (t == "decimal" || t == "numeric" || t == "money" || t == "smallmoney")
            {
                decimal m;
                switch (v)
                {
                    case long l: m = l; break;
                    case double d: m = (decimal)d; break;
                    default:
                        var s = Text(v).Trim();
                        if (!decimal.TryParse(s, NumberStyles.Float | NumberStyles.AllowThousands | NumberStyles.AllowCurrencySymbol, Inv, out m))
                            throw Fail(8114, "Error converting data type varchar to " + t + ".");
                        break;
                }
                m = Math.Round(m, Math.Min(28, type.Scale), MidpointRounding.AwayFromZero);
                // Only the scale is applied and the precision is never checked, so no overflow
                // error 8115 is raised. The value comes back as a long or a double rather than an
                // exact decimal.
                if (decimal.Truncate(m) == m && Math.Abs(m) < long.MaxValue) return (long)m;
                return (double)m;
            }
            if (t == "float" || t == "real")
            {
                switch (v)
                {
                    case long l: return (double)l;
                    case double d: return d;
                    default:
                        var s = Text(v).Trim();
                        if (s == "") return 0.0;
                        if (double.TryParse(s, NumberStyles.Float | NumberStyles.AllowThousands, Inv, out var x)) return x;
                        throw Fail(8114, "Error converting data type varchar to float.");
                }
            }
            if (Engine.IsDateType(t) || t == "smalldatetime")
            {
                var d = ToDate(v) ?? throw Fail(241, "Conversion failed when converting date and/or time from character string.");
                // The 1753 floor also rejects date values, which SQL Server allows back to year 1.
                if (d.Year < 1753) throw Fail(242, "The conversion of a varchar data type to a datetime data type resulted in an out-of-range value.");
                if (t == "date") d = d.Date;
                if (t == "smalldatetime") d = new DateTime(d.Year, d.Month, d.Day, d.Hour, d.Minute, 0).AddMinutes(d.Second >= 30 ? 1 : 0);
                return d.ToString(Engine.DateFmt, Inv);
            }
            if (t == "varbinary" || t == "binary" || t == "image")
            {
                if (v is byte[] b) return b;
                // Text always becomes Latin-1 bytes, while SQL Server gives two bytes per
                // character for nvarchar input.
                return Encoding.Latin1.GetBytes(Text(v));
            }
            if (t == "uniqueidentifier")
            {
                if (v is byte[] gb && gb.Length == 16) return new Guid(gb).ToString("D").ToUpperInvariant();
                if (Guid.TryParse(Text(v), out var g)) return g.ToString("D").ToUpperInvariant();
                throw Fail(8169, "Conversion failed when converting from a character string to uniqueidentifier.");
            }
            // character types
            string str;
            if (!(style is DBNull) && style != null && v is string ds && ToDate(ds) is DateTime dd && System.Text.RegularExpressions.Regex.IsMatch(ds, @"^\d{4}-\d\d-\d\d"))
                str = DateStyle(dd, Convert.ToInt32(style, Inv));
            else str = Text(v);
            int len = type.Len;
            if (!strict && len == 0 && Engine.IsCharType(t) && t != "text" && t != "ntext") len = 30;
            if (len > 0 && str.Length > len)
            {
                if (strict) throw Fail(8152, "String or binary data would be truncated.");
                str = str.Substring(0, len);
            }
            return str;
        }

        static string DateStyle(DateTime d, int style)
        {
            switch (style)
            {
                case 1: return d.ToString("MM/dd/yy", Inv);
                case 101: return d.ToString("MM/dd/yyyy", Inv);
                case 3: return d.ToString("dd/MM/yy", Inv);
                case 103: return d.ToString("dd/MM/yyyy", Inv);
                case 10: return d.ToString("MM-dd-yy", Inv);
                case 110: return d.ToString("MM-dd-yyyy", Inv);
                case 12: return d.ToString("yyMMdd", Inv);
                case 112: return d.ToString("yyyyMMdd", Inv);
                case 8: case 108: return d.ToString("HH:mm:ss", Inv);
                case 20: case 120: return d.ToString("yyyy-MM-dd HH:mm:ss", Inv);
                case 21: case 121: return d.ToString(Engine.DateFmt, Inv);
                case 23: return d.ToString("yyyy-MM-dd", Inv);
                case 126: return d.ToString("yyyy-MM-ddTHH:mm:ss.fff", Inv);
                // Any unlisted style falls here, where SQL Server raises an error for an unknown
                // style. SQL Server also pads a one-digit day with a space, which this format does
                // not.
                default: return d.ToString("MMM d yyyy h:mmtt", Inv);
            }
        }
    }
}
