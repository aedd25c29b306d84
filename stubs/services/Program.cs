// Stand-in for the outside web services that the program calls (invoicing, carriers, marketplaces),
// which can't be had here. One HTTP listener on 127.0.0.1; each service answers under its own path
// prefix (/bsale/, /enviame/, ...), registered in Services. It keeps what it is sent and answers from
// that. The port comes from appSettings "Port".
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Net;
using System.Text;

namespace ElreVanServices
{
    public static class Program
    {
        /// <summary>Path prefix → handler (request, request body) returning (status, JSON body).</summary>
        public static readonly Dictionary<string, Func<HttpListenerRequest, string, Tuple<int, string>>> Services =
            new Dictionary<string, Func<HttpListenerRequest, string, Tuple<int, string>>>();

        public static void Main(string[] args)
        {
            var port = ConfigurationManager.AppSettings["Port"] ?? "8085";
            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            Console.WriteLine("Services stand-in listening on http://127.0.0.1:" + port + "/");
            while (true)
            {
                var ctx = listener.GetContext();
                string body;
                using (var reader = new StreamReader(ctx.Request.InputStream, Encoding.UTF8))
                    body = reader.ReadToEnd();
                var answer = Tuple.Create(404, "{\"error\":\"unknown service\"}");
                foreach (var service in Services)
                    if (ctx.Request.Url.AbsolutePath.StartsWith(service.Key, StringComparison.OrdinalIgnoreCase))
                        answer = service.Value(ctx.Request, body);
                Console.WriteLine(ctx.Request.HttpMethod + " " + ctx.Request.Url.PathAndQuery + " -> " + answer.Item1);
                var bytes = Encoding.UTF8.GetBytes(answer.Item2);
                ctx.Response.StatusCode = answer.Item1;
                ctx.Response.ContentType = "application/json";
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }
        }
    }
}
