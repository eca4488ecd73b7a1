// Stand-in for the vendor's web servers the program asks over HTTP (modLisans.WebDosyaKopyala,
// frmRegister.cmdRegister_Click / VersiyonYukseltmeIzniVarMi, modLisans.UpgradeKontrol):
//  - GET of a path without "key=" in its query: the file at that path under --dir (register_information.xml,
//    update_information2005.xml, the newer program), 404 when there is none;
//  - GET with "key=" in its query (the Register_Url / VersionUpdate_Url the served register_information.xml
//    names, asked with ?key=&deviceid=&pcode=): the licence server's answer. This stand-in always refuses
//    ("ERROR;<text>", which frmRegister shows); it grants nothing and makes no key.
// Listens on 127.0.0.1 only. Requests in proxy form ("GET http://host/path") are answered from --dir by
// their path too, so with http_proxy pointing here nothing the program asks leaves the machine.
// Usage: dotnet WebServerStandIn.dll --port N --dir FOLDER
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace WebServerStandIn
{
    public static class WebServer
    {
        public const string Refusal = "ERROR;Kayıt reddedildi: bu sunucu lisans vermez.";

        public static int Main(string[] args)
        {
            int port = 0; string dir = null;
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                if (args[i] == "--port") port = int.Parse(args[i + 1]);
                else if (args[i] == "--dir") dir = args[i + 1];
            }
            if (port <= 0 || dir == null || !Directory.Exists(dir))
            {
                Console.Error.WriteLine("usage: dotnet WebServerStandIn.dll --port N --dir FOLDER");
                return 2;
            }
            Start(port, dir);
            Console.WriteLine("WebServer: http://127.0.0.1:" + port + "/ serving " + Path.GetFullPath(dir));
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }

        /// <summary>Starts listening on 127.0.0.1:port and answers on a background thread.</summary>
        public static TcpListener Start(int port, string dir)
        {
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            string root = Path.GetFullPath(dir).TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
            var t = new Thread(() =>
            {
                while (true)
                {
                    TcpClient c;
                    try { c = listener.AcceptTcpClient(); } catch { return; } // stopped
                    ThreadPool.QueueUserWorkItem(_ => Answer(c, root));
                }
            });
            t.IsBackground = true;
            t.Start();
            return listener;
        }

        static void Answer(TcpClient c, string root)
        {
            using (c)
            using (var s = c.GetStream())
            {
                try
                {
                    var r = new StreamReader(s, Encoding.ASCII);
                    string line = r.ReadLine() ?? "";
                    while (!string.IsNullOrEmpty(r.ReadLine())) { } // headers are not needed
                    string[] parts = line.Split(' ');
                    string target = parts.Length > 1 ? parts[1] : "/";
                    if (target.StartsWith("http://", StringComparison.OrdinalIgnoreCase))
                    {
                        int slash = target.IndexOf('/', 7);
                        target = slash < 0 ? "/" : target.Substring(slash);
                    }
                    string path = target, query = "";
                    int q = target.IndexOf('?');
                    if (q >= 0) { path = target.Substring(0, q); query = target.Substring(q + 1); }
                    path = Uri.UnescapeDataString(path);
                    Console.WriteLine(line);

                    if (("&" + query).IndexOf("&key=", StringComparison.OrdinalIgnoreCase) >= 0)
                    {
                        Send(s, "200 OK", "text/plain; charset=utf-8", Encoding.UTF8.GetBytes(Refusal));
                        return;
                    }
                    string file = Path.GetFullPath(Path.Combine(root, path.TrimStart('/')));
                    if (parts[0] != "GET" || !file.StartsWith(root) || !File.Exists(file))
                    {
                        Send(s, "404 Not Found", "text/plain", Encoding.ASCII.GetBytes("not found"));
                        return;
                    }
                    Send(s, "200 OK", "application/octet-stream", File.ReadAllBytes(file));
                }
                catch (IOException) { } // client went away
            }
        }

        static void Send(Stream s, string status, string type, byte[] body)
        {
            byte[] head = Encoding.ASCII.GetBytes("HTTP/1.1 " + status + "\r\nContent-Type: " + type +
                "\r\nContent-Length: " + body.Length + "\r\nConnection: close\r\n\r\n");
            s.Write(head, 0, head.Length);
            s.Write(body, 0, body.Length);
        }
    }
}
