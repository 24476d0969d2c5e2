// SQL Server stand-in: a small TDS server on 127.0.0.1 that System.Data.SqlClient talks to, keeping each database in a SQLite file (args: --port N, --data DIR, --load FILE.sql).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;

namespace SqlServerStandIn
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            // The default port 14333 and the loopback-only listener differ from SQL Server, whose
            // default instance takes port 1433 on the addresses it is configured for.
            int port = 14333;
            string data = null, load = null;
            for (int i = 0; i < args.Length; i++)
            {
                string value = i + 1 < args.Length ? args[i + 1] : null;
                switch (args[i])
                {
                    case "--port": port = int.Parse(value); i++; break;
                    case "--data": data = value; i++; break;
                    case "--load": load = value; i++; break;
                    default:
                        Console.Error.WriteLine("usage: SqlServer --port N --data DIR [--load FILE.sql]");
                        return 2;
                }
            }
            if (string.IsNullOrEmpty(data))
            {
                Console.Error.WriteLine("usage: SqlServer --port N --data DIR [--load FILE.sql]");
                return 2;
            }
            Directory.CreateDirectory(data);
            var engine = new Engine(data);
            if (load != null && !LoadScript(engine, load)) return 1;
            try
            {
                new TdsServer(engine, port).Run();
            }
            catch (System.Net.Sockets.SocketException e)
            {
                Console.Error.WriteLine("cannot listen on 127.0.0.1," + port + ": " + e.Message);
                return 1;
            }
            return 0;
        }

        /// <summary>Runs a script of GO-separated batches, unless every database it creates already exists.</summary>
        static bool LoadScript(IEngine engine, string file)
        {
            string script = File.ReadAllText(file);
            var created = Regex.Matches(script, @"\bCREATE\s+DATABASE\s+(\[[^\]]+\]|\w+)", RegexOptions.IgnoreCase)
                .Select(m => m.Groups[1].Value.Trim('[', ']')).ToList();
            Session session = engine.Open("master");
            try
            {
                if (created.Count > 0 && created.All(name => DatabaseExists(engine, session, name)))
                {
                    Console.WriteLine("load: " + string.Join(", ", created) + " already there; " + file + " not run");
                    return true;
                }
                // Splitting on lines that hold only GO follows client tools such as sqlcmd, since
                // SQL Server itself does not take GO as a statement; a count such as GO 5 does not
                // match here and stays in the batch.
                string[] batches = Regex.Split(script, @"^[ \t]*GO[ \t]*\r?$", RegexOptions.IgnoreCase | RegexOptions.Multiline);
                int count = 0;
                foreach (string batch in batches)
                {
                    if (batch.Trim().Length == 0) continue;
                    try
                    {
                        foreach (BatchResult unused in engine.Execute(session, batch, new List<SqlParam>())) { }
                    }
                    catch (SqlServerError e)
                    {
                        Console.Error.WriteLine("load: " + file + ": error " + e.Number + ": " + e.Message + "\n" + batch.Trim());
                        return false;
                    }
                    count++;
                }
                Console.WriteLine("load: " + file + ": " + count + " batches run");
                return true;
            }
            finally
            {
                engine.Close(session);
            }
        }

        static bool DatabaseExists(IEngine engine, Session session, string name)
        {
            var p = new List<SqlParam> { new SqlParam { Name = "@name", Value = name, DeclaredType = "nvarchar" } };
            foreach (BatchResult r in engine.Execute(session, "SELECT COUNT(*) FROM master.dbo.sysdatabases WHERE name = @name", p))
                if (r is ResultSet rs && rs.Rows.Count > 0)
                    return Convert.ToInt64(rs.Rows[0][0]) > 0;
            return false;
        }
    }
}
