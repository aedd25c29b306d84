// Stand-in for Claro Shop's (Claroshop and Sears) marketplace API (which can't be had here), under /claro/. It holds
// the keys and orders of data/claro.json and answers
//   GET /claro/<public key>/<signature>/<date>/pedidos?action=detallepedido&order=<id>
// with the order's status (estatuspedido) and products (with their carrier and guide), and action=guiaembarque with
// the order's label (a PDF data URI in guia_embarque, drawn from its first product's guide). A wrong key or signature
// (SHA-256 of public key, date and private key) or an unknown order gets Claro Shop's error {"estatus":"error","mensaje":…}.
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    public static class Claro
    {
        private static readonly JObject Cuenta = Store.Load("claro");

        private static Answer Error(int status, string mensaje) =>
            new Answer(status, new JObject(new JProperty("estatus", "error"), new JProperty("mensaje", mensaje)).ToString());

        public static void Register()
        {
            Program.Services["/claro/"] = (request, body) =>
            {
                var parts = request.Url.AbsolutePath.Trim('/').Split('/').Select(System.Uri.UnescapeDataString).ToArray();
                var action = request.QueryString["action"];
                if (parts.Length != 5 || parts[4] != "pedidos" || (action != "detallepedido" && action != "guiaembarque"))
                    return Error(404, "Recurso no encontrado");
                string firma;
                using (var sha = SHA256.Create())
                    firma = string.Concat(sha.ComputeHash(Encoding.UTF8.GetBytes(parts[1] + parts[3] + (string)Cuenta["private_key"])).Select(b => b.ToString("x2")));
                if (parts[1] != (string)Cuenta["public_key"] || parts[2] != firma)
                    return Error(401, "Firma invalida");
                var pedido = Cuenta["orders"][request.QueryString["order"] ?? ""] as JObject;
                if (pedido == null)
                    return Error(404, "El pedido " + request.QueryString["order"] + " no existe");
                if (action == "guiaembarque")
                {
                    var producto = pedido["productos"][0];
                    var envio = new JObject(new JProperty("carrier", producto["transportista"]), new JProperty("tracking_number", producto["guia"]),
                        new JProperty("recipient", pedido["destinatario"] ?? ""), new JProperty("address", pedido["direccion"] ?? ""),
                        new JProperty("order", request.QueryString["order"]));
                    return new Answer(200, new JObject(new JProperty("guia_embarque",
                        "data:application/pdf;base64," + System.Convert.ToBase64String(Etiqueta.Pdf(new[] { envio })))).ToString());
                }
                return new Answer(200, new JObject(
                    new JProperty("estatuspedido", new JObject(new JProperty("nopedido", request.QueryString["order"]), new JProperty("estatus", pedido["estatus"]))),
                    new JProperty("productos", pedido["productos"])).ToString());
            };
        }
    }
}
