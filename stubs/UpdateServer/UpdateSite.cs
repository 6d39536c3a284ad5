// Stand-in for the product's update site: a small HTTP server on 127.0.0.1 that answers
// .../Downloads/Update.dat with the version text it is given. It also answers when it is asked
// as an HTTP proxy (request line with an absolute URI), which is how the add-in reaches it
// through its own proxy setting (tblCode PROXY/SETTINGS). See README.md.
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace UpdateServer
{
    public sealed class UpdateSite : IDisposable
    {
        private readonly TcpListener listener;
        private readonly Thread thread;

        /// <summary>The version text served as Update.dat (e.g. "9.0.0.0").</summary>
        public string VersionText { get; set; }
        public int Port { get; }
        /// <summary>How many requests were answered (any path).</summary>
        public int Requests { get; private set; }

        public UpdateSite(string versionText, int port = 0)
        {
            VersionText = versionText;
            listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Port = ((IPEndPoint)listener.LocalEndpoint).Port;
            thread = new Thread(Serve) { IsBackground = true };
            thread.Start();
        }

        /// <summary>Proxy address to store in the add-in's "Configure Updates" settings.</summary>
        public string ProxyAddress => "http://127.0.0.1:" + Port + "/";

        private void Serve()
        {
            while (true)
            {
                TcpClient client;
                try { client = listener.AcceptTcpClient(); }
                catch (Exception) { return; }          // stopped
                using (client)
                {
                    try { Answer(client.GetStream()); }
                    catch (IOException) { }
                }
            }
        }

        private void Answer(NetworkStream stream)
        {
            var reader = new StreamReader(stream, Encoding.ASCII);
            string requestLine = reader.ReadLine() ?? "";
            string line;
            while (!string.IsNullOrEmpty(line = reader.ReadLine())) { }   // skip headers
            string[] parts = requestLine.Split(' ');
            string target = parts.Length > 1 ? parts[1] : "/";
            string path = target;
            if (Uri.TryCreate(target, UriKind.Absolute, out Uri absolute)) path = absolute.AbsolutePath;
            Requests++;
            bool found = path.EndsWith("/Downloads/Update.dat", StringComparison.OrdinalIgnoreCase);
            byte[] body = Encoding.ASCII.GetBytes(found ? VersionText ?? "" : "Not found");
            string head = (found ? "HTTP/1.1 200 OK" : "HTTP/1.1 404 Not Found") + "\r\n" +
                          "Content-Type: text/plain\r\nContent-Length: " + body.Length + "\r\nConnection: close\r\n\r\n";
            byte[] headBytes = Encoding.ASCII.GetBytes(head);
            stream.Write(headBytes, 0, headBytes.Length);
            stream.Write(body, 0, body.Length);
            stream.Flush();
        }

        public void Dispose()
        {
            listener.Stop();
            thread.Join(2000);
        }

        /// <summary>UpdateServer.exe &lt;version text&gt; [port]: serves until Enter is pressed.</summary>
        public static void Main(string[] args)
        {
            using (var site = new UpdateSite(args.Length > 0 ? args[0] : "1.0.0.0", args.Length > 1 ? int.Parse(args[1]) : 0))
            {
                Console.WriteLine("Update site on " + site.ProxyAddress + " serving Update.dat = " + site.VersionText);
                Console.ReadLine();
            }
        }
    }
}
