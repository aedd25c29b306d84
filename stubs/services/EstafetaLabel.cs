// Stand-in for Estafeta's label web service (SOAP rpc/encoded, createLabel): each label description of
// the request becomes a waybill with its PDF label, kept in memory. The answer is Estafeta's multiRef
// reply: the global result (resultCode 0 when done), the labels' PDF and one result per label whose
// description is its waybill. A request it refuses gets a non-zero resultCode and the reason.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml.Linq;

namespace ElreVanServices
{
    /// <summary>
    /// Credentials are only checked for being present, so any non-empty login and password are
    /// accepted, whereas Estafeta's service rejects accounts it does not recognize; the label made
    /// here is plain text in a PDF with no barcode, unlike a carrier's printed label.
    /// </summary>
    public static class EstafetaLabel
    {
        private static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";
        private static readonly XNamespace Xsi = "http://www.w3.org/2001/XMLSchema-instance";
        private static readonly Dictionary<string, byte[]> Waybills = new Dictionary<string, byte[]>();

        public static void Register() => Program.Services["/estafeta/label/"] = Handle;

        private static string Text(XElement e, params string[] path)
        {
            foreach (var name in path)
                e = e?.Elements().FirstOrDefault(x => x.Name.LocalName == name);
            return ((string)e ?? "").Trim();
        }

        private static XElement Result(string id, string code, string description) =>
            new XElement("multiRef", new XAttribute("id", id), new XAttribute(Xsi + "type", "ns3:Result"),
                new XElement("resultCode", new XAttribute(Xsi + "type", "xsd:int"), code),
                new XElement("resultDescription", new XAttribute(Xsi + "type", "xsd:string"), description));

        private static Answer Reply(string code, string description, string pdf, string waybill)
        {
            var reply = new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soapenv", Soap), new XAttribute(XNamespace.Xmlns + "xsi", Xsi),
                new XAttribute(XNamespace.Xmlns + "xsd", "http://www.w3.org/2001/XMLSchema"),
                new XElement(Soap + "Body",
                    new XElement(XName.Get("createLabelResponse", "http://estafetalabel.webservices.estafeta.com"),
                        new XElement("createLabelReturn", new XAttribute("href", "#id0"))),
                    new XElement("multiRef", new XAttribute("id", "id0"),
                        new XElement("globalResult", new XAttribute("href", "#id1")),
                        new XElement("labelPDF", new XAttribute(Xsi + "type", "xsd:base64Binary"), pdf),
                        new XElement("labelResultList", new XElement("labelResultList", new XAttribute("href", "#id2")))),
                    Result("id1", code, code == "0" ? "Proceso exitoso" : description),
                    Result("id2", code, code == "0" ? waybill : description)));
            return new Answer(200, "text/xml; charset=utf-8", Encoding.UTF8.GetBytes(reply.ToString(SaveOptions.DisableFormatting)));
        }

        private static Answer Handle(HttpListenerRequest req, string body)
        {
            var request = XDocument.Parse(body).Descendants(Soap + "Body").Elements().First().Elements().First();
            if (Text(request, "login") == "" || Text(request, "password") == "")
                return Reply("101", "Usuario o password invalido", "", "");
            var label = request.Elements().First(e => e.Name.LocalName == "labelDescriptionList");
            foreach (var field in new[] { "address1", "zipCode", "contactName", "city" })
                if (Text(label, "destinationInfo", field) == "")
                    return Reply("12", "Falta el dato destinationInfo." + field, "", "");
            var waybill = "80" + LabelPdf.Serial().ToString("D20");
            var pdf = LabelPdf.Make("ESTAFETA",
                "Guia: " + waybill,
                "Servicio: " + Text(label, "serviceTypeId") + "  Oficina: " + Text(label, "officeNum"),
                "Origen: " + Text(label, "originInfo", "corporateName") + ", CP " + Text(label, "originInfo", "zipCode"),
                "Destinatario: " + Text(label, "destinationInfo", "contactName"),
                Text(label, "destinationInfo", "address1") + " " + Text(label, "destinationInfo", "address2"),
                Text(label, "destinationInfo", "neighborhood") + ", " + Text(label, "destinationInfo", "city") + " CP " + Text(label, "destinationInfo", "zipCode"),
                "Contenido: " + Text(label, "content") + "  Peso: " + Text(label, "weight") + " kg",
                "Referencia: " + Text(label, "reference") + "  " + Text(label, "aditionalInfo"));
            lock (Waybills) Waybills[waybill] = pdf;
            return Reply("0", "", Convert.ToBase64String(pdf), waybill);
        }
    }
}
