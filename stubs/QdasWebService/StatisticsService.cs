// Stand-in for the statistics web service (SOAP rpc/encoded, "IQdas_Web_Service") that 060_WELDETRO's TorvoBex
// calls: the statistics server can't be had here. It listens on http://127.0.0.1:<port>/soap/IQdas_Web_Service
// (a GET answers 200, as the availability probe asks) and serves the operations TorvoBex uses from a small
// database the caller fills in: users, parts with characteristics and their values, report types (graphics) and
// languages. A query selects parts and characteristics by the filters added to it; GetGraphic draws the selected
// characteristic's values as a line chart (PNG, base64 in <Image>). Every operation answers 0 for success; an
// unknown user, an unknown session or the end of a list answers a non-zero code.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Security;
using System.Text;
using System.Threading;
using System.Xml.Linq;

namespace QdasWebService
{
    public class Characteristic
    {
        public int Id;
        public string Name;
        public List<double> Values = new List<double>();
    }

    public class Part
    {
        public int Id;
        public string Name;
        public string Description;
        public List<Characteristic> Characteristics = new List<Characteristic>();
    }

    public class StatisticsService : IDisposable
    {
        public const int Failed = 1;

        public Dictionary<string, string> Users { get; } = new Dictionary<string, string>();
        public List<Part> Parts { get; } = new List<Part>();
        public List<(int Id, string Name)> Graphics { get; } = new List<(int, string)>();
        public List<(int Id, string Name, string ShortName)> Languages { get; } = new List<(int, string, string)>();

        /// <summary>Operations served, in order.</summary>
        public List<string> Calls { get; } = new List<string>();

        public string Url { get; }

        private class Session
        {
            public int PartCursor, CharCursor, GraphicCursor, LanguageCursor;
            public Part CharPart;
            public List<(byte Level, int Key, string Condition)> Filters = new List<(byte, int, string)>();
            public Dictionary<int, (int Key, string Condition)> CreatedFilters = new Dictionary<int, (int, string)>();
            public Characteristic Selected;
        }

        private readonly Dictionary<int, Session> _sessions = new Dictionary<int, Session>();
        private int _next = 1;
        private readonly HttpListener _listener = new HttpListener();

        private static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";

        public StatisticsService(int port)
        {
            Url = "http://127.0.0.1:" + port + "/soap/IQdas_Web_Service";
            _listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext context;
                try { context = _listener.GetContext(); }
                catch (Exception) { return; }
                byte[] answer;
                if (context.Request.HttpMethod == "GET")
                {
                    answer = Encoding.UTF8.GetBytes("<html><body>IQdas_Web_Service</body></html>");
                    context.Response.ContentType = "text/html";
                }
                else
                {
                    XElement call;
                    using (var reader = new StreamReader(context.Request.InputStream, Encoding.UTF8))
                        call = XDocument.Parse(reader.ReadToEnd()).Root.Element(Soap + "Body").Elements().First(e => e.Attribute("id") == null);
                    var args = call.Elements().ToDictionary(e => e.Name.LocalName, e => e.Value);
                    Dictionary<string, object> results;
                    lock (_sessions)
                    {
                        Calls.Add(call.Name.LocalName);
                        results = Invoke(call.Name.LocalName, args);
                    }
                    var response = new XElement(call.Name.Namespace + (call.Name.LocalName + "Response"),
                        new XAttribute(XNamespace.Xmlns + "q1", call.Name.NamespaceName),
                        results.Select(r => new XElement(r.Key, new XAttribute(XName.Get("type", "http://www.w3.org/2001/XMLSchema-instance"), XsdType(r.Value)), Text(r.Value))));
                    var envelope = new XElement(Soap + "Envelope",
                        new XAttribute(XNamespace.Xmlns + "soap", Soap.NamespaceName),
                        new XAttribute(XNamespace.Xmlns + "xsi", "http://www.w3.org/2001/XMLSchema-instance"),
                        new XAttribute(XNamespace.Xmlns + "xsd", "http://www.w3.org/2001/XMLSchema"),
                        new XElement(Soap + "Body", new XAttribute(Soap + "encodingStyle", "http://schemas.xmlsoap.org/soap/encoding/"), response));
                    answer = Encoding.UTF8.GetBytes("<?xml version=\"1.0\" encoding=\"utf-8\"?>" + envelope.ToString(SaveOptions.DisableFormatting));
                    context.Response.ContentType = "text/xml; charset=utf-8";
                }
                context.Response.ContentLength64 = answer.Length;
                context.Response.OutputStream.Write(answer, 0, answer.Length);
                context.Response.Close();
            }
        }

