// Stand-in for Linio's Seller Center API and label service (which can't be had here), under /linio/. It holds the
// account, orders and shipments of data/linio.json and answers:
//   GET /linio/label?shippment_id=<id>&reference_order_number=<order>   the shipment's label as a PDF, or 404 when it
//                                                                       holds no such shipment for that order
//   GET /linio/?Action=GetOrder|GetOrderItems&OrderId=<id>&UserID=…&Signature=…   the order, or its items, as a
//       SuccessResponse; a wrong user or signature (HMAC-SHA256 of the sorted parameters with the API key) or an
//       unknown order gets an ErrorResponse
using System;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    public static class Linio
    {
        private static readonly JObject Envios = Store.Load("linio");

        private static Answer Error(string action, string code, string message) =>
            new Answer(400, new JObject(new JProperty("ErrorResponse", new JObject(new JProperty("Head", new JObject(
                new JProperty("RequestAction", action), new JProperty("ErrorType", "Sender"),
                new JProperty("ErrorCode", code), new JProperty("ErrorMessage", message)))))).ToString());

        private static Answer Api(System.Net.HttpListenerRequest request)
        {
            var q = request.QueryString;
            var action = q["Action"] ?? "";
            var firmados = q.AllKeys.Where(k => k != "Signature").OrderBy(k => k, StringComparer.Ordinal)
                .Select(k => Uri.EscapeDataString(k) + "=" + Uri.EscapeDataString(q[k]));
            string firma;
            using (var hmac = new HMACSHA256(Encoding.UTF8.GetBytes((string)Envios["api_key"])))
                firma = string.Concat(hmac.ComputeHash(Encoding.UTF8.GetBytes(string.Join("&", firmados))).Select(b => b.ToString("x2")));
            if (q["UserID"] != (string)Envios["user"] || q["Signature"] != firma)
                return Error(action, "7", "E7: Login failed. Signature mismatching");
            var pedido = Envios["orders"][q["OrderId"] ?? ""] as JObject;
            if (pedido == null)
                return Error(action, "16", "E016: \"" + q["OrderId"] + "\" Invalid Order ID");
            JObject body;
            if (action == "GetOrder")
                body = new JObject(new JProperty("Orders", new JObject(new JProperty("Order", new JObject(
                    new JProperty("OrderId", q["OrderId"]), new JProperty("OrderNumber", pedido["OrderNumber"]),
                    new JProperty("Statuses", new JObject(new JProperty("Status", pedido["Status"]))))))));
            else if (action == "GetOrderItems")
                body = new JObject(new JProperty("OrderItems", new JObject(new JProperty("OrderItem", pedido["OrderItems"]))));
            else
                return Error(action, "8", "E008: Invalid Action");
            return new Answer(200, new JObject(new JProperty("SuccessResponse", new JObject(
                new JProperty("Head", new JObject(new JProperty("RequestAction", action), new JProperty("Timestamp", DateTime.UtcNow.ToString("o")))),
                new JProperty("Body", body)))).ToString());
        }

        public static void Register()
        {
            Program.Services["/linio/"] = (request, body) =>
            {
                if (!request.Url.AbsolutePath.StartsWith("/linio/label"))
                    return Api(request);
                var envio = Envios["shipments"][request.QueryString["shippment_id"] ?? ""] as JObject;
                if (envio == null || (string)envio["order"] != request.QueryString["reference_order_number"])
                    return new Answer(404, "{\"error\":\"shipment not found\"}");
                return new Answer(200, "application/pdf", Etiqueta.Pdf(new[] { envio }));
            };
        }
    }
}
