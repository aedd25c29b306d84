// Stand-in for 99Minutos (JSON, Bearer key): shipping/rates prices each delivery type from its own rate
// table and the parcel sent (weight in grams, or by volume when that is more), and guide/order makes the
// PDF guide of each order counter sent (base64), kept in memory. A request it refuses gets 99Minutos'
// error shape: a message.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Net;

namespace ElreVanServices
{
    public static class NinetyNineMinutos
    {
        // delivery type, title, base price, price per kg
        private static readonly object[][] Rates =
        {
            new object[] { "same_day", "Mismo dia", 4990.0, 700.0 },
            new object[] { "next_day", "Dia siguiente", 2990.0, 500.0 },
            new object[] { "co2_free", "CO2 Free", 3490.0, 400.0 },
        };
        private static readonly Dictionary<string, byte[]> Guides = new Dictionary<string, byte[]>();

        public static void Register() => Program.Services["/99minutos/"] = Handle;

        private static double Number(Dictionary<string, object> json, string key) =>
            double.TryParse(LabelPdf.Text(json, key), NumberStyles.Float, CultureInfo.InvariantCulture, out var n) ? n : 0;

        private static Answer Handle(HttpListenerRequest req, string body)
        {
            // Any Bearer value with something after the prefix passes, unlike 99Minutos, which
            // accepts only a valid key.
            if ((req.Headers["Authorization"] ?? "").Length <= "Bearer ".Length)
                return new Answer(401, LabelPdf.ToJson(new { message = "Unauthorized" }));
            var path = req.Url.AbsolutePath.Substring("/99minutos/".Length);
            var json = LabelPdf.Json(body);
            if (path == "shipping/rates")
            {
                if (LabelPdf.Text(json, "destination", "destination").Trim(' ', ',') == "" || LabelPdf.Text(json, "origin", "pickup") == "")
                    return new Answer(400, LabelPdf.ToJson(new { message = "origin and destination are required" }));
                var kg = Math.Ceiling(Math.Max(Number(json, "weight") / 1000, Number(json, "width") * Number(json, "depth") * Number(json, "height") / 5000));
                if (kg <= 0)
                    return new Answer(400, LabelPdf.ToJson(new { message = "weight is required" }));
                // Prices come from the fixed Rates table above, not from 99Minutos' own tariffs,
                // so every origin and destination gets the same delivery types and costs.
                return new Answer(200, LabelPdf.ToJson(new
                {
                    message = Rates.Select(r => new { title = r[1], cost = Math.Round((double)r[2] + (double)r[3] * kg), deliveryType = new { description = r[0] } })
                }));
            }
            if (path == "guide/order")
            {
                var counters = json.TryGetValue("counter", out var list) ? (object[])list : new object[0];
                if (counters.Length == 0)
                    return new Answer(400, LabelPdf.ToJson(new { message = "counter is required" }));
                var lines = new List<string>();
                foreach (var c in counters.Select(Convert.ToString))
                    lines.AddRange(new[] { "Orden: " + c, "Formato: " + LabelPdf.Text(json, "size") + " " + LabelPdf.Text(json, "orientation"), "" });
                var pdf = LabelPdf.Make("99 MINUTOS", lines.ToArray());
                lock (Guides)
                    foreach (var c in counters)
                        Guides[Convert.ToString(c)] = pdf;
                return new Answer(200, LabelPdf.ToJson(new { pdf = Convert.ToBase64String(pdf) }));
            }
            return new Answer(404, LabelPdf.ToJson(new { message = "Not found" }));
        }
    }
}
