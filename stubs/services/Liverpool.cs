// Stand-in for Liverpool's marketplace API (Mirakl's seller API, which can't be had here), under /liverpool/; Coppel's
// (Coppel.cs) is the same API on its own records. It holds the shop key and the orders of data/liverpool.json (state,
// carrier, tracking number, recipient, label format) and answers, for the shop key in the Authorization header:
//   PUT /liverpool/api/orders/<id>/tracking                 OR23: the order's carrier and tracking number (204)
//   PUT /liverpool/api/orders/<id>/ship                     OR24: an order in SHIPPING with its tracking becomes
//                                                           SHIPPED (204)
//   GET /liverpool/api/orders/documents/download?order_ids=<id>&document_codes=SHIPPING_LABEL
//                                                           OR73: the order's label, a PDF or the carrier's ZPL
// A refused request gets Mirakl's error {"message":…, "status":…}.
using System;
using System.Net;
using System.Text;
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    public static class Liverpool
    {
        private static Answer Error(int status, string message) =>
            new Answer(status, new JObject(new JProperty("message", message), new JProperty("status", status)).ToString());

        /// <summary>The Mirakl seller API of the shop whose records are cuenta, under prefix.</summary>
        public static Func<HttpListenerRequest, string, Answer> Mirakl(string prefix, JObject cuenta)
        {
            return (request, body) =>
            {
                if (request.Headers["Authorization"] != (string)cuenta["api_key"])
                    return Error(401, "Unauthorized");
                var path = request.Url.AbsolutePath.Substring(prefix.Length);
                if (path == "api/orders/documents/download")
                {
                    var id = request.QueryString["order_ids"] ?? "";
                    var envio = cuenta["orders"][id] as JObject;
                    if (envio == null || envio["tracking_number"] == null || request.QueryString["document_codes"] != "SHIPPING_LABEL")
                        return Error(404, "No document found for order " + id);
                    var etiqueta = new JObject(envio) { ["order"] = id };
                    return (string)envio["label_format"] == "zpl"
                        ? new Answer(200, "text/plain", Encoding.UTF8.GetBytes(Etiqueta.Zpl(new[] { etiqueta })))
                        : new Answer(200, "application/pdf", Etiqueta.Pdf(new[] { etiqueta }));
                }
                var parts = path.Split('/');
                if (parts.Length != 4 || parts[0] != "api" || parts[1] != "orders" || request.HttpMethod != "PUT")
                    return Error(404, "Resource not found");
                var pedido = cuenta["orders"][Uri.UnescapeDataString(parts[2])] as JObject;
                if (pedido == null)
                    return Error(404, "Order with id '" + Uri.UnescapeDataString(parts[2]) + "' not found");
                if (parts[3] == "tracking")
                {
                    var tracking = JObject.Parse(body);
                    if ((string)tracking["tracking_number"] == null)
                        return Error(400, "tracking_number is required");
                    pedido["tracking_number"] = tracking["tracking_number"];
                    if (tracking["carrier_name"] != null)
                        pedido["carrier"] = tracking["carrier_name"];
                    return new Answer(204, "text/plain", new byte[0]);
                }
                if (parts[3] == "ship")
                {
                    if ((string)pedido["state"] != "SHIPPING")
                        return Error(400, "The order '" + parts[2] + "' is not in state SHIPPING");
                    if (pedido["tracking_number"] == null)
                        return Error(400, "The order '" + parts[2] + "' has no tracking information");
                    pedido["state"] = "SHIPPED";
                    return new Answer(204, "text/plain", new byte[0]);
                }
                return Error(404, "Resource not found");
            };
        }

        public static void Register()
        {
            Program.Services["/liverpool/"] = Mirakl("/liverpool/", Store.Load("liverpool"));
        }
    }
}
