// Stand-in for Bsale, the electronic invoicing service that declares documents to the SII (which can't be had
// here), under /bsale/. It starts from the documents of data/bsale.json (those the seed says Bsale issued), keeps
// in memory what it is sent, numbers it after them and answers from both:
//   POST v1/documents.json                 a document (22 boleta, 5 factura): client, lines, payments; answers it
//                                          with its id, folio ("number"), totals and the addresses of its PDF and XML
//   GET  v1/documents/<id>.json            the document        GET v1/documents/<id>/details.json   its lines
//   POST v1/returns.json                   a return against lines of a document: issues its credit note (type 2)
//   GET  v1/clients|offices|document_types/<id>.json   what a document links to
//   GET  view/<token>.pdf | .xml           the document's PDF (drawn with iTextSharp) and XML, public as in Bsale
// A call without the access token, or one Bsale refuses (unknown document type or office, no lines, a line without
// quantity, a reference document or line it doesn't hold, more than the line holds), gets Bsale's {"error": "..."}.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using iTextSharp.text;
using iTextSharp.text.pdf;
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    /// <summary>
    /// Answers Bsale's document calls from memory: the documents seeded at Register and those
    /// posted later share one list, one client table and one folio counter per document type, so
    /// each new document or credit note continues the seed's numbering. Unlike Bsale, nothing is
    /// declared to the SII here. The state and informedSii fields are always 0. Folios simply
    /// follow the highest number held rather than a folio range the SII authorized, and the PDF is
    /// a plain listing without the SII's printed electronic stamp.
    /// </summary>
    public static class Bsale
    {
        /// <summary>
        /// Every account is reached with this one fixed token in the access_token header, whereas
        /// Bsale gives each account its own token.
        /// </summary>
        private const string AccessToken = "bsale-token";
        // Bsale's document type id → name and the SII's code of the document.
        private static readonly Dictionary<int, Tuple<string, int>> DocumentTypes = new Dictionary<int, Tuple<string, int>>
        {
            { 2, Tuple.Create("NOTA DE CREDITO ELECTRONICA", 61) },
            { 5, Tuple.Create("FACTURA ELECTRONICA", 33) },
            { 22, Tuple.Create("BOLETA ELECTRONICA", 39) },
        };
        private static readonly Dictionary<int, string> Offices = new Dictionary<int, string> { { 1, "Casa Matriz" } };
        private static readonly List<JObject> Documents = new List<JObject>();
        private static readonly Dictionary<string, JObject> Clients = new Dictionary<string, JObject>();
        private static readonly Dictionary<int, long> Folios = new Dictionary<int, long>();
        private static int documents, details, returns;

        private static Answer Error(int status, string message) => new Answer(status, new JObject(new JProperty("error", message)).ToString());

        private static long Round(double value) => (long)Math.Round(value, MidpointRounding.AwayFromZero);

        public static void Register()
        {
            foreach (JObject d in ElreVanServices.Store.Load("bsale")["documents"])
            {
                d["clientId"] = Client(d["client"] as JObject);
                Documents.Add(d);
            }
            documents = Documents.Select(d => (int)d["id"]).DefaultIfEmpty().Max();
            details = Documents.SelectMany(d => d["details"]).Select(l => (int)l["id"]).DefaultIfEmpty().Max();
            foreach (var type in Documents.GroupBy(d => (int)d["documentTypeId"]))
                Folios[type.Key] = type.Max(d => (long)d["number"]);
            Program.Services["/bsale/"] = (request, body) =>
            {
                var path = request.Url.AbsolutePath.Substring("/bsale/".Length);
                var root = "http://" + request.Url.Authority + "/bsale/";
                var view = Regex.Match(path, @"^view/(\w+)\.(pdf|xml)$");
                if (view.Success)
                {
                    var d = Documents.FirstOrDefault(x => (string)x["token"] == view.Groups[1].Value);
                    if (d == null) return Error(404, "Documento no encontrado");
                    return view.Groups[2].Value == "pdf" ? new Answer(200, "application/pdf", Pdf(d)) : new Answer(200, "application/xml", System.Text.Encoding.UTF8.GetBytes(Xml(d)));
                }
                if (request.Headers["access_token"] != AccessToken)
                    return Error(401, "access_token invalido");
                try
                {
                    if (request.HttpMethod == "POST" && path == "v1/documents.json")
                        return Create(JObject.Parse(body), root);
                    if (request.HttpMethod == "POST" && path == "v1/returns.json")
                        return Return(JObject.Parse(body), root);
                }
                catch (Newtonsoft.Json.JsonException e)
                {
                    return Error(400, "JSON invalido: " + e.Message);
                }
                var get = Regex.Match(path, @"^v1/(documents|clients|offices|document_types)/(\d+)(/details)?\.json$");
                if (request.HttpMethod != "GET" || !get.Success)
                    return Error(404, "Recurso no encontrado");
                int id = int.Parse(get.Groups[2].Value);
                switch (get.Groups[1].Value)
                {
                    case "documents":
                        var d = Documents.FirstOrDefault(x => (int)x["id"] == id);
                        if (d == null) return Error(404, "Documento no encontrado");
                        return new Answer(200, (get.Groups[3].Success ? DetailsAnswer(d, root) : DocumentAnswer(d, root)).ToString());
                    case "clients":
                        var c = Clients.Values.FirstOrDefault(x => (int)x["id"] == id);
                        return c == null ? Error(404, "Cliente no encontrado") : new Answer(200, c.ToString());
                    case "offices":
                        return Offices.ContainsKey(id) ? new Answer(200, Link(root, "offices", id, new JProperty("name", Offices[id])).ToString()) : Error(404, "Sucursal no encontrada");
                    default:
                        return DocumentTypes.ContainsKey(id)
                            ? new Answer(200, Link(root, "document_types", id, new JProperty("name", DocumentTypes[id].Item1), new JProperty("codeSii", DocumentTypes[id].Item2)).ToString())
                            : Error(404, "Tipo de documento no encontrado");
                }
            };
        }

        private static JObject Link(string root, string kind, object id, params JProperty[] more) =>
            new JObject(new JProperty("href", root + "v1/" + kind + "/" + id + ".json"), new JProperty("id", id.ToString()), more);

        /// <summary>Keeps the client under its code (its fields updated) and gives its id.</summary>
        private static JToken Client(JObject client)
        {
            if (client == null || string.IsNullOrEmpty((string)client["code"])) return null;
            if (!Clients.ContainsKey((string)client["code"]))
                Clients[(string)client["code"]] = new JObject(new JProperty("id", Clients.Count + 1));
            var stored = Clients[(string)client["code"]];
            foreach (var p in client.Properties())
                stored[p.Name.Trim()] = p.Value;
            return stored["id"];
        }

        /// <summary>Stores a document of type and client with the given lines (quantity, netUnitValue, comment, sku…), numbered.</summary>
        private static JObject Store(int type, JObject client, IEnumerable<JObject> lines, JObject sent)
        {
            var clientId = Client(client);
            var items = new JArray(lines.Select((l, i) => new JObject(new JProperty("id", ++details), new JProperty("lineNumber", i + 1),
                new JProperty("quantity", l["quantity"]), new JProperty("netUnitValue", (double)l["netUnitValue"]),
                new JProperty("comment", l["comment"]), new JProperty("sku", l["sku"]), new JProperty("discount", (double?)l["discount"] ?? 0))));
            long net = items.Sum(l => Round((double)l["netUnitValue"] * (double)l["quantity"] - (double)l["discount"]));
            // IVA is 19% of the rounded net for every document type, and exemptAmount is always 0,
            // so exempt sales, which Bsale can issue, are taxed like any other here; for example,
            // a net of 1000 gives a tax of 190 and a total of 1190.
            long tax = Round(net * 0.19);
            Folios[type] = (Folios.ContainsKey(type) ? Folios[type] : 0) + 1;
            var d = new JObject(new JProperty("id", ++documents), new JProperty("documentTypeId", type), new JProperty("number", Folios[type]),
                new JProperty("emissionDate", (long?)sent["emissionDate"] ?? DateTimeOffset.UtcNow.ToUnixTimeSeconds()),
                new JProperty("generationDate", DateTimeOffset.UtcNow.ToUnixTimeSeconds()), new JProperty("token", Guid.NewGuid().ToString("N")),
                new JProperty("client", client), new JProperty("clientId", clientId),
                new JProperty("details", items), new JProperty("netAmount", net), new JProperty("taxAmount", tax), new JProperty("totalAmount", net + tax),
                new JProperty("salesId", sent["salesId"]), new JProperty("sent", sent));
            Documents.Add(d);
            return d;
        }

        private static string Check(JObject sent)
        {
            int type;
            if (!int.TryParse((string)sent["documentTypeId"], out type) || !DocumentTypes.ContainsKey(type))
                return "Tipo de documento no existe: " + sent["documentTypeId"];
            int office;
            if (!int.TryParse((string)sent["officeId"], out office) || !Offices.ContainsKey(office))
                return "Sucursal no existe: " + sent["officeId"];
            if (!(sent["details"] is JArray lines) || lines.Count == 0)
                return "El documento debe tener al menos un detalle";
            if (lines.Any(l => ((double?)l["quantity"] ?? 0) <= 0))
                return "La cantidad de cada detalle debe ser mayor a cero";
            return null;
        }

        private static Answer Create(JObject sent, string root)
        {
            var refused = Check(sent);
            if (refused != null) return Error(400, refused);
            var d = Store((int)sent["documentTypeId"], sent["client"] as JObject, sent["details"].Cast<JObject>(), sent);
            return new Answer(201, DocumentAnswer(d, root).ToString());
        }

        private static Answer Return(JObject sent, string root)
        {
            var reference = Documents.FirstOrDefault(x => (long)x["id"] == ((long?)sent["referenceDocumentId"] ?? 0));
            if (reference == null) return Error(400, "Documento de referencia no existe: " + sent["referenceDocumentId"]);
            var refused = Check(sent);
            if (refused != null) return Error(400, refused);
            var lines = new List<JObject>();
            foreach (JObject l in sent["details"])
            {
                var line = reference["details"].FirstOrDefault(x => (long)x["id"] == ((long?)l["documentDetailId"] ?? 0));
                if (line == null) return Error(400, "Detalle " + l["documentDetailId"] + " no pertenece al documento " + reference["id"]);
                if ((double)l["quantity"] > (double)line["quantity"]) return Error(400, "La cantidad a devolver supera la del detalle " + line["id"]);
                lines.Add(new JObject(new JProperty("quantity", l["quantity"]), new JProperty("netUnitValue", l["unitValue"]),
                    new JProperty("comment", (string)l["comment"] ?? (string)line["comment"]), new JProperty("sku", line["sku"])));
            }
            var note = Store((int)sent["documentTypeId"], sent["client"] as JObject, lines, sent);
            note["referenceDocumentId"] = reference["id"];
            returns++;
            return new Answer(201, new JObject(new JProperty("href", root + "v1/returns/" + returns + ".json"), new JProperty("id", returns),
                new JProperty("code", note["number"].ToString()), new JProperty("returnDate", note["emissionDate"]), new JProperty("motive", sent["motive"] ?? ""),
                new JProperty("type", sent["type"]), new JProperty("priceAdjustment", sent["priceAdjustment"]), new JProperty("editTexts", sent["editTexts"]),
                new JProperty("amount", note["totalAmount"]), new JProperty("office", Link(root, "offices", sent["officeId"])),
                new JProperty("reference_document", Link(root, "documents", reference["id"])), new JProperty("credit_note", Link(root, "documents", note["id"])),
                new JProperty("details", new JObject(new JProperty("href", root + "v1/documents/" + note["id"] + "/details.json")))).ToString());
        }

        private static JObject DocumentAnswer(JObject d, string root)
        {
            var client = d["client"] as JObject ?? new JObject();
            return new JObject(new JProperty("href", root + "v1/documents/" + d["id"] + ".json"), new JProperty("id", d["id"]),
                new JProperty("emissionDate", d["emissionDate"]), new JProperty("expirationDate", d["emissionDate"]), new JProperty("generationDate", d["generationDate"]),
                new JProperty("number", d["number"]), new JProperty("totalAmount", d["totalAmount"]), new JProperty("netAmount", d["netAmount"]),
                new JProperty("taxAmount", d["taxAmount"]), new JProperty("exemptAmount", 0),
                new JProperty("address", (string)client["address"] ?? ""), new JProperty("municipality", (string)client["municipality"] ?? ""),
                new JProperty("city", (string)client["city"] ?? ""), new JProperty("urlPdf", root + "view/" + d["token"] + ".pdf"),
                new JProperty("urlXml", root + "view/" + d["token"] + ".xml"), new JProperty("token", d["token"]), new JProperty("state", 0),
                new JProperty("informedSii", 0), new JProperty("salesId", d["salesId"]),
                new JProperty("document_type", Link(root, "document_types", d["documentTypeId"])), new JProperty("office", Link(root, "offices", 1)),
                new JProperty("client", d["clientId"].Type == JTokenType.Null ? null : Link(root, "clients", d["clientId"])),
                new JProperty("details", new JObject(new JProperty("href", root + "v1/documents/" + d["id"] + "/details.json"))));
        }

        private static JObject DetailsAnswer(JObject d, string root)
        {
            var items = d["details"].Select(l => new JObject(new JProperty("href", root + "v1/documents/" + d["id"] + "/details/" + l["id"] + ".json"),
                new JProperty("id", l["id"]), new JProperty("lineNumber", l["lineNumber"]), new JProperty("quantity", l["quantity"]),
                new JProperty("netUnitValue", Round((double)l["netUnitValue"])), new JProperty("totalUnitValue", Round((double)l["netUnitValue"] * 1.19)),
                new JProperty("netAmount", Round((double)l["netUnitValue"] * (double)l["quantity"])),
                new JProperty("taxAmount", Round((double)l["netUnitValue"] * (double)l["quantity"] * 0.19)),
                new JProperty("totalAmount", Round((double)l["netUnitValue"] * (double)l["quantity"] * 1.19)), new JProperty("note", l["comment"])));
            // All lines come back in one answer whatever the query asks, and limit 25 and offset 0
            // are fixed values, whereas Bsale pages its lists by these parameters.
            return new JObject(new JProperty("href", root + "v1/documents/" + d["id"] + "/details.json"), new JProperty("count", d["details"].Count()),
                new JProperty("limit", 25), new JProperty("offset", 0), new JProperty("items", new JArray(items)));
        }

        private static string Date(JObject d) => DateTimeOffset.FromUnixTimeSeconds((long)d["emissionDate"]).ToString("yyyy-MM-dd");

        private static string Join(string separator, JObject client, params string[] fields) =>
            string.Join(separator, fields.Select(f => ((string)client[f] ?? "").Trim()).Where(v => v != ""));

        private static byte[] Pdf(JObject d)
        {
            var client = d["client"] as JObject ?? new JObject();
            using (var stream = new MemoryStream())
            {
                var pdf = new Document(PageSize.A4);
                PdfWriter.GetInstance(pdf, stream);
                pdf.Open();
                pdf.Add(new Paragraph(DocumentTypes[(int)d["documentTypeId"]].Item1 + "  N° " + d["number"], FontFactory.GetFont(FontFactory.HELVETICA_BOLD, 14)));
                pdf.Add(new Paragraph("Fecha: " + Date(d) + (d["referenceDocumentId"] == null ? "" : "   Referencia: documento " + d["referenceDocumentId"])));
                pdf.Add(new Paragraph("Cliente: " + Join("  ", client, "code", "firstName", "lastName", "company")));
                pdf.Add(new Paragraph("Direccion: " + Join(", ", client, "address", "municipality", "city")));
                pdf.Add(new Paragraph(" "));
                foreach (var l in d["details"])
                    pdf.Add(new Paragraph(l["quantity"] + " x " + l["comment"] + "   " + Round((double)l["netUnitValue"] * (double)l["quantity"])));
                pdf.Add(new Paragraph(" "));
                pdf.Add(new Paragraph("Neto: " + d["netAmount"] + "   IVA: " + d["taxAmount"] + "   Total: " + d["totalAmount"]));
                pdf.Close();
                return stream.ToArray();
            }
        }

        private static string Xml(JObject d)
        {
            var client = d["client"] as JObject ?? new JObject();
            // Builds only a bare DTE outline, with no issuer (Emisor), no stamp (TED) and no
            // signature, unlike the signed XML of a document Bsale declares to the SII.
            return new XElement("DTE", new XElement("Documento",
                new XElement("Encabezado",
                    new XElement("IdDoc", new XElement("TipoDTE", DocumentTypes[(int)d["documentTypeId"]].Item2), new XElement("Folio", (long)d["number"]), new XElement("FchEmis", Date(d))),
                    new XElement("Receptor", new XElement("RUTRecep", (string)client["code"]), new XElement("RznSocRecep", Join(" ", client, "company", "firstName", "lastName"))),
                    new XElement("Totales", new XElement("MntNeto", (long)d["netAmount"]), new XElement("IVA", (long)d["taxAmount"]), new XElement("MntTotal", (long)d["totalAmount"]))),
                d["details"].Select(l => new XElement("Detalle", new XElement("NroLinDet", (int)l["lineNumber"]), new XElement("NmbItem", (string)l["comment"]),
                    new XElement("QtyItem", (double)l["quantity"]), new XElement("PrcItem", Round((double)l["netUnitValue"])))))).ToString();
        }
    }
}
