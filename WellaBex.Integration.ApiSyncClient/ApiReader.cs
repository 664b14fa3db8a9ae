using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Threading.Tasks;
using WellaBex.Integration.Outlook.OutlookSync;

namespace WellaBex.Integration.ApiSyncClient
{
    /// <summary>
    /// Reads and writes the records of one controller of the WellaBex REST API as JSON. The
    /// controller lives at BaseUri + "api/" + controller (an absolute controller URL is taken as
    /// it is); every request carries the API key and the database name as the headers "ApiKey" and
    /// "Database". Lists are queried with OData filters ($filter, $top, $skip); the read filter
    /// given at construction is joined to every filter with "and", and AdditionalQueryString is
    /// added to every URL. Server address, database and key come from IServerConnectivityData
    /// (the key unless set here).
    /// </summary>
    public class ApiReader : IApiTimeAdjuster
    {
        private const string ApiKeyHeader = "ApiKey";
        private const string DatabaseHeader = "Database";

        private readonly string controllerUri;
        private readonly string filterRead;
        private string apiKey;
        private TimeSpan? serverTimeOffset;

        public ApiReader(string controllerUri, string filterRead)
        {
            this.controllerUri = controllerUri ?? "";
            this.filterRead = filterRead;
        }

        /// <summary>
        /// Added to the query string of every request (e.g. "meta=syncIds").
        /// </summary>
        public string AdditionalQueryString { get; set; }

        /// <summary>
        /// When set, the server's clock is read from the Date header of each response, and
        /// AdjustTime moves server times by the difference to the local clock.
        /// </summary>
        public bool AutoLoadTimeOffset { get; set; }

        /// <summary>
        /// When set, a 404 answer is an error; otherwise it means "no such record" (null or an
        /// empty list).
        /// </summary>
        public bool DisallowError404 { get; set; }

        public string ApiKey
        {
            get { return apiKey ?? (Connectivity == null ? null : Connectivity.ApiKey); }
            set { apiKey = value; }
        }

        private static string DatabaseName
        {
            get { return Connectivity == null ? null : Connectivity.DatabaseName; }
        }

        private static Uri BaseUri
        {
            get { return Connectivity == null ? null : Connectivity.BaseUri; }
        }

        private static IServerConnectivityData Connectivity
        {
            get
            {
                IServerConnectivityData data;
                GCF.GetService(out data, true);
                return data;
            }
        }

        #region filters

        /// <summary>
        /// OData literal of a value: 'text' (quotes doubled), guid'...', datetime'...', true/false,
        /// null, numbers in invariant form; enums by their number.
        /// </summary>
        public static string ToFilterCriteria(object value)
        {
            if (value == null)
                return "null";
            if (value is string)
                return "'" + ((string)value).Replace("'", "''") + "'";
            if (value is Guid)
                return "guid'" + ((Guid)value).ToString("D") + "'";
            if (value is bool)
                return (bool)value ? "true" : "false";
            if (value is DateTime)
                return "datetime'" + ((DateTime)value).ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture) + "'";
            if (value is Enum)
                return Convert.ToInt64(value, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture);
            if (value is IConvertible)
                return Convert.ToString(value, CultureInfo.InvariantCulture);
            // Other values (e.g. ObjectTypeID) go by their Guid when they convert to one.
            Guid guid;
            if (Guid.TryParse(value.ToString(), out guid))
                return ToFilterCriteria(guid);
            return ToFilterCriteria(value.ToString());
        }

        /// <summary>
        /// The read filter of the synctasks controller: calendar entries whose time lies within
        /// the calendar days back/forth, or tasks due within the task days back/forth.
        /// </summary>
        public static string ToFilterCriteria(IOutlookRemoteManagerSyncParameters parameters, bool isCalendar)
        {
            DateTime today = DateTime.Today;
            if (isCalendar)
            {
                return BuildFilter("IsCalendar eq true and EndDate ge {0} and StartDate le {1}",
                    today.AddDays(-parameters.DaysToSyncCalendarBack), today.AddDays(parameters.DaysToSyncCalendarForth + 1));
            }
            return BuildFilter("IsCalendar eq false and DueDate ge {0} and DueDate le {1}",
                today.AddDays(-parameters.DaysToSyncTasksBack), today.AddDays(parameters.DaysToSyncTasksForth + 1));
        }

        /// <summary>
        /// string.Format with every argument written as an OData literal (ToFilterCriteria).
        /// </summary>
        public static string BuildFilter(string format, params object[] args)
        {
            if (args == null || args.Length == 0)
                return format;
            return string.Format(CultureInfo.InvariantCulture, format, args.Select(a => (object)ToFilterCriteria(a)).ToArray());
        }

        #endregion

        #region URIs

        private string ControllerUrl
        {
            get
            {
                if (Uri.IsWellFormedUriString(controllerUri, UriKind.Absolute))
                    return controllerUri.TrimEnd('/');
                Uri root = BaseUri;
                if (root == null)
                    throw new InvalidOperationException("The WellaBex server address is not set.");
                string rootText = root.AbsoluteUri;
                if (!rootText.EndsWith("/", StringComparison.Ordinal))
                    rootText += "/";
                return rootText + "api/" + controllerUri.Trim('/');
            }
        }

