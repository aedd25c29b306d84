// Stand-in for Linio's label service (which can't be had here), under /linio/. It holds the shipments of
// data/linio.json (shipment id → its record, with the channel's order number) and answers
// GET /linio/label?shippment_id=<id>&reference_order_number=<order> with the shipment's label as a PDF, or 404
// when it holds no such shipment for that order.
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    public static class Linio
    {
        private static readonly JObject Envios = Store.Load("linio");

        public static void Register()
        {
            Program.Services["/linio/"] = (request, body) =>
            {
                var envio = Envios["shipments"][request.QueryString["shippment_id"] ?? ""] as JObject;
                if (envio == null || (string)envio["order"] != request.QueryString["reference_order_number"])
                    return new Answer(404, "{\"error\":\"shipment not found\"}");
                return new Answer(200, "application/pdf", Etiqueta.Pdf(new[] { envio }));
            };
        }
    }
}
