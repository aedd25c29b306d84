// Stand-in for the outside web services that the program calls (invoicing, carriers, marketplaces),
// which can't be had here. One HTTP listener on 127.0.0.1; each service answers under its own path
// prefix (/bsale/, /enviame/, ...). Each service is a class of its own file with a static Register()
// that adds its prefix to Services. It keeps what it is sent and answers from that. The port comes
// from appSettings "Port".
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Net;
using System.Reflection;
using System.Text;

namespace ElreVanServices
{
    /// <summary>One answer: status, content type and body.</summary>
    public sealed class Answer
    {
        public readonly int Status;
        public readonly string ContentType;
        public readonly byte[] Body;

        public Answer(int status, string json) : this(status, "application/json", Encoding.UTF8.GetBytes(json)) { }

        public Answer(int status, string contentType, byte[] body)
        {
            Status = status;
            ContentType = contentType;
            Body = body;
        }
    }

    public static class Program
    {
        /// <summary>Path prefix → handler (request, request body) returning the answer.</summary>
        public static readonly Dictionary<string, Func<HttpListenerRequest, string, Answer>> Services =
            new Dictionary<string, Func<HttpListenerRequest, string, Answer>>();

        public static void Main(string[] args)
        {
            foreach (var type in typeof(Program).Assembly.GetTypes())
            {
                var register = type.GetMethod("Register", BindingFlags.Public | BindingFlags.Static, null, Type.EmptyTypes, null);
                if (register != null)
                    register.Invoke(null, null);
            }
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
                var answer = new Answer(404, "{\"error\":\"unknown service\"}");
                foreach (var service in Services)
                    if (ctx.Request.Url.AbsolutePath.StartsWith(service.Key, StringComparison.OrdinalIgnoreCase))
                        answer = service.Value(ctx.Request, body);
                Console.WriteLine(ctx.Request.HttpMethod + " " + ctx.Request.Url.PathAndQuery + " -> " + answer.Status);
                ctx.Response.StatusCode = answer.Status;
                ctx.Response.ContentType = answer.ContentType;
                ctx.Response.OutputStream.Write(answer.Body, 0, answer.Body.Length);
                ctx.Response.Close();
            }
        }
    }
}
