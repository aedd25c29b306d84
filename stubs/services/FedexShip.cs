// Stand-in for the FedEx Ship web service (SOAP, v26): ProcessShipment creates a shipment with its
// label (a PDF) from the request's parties and package, and CartaPorte attaches the Carta Porte (goods,
// weight, postal codes) to a shipment it made. Shipments are kept in memory. A request it refuses is
// answered, as FedEx does, with HighestSeverity ERROR (or FAILURE for bad credentials) and a notification.
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml.Linq;

namespace ElreVanServices
{
    /// <summary>
    /// Credentials are only checked for being present, and the password is not read at all, so any
    /// non-empty key and account number are accepted, whereas FedEx rejects credentials it does not
    /// recognize.
    /// </summary>
    public static class FedexShip
    {
        private static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";
        private static readonly XNamespace V = "http://fedex.com/ws/ship/v26";
        private static readonly Dictionary<string, XElement> Shipments = new Dictionary<string, XElement>();

        public static void Register() => Program.Services["/fedex/ship/"] = Handle;

        private static string Text(XElement e, params string[] path)
        {
            foreach (var name in path)
                e = e?.Elements().FirstOrDefault(x => x.Name.LocalName == name);
            return ((string)e ?? "").Trim();
        }

        private static Answer Reply(string operation, string severity, string code, string message, params object[] content) =>
            new Answer(200, "text/xml; charset=utf-8", Encoding.UTF8.GetBytes(
                new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "SOAP-ENV", Soap),
                    new XElement(Soap + "Body",
                        new XElement(V + (operation + "Reply"),
                            new XElement(V + "HighestSeverity", severity),
                            new XElement(V + "Notifications", new XElement(V + "Severity", severity), new XElement(V + "Source", "ship"),
                                new XElement(V + "Code", code), new XElement(V + "Message", message)),
                            new XElement(V + "Version", new XElement(V + "ServiceId", "ship"), new XElement(V + "Major", 26)),
                            content))).ToString(SaveOptions.DisableFormatting)));

        private static Answer Handle(HttpListenerRequest req, string body)
        {
            var request = XDocument.Parse(body).Descendants(Soap + "Body").Elements().First();
            var operation = request.Name.LocalName.Replace("Request", "");
            if (Text(request, "WebAuthenticationDetail", "UserCredential", "Key") == "" || Text(request, "ClientDetail", "AccountNumber") == "")
                return Reply(operation, "FAILURE", "1000", "Authentication Failed");
            return operation == "ProcessShipment" ? Ship(request) : CartaPorte(request);
        }

        private static Answer Ship(XElement request)
        {
            var shipment = request.Elements().First(e => e.Name.LocalName == "RequestedShipment");
            foreach (var party in new[] { "Shipper", "Recipient" })
            {
                if (Text(shipment, party, "Address", "StreetLines") == "")
                    return Reply("ProcessShipment", "ERROR", "2009", party + " Street Lines are required.");
                if (Text(shipment, party, "Address", "PostalCode") == "")
                    return Reply("ProcessShipment", "ERROR", "2010", party + " Postal Code is required.");
            }
            var tracking = "79" + LabelPdf.Serial().ToString("D10");
            lock (Shipments) Shipments[tracking] = shipment;
            // This label is plain Helvetica text in a PDF with no barcode, unlike the labels FedEx
            // returns, which carry the tracking number as a barcode.
            var label = LabelPdf.Make("FedEx " + Text(shipment, "ServiceType"),
                "TRK# " + tracking,
                "De: " + Text(shipment, "Shipper", "Contact", "CompanyName") + ", " + Text(shipment, "Shipper", "Address", "PostalCode"),
                "Para: " + Text(shipment, "Recipient", "Contact", "PersonName"),
                Text(shipment, "Recipient", "Address", "StreetLines"),
                Text(shipment, "Recipient", "Address", "City") + " " + Text(shipment, "Recipient", "Address", "PostalCode"),
                "Tel: " + Text(shipment, "Recipient", "Contact", "PhoneNumber"),
                "Peso: " + Text(shipment, "RequestedPackageLineItems", "Weight", "Value") + " KG",
                "Ref: " + Text(shipment, "RequestedPackageLineItems", "CustomerReferences", "Value"));
            return Reply("ProcessShipment", "SUCCESS", "0000", "Success",
                new XElement(V + "CompletedShipmentDetail",
                    new XElement(V + "MasterTrackingId", new XElement(V + "TrackingIdType", "FEDEX"), new XElement(V + "TrackingNumber", tracking)),
                    new XElement(V + "ServiceTypeDescription", Text(shipment, "ServiceType")),
                    new XElement(V + "CompletedPackageDetails",
                        new XElement(V + "SequenceNumber", 1),
                        new XElement(V + "Label", new XElement(V + "Type", "OUTBOUND_LABEL"), new XElement(V + "ImageType", "PDF"),
                            new XElement(V + "Parts", new XElement(V + "DocumentPartSequenceNumber", 1), new XElement(V + "Image", System.Convert.ToBase64String(label)))))));
        }

        private static Answer CartaPorte(XElement request)
        {
            var tracking = Text(request, "TrackingNumber");
            lock (Shipments)
            {
                if (!Shipments.TryGetValue(tracking, out var shipment))
                    return Reply("CartaPorte", "ERROR", "6035", "Invalid tracking number " + tracking + ".");
                if (Text(request, "Commodities", "Description") == "")
                    return Reply("CartaPorte", "ERROR", "6040", "The goods' description is required.");
                shipment.Add(new XElement(V + "CartaPorte", request.Elements().Where(e => e.Name.LocalName == "Commodities")));
            }
            return Reply("CartaPorte", "SUCCESS", "0000", "Carta Porte registrada");
        }
    }
}
