// Stand-in for WSP (Chile; JSON with an X-AUTH-TOKEN): crear registers a dispatch for its bar code
// (P_BARRA) with one tracking number per package, and consultaDespachosID lists a dispatch's packages with
// their tracking numbers. Dispatches are kept in memory; a bar code sent again is answered "YA EXISTE".
// A request it refuses gets WSP's error shape: success "false" and a message.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;

namespace ElreVanServices
{
    public static class Wsp
    {
        private static readonly Dictionary<string, Dictionary<string, object>> Dispatches = new Dictionary<string, Dictionary<string, object>>();

        public static void Register() => Program.Services["/wsp/"] = Handle;

        private static Answer Refuse(string message) => new Answer(200, LabelPdf.ToJson(new { response = new { success = "false", message, respuesta = new object[0], data = new object[0] } }));

        private static Answer Handle(HttpListenerRequest req, string body)
        {
            if (string.IsNullOrEmpty(req.Headers["X-AUTH-TOKEN"]))
                return new Answer(401, LabelPdf.ToJson(new { response = new { success = "false", message = "Token invalido" } }));
            var path = req.Url.AbsolutePath.Substring("/wsp/".Length);
            var json = LabelPdf.Json(body);
            var barra = LabelPdf.Text(json, "P_BARRA");
            if (path == "consultaDespachosID")
            {
                lock (Dispatches)
                {
                    if (!Dispatches.TryGetValue(barra, out var d))
                        return Refuse("No existe despacho para la barra " + barra);
                    return new Answer(200, LabelPdf.ToJson(new
                    {
                        response = new
                        {
                            success = "true",
                            data = ((string[])d["trackings"]).Select(t => new { NOMBRE = d["P_NOMBRE"], DIRECCION = d["P_DIRECCION"], DESTINO = d["P_COMUNA"], TRACKING_NUMBER = t, ID_PROCESO = d["ID_PROCESO"] })
                        }
                    }));
                }
            }
            if (path != "crear")
                return Refuse("Operacion desconocida");
            foreach (var field in new[] { "P_NOMBRE", "P_DIRECCION", "P_COMUNA", "P_BARRA" })
                if (LabelPdf.Text(json, field).Trim(' ', ',') == "")
                    return Refuse("Falta " + field);
            lock (Dispatches)
            {
                if (Dispatches.ContainsKey(barra))
                    return new Answer(200, LabelPdf.ToJson(new { response = new { success = "true", respuesta = new[] { new { ID_INSERCION = "0", ID_PROCESO = "0", BARRA = "YA EXISTE " + barra, IDENTIFICADOR = "", BOLETA = "", GUIA = "" } } } }));
                int.TryParse(LabelPdf.Text(json, "P_BULTOS"), out var bultos);
                var proceso = LabelPdf.Serial().ToString("D10");
                json["ID_PROCESO"] = proceso;
                json["trackings"] = Enumerable.Range(1, Math.Max(bultos, 1)).Select(i => proceso + i.ToString("D2")).ToArray();
                Dispatches[barra] = json;
                return new Answer(200, LabelPdf.ToJson(new
                {
                    response = new
                    {
                        success = "true",
                        respuesta = new[] { new { ID_INSERCION = LabelPdf.Serial().ToString(), ID_PROCESO = proceso, BARRA = barra, IDENTIFICADOR = LabelPdf.Text(json, "P_IDENTIFICADOR"), BOLETA = LabelPdf.Text(json, "P_BOLETA"), GUIA = LabelPdf.Text(json, "P_GUIA") } }
                    }
                }));
            }
        }
    }
}