        private static string AppendQuery(string url, string parameters)
        {
            if (string.IsNullOrEmpty(parameters))
                return url;
            if (url.EndsWith("?", StringComparison.Ordinal) || url.EndsWith("&", StringComparison.Ordinal))
                return url + parameters;
            return url + (url.IndexOf('?') >= 0 ? "&" : "?") + parameters;
        }

        /// <summary>
        /// The controller URL followed by query ("/action?x=1", "?$top=5" or null) and
        /// AdditionalQueryString.
        /// </summary>
        public Uri GetUriByQuery(string query)
        {
            string url = ControllerUrl;
            if (!string.IsNullOrEmpty(query))
            {
                if (query.StartsWith("/", StringComparison.Ordinal) || query.StartsWith("?", StringComparison.Ordinal))
                    url += query;
                else
                    url = AppendQuery(url, query);
            }
            return new Uri(AppendQuery(url, AdditionalQueryString));
        }

        public Uri GetUriFromId(Guid id)
        {
            return GetUriByQuery("/" + id.ToString("D"));
        }

        /// <summary>
        /// The URL of a filtered list: the read filter and the given one joined with "and", then
        /// urlParameters (e.g. "$top=1") and paging.
        /// </summary>
        private Uri GetUriByFilter(string filter, string urlParameters, int top, int skip)
        {
            string combined;
            if (string.IsNullOrEmpty(filterRead))
                combined = filter;
            else if (string.IsNullOrEmpty(filter))
                combined = filterRead;
            else
                combined = "(" + filterRead + ") and (" + filter + ")";

            var parts = new List<string>();
            if (!string.IsNullOrEmpty(combined))
                parts.Add("$filter=" + Uri.EscapeDataString(combined));
            if (!string.IsNullOrEmpty(urlParameters))
                parts.Add(urlParameters);
            if (top > 0)
            {
                parts.Add("$top=" + top.ToString(CultureInfo.InvariantCulture));
                if (skip > 0)
                    parts.Add("$skip=" + skip.ToString(CultureInfo.InvariantCulture));
            }
            return GetUriByQuery(parts.Count == 0 ? null : "?" + string.Join("&", parts));
        }

        #endregion

        #region requests

        public HttpClient CreateClient()
        {
            var client = new HttpClient();
            client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
            string key = ApiKey;
            if (!string.IsNullOrEmpty(key))
                client.DefaultRequestHeaders.Add(ApiKeyHeader, key);
            string database = DatabaseName;
            if (!string.IsNullOrEmpty(database))
                client.DefaultRequestHeaders.Add(DatabaseHeader, database);
            return client;
        }

        private void ReadServerTime(HttpResponseMessage response)
        {
            if (AutoLoadTimeOffset && response.Headers.Date.HasValue)
                serverTimeOffset = response.Headers.Date.Value.UtcDateTime - DateTime.UtcNow;
        }

        /// <summary>
        /// A server time moved onto the local clock; unchanged until a response told the offset.
        /// </summary>
        public DateTime AdjustTime(DateTime serverReportedTime)
        {
            return serverTimeOffset.HasValue ? serverReportedTime - serverTimeOffset.Value : serverReportedTime;
        }

        private static string ReadText(HttpResponseMessage response)
        {
            return response.Content == null ? null : response.Content.ReadAsStringAsync().Result;
        }

        private static HttpRequestException CreateError(HttpResponseMessage response, Uri uri)
        {
            return new HttpRequestException(string.Format(CultureInfo.InvariantCulture, "{0} {1} {2}: {3} {4}",
                response.RequestMessage != null ? response.RequestMessage.Method.Method : "GET", uri,
                (int)response.StatusCode, response.ReasonPhrase, ReadText(response)));
        }

        /// <summary>
        /// GET of a JSON value; a 404 answer gives default(T) unless DisallowError404 is set, any
        /// other failure throws HttpRequestException.
        /// </summary>
        public T LoadByUrl<T>(Uri uri)
        {
            using (var client = CreateClient())
            using (var response = client.GetAsync(uri).Result)
            {
                ReadServerTime(response);
                if (response.StatusCode == HttpStatusCode.NotFound && !DisallowError404)
                    return default(T);
                if (!response.IsSuccessStatusCode)
                    throw CreateError(response, uri);
                if (response.Content == null)
                    return default(T);
                return response.Content.ReadAsAsync<T>().Result;
            }
        }

        public T Load<T>(Guid id)
        {
            return LoadByUrl<T>(GetUriFromId(id));
        }

        /// <summary>
        /// GET of the controller itself (e.g. "myprofile").
        /// </summary>
        public T Load<T>()
        {
            return LoadByUrl<T>(GetUriByQuery(null));
        }

        private IEnumerable<T> LoadList<T>(Uri uri)
        {
            return LoadByUrl<T[]>(uri) ?? new T[0];
        }