        private static string XsdType(object v) => v is int ? "xsd:int" : "xsd:string";

        private static string Text(object v) => Convert.ToString(v, CultureInfo.InvariantCulture);

        private static Dictionary<string, object> Result(int code, params (string, object)[] outs)
        {
            var r = new Dictionary<string, object> { { "Result", code } };
            foreach (var (name, value) in outs)
                r[name] = value;
            return r;
        }

        private Dictionary<string, object> Invoke(string op, Dictionary<string, string> a)
        {
            if (op == "WebConnect")
            {
                if (!Users.TryGetValue(a["UserID"], out var pwd) || pwd != a["UserPwd"])
                    return Result(Failed, ("Handle", 0));
                int handle = _next++;
                _sessions[handle] = new Session();
                return Result(0, ("Handle", handle));
            }
            if (!_sessions.TryGetValue(int.Parse(a["Handle"]), out var s))
                return Result(Failed);
            switch (op)
            {
                case "WebDisconnect":
                    _sessions.Remove(int.Parse(a["Handle"]));
                    return Result(0);
                // The query handle is never stored, and no later call reads it. Each session has a
                // single filter list, which this call clears. The service, by contrast, keeps each
                // query apart under its own handle.
                case "CreateQuery":
                    s.Filters.Clear();
                    return Result(0, ("QueryHandle", _next++));
                case "GetFirstPartQuery":
                    s.PartCursor = 0;
                    return NextPart(s);
                case "GetNextPartQuery":
                    return NextPart(s);
                case "GetFirstCharQuery":
                    s.CharCursor = 0;
                    s.CharPart = Parts.FirstOrDefault(p => p.Id == int.Parse(a["Part_Key"]));
                    return NextChar(s);
                case "GetNextCharQuery":
                    return NextChar(s);
                case "GetFirstGraphic":
                    s.GraphicCursor = 0;
                    goto case "GetNextGraphic";
                case "GetNextGraphic":
                    if (s.GraphicCursor >= Graphics.Count)
                        return Result(Failed, ("GraphicNr", 0), ("GraphicName", ""));
                    var g = Graphics[s.GraphicCursor++];
                    return Result(0, ("GraphicNr", g.Id), ("GraphicName", g.Name));
                case "GetFirstLanguage":
                    s.LanguageCursor = 0;
                    goto case "GetNextLanguage";
                case "GetNextLanguage":
                    if (s.LanguageCursor >= Languages.Count)
                        return Result(Failed, ("language_str", ""), ("language_shortStr", ""), ("language", 0));
                    var l = Languages[s.LanguageCursor++];
                    return Result(0, ("language_str", l.Name), ("language_shortStr", l.ShortName), ("language", l.Id));
                case "CreateFilter":
                    int filter = _next++;
                    s.CreatedFilters[filter] = (int.Parse(a["ausgabepunkt"]), a["Condition"]);
                    return Result(0, ("FilterHandle", filter));
                case "AddFilterToQuery":
                    if (!s.CreatedFilters.TryGetValue(int.Parse(a["FilterHandle"]), out var f))
                        return Result(Failed);
                    s.Filters.Add((byte.Parse(a["QueryLevel"]), f.Key, f.Condition));
                    return Result(0);
                case "FreeFilter":
                    return Result(s.CreatedFilters.Remove(int.Parse(a["FilterHandle"])) ? 0 : Failed);
                // Only part filters with keys 1001 and 1002 and characteristic filters with key
                // 2002 are applied, each compared by exact text, and the query level is ignored.
                // The service applies every filter it is given. Only the first matching part is
                // tried, so if that part has no matching characteristic the call fails, even when
                // a later part would match.
                case "ExecuteQuery_Ext":
                    // Part filters on name (1001) or description (1002), characteristic filter on name (2002).
                    var part = Parts.FirstOrDefault(p => s.Filters.Where(x => x.Key == 1001 || x.Key == 1002).All(x => x.Condition == p.Name || x.Condition == p.Description));
                    s.Selected = part?.Characteristics.FirstOrDefault(c => s.Filters.Where(x => x.Key == 2002).All(x => x.Condition == c.Name));
                    return Result(s.Selected == null ? Failed : 0);
                case "GetGlobalInfo":
                    return Result(s.Selected == null ? Failed : 0, ("ret", s.Selected?.Values.Count ?? 0));
                case "SetKey":
                    if (s.Selected == null)
                        return Result(Failed);
                    s.Selected.Values.Add(double.Parse(a["Data"], CultureInfo.InvariantCulture));
                    return Result(0);
                case "EvaluateAllChars":
                case "FreeQuery":
                    return Result(0);
                // The graphic number is only checked to exist in Graphics. Every report type draws
                // the same plain line chart of the selected values here, while the service renders
                // the report that number selects.
                case "GetGraphic":
                    if (s.Selected == null || !Graphics.Any(x => x.Id == int.Parse(a["Graphic_Nr"])))
                        return Result(Failed, ("GraphicStr", ""));
                    var png = Chart(s.Selected.Values, int.Parse(a["Width"]), int.Parse(a["Height"]));
                    return Result(0, ("GraphicStr", new XElement("Graphic", new XElement("Image", Convert.ToBase64String(png))).ToString()));
                default:
                    return Result(Failed);
            }
        }

