// Stand-in for Enviame (shipping broker, Chile): rates of its carriers for a parcel (GET rates), shipments
// with their label (POST shipments, from the seller API and from IEnviame alike), the label PDF of each
// shipment (GET labels/<id>.pdf) and the labels of several shipments (POST labels). Rates come from its
// own rate table and the parcel's weight; shipments and labels are kept in memory.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Net;

namespace ElreVanServices
{
    /// <summary>
    /// Answers Enviame's rate, shipment and label calls from a fixed rate table, and keeps the
    /// shipments' labels in memory.
    /// </summary>
    public static class Enviame
    {
        // provider, carrier code, service code, base price, price per kg, transit days
        private static readonly object[][] Rates =
        {
            new object[] { "CHILEXPRESS", "CHX", "nextday", 3990.0, 900.0, 1 },
            new object[] { "FEDEX", "FDX", "express", 5990.0, 1200.0, 2 },
            new object[] { "ESTAFETA", "EST", "terrestre", 4490.0, 800.0, 3 },
            new object[] { "HANDU", "HDU", "terrestre", 3590.0, 700.0, 3 },
            new object[] { "IENVIOS", "IEN", "paqueteria", 3290.0, 750.0, 4 },
            new object[] { "WSP", "WSP", "terrestre", 2990.0, 600.0, 3 },
        };

        private static readonly Dictionary<long, byte[]> Labels = new Dictionary<long, byte[]>();

        public static void Register() => Program.Services["/enviame/"] = Handle;

        private static Answer Error(int status, string message, string field) =>
            new Answer(status, LabelPdf.ToJson(new { status = "error", message, errors = new Dictionary<string, object> { { field, new[] { message } } } }));

        private static Answer Handle(HttpListenerRequest req, string body)
        {
            var path = req.Url.AbsolutePath.Substring("/enviame/".Length);
            // Any non-empty api-key passes, and labels/ paths need none, whereas Enviame checks
            // the key against an account.
            if (string.IsNullOrEmpty(req.Headers["api-key"]) && !path.StartsWith("labels/"))
                return new Answer(401, LabelPdf.ToJson(new { status = "error", message = "Invalid api-key" }));
            if (path == "rates")
                return Quote(req.QueryString);
            if (path == "shipments" && req.HttpMethod == "POST")
                return Ship(req, LabelPdf.Json(body));
            if (path.StartsWith("labels/"))
            {
                long id;
                lock (Labels)
                    if (long.TryParse(path.Substring(7).Replace(".pdf", ""), out id) && Labels.ContainsKey(id))
                        return new Answer(200, "application/pdf", Labels[id]);
                return Error(404, "Delivery not found", "identifier");
            }
            if (path == "labels")
            {
                var found = new List<object>();
                foreach (var d in (object[])(LabelPdf.Json(body).TryGetValue("deliveries", out var list) ? list : new object[0]))
                    lock (Labels)
                        if (Labels.ContainsKey(Convert.ToInt64(d)))
                            found.Add(new { identifier = Convert.ToInt64(d), PDF = Convert.ToBase64String(Labels[Convert.ToInt64(d)]) });
                return found.Count == 0 ? Error(404, "Delivery not found", "deliveries") : new Answer(200, LabelPdf.ToJson(new { data = found }));
            }
            return Error(404, "Unknown resource", "path");
        }

        private static Answer Quote(System.Collections.Specialized.NameValueCollection q)
        {
            if (string.IsNullOrEmpty(q["to_place"]) || string.IsNullOrEmpty(q["from_place"]))
                return Error(422, "The origin and destination places are required", "to_place");
            if (!double.TryParse(q["weight"], NumberStyles.Float, CultureInfo.InvariantCulture, out var kg) || kg <= 0)
                return Error(422, "The weight must be greater than 0", "weight");
            // Every carrier in the table is quoted for any pair of places, priced as base plus
            // per-kg price times weight; for example, CHILEXPRESS at 2.5 kg costs 3990 + 900 × 2.5
            // = 6240.
            var data = Rates.Select(r => new
            {
                carrier = r[1],
                name = r[0],
                weight = kg.ToString(CultureInfo.InvariantCulture),
                services = new[]
                {
                    new { name = r[2], code = r[2], transit_days = r[5], price = Math.Round((double)r[3] + (double)r[4] * kg) }
                }
            });
            return new Answer(200, LabelPdf.ToJson(new { meta = new { exec_seconds = 0.01 }, status = "success", data }));
        }

        private static Answer Ship(HttpListenerRequest req, Dictionary<string, object> s)
        {
            var code = LabelPdf.Text(s, "carrier", "carrier_code");
            var provider = Rates.FirstOrDefault(r => (string)r[1] == code);
            var name = LabelPdf.Text(s, "shipping_destination", "customer", "name");
            var address = LabelPdf.Text(s, "shipping_destination", "delivery_address", "home_address", "full_address");
            if (provider == null)
                return Error(422, "Unknown carrier_code " + code, "carrier.carrier_code");
            if (name.Trim() == "" || address.Trim(' ', ',') == "")
                return Error(422, "The customer's name and full address are required", "shipping_destination");

            var id = LabelPdf.Serial();
            var tracking = "7" + id.ToString("D11");
            var service = LabelPdf.Text(s, "carrier", "carrier_service");
            var label = LabelPdf.Make("ENVIAME - " + provider[0], "Guia: " + tracking, "Servicio: " + service,
                "Destinatario: " + name, "Direccion: " + address,
                "Comuna: " + LabelPdf.Text(s, "shipping_destination", "delivery_address", "home_address", "place"),
                "Telefono: " + LabelPdf.Text(s, "shipping_destination", "customer", "phone"),
                "Pedido: " + LabelPdf.Text(s, "shipping_order", "imported_id"),
                "Bultos: " + LabelPdf.Text(s, "shipping_order", "n_packages") + "  Peso: " + LabelPdf.Text(s, "shipping_order", "weight") + " kg",
                "Contenido: " + LabelPdf.Text(s, "shipping_order", "content_description"));
            lock (Labels) Labels[id] = label;

            var now = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss");
            // The ZPL link given below is not served: for labels/<id>.zpl, only ".pdf" is
            // stripped, so the id doesn't parse and the call gets 404.
            var url = "http://" + req.Url.Authority + "/enviame/labels/" + id + ".pdf";
            return new Answer(201, LabelPdf.ToJson(new
            {
                data = new
                {
                    identifier = id,
                    imported_id = LabelPdf.Text(s, "shipping_order", "imported_id"),
                    tracking_number = tracking,
                    status = new { id = 1, name = "Creado", code = "CREATED", info = "", created_at = now },
                    customer = new { full_name = name, phone = LabelPdf.Text(s, "shipping_destination", "customer", "phone"), email = "" },
                    shipping_address = new { full_address = address, place = LabelPdf.Text(s, "shipping_destination", "delivery_address", "home_address", "place"), type = "home" },
                    country = "CL",
                    carrier = code,
                    service,
                    label = new { PDF = url, ZPL = url.Replace(".pdf", ".zpl"), PNG = (string)null },
                    barcodes = tracking,
                    deadline_at = DateTime.Now.AddDays((int)provider[5]).ToString("yyyy-MM-dd"),
                    created_at = now,
                    updated_at = now,
                    links = new[] { new { rel = "label", href = url } }
                }
            }));
        }
    }
}
