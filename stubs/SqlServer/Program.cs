// Stand-in for SQL Server, which can't be had here: a small server that speaks the TDS 7.4 of Mono's
// System.Data.SqlClient on 127.0.0.1 (port from settings.json) and hands every batch, sp_executesql call and
// transaction request to PostgreSQL 15 through Npgsql, one PostgreSQL session per client connection; the T-SQL
// engine (TSql*.cs) translates what PostgreSQL would not take.
//   SqlServer                          serves until stopped
//   SqlServer [--database NAME] --load a.sql [b.sql...]  runs each file's batches (split at lines that are just GO), stops at the first error
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text.Json;
using System.Text.RegularExpressions;
using System.Threading;
using Npgsql;

namespace SqlServerStandIn
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            var settings = JsonDocument.Parse(File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "settings.json"))).RootElement;
            int port = settings.GetProperty("Port").GetInt32();
            string postgres = settings.GetProperty("PostgreSQL").GetString()!;
            if (args.Length > 1 && args[0] == "--database")
            {
                postgres = new NpgsqlConnectionStringBuilder(postgres) { Database = args[1] }.ConnectionString;
                args = args[2..];
            }
            if (args.Length > 0 && args[0] == "--load") return Load(postgres, args[1..]);

            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine($"SQL Server stand-in listening on 127.0.0.1:{port}");
            while (true)
            {
                var client = listener.AcceptTcpClient();
                new Thread(() => new TdsConnection(client, postgres).Run()) { IsBackground = true }.Start();
            }
        }

        /// <summary>Runs the batches of each file through the engine, as a client's batches would be.</summary>
        private static int Load(string postgres, string[] files)
        {
            using var conn = new NpgsqlConnection(postgres);
            conn.Open();
            using var engine = new EngineSession(conn);
            var sink = new LoadSink();
            foreach (var file in files)
            {
                int line = 1;
                foreach (var batch in Regex.Split(File.ReadAllText(file), @"^[ \t]*GO[ \t]*\r?$", RegexOptions.Multiline | RegexOptions.IgnoreCase))
                {
                    try
                    {
                        if (batch.Trim().Length > 0) engine.Execute(batch, Array.Empty<Parameter>(), sink);
                    }
                    catch (Exception ex)
                    {
                        int start = line + batch.Substring(0, batch.Length - batch.TrimStart().Length).Split('\n').Length - 1;
                        Console.Error.WriteLine($"{file}:{start}: {ex.Message}");
                        return 1;
                    }
                    line += batch.Split('\n').Length - 1;
                }
                Console.WriteLine($"{file}: loaded");
            }
            return 0;
        }

        private sealed class LoadSink : IResultSink
        {
            public void BeginResultSet(IReadOnlyList<ResultColumn> columns) { }
            public void Row(object?[] values) { }
            public void Done(long? rowCount) { }
            public void Info(string message) => Console.WriteLine(message);
        }
    }
}