        /// <summary>
        /// GET of a list under the controller, e.g. "/read?objectId=...".
        /// </summary>
        public IEnumerable<T> QueryList<T>(string query)
        {
            return LoadList<T>(GetUriByQuery(query));
        }

        /// <summary>
        /// Every record the read filter lets through, in one request.
        /// </summary>
        public IEnumerable<T> QueryList<T>()
        {
            return QueryList<T>(0);
        }

        /// <summary>
        /// Every record the read filter lets through, fetched in pages of pageSize ($top/$skip)
        /// until a page comes back short; pageSize 0 asks for all in one request. Lazy: a page is
        /// fetched when the enumeration reaches it.
        /// </summary>
        public IEnumerable<T> QueryList<T>(int pageSize)
        {
            if (pageSize <= 0)
            {
                foreach (var item in LoadList<T>(GetUriByFilter(null, null, 0, 0)))
                    yield return item;
                yield break;
            }

            for (int skip = 0; ; skip += pageSize)
            {
                T[] page = LoadList<T>(GetUriByFilter(null, null, pageSize, skip)).ToArray();
                foreach (var item in page)
                    yield return item;
                if (page.Length < pageSize)
                    yield break;
            }
        }

        public IEnumerable<T> QueryListByFilter<T>(string filter)
        {
            return QueryListByFilter<T>(filter, null);
        }

        /// <summary>
        /// The records matching filter (and the read filter); urlParameters such as
        /// "$orderby=Name&amp;$top=50" are passed on as they are.
        /// </summary>
        public IEnumerable<T> QueryListByFilter<T>(string filter, string urlParameters)
        {
            return LoadList<T>(GetUriByFilter(filter, urlParameters, 0, 0));
        }

        /// <summary>
        /// Waits for a POST/PUT and reads its answer: null when the server took the value, else
        /// what went wrong (logged when log is set, with the caller's context text).
        /// </summary>
        public ExceptionInfo? CheckServerUpdateError<T>(Task<HttpResponseMessage> task, T value, bool log, Func<string> context)
        {
            ExceptionInfo info;
            HttpResponseMessage response;
            try
            {
                response = task.Result;
            }
            catch (AggregateException ex)
            {
                Exception inner = ex.InnerException ?? ex;
                info = new ExceptionInfo { UserFriendlyError = inner.Message, TechnicalError = inner.ToString() };
                if (log)
                    GCF.LogService.Log(inner, "{0}: {1}", typeof(T).Name, context == null ? null : context());
                return info;
            }

            using (response)
            {
                ReadServerTime(response);
                if (response.IsSuccessStatusCode)
                    return null;
                string body = ReadText(response);
                info = new ExceptionInfo
                {
                    UserFriendlyError = string.IsNullOrEmpty(body) ? response.ReasonPhrase : body,
                    TechnicalError = string.Format(CultureInfo.InvariantCulture, "{0} {1}: {2} {3} ({4}) {5}",
                        response.RequestMessage != null ? response.RequestMessage.Method.Method : null,
                        response.RequestMessage != null ? response.RequestMessage.RequestUri : null,
                        (int)response.StatusCode, response.ReasonPhrase, context == null ? null : context(), GCF.ToJson(value))
                };
            }
            if (log)
                GCF.LogService.Log("{0}", info.TechnicalError);
            return info;
        }

        private ExceptionInfo Send<T>(Func<HttpClient, Task<HttpResponseMessage>> request, T value, string what)
        {
            using (var client = CreateClient())
            using (var task = request(client))
            {
                return CheckServerUpdateError(task, value, true, () => what) ?? ExceptionInfo.Success;
            }
        }

        /// <summary>
        /// PUT of the record with the given id; a default ExceptionInfo (no HasValue) is success.
        /// </summary>
        public ExceptionInfo Put<T>(Guid id, T value)
        {
            Uri uri = GetUriFromId(id);
            return Send(c => c.PutAsJsonAsync(uri, value), value, "PUT " + uri);
        }

        /// <summary>
        /// POST of a value to the controller or to one of its actions (query "/CreateEmail").
        /// </summary>
        public ExceptionInfo Post<T>(T value, string query)
        {
            Uri uri = GetUriByQuery(query);
            return Send(c => c.PostAsJsonAsync(uri, value), value, "POST " + uri);
        }

        /// <summary>
        /// POST of a file as multipart/form-data: the fields first, then the file under name.
        /// </summary>
        public ExceptionInfo PostFile(string query, IEnumerable<KeyValuePair<string, string>> fields, byte[] content, string name, string fileName)
        {
            Uri uri = GetUriByQuery(query);
            using (var form = new MultipartFormDataContent())
            {
                if (fields != null)
                {
                    foreach (var field in fields)
                        form.Add(new StringContent(field.Value ?? ""), field.Key);
                }
                var file = new ByteArrayContent(content ?? new byte[0]);
                file.Headers.ContentType = new MediaTypeHeaderValue("application/octet-stream");
                form.Add(file, name, fileName);
                return Send(c => c.PostAsync(uri, form), fileName, "POST " + uri);
            }
        }

        #endregion
    }
}
