/*
 * Serves in-memory pages over HTTP on a loopback port. Add maps a path to UTF-8 content, and a
 * loop started by the constructor answers each request until Dispose closes the listener. Every
 * request is recorded in Requests as its method and path.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;

namespace Honeycomb.Tests
{
    /// <summary>
    /// A web server on 127.0.0.1 that answers the given paths with the given contents (404 else).
    /// </summary>
    internal sealed class LocalWebServer : IDisposable
    {
        private readonly HttpListener _listener = new HttpListener();
        /// <summary>
        /// Path keys ignore case, so "/host/2024/x" matches a page added as "/Host/2024/x".
        /// </summary>
        private readonly Dictionary<string, byte[]> _pages = new Dictionary<string, byte[]>(StringComparer.OrdinalIgnoreCase);

        public LocalWebServer()
        {
            // Port 0 makes the system choose a free port; the port is read and the probe released
            // so the HttpListener can bind to it.
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            var port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            Url = "http://127.0.0.1:" + port;
            _listener.Prefixes.Add(Url + "/");
            _listener.Start();
            Task.Run(Serve);
        }

        public string Url { get; }

        public List<string> Requests { get; } = new List<string>();

        public void Add(string i_Path, string i_Content) => _pages[i_Path] = Encoding.UTF8.GetBytes(i_Content);

        private async Task Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext context;
                // After Dispose closes the listener, GetContextAsync throws, and that ends the
                // loop.
                try { context = await _listener.GetContextAsync(); }
                catch (Exception) { return; }

                // The path is unescaped and doubled slashes are collapsed, so
                // "/files//Bracket.prg" finds the page "/files/Bracket.prg".
                var path = Uri.UnescapeDataString(context.Request.Url.AbsolutePath).Replace("//", "/");
                // The test thread can read Requests while this loop writes to it, so adds are
                // locked on the list.
                lock (Requests) Requests.Add(context.Request.HttpMethod + " " + path);
                if (_pages.TryGetValue(path, out var content))
                {
                    context.Response.StatusCode = 200;
                    context.Response.ContentLength64 = content.Length;
                    // HEAD requests get the status and the length but no body.
                    if (context.Request.HttpMethod != "HEAD") context.Response.OutputStream.Write(content, 0, content.Length);
                }
                else
                {
                    context.Response.StatusCode = 404;
                }
                context.Response.Close();
            }
        }

        public void Dispose()
        {
            _listener.Close();
        }
    }
}
