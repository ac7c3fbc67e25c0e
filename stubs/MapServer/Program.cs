// Stands in for the web map servers the program fetches from (the cadastre's WFS, ...): answers on
// loopback from small data files. Runs reach it as their HTTP proxy (http_proxy), so the host
// names in the code's URLs need no change.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;

namespace MapServer
{
    /// <summary>One web service: says whether a request is its own and answers it.</summary>
    public interface IHttpService
    {
        bool CanHandle(HttpListenerRequest request);
        void Handle(HttpListenerContext context);
    }

    public static class Program
    {
        /// <summary>
        /// MapServer.exe [--port N] [--ftp-port N] [--data DIR] [--parcels FILE] (FILE: the
        /// cadastre's parcels, by default DIR/parcels.geojson). Prints "listening on http://127.0.0.1:N/" once
        /// ready; runs until it is killed.
        /// </summary>
        public static int Main(string[] args)
        {
            int port = 8642, ftpPort = 57779;
            string data = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data"), parcels = null;
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                if (args[i] == "--port") port = int.Parse(args[i + 1]);
                else if (args[i] == "--data") data = args[i + 1];
                else if (args[i] == "--parcels") parcels = args[i + 1];
                else if (args[i] == "--ftp-port") ftpPort = int.Parse(args[i + 1]);
            }

            var services = new List<IHttpService>
            {
                new CadastreWfsService(parcels ?? Path.Combine(data, "parcels.geojson")),
                new WmsService(Path.Combine(data, "wms")),
                new TileService(),
            };
            FtpService.Start(ftpPort, Path.Combine(data, "ftp"));

            var listener = new HttpListener();
            listener.Prefixes.Add("http://*:" + port + "/");
            listener.Start();
            Console.WriteLine("listening on http://127.0.0.1:" + port + "/");
            Console.Out.Flush();

            while (listener.IsListening)
            {
                var context = listener.GetContext();
                ThreadPool.QueueUserWorkItem(_ => Serve(context, services));
            }
            return 0;
        }

        private static void Serve(HttpListenerContext context, List<IHttpService> services)
        {
            try
            {
                var service = services.FirstOrDefault(s => s.CanHandle(context.Request));
                if (service == null) Reply(context, 404, "text/plain", "no service answers " + context.Request.RawUrl);
                else service.Handle(context);
            }
            catch (Exception e)
            {
                try { Reply(context, 500, "text/plain", e.Message); } catch { }
            }
        }

        /// <summary>Query parameter by name, case-insensitive (OGC names are).</summary>
        public static string Param(HttpListenerRequest request, string name)
        {
            var key = request.QueryString.AllKeys.FirstOrDefault(k => string.Equals(k, name, StringComparison.OrdinalIgnoreCase));
            return key == null ? null : request.QueryString[key];
        }

        public static void Reply(HttpListenerContext context, int status, string contentType, string body)
        {
            var bytes = Encoding.UTF8.GetBytes(body);
            context.Response.StatusCode = status;
            context.Response.ContentType = contentType + "; charset=utf-8";
            context.Response.ContentLength64 = bytes.Length;
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
            context.Response.Close();
        }
    }
}
