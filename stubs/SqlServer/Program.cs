// Stand-in for the ERP's Microsoft SQL Server: listens on 127.0.0.1 and serves the TDS protocol over the SQLite engine.
// Usage: dotnet SqlServerStandIn.dll --port N --data DIR [--schema FILE] [--parent PID]
// With --parent it ends when process PID is gone (a test run that stopped without ending it).
using System;
using System.Diagnostics;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace SqlServerStandIn
{
    static class Program
    {
        static int Main(string[] args)
        {
            int port = 0, parent = 0; string data = null, schema = null;
            for (int i = 0; i + 1 < args.Length; i += 2)
                switch (args[i])
                {
                    case "--port": port = int.Parse(args[i + 1]); break;
                    case "--data": data = args[i + 1]; break;
                    case "--schema": schema = args[i + 1]; break;
                    case "--parent": parent = int.Parse(args[i + 1]); break;
                    default: port = 0; i = args.Length; break;
                }
            if (port <= 0 || data == null)
            {
                Console.Error.WriteLine("usage: SqlServerStandIn --port N --data DIR [--schema FILE] [--parent PID]");
                return 2;
            }
            ISqlEngine engine = new SqliteEngine(data, schema);
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            if (parent > 0) new Thread(() => WatchParent(parent)) { IsBackground = true }.Start();
            Console.WriteLine($"listening on 127.0.0.1:{port}");
            Console.Out.Flush();
            while (true)
            {
                var client = listener.AcceptTcpClient();
                new Thread(new TdsConnection(client, engine).Run) { IsBackground = true }.Start();
            }
        }

        static void WatchParent(int pid)
        {
            while (true)
            {
                try { if (Process.GetProcessById(pid).HasExited) break; } catch (ArgumentException) { break; }
                Thread.Sleep(1000);
            }
            Environment.Exit(0);
        }
    }
}
