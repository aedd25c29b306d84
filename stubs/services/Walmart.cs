// Stand-in for Walmart's Marketplace API (Mexico) and its label and shipment-confirmation service (which can't be had
// here), under /walmart/. It holds the account, purchase orders and shipments (by order number with its "-A" suffix)
// of data/walmart.json and answers:
//   POST /walmart/v3/token                   an access token for the client id and secret (Basic authorization)
//   GET  /walmart/v3/orders/<id>              the purchase order, its line's status and tracking (WM_SEC.ACCESS_TOKEN)
//   GET  /walmart/confirmshipping?order_id=<id>-A   confirms the shipment: the order's line becomes Shipped with the
//                                                   shipment's carrier and tracking number
// A refused request gets Walmart's error {"errors":{"error":[{code, field, description, severity, category}]}}.
using System;
using System.Collections.Generic;
using System.Text;
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    public static class Walmart
    {
        private static readonly JObject Cuenta = Store.Load("walmart");
        private static readonly HashSet<string> Tokens = new HashSet<string>();

        private static Answer Error(int status, string code, string description) =>
            new Answer(status, JObject.FromObject(new { errors = new { error = new[] { new { code, field = "", description, info = "", severity = "ERROR", category = "DATA" } } } }).ToString());

        private static Answer Orden(string id, JObject pedido)
        {
            var linea = new JObject(new JProperty("status", pedido["status"]));
            if (pedido["tracking_number"] != null)
                linea["trackingInfo"] = JObject.FromObject(new { carrierName = new { carrier = (string)pedido["carrier"] }, trackingNumber = (string)pedido["tracking_number"] });
            return new Answer(200, JObject.FromObject(new { order = new { purchaseOrderId = id, orderLines = new { orderLine = new[] {
                new { lineNumber = "1", orderLineStatuses = new { orderLineStatus = new[] { linea } } } } } } }).ToString());
        }

        public static void Register()
        {
            Program.Services["/walmart/"] = (request, body) =>
            {
                var path = request.Url.AbsolutePath;
                if (path == "/walmart/v3/token")
                {
                    var basic = "Basic " + Convert.ToBase64String(Encoding.UTF8.GetBytes(Cuenta["client_id"] + ":" + Cuenta["client_secret"]));
                    if (request.Headers["Authorization"] != basic || !body.Contains("grant_type=client_credentials"))
                        return Error(401, "UNAUTHORIZED.GMP_GATEWAY_API", "Unauthorized");
                    var token = Guid.NewGuid().ToString("N");
                    Tokens.Add(token);
                    return new Answer(200, JObject.FromObject(new { access_token = token, token_type = "Bearer", expires_in = 900 }).ToString());
                }
                if (path.StartsWith("/walmart/v3/orders/"))
                {
                    if (!Tokens.Contains(request.Headers["WM_SEC.ACCESS_TOKEN"] ?? ""))
                        return Error(401, "UNAUTHORIZED.GMP_GATEWAY_API", "Unauthorized");
                    var id = Uri.UnescapeDataString(path.Substring("/walmart/v3/orders/".Length));
                    var pedido = Cuenta["orders"][id] as JObject;
                    return pedido == null ? Error(404, "CONTENT_NOT_FOUND.GMP_ORDER_API", "Purchase order " + id + " not found") : Orden(id, pedido);
                }
                if (path == "/walmart/confirmshipping")
                {
                    var id = request.QueryString["order_id"] ?? "";
                    var envio = Cuenta["shipments"][id] as JObject;
                    var pedido = id.EndsWith("-A") ? Cuenta["orders"][id.Substring(0, id.Length - 2)] as JObject : null;
                    if (envio == null || pedido == null)
                        return Error(404, "CONTENT_NOT_FOUND.GMP_ORDER_API", "No shipment for order " + id);
                    pedido["status"] = "Shipped";
                    pedido["carrier"] = envio["carrier"];
                    pedido["tracking_number"] = envio["tracking_number"];
                    return new Answer(200, JObject.FromObject(new { order_id = id, status = "Shipped", carrier = (string)envio["carrier"], tracking_number = (string)envio["tracking_number"] }).ToString());
                }
                return Error(404, "CONTENT_NOT_FOUND.GMP_GATEWAY_API", "Resource not found");
            };
        }
    }
}
