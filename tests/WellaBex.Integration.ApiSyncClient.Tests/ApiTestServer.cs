using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Newtonsoft.Json.Linq;
using WellaBex.Integration.Outlook.OutlookSync;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace WellaBex.Integration.ApiSyncClient.Tests
{
    /// <summary>
    /// One request as the server saw it.
    /// </summary>
    internal sealed class SeenRequest
    {
        public string Method;
        public Uri Url;
        public string Body;
        public string ApiKey;
        public string Database;

        /// <summary>
        /// A query parameter, URL-decoded; null when absent.
        /// </summary>
        public string Query(string name)
        {
            string query = Url.Query.TrimStart('?');
            foreach (var part in query.Split(new[] { '&' }, StringSplitOptions.RemoveEmptyEntries))
            {
                int eq = part.IndexOf('=');
                string key = Uri.UnescapeDataString(eq < 0 ? part : part.Substring(0, eq));
                if (key == name)
                    return eq < 0 ? "" : Uri.UnescapeDataString(part.Substring(eq + 1));
            }
            return null;
        }
    }

    /// <summary>
    /// A small REST server on 127.0.0.1 (a free port): records every request and answers from what
    /// was posted. POST /api/{controller}[/{action}] keeps the JSON body under its key property
    /// (KeyNames, default "Id"), PUT /api/{controller}/{id} merges into the record, GET
    /// /api/{controller}/{id} returns it (404 when unknown), GET /api/{controller} returns all
    /// records of the controller as an array, paged by $top/$skip (so does GET of an action such
    /// as /api/{controller}/read). Fail answers one path with a given status and text.
    /// </summary>
    internal sealed class ApiTestServer : IDisposable
    {
        private readonly HttpListener listener = new HttpListener();
        private readonly Thread thread;
        private readonly Dictionary<string, List<JObject>> store = new Dictionary<string, List<JObject>>(StringComparer.OrdinalIgnoreCase);

        public readonly List<SeenRequest> Requests = new List<SeenRequest>();
        public readonly Dictionary<string, string> KeyNames = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        public readonly Dictionary<string, KeyValuePair<int, string>> Fail = new Dictionary<string, KeyValuePair<int, string>>(StringComparer.OrdinalIgnoreCase);

        public Uri BaseUri { get; private set; }

        public ApiTestServer()
        {
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();

            BaseUri = new Uri("http://127.0.0.1:" + port + "/");
            listener.Prefixes.Add(BaseUri.AbsoluteUri);
            listener.Start();
            thread = new Thread(Serve) { IsBackground = true };
            thread.Start();
        }

        public List<JObject> Records(string controller)
        {
            lock (store)
            {
                List<JObject> list;
                if (!store.TryGetValue(controller, out list))
                    store[controller] = list = new List<JObject>();
                return list;
            }
        }

        private string KeyName(string controller)
        {
            string name;
            return KeyNames.TryGetValue(controller, out name) ? name : "Id";
        }

        private JObject Find(string controller, Guid id)
        {
            string key = KeyName(controller);
            return Records(controller).FirstOrDefault(r => r[key] != null && Guid.Parse((string)r[key]) == id);
        }

        private void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext context;
                try
                {
                    context = listener.GetContext();
                }
                catch (Exception)
                {
                    return;
                }
                try
                {
                    Answer(context);
                }
                catch (Exception ex)
                {
                    Write(context.Response, 500, ex.ToString(), "text/plain");
                }
            }
        }

        private void Answer(HttpListenerContext context)
        {
            var request = context.Request;
            string body;
            using (var reader = new StreamReader(request.InputStream, Encoding.UTF8))
                body = reader.ReadToEnd();
            lock (Requests)
            {
                Requests.Add(new SeenRequest
                {
                    Method = request.HttpMethod,
                    Url = request.Url,
                    Body = body,
                    ApiKey = request.Headers["ApiKey"],
                    Database = request.Headers["Database"],
                });
            }

            KeyValuePair<int, string> failure;
            if (Fail.TryGetValue(request.Url.AbsolutePath, out failure))
            {
                Write(context.Response, failure.Key, failure.Value, "text/plain");
                return;
            }

            // /api/{controller}[/{id}]
            string[] segments = request.Url.AbsolutePath.Trim('/').Split('/');
            if (segments.Length < 2 || segments[0] != "api")
            {
                Write(context.Response, 404, "", "text/plain");
                return;
            }
            string controller = segments[1];
            Guid id = Guid.Empty;
            bool hasId = segments.Length > 2 && Guid.TryParse(segments[2], out id);

            switch (request.HttpMethod)
            {
                case "POST":
                    // A file upload is only recorded (see Requests).
                    if (request.ContentType != null && request.ContentType.StartsWith("multipart/", StringComparison.OrdinalIgnoreCase))
                    {
                        Write(context.Response, 200, "", "application/json");
                        return;
                    }
                    Records(controller).Add(JObject.Parse(body));
                    Write(context.Response, 200, "", "application/json");
                    return;
                case "PUT":
                    {
                        var record = Find(controller, id);
                        var sent = JObject.Parse(body);
                        if (record == null)
                        {
                            sent[KeyName(controller)] = id.ToString("D");
                            Records(controller).Add(sent);
                        }
                        else
                        {
                            record.Merge(sent);
                        }
                        Write(context.Response, 200, "", "application/json");
                        return;
                    }
                case "GET":
                    if (hasId)
                    {
                        var record = Find(controller, id);
                        if (record == null)
                            Write(context.Response, 404, "", "text/plain");
                        else
                            Write(context.Response, 200, record.ToString(), "application/json");
                        return;
                    }
                    IEnumerable<JObject> all = Records(controller).ToArray();
                    int skip, top;
                    var seen = Requests.Last();
                    if (int.TryParse(seen.Query("$skip"), out skip))
                        all = all.Skip(skip);
                    if (int.TryParse(seen.Query("$top"), out top))
                        all = all.Take(top);
                    Write(context.Response, 200, new JArray(all).ToString(), "application/json");
                    return;
            }
            Write(context.Response, 405, "", "text/plain");
        }

        private static void Write(HttpListenerResponse response, int status, string text, string contentType)
        {
            byte[] bytes = Encoding.UTF8.GetBytes(text ?? "");
            response.StatusCode = status;
            response.ContentType = contentType;
            response.ContentLength64 = bytes.Length;
            response.OutputStream.Write(bytes, 0, bytes.Length);
            response.OutputStream.Close();
        }

        public void Dispose()
        {
            listener.Stop();
            listener.Close();
        }
    }

    /// <summary>
    /// Connection data pointing the API client at the test server.
    /// </summary>
    internal sealed class TestConnectivity : IServerConnectivityData
    {
        public Uri BaseUri { get; set; }
        public string DatabaseName { get; set; }
        public string ApiKey { get; set; }
        public ServerConnectionMode ConnectionMode { get; set; }
    }

    /// <summary>
    /// A fresh server per test, registered in the service map as the place to connect to.
    /// </summary>
    public abstract class ApiTestBase : IDisposable
    {
        internal readonly ApiTestServer Server = new ApiTestServer();

        protected ApiTestBase()
        {
            GCF.ServiceMap.RegisterService<IServerConnectivityData>(new TestConnectivity
            {
                BaseUri = Server.BaseUri,
                DatabaseName = "crm1",
                ApiKey = "key-123",
                ConnectionMode = ServerConnectionMode.Live,
            }, true);
        }

        public void Dispose()
        {
            Server.Dispose();
        }
    }
}
