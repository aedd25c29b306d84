// Stand-in part: the shipping labels the carrier stand-ins make for the shipments they create, as real
// one-page PDF documents (4 x 6 in, Helvetica text), and the JSON reading and writing they share.
using System.Collections.Generic;
using System.Text;
using System.Web.Script.Serialization;

namespace ElreVanServices
{
    public static class LabelPdf
    {
        /// <summary>A label: the carrier's name as its title, then one line per text.</summary>
        public static byte[] Make(string title, params string[] lines)
        {
            var text = new StringBuilder("BT /F1 18 Tf 20 395 Td (" + Escape(title) + ") Tj /F1 10 Tf 14 TL 0 -12 Td");
            foreach (var line in lines)
                text.Append(" (" + Escape(line) + ") '");
            text.Append(" ET");
            var objects = new[]
            {
                "<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
                "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 288 432] /Resources << /Font << /F1 4 0 R >> >> /Contents 5 0 R >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>",
                "<< /Length " + text.Length + " >>\nstream\n" + text + "\nendstream"
            };
            // Latin-1 keeps one byte per character, so string lengths are byte offsets.
            var pdf = new StringBuilder("%PDF-1.4\n");
            var offsets = new List<int>();
            for (int i = 0; i < objects.Length; i++)
            {
                offsets.Add(pdf.Length);
                pdf.Append(i + 1).Append(" 0 obj\n").Append(objects[i]).Append("\nendobj\n");
            }
            int xref = pdf.Length;
            pdf.Append("xref\n0 ").Append(objects.Length + 1).Append("\n0000000000 65535 f \n");
            foreach (var offset in offsets)
                pdf.Append(offset.ToString("D10")).Append(" 00000 n \n");
            pdf.Append("trailer\n<< /Size ").Append(objects.Length + 1).Append(" /Root 1 0 R >>\nstartxref\n").Append(xref).Append("\n%%EOF\n");
            return Encoding.GetEncoding("ISO-8859-1").GetBytes(pdf.ToString());
        }

        private static string Escape(string s)
        {
            var latin = Encoding.GetEncoding("ISO-8859-1");
            return latin.GetString(latin.GetBytes(s ?? "")).Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)").Replace("\r", " ").Replace("\n", " ");
        }

        private static long serial = System.DateTime.Now.Ticks / System.TimeSpan.TicksPerSecond % 10000000 * 100;

        /// <summary>A number no shipment of this run has had yet; the tracking numbers are made from it.</summary>
        public static long Serial() => System.Threading.Interlocked.Increment(ref serial);

        /// <summary>A JSON request body as dictionaries and arrays (an empty object when there is none).</summary>
        public static Dictionary<string, object> Json(string body) =>
            string.IsNullOrWhiteSpace(body) ? new Dictionary<string, object>() : (Dictionary<string, object>)new JavaScriptSerializer().DeserializeObject(body);

        public static string ToJson(object value) => new JavaScriptSerializer { MaxJsonLength = int.MaxValue }.Serialize(value);

        /// <summary>The text at a path of object keys, "" when any step is missing.</summary>
        public static string Text(Dictionary<string, object> json, params string[] path)
        {
            object value = json;
            foreach (var key in path)
                value = value is Dictionary<string, object> d && d.TryGetValue(key, out var v) ? v : null;
            return value == null ? "" : System.Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture);
        }
    }
}
