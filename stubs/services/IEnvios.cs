// Stand-in for iEnvios' web service (which can't be had here), under /ienvios/api/. It holds the orders of
// data/ienvios.json (folio → status) and answers GET ordenes/<folio>/estatus with {"error":false,"data":{estatus}},
// or {"error":true,"mensaje"} for an order it doesn't hold or a request without the bearer key.
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    public static class IEnvios
    {
        private static readonly JObject Orders = Store.Load("ienvios");

        private static Answer Error(int status, string message) =>
            new Answer(status, new JObject(new JProperty("error", true), new JProperty("mensaje", message)).ToString());

        public static void Register()
        {
            Program.Services["/ienvios/api/"] = (request, body) =>
            {
                if (request.Headers["Authorization"] != "Bearer " + (string)Orders["token"])
                    return Error(401, "Token invalido");
                var parts = request.Url.AbsolutePath.Trim('/').Split('/');
                if (parts.Length != 5 || parts[2] != "ordenes" || parts[4] != "estatus")
                    return Error(404, "Recurso no encontrado");
                var folio = System.Uri.UnescapeDataString(parts[3]);
                var status = (string)Orders["ordenes"][folio];
                if (status == null)
                    return Error(404, "Orden no encontrada");
                return new Answer(200, new JObject(new JProperty("error", false), new JProperty("data", new JObject(
                    new JProperty("folio_orden", folio), new JProperty("estatus", status)))).ToString());
            };
        }
    }
}
