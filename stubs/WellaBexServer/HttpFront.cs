// Stand-in for the WellaBex server's web front: the one HTTP listener dispatch point on PORT (the wildcard host, as
// Mono's WCF HTTP transport binds its service addresses, so that both share the one socket). Each handler
// in Handlers may take a request (it returns true when it answered); the last one answers a plain GET of any address
// with a short page, as the real site does for the server address that SyncHelper.TryLogin reads first. Another file
// may add handlers (e.g. REST controllers) with HttpFront.Handlers.Insert(0, ...). The WCF services (WcfHost.cs) sit
// on their own, longer prefixes of the same port.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Net;
using System.Text;
using System.Threading;

namespace WellaBex.ServerStandIn
{
    static class HttpFront
    {
        public static readonly List<Func<HttpListenerContext, bool>> Handlers = new List<Func<HttpListenerContext, bool>> { AnswerPage };
        static HttpListener listener;

        public static void Start(int port)
        {
            listener = new HttpListener();
            listener.Prefixes.Add(string.Format(CultureInfo.InvariantCulture, "http://*:{0}/", port));
            listener.Start();
            new Thread(Loop) { IsBackground = true, Name = "HttpFront" }.Start();
        }

        static void Loop()
        {
            while (listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = listener.GetContext(); }
                catch (Exception) { if (!listener.IsListening) return; continue; }
                ThreadPool.QueueUserWorkItem(_ => Dispatch(ctx));
            }
        }

        static void Dispatch(HttpListenerContext ctx)
        {
            try
            {
                Func<HttpListenerContext, bool>[] handlers;
                lock (Handlers) handlers = Handlers.ToArray();
                foreach (var h in handlers)
                    if (h(ctx)) return;
                ctx.Response.StatusCode = 404;
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine("HTTP {0} {1}: {2}", ctx.Request.HttpMethod, ctx.Request.Url, ex);
                try { ctx.Response.StatusCode = 500; } catch (Exception) { }
            }
            finally
            {
                try { ctx.Response.Close(); } catch (Exception) { }
            }
        }

        static bool AnswerPage(HttpListenerContext ctx)
        {
            if (ctx.Request.HttpMethod != "GET" && ctx.Request.HttpMethod != "HEAD") return false;
            var body = Encoding.UTF8.GetBytes("<html><head><title>WellaBex server</title></head><body>WellaBex server</body></html>");
            ctx.Response.ContentType = "text/html; charset=utf-8";
            ctx.Response.ContentLength64 = body.Length;
            if (ctx.Request.HttpMethod == "GET") ctx.Response.OutputStream.Write(body, 0, body.Length);
            return true;
        }
    }
}
