// Stand-in for Elektra's store API (VTEX, which can't be had here), under /elektra/. It holds the app key and the
// orders of data/elektra.json and answers:
//   POST /elektra/api/vtexid/apptoken/login                  {appkey, apptoken} → a session token
//   GET  /elektra/api/oms/pvt/orders/<id>                    the order: status, items, packages
//   POST /elektra/api/oms/pvt/orders/<id>/start-handling     ready-for-handling → handling (204)
//   POST /elektra/api/oms/pvt/orders/<id>/invoice            an order in handling takes the package (invoice number,
//                                                            courier, tracking number, items) and is invoiced
// The order calls need the token in the VtexIdclientAutCookie header. A refused request gets VTEX's error
// {"error":{"code", "message", "exception"}}.
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    /// <summary>
    /// Answers VTEX's OMS calls for the seeded orders and changes them in memory: start-handling
    /// and invoice move an order's status, and an invoice whose number is already held replaces
    /// that package. Unlike VTEX, tokens from login never expire here, though expires is set a day
    /// ahead. Only the VtexIdclientAutCookie header is accepted, while VTEX also takes the app key
    /// and token as request headers.
    /// </summary>
    public static class Elektra
    {
        private static readonly JObject Cuenta = Store.Load("elektra");
        private static readonly HashSet<string> Tokens = new HashSet<string>();
        private const string Pedidos = "/elektra/api/oms/pvt/orders/";

        private static Answer Error(int status, string code, string message) =>
            new Answer(status, JObject.FromObject(new { error = new { code, message, exception = (string)null } }).ToString());

        public static void Register()
        {
            Program.Services["/elektra/"] = (request, body) =>
            {
                var path = request.Url.AbsolutePath;
                if (path == "/elektra/api/vtexid/apptoken/login")
                {
                    var cred = JObject.Parse(string.IsNullOrEmpty(body) ? "{}" : body);
                    if ((string)cred["appkey"] != (string)Cuenta["appkey"] || (string)cred["apptoken"] != (string)Cuenta["apptoken"])
                        return new Answer(200, "{\"authStatus\":\"WrongCredentials\",\"token\":null}");
                    var token = Guid.NewGuid().ToString("N");
                    Tokens.Add(token);
                    return new Answer(200, JObject.FromObject(new { authStatus = "Success", token, expires = DateTimeOffset.UtcNow.AddDays(1).ToUnixTimeSeconds() }).ToString());
                }
                if (!path.StartsWith(Pedidos))
                    return Error(404, "404", "Resource not found");
                if (!Tokens.Contains(request.Headers["VtexIdclientAutCookie"] ?? ""))
                    return Error(403, "1", "Access denied");
                var parts = path.Substring(Pedidos.Length).Split('/');
                var pedido = Cuenta["orders"][Uri.UnescapeDataString(parts[0])] as JObject;
                if (pedido == null)
                    return Error(404, "OMS003", "Order " + Uri.UnescapeDataString(parts[0]) + " not found");
                if (parts.Length == 1 && request.HttpMethod == "GET")
                    return new Answer(200, pedido.ToString());
                if (parts.Length == 2 && parts[1] == "start-handling" && request.HttpMethod == "POST")
                {
                    if ((string)pedido["status"] != "ready-for-handling")
                        return Error(409, "OMS016", "Order in status " + pedido["status"] + " can't start handling");
                    pedido["status"] = "handling";
                    return new Answer(204, "text/plain", new byte[0]);
                }
                if (parts.Length == 2 && parts[1] == "invoice" && request.HttpMethod == "POST")
                {
                    if ((string)pedido["status"] != "handling" && (string)pedido["status"] != "invoiced")
                        return Error(409, "OMS017", "Order in status " + pedido["status"] + " can't be invoiced");
                    var paquete = JObject.Parse(body);
                    var paquetes = (JArray)pedido["packageAttachment"]["packages"];
                    foreach (var anterior in paquetes.Where(p => (string)p["invoiceNumber"] == (string)paquete["invoiceNumber"]).ToList())
                        anterior.Remove();
                    paquetes.Add(paquete);
                    pedido["status"] = "invoiced";
                    return new Answer(200, JObject.FromObject(new { date = DateTime.UtcNow.ToString("o"), orderId = pedido["orderId"], receipt = Guid.NewGuid().ToString("N") }).ToString());
                }
                return Error(404, "404", "Resource not found");
            };
        }
    }
}
