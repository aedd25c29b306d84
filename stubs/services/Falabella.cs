// Stand-in for Falabella's label service (which can't be had here), under /falabella/. It holds the shipments of
// data/falabella.json (tracking number → its record) and answers GET /falabella/label/<tracking number>, the label
// address an order keeps in its comments, with that shipment's label as a PDF, or 404 for one it doesn't hold.
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    public static class Falabella
    {
        private static readonly JObject Envios = Store.Load("falabella");

        public static void Register()
        {
            Program.Services["/falabella/"] = (request, body) =>
            {
                var parts = request.Url.AbsolutePath.Trim('/').Split('/');
                var envio = parts.Length == 3 && parts[1] == "label" ? Envios["shipments"][parts[2]] as JObject : null;
                if (envio == null)
                    return new Answer(404, "{\"error\":\"label not found\"}");
                return new Answer(200, "application/pdf", Etiqueta.Pdf(new[] { envio }));
            };
        }
    }
}
