// Stand-in for HandU's national guide service (POST guias, JSON): each parameters entry of a request with
// user and password becomes an order with its guide number; the answer lists the orders (s_storden
// ACEPTADA, num_guia) and carries the labels as one PDF in base64. Orders are kept in memory. An entry it
// refuses comes back as its order with s_storden RECHAZADA and the reason, and no PDF.
using System;
using System.Collections.Generic;
using System.Net;

namespace ElreVanServices
{
    public static class HandU
    {
        private static readonly Dictionary<string, Dictionary<string, object>> Orders = new Dictionary<string, Dictionary<string, object>>();

        public static void Register() => Program.Services["/handu/"] = Handle;

        private static Answer Handle(HttpListenerRequest req, string body)
        {
            var json = LabelPdf.Json(body);
            if (LabelPdf.Text(json, "Usuario") == "" || LabelPdf.Text(json, "Password") == "")
                return new Answer(200, LabelPdf.ToJson(new { ordenes = new[] { new { s_storden = "Acceso denegado", num_guia = "" } } }));
            var ordenes = new List<object>();
            var lines = new List<string>();
            foreach (Dictionary<string, object> p in (object[])(json.TryGetValue("parameters", out var list) ? list : new object[0]))
            {
                string missing = null;
                foreach (var field in new[] { "destinatario", "direc_dest", "cp_dest", "ciudad_dest" })
                    if (missing == null && LabelPdf.Text(p, field).Trim() == "")
                        missing = field;
                if (missing != null)
                {
                    ordenes.Add(new { s_storden = "RECHAZADA: falta " + missing, num_guia = "" });
                    continue;
                }
                var guia = "HU" + LabelPdf.Serial().ToString("D10");
                lock (Orders) Orders[guia] = p;
                ordenes.Add(new { s_storden = "ACEPTADA", num_guia = guia });
                lines.AddRange(new[] { "Guia: " + guia, "Remitente: " + LabelPdf.Text(p, "compania") + ", CP " + LabelPdf.Text(p, "cp"),
                    "Destinatario: " + LabelPdf.Text(p, "destinatario"), LabelPdf.Text(p, "direc_dest") + " " + LabelPdf.Text(p, "num_ext_dest"),
                    LabelPdf.Text(p, "colonia_dest") + ", " + LabelPdf.Text(p, "ciudad_dest") + " CP " + LabelPdf.Text(p, "cp_dest"),
                    "Contenido: " + LabelPdf.Text(p, "contenido"),
                    "Medidas: " + LabelPdf.Text(p, "largo") + "x" + LabelPdf.Text(p, "ancho") + "x" + LabelPdf.Text(p, "alto") + "  Peso: " + LabelPdf.Text(p, "peso_real"), "" });
            }
            return new Answer(200, LabelPdf.ToJson(new
            {
                ordenes,
                pdfbase64 = lines.Count == 0 ? "" : Convert.ToBase64String(LabelPdf.Make("HandU Nacional", lines.ToArray()))
            }));
        }
    }
}
