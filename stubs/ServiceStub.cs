// Stand-in, for local runs and tests, for the two web services that the libraries call:
// - the mail settings service of CommonEmail: GET /commonemail/commonemail/{key} answers the value
//   of that key in commonemail.settings beside this program, as plain text;
// - the module-management service of MdModUtilities: /api/distributors, /api/retailers and
//   /api/mdmodulemanagements, records kept in memory as JSON objects.
// Not found is 404. Start: mono ServiceStub.exe <port> (listens on 127.0.0.1 only).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Web.Script.Serialization;

namespace Stubs
{
    public class ServiceStub
    {
        private const string SettingsPath = "/commonemail/commonemail/";

        private readonly HttpListener _listener = new HttpListener();
        private readonly JavaScriptSerializer _json = new JavaScriptSerializer();
        private readonly Dictionary<string, string> _settings;
        private readonly Dictionary<string, List<Dictionary<string, object>>> _tables =
            new[] { "distributors", "retailers", "mdmodulemanagements" }
                .ToDictionary(t => t, t => new List<Dictionary<string, object>>());
        private readonly Dictionary<string, int> _lastIds = new Dictionary<string, int>();

        public string Address { get; }

        public static void Main(string[] args)
        {
            var stub = new ServiceStub(int.Parse(args[0]));
            Console.WriteLine("Listening on " + stub.Address);
            Thread.Sleep(Timeout.Infinite);
        }

        public static ServiceStub OnFreePort() => new ServiceStub(FreePort());

        public static int FreePort()
        {
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            return port;
        }

        public ServiceStub(int port)
        {
            _settings = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "commonemail.settings"))
                .Where(line => line.Contains('='))
                .ToDictionary(line => line.Substring(0, line.IndexOf('=')), line => line.Substring(line.IndexOf('=') + 1));
            Address = "http://127.0.0.1:" + port;
            _listener.Prefixes.Add(Address + "/");
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public void Stop() => _listener.Close();

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext context;
                try { context = _listener.GetContext(); }
                catch (Exception) { return; }
                string body;
                try { body = Answer(context.Request); }
                catch (Exception) { body = null; }
                byte[] bytes = Encoding.UTF8.GetBytes(body ?? "");
                context.Response.StatusCode = body == null ? 404 : 200;
                context.Response.OutputStream.Write(bytes, 0, bytes.Length);
                context.Response.Close();
            }
        }

        // The answer's body, or null for 404.
        private string Answer(HttpListenerRequest request)
        {
            string path = request.Url.AbsolutePath;
            if (request.HttpMethod == "GET" && path.StartsWith(SettingsPath))
                return _settings.TryGetValue(path.Substring(SettingsPath.Length), out var value) ? value : null;

            string table = path.StartsWith("/api/") ? path.Substring(5) : "";
            if (!_tables.TryGetValue(table, out var rows)) return null;
            var query = request.QueryString;
            var byId = rows.FirstOrDefault(r => Convert.ToString(r["Id"]) == query["id"]);
            switch (request.HttpMethod)
            {
                case "POST":
                    var record = ReadBody(request);
                    _lastIds.TryGetValue(table, out int lastId);
                    if (Convert.ToInt32(record["Id"]) == 0) record["Id"] = lastId + 1;
                    _lastIds[table] = Math.Max(lastId, Convert.ToInt32(record["Id"]));
                    rows.Add(record);
                    return _json.Serialize(record);
                case "PUT" when byId != null:
                    record = ReadBody(request);
                    rows[rows.IndexOf(byId)] = record;
                    return _json.Serialize(record);
                case "DELETE" when byId != null:
                    rows.Remove(byId);
                    return _json.Serialize(byId);
                case "GET":
                    string key = new[] { "catName", "distId", "tableSuffix" }.FirstOrDefault(k => query[k] != null);
                    if (key == null) return null;
                    string field = key == "catName" ? "DistributorCatalogName" : key == "distId" ? "Id" : "DatabaseTableSuffix";
                    var found = rows.Where(r => Convert.ToString(Field(DistributorOf(table, r), field)) == query[key]).ToList();
                    if (table == "distributors" && request.ContentType == "application/json")
                        return found.Count == 0 ? null : _json.Serialize(found[0]);
                    return _json.Serialize(found);
            }
            return null;
        }

        private Dictionary<string, object> ReadBody(HttpListenerRequest request)
        {
            using (var reader = new StreamReader(request.InputStream, Encoding.UTF8))
                return (Dictionary<string, object>)_json.DeserializeObject(reader.ReadToEnd());
        }

        // A distributor is its own; a retailer names its distributor; a module setting, its retailer's.
        private static object DistributorOf(string table, object record)
        {
            if (table == "distributors") return record;
            return Field(table == "retailers" ? record : Field(record, "Retailer"), "Distributor");
        }

        private static object Field(object record, string name) =>
            record is Dictionary<string, object> fields && fields.TryGetValue(name, out var value) ? value : null;
    }
}
