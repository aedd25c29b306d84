// Stand-in for Mercado Libre's API (which can't be had here), under /mercadolibre/. It holds the shipments of
// data/mercadolibre.json (shipment id → its record) and answers, for the account's token (Bearer header or
// access_token in the query):
//   GET /mercadolibre/shipment_labels?shipment_ids=<id>[,<id>…]   the shipments' labels: a PDF, or with
//                                                                 response_type=zpl/zpl2 a zip of their ZPL
//   GET /mercadolibre/shipments/<id>                              the shipment's record
// An id it doesn't hold gets Mercado Libre's 404 error. Other resources (orders, messages) hang from the same
// records as they are added.
using System.Linq;
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    public static class MercadoLibre
    {
        private static readonly JObject Cuenta = Store.Load("mercadolibre");

        private static Answer Error(int status, string error, string message) =>
            new Answer(status, new JObject(new JProperty("message", message), new JProperty("error", error), new JProperty("status", status)).ToString());

        public static void Register()
        {
            Program.Services["/mercadolibre/"] = (request, body) =>
            {
                var token = (string)Cuenta["token"];
                if (request.Headers["Authorization"] != "Bearer " + token && request.QueryString["access_token"] != token)
                    return Error(401, "unauthorized", "invalid access token");
                var parts = request.Url.AbsolutePath.Trim('/').Split('/');
                var shipments = (JObject)Cuenta["shipments"];
                if (parts.Length == 2 && parts[1] == "shipment_labels")
                {
                    var ids = (request.QueryString["shipment_ids"] ?? "").Split(',');
                    var faltante = ids.FirstOrDefault(id => shipments[id] == null);
                    if (faltante != null)
                        return Error(404, "not_found", "Shipment " + faltante + " not found");
                    var envios = ids.Select(id => (JObject)shipments[id]).ToList();
                    return (request.QueryString["response_type"] ?? "").StartsWith("zpl")
                        ? new Answer(200, "application/zip", Etiqueta.ZplZip(envios))
                        : new Answer(200, "application/pdf", Etiqueta.Pdf(envios));
                }
                if (parts.Length == 3 && parts[1] == "shipments" && shipments[parts[2]] != null)
                    return new Answer(200, shipments[parts[2]].ToString());
                return Error(404, "not_found", "resource not found");
            };
        }
    }
}
