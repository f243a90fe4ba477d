// Stand-in for the update web site that commonSC's Commun.Chemin_http names (version.txt files, majSC.zip):
// a small HTTP server on 127.0.0.1 that serves the files of one folder, read-only.
// Start: mono UpdateSC.exe <folder> [port] (a free port when none; prints its URL and serves until its standard
// input closes); the host program's .config then gets
// <appSettings><add key="Chemin_http" value="http://127.0.0.1:<port>/"/></appSettings>.
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace UpdateSC
{
    public class UpdateServer : IDisposable
    {
        private readonly HttpListener listener = new HttpListener();
        private readonly string root;

        public int Port { get; }
        public string Url => "http://127.0.0.1:" + Port + "/";

        public UpdateServer(string folder, int port = 0)
        {
            root = Path.GetFullPath(folder);
            Port = port != 0 ? port : FreePort();
            listener.Prefixes.Add(Url);
            listener.Start();
            new Thread(Serve) { IsBackground = true, Name = "UpdateSC" }.Start();
        }

        public static int FreePort()
        {
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }

        private void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = listener.GetContext(); }
                catch (Exception) { return; }
                try { Answer(ctx); }
                catch (Exception e) { Console.Error.WriteLine(e.Message); }
                finally { ctx.Response.Close(); }
            }
        }

        private void Answer(HttpListenerContext ctx)
        {
            // the client builds some paths with a backslash (UpdateSC\majSC.zip)
            string rel = Uri.UnescapeDataString(ctx.Request.Url.AbsolutePath).Replace('\\', '/').TrimStart('/');
            string file = Path.GetFullPath(Path.Combine(root, rel));
            bool inside = file.StartsWith(root + Path.DirectorySeparatorChar, StringComparison.Ordinal);
            if (!inside || !File.Exists(file) || (ctx.Request.HttpMethod != "GET" && ctx.Request.HttpMethod != "HEAD"))
            {
                ctx.Response.StatusCode = 404;
                return;
            }
            byte[] data = File.ReadAllBytes(file);
            ctx.Response.ContentType = file.EndsWith(".txt", StringComparison.OrdinalIgnoreCase) ? "text/plain" : "application/octet-stream";
            ctx.Response.ContentLength64 = data.Length;
            ctx.Response.Headers["Last-Modified"] = File.GetLastWriteTimeUtc(file).ToString("R");
            if (ctx.Request.HttpMethod == "GET") ctx.Response.OutputStream.Write(data, 0, data.Length);
        }

        public void Dispose()
        {
            listener.Stop();
            listener.Close();
        }

        public static void Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.Error.WriteLine("usage: UpdateSC.exe <folder> [port]");
                Environment.Exit(2);
            }
            using (var server = new UpdateServer(args[0], args.Length > 1 ? int.Parse(args[1]) : 0))
            {
                Console.WriteLine(server.Url);
                Console.In.ReadToEnd(); // serves until its standard input closes
            }
        }
    }
}
