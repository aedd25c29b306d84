// Stand-in for SrEnvios' tracking service (which can't be had here), under /srenvios/. It holds the shipments
// of data/srenvios.json (carrier → tracking number → status) and answers GET ?carrier=&tracking_number= with
// {"error":"0","data":[{status}]}, or {"error":"1"} for a shipment it doesn't hold or a wrong api key.
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    public static class SrEnvios
    {
        private static readonly JObject Shipments = Store.Load("srenvios");

        public static void Register()
        {
            Program.Services["/srenvios/"] = (request, body) =>
            {
                if (request.Headers["apikey"] != (string)Shipments["apikey"])
                    return new Answer(401, "{\"error\":\"1\",\"message\":\"apikey invalida\",\"data\":[]}");
                var carrier = (request.QueryString["carrier"] ?? "").ToUpperInvariant();
                var number = request.QueryString["tracking_number"] ?? "";
                var status = (string)Shipments["shipments"][carrier]?[number];
                if (status == null)
                    return new Answer(404, new JObject(new JProperty("error", "1"), new JProperty("message", "Guia no encontrada"), new JProperty("data", new JArray())).ToString());
                return new Answer(200, new JObject(new JProperty("error", "0"), new JProperty("data", new JArray(new JObject(
                    new JProperty("carrier", carrier), new JProperty("tracking_number", number), new JProperty("status", status))))).ToString());
            };
        }
    }
}