        private Dictionary<string, object> NextPart(Session s)
        {
            if (s.PartCursor >= Parts.Count)
                return Result(Failed, ("KResultList", ""));
            var p = Parts[s.PartCursor++];
            return Result(0, ("KResultList", new XElement("Part", new XElement("KFieldList", new XAttribute("key", p.Id),
                new XElement("Field", new XAttribute("value", p.Name), new XAttribute("key", 1001)),
                new XElement("Field", new XAttribute("value", p.Description), new XAttribute("key", 1002)))).ToString()));
        }

        private Dictionary<string, object> NextChar(Session s)
        {
            if (s.CharPart == null || s.CharCursor >= s.CharPart.Characteristics.Count)
                return Result(Failed, ("KResultList", ""));
            var c = s.CharPart.Characteristics[s.CharCursor++];
            return Result(0, ("KResultList", new XElement("Char", new XElement("KFieldList", new XAttribute("key", c.Id),
                new XElement("Field", new XAttribute("value", c.Name), new XAttribute("key", 2002)))).ToString()));
        }

        // The values as a line chart on white.
        private static byte[] Chart(List<double> values, int width, int height)
        {
            using (var bmp = new Bitmap(width, height))
            using (var g = System.Drawing.Graphics.FromImage(bmp))
            {
                g.Clear(Color.White);
                if (values.Count > 1)
                {
                    double min = values.Min(), max = values.Max(), span = Math.Max(max - min, 1e-9);
                    var points = values.Select((v, i) => new PointF(i * (width - 1f) / (values.Count - 1), (float)((height - 1) * (1 - (v - min) / span)))).ToArray();
                    g.DrawLines(Pens.Black, points);
                }
                using (var ms = new MemoryStream())
                {
                    bmp.Save(ms, ImageFormat.Png);
                    return ms.ToArray();
                }
            }
        }

        public void Dispose() => _listener.Close();
    }
}
