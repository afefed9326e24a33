// Stand-in for the licence server (its SOAP operations endpoint) that 015_jalnozoservicesflexnetLicenseSer calls.
// A licence server can't be had here, and a stand-in must not grant anything: every request is answered with a
// SOAP 1.1 fault that refuses it. It listens on http://127.0.0.1:<port>/ and keeps what each request carried
// (SOAP operation, Authorization header) so a caller can see the request reached it.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml.Linq;

namespace LicenseServer
{
    public class RefusingLicenseServer : IDisposable
    {
        public const string RefusalText = "The licence server refuses the request.";

        public class Request
        {
            public string Operation;
            public string Authorization;
        }

        private readonly HttpListener _listener = new HttpListener();
        private readonly Thread _thread;

        public string Url { get; }

        public List<Request> Requests { get; } = new List<Request>();

        public RefusingLicenseServer(int port)
        {
            Url = "http://127.0.0.1:" + port + "/flexnet/services/LicenseService";
            _listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            _listener.Start();
            _thread = new Thread(Serve) { IsBackground = true };
            _thread.Start();
        }

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext context;
                try { context = _listener.GetContext(); }
                catch (Exception) { return; }
                string body;
                using (var reader = new StreamReader(context.Request.InputStream, Encoding.UTF8))
                    body = reader.ReadToEnd();
                // The operation is the request element inside the SOAP body (document/literal, bare).
                var bodyElement = XDocument.Parse(body).Root.Element(XName.Get("Body", "http://schemas.xmlsoap.org/soap/envelope/"));
                lock (Requests)
                    Requests.Add(new Request
                    {
                        Operation = bodyElement?.FirstNode is XElement op ? op.Name.LocalName : null,
                        Authorization = context.Request.Headers["Authorization"]
                    });

                var fault = Encoding.UTF8.GetBytes(
                    "<?xml version=\"1.0\" encoding=\"utf-8\"?>" +
                    "<soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body><soap:Fault>" +
                    "<faultcode>soap:Client</faultcode><faultstring>" + RefusalText + "</faultstring><detail/>" +
                    "</soap:Fault></soap:Body></soap:Envelope>");
                context.Response.StatusCode = 500;
                context.Response.ContentType = "text/xml; charset=utf-8";
                context.Response.ContentLength64 = fault.Length;
                context.Response.OutputStream.Write(fault, 0, fault.Length);
                context.Response.Close();
            }
        }

        public void Dispose()
        {
            _listener.Close();
        }
    }
}
