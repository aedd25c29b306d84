// Stand-in for Paris' label service (which can't be had here), under /paris/. It holds the shipments of
// data/paris.json (tracking number → its record) and answers GET /paris/label?tracking_number=<n> with that
// shipment's label as a PDF, or 404 for a tracking number it doesn't hold.
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    public static class Paris
    {
        private static readonly JObject Envios = Store.Load("paris");

        public static void Register()
        {
            Program.Services["/paris/"] = (request, body) =>
            {
                var envio = Envios["shipments"][request.QueryString["tracking_number"] ?? ""] as JObject;
                if (envio == null)
                    return new Answer(404, "{\"error\":\"label not found\"}");
                return new Answer(200, "application/pdf", Etiqueta.Pdf(new[] { envio }));
            };
        }
    }
}
