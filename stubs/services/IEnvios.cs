// Stand-in for iEnvios (guides, JSON with a Bearer token), under /ienvios/: POST guias makes the guide of the
// recipient sent and answers its order folio and the address of its PDF label (GET pdf/<folio>.pdf); GET
// ordenes/<folio>/estatus answers an order's status, for the orders of data/ienvios.json and the guides made.
// Guides are kept in memory. A request it refuses gets iEnvios' error shape: error true and the reason in mensaje.
using System.Collections.Generic;
using System.Net;
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    public static class IEnvios
    {
        private static readonly Dictionary<string, byte[]> Labels = new Dictionary<string, byte[]>();
        private static readonly JObject Orders = Store.Load("ienvios");

        public static void Register() => Program.Services["/ienvios/"] = Handle;

        private static Answer Refuse(int status, string mensaje) => new Answer(status, LabelPdf.ToJson(new { error = true, mensaje }));

        private static Answer Handle(HttpListenerRequest req, string body)
        {
            var path = req.Url.AbsolutePath.Substring("/ienvios/".Length);
            if (path.StartsWith("pdf/"))
            {
                lock (Labels)
                    return Labels.TryGetValue(path.Substring(4).Replace(".pdf", ""), out var pdf) ? new Answer(200, "application/pdf", pdf) : Refuse(404, "Guia no encontrada");
            }
            if (req.Headers["Authorization"] != "Bearer " + (string)Orders["token"])
                return Refuse(401, "Token invalido");
            var parts = path.Split('/');
            if (parts.Length == 3 && parts[0] == "ordenes" && parts[2] == "estatus")
            {
                var orden = System.Uri.UnescapeDataString(parts[1]);
                string status;
                lock (Labels)
                    status = (string)Orders["ordenes"][orden] ?? (Labels.ContainsKey(orden) ? "Guia generada" : null);
                return status == null ? Refuse(404, "Orden no encontrada")
                    : new Answer(200, LabelPdf.ToJson(new { error = false, data = new { folio_orden = orden, estatus = status } }));
            }
            if (path != "guias")
                return Refuse(404, "Recurso desconocido");

            var envio = LabelPdf.Json(body);
            foreach (var field in new[] { "calle", "cp", "colonia" })
                if (LabelPdf.Text(envio, "destinatario", "direccion", field).Trim() == "")
                    return Refuse(422, "La direccion del destinatario no tiene " + field);
            if (LabelPdf.Text(envio, "destinatario", "nombre_completo").Trim() == "")
                return Refuse(422, "El destinatario no tiene nombre");

            var folio = "IE" + LabelPdf.Serial().ToString("D10");
            lock (Labels)
                Labels[folio] = LabelPdf.Make("iEnvios", "Orden: " + folio, "Folio: " + LabelPdf.Text(envio, "folio"),
                    "Destinatario: " + LabelPdf.Text(envio, "destinatario", "nombre_completo"),
                    LabelPdf.Text(envio, "destinatario", "direccion", "calle") + " " + LabelPdf.Text(envio, "destinatario", "direccion", "num_ext"),
                    LabelPdf.Text(envio, "destinatario", "direccion", "colonia") + " CP " + LabelPdf.Text(envio, "destinatario", "direccion", "cp"),
                    "Cel: " + LabelPdf.Text(envio, "destinatario", "celular"),
                    "Ref: " + LabelPdf.Text(envio, "destinatario", "direccion", "comentarios"));
            return new Answer(200, LabelPdf.ToJson(new
            {
                error = false,
                mensaje = "Guia generada",
                data = new { url_pdf = "http://" + req.Url.Authority + "/ienvios/pdf/" + folio + ".pdf", orden = new { folio_orden = folio } }
            }));
        }
    }
}
