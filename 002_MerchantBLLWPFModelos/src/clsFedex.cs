/*
 * Builds FedEx Ship v26 SOAP requests by hand with LINQ to XML, posts them through HttpWebRequest
 * and maps the reply back onto the wsFedexShip types. CreaGuia and CreaCartaPorte pass their body
 * elements to Envia, which reads the carrier's credentials through Credenciales.De on each call,
 * puts the authentication, client and version blocks ahead of the body, wraps it in a SOAP
 * envelope and returns the reply element. Reply elements are found by local name through Hijo, and
 * Severidad turns HighestSeverity into the enum. Tipo is instance state read only by CreaGuia, so
 * it must be set before that call.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml.Linq;
using MySqlConnector;
using MerchantBLLWPF.wsFedexShip;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>
    /// FedEx shipments through the FedEx Ship web service (SOAP): the label of an order and its Carta Porte.
    /// Its address and keys are the carrier's credentials (SP_Carriers_GetCredentials 'FEDEX': Url, Key,
    /// Password, AccountNumber, MeterNumber). Tipo is the service type the shipments are made with.
    /// </summary>
    public class clsFedex
    {
        private static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";
        /// <summary>
        /// V is the namespace of every request element and matches the Major 26 sent in Envia's
        /// Version block.
        /// </summary>
        private static readonly XNamespace V = "http://fedex.com/ws/ship/v26";

        /// <summary>
        /// Sent unchanged as ServiceType by CreaGuia; this default applies when callers leave it
        /// alone.
        /// </summary>
        public string Tipo { get; set; } = "FEDEX_EXPRESS_SAVER";

        /// <summary>One package from origen (warehouse row) to destino (order row) with producto's weight and sizes.</summary>
        public ProcessShipmentReply CreaGuia(DataRow origen, DataRow destino, DataRow producto, string sale_order_id, string paquete)
        {
            // ShipTimestamp is the local clock formatted without a zone offset, weight goes in KG
            // and sizes in CM straight from the product row, and the sale order id travels as the
            // CUSTOMER_REFERENCE.
            var reply = Envia("ProcessShipmentRequest", new XElement(V + "RequestedShipment",
                new XElement(V + "ShipTimestamp", DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss")),
                new XElement(V + "DropoffType", "REGULAR_PICKUP"),
                new XElement(V + "ServiceType", Tipo),
                new XElement(V + "PackagingType", "YOUR_PACKAGING"),
                Parte("Shipper", origen["contact_name"], origen["company"], origen["contact_phone"], origen["address_1"] + " " + origen["address_2"], origen["city"], origen["statecode"], origen["zipcode"]),
                Parte("Recipient", destino["shipping_recipient"], "", destino["shipping_phone"], destino["shipping_address1"] + " " + destino["shipping_address2"], destino["shipping_city"], destino["shippinig_statecode"], destino["shipping_zipcode"]),
                new XElement(V + "LabelSpecification", new XElement(V + "LabelFormatType", "COMMON2D"), new XElement(V + "ImageType", "PDF"), new XElement(V + "LabelStockType", "PAPER_4X6")),
                new XElement(V + "PackageCount", 1),
                new XElement(V + "RequestedPackageLineItems",
                    new XElement(V + "SequenceNumber", 1),
                    new XElement(V + "Weight", new XElement(V + "Units", "KG"), new XElement(V + "Value", producto["weight"])),
                    new XElement(V + "Dimensions", new XElement(V + "Length", producto["length"]), new XElement(V + "Width", producto["width"]), new XElement(V + "Height", producto["height"]), new XElement(V + "Units", "CM")),
                    new XElement(V + "ItemDescription", producto["product_name"]),
                    new XElement(V + "CustomerReferences", new XElement(V + "CustomerReferenceType", "CUSTOMER_REFERENCE"), new XElement(V + "Value", sale_order_id)))));

            // detalle is null when the reply has no CompletedShipmentDetail, and then the mapped
            // CompletedShipmentDetail stays null, so reading a label needs a null or severity
            // check first.
            var detalle = Hijo(reply, "CompletedShipmentDetail");
            // Only severity, notification messages, the master tracking number and each package's
            // label parts are mapped; each part's Image text is base64-decoded into the bytes of
            // the PDF asked for in LabelSpecification.
            return new ProcessShipmentReply
            {
                HighestSeverity = Severidad(reply),
                Notifications = reply.Elements().Where(e => e.Name.LocalName == "Notifications").Select(n => new Notification { Message = (string)Hijo(n, "Message") }).ToArray(),
                CompletedShipmentDetail = detalle == null ? null : new CompletedShipmentDetail
                {
                    MasterTrackingId = new TrackingId { TrackingNumber = (string)Hijo(Hijo(detalle, "MasterTrackingId"), "TrackingNumber") },
                    CompletedPackageDetails = detalle.Elements().Where(e => e.Name.LocalName == "CompletedPackageDetails").Select(p => new CompletedPackageDetail
                    {
                        Label = new ShippingDocument
                        {
                            Parts = Hijo(p, "Label").Elements().Where(e => e.Name.LocalName == "Parts")
                                .Select(x => new ShippingDocumentPart { Image = Convert.FromBase64String((string)Hijo(x, "Image")) }).ToArray()
                        }
                    }).ToArray()
                }
            };
        }

        /// <summary>
        /// Sends the Carta Porte (goods, weight, origin and destination) of the shipment tracking_number; true
        /// when FedEx takes it.
        /// </summary>
        public bool CreaCartaPorte(DataRow origen, DataRow destino, DataRow producto, string sale_order_id, string paquete, string tracking_number)
        {
            // Any exception, including a WebException for an HTTP error status or an Enum.Parse
            // failure on a missing HighestSeverity, ends in false rather than reaching the caller.
            try
            {
                var reply = Envia("CartaPorteRequest",
                    new XElement(V + "TrackingNumber", tracking_number),
                    new XElement(V + "OriginPostalCode", origen["zipcode"]),
                    new XElement(V + "DestinationPostalCode", destino["shipping_zipcode"]),
                    new XElement(V + "Commodities",
                        new XElement(V + "Description", producto["product_name"]),
                        new XElement(V + "Quantity", destino["quantity"]),
                        new XElement(V + "Weight", new XElement(V + "Units", "KG"), new XElement(V + "Value", producto["weight"])),
                        new XElement(V + "CustomsValue", producto["product_real_cost"]),
                        new XElement(V + "Reference", sale_order_id)));
                // Any severity other than ERROR or FAILURE counts as accepted.
                var severidad = Severidad(reply);
                return severidad != NotificationSeverityType.ERROR && severidad != NotificationSeverityType.FAILURE;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Street lines join both address columns with a space and Trim drops the extra: address_1
        /// "Calle 5" with an empty or DBNull address_2 gives "Calle 5 " and then "Calle 5". The
        /// country code is always MX.
        /// </summary>
        private static XElement Parte(string nombre, object persona, object compania, object telefono, string calle, object ciudad, object estado, object cp) =>
            new XElement(V + nombre,
                new XElement(V + "Contact", new XElement(V + "PersonName", persona), new XElement(V + "CompanyName", compania), new XElement(V + "PhoneNumber", telefono)),
                new XElement(V + "Address", new XElement(V + "StreetLines", calle.Trim()), new XElement(V + "City", ciudad),
                    new XElement(V + "StateOrProvinceCode", estado), new XElement(V + "PostalCode", cp), new XElement(V + "CountryCode", "MX")));

        /// <summary>
        /// Matching by local name ignores the reply's namespace prefixes, and the null-conditional
        /// lets nested lookups such as Hijo(Hijo(d, a), b) return null when a level is absent
        /// instead of throwing.
        /// </summary>
        private static XElement Hijo(XElement e, string nombre) => e?.Elements().FirstOrDefault(x => x.Name.LocalName == nombre);

        /// <summary>
        /// Enum.Parse is case-sensitive, so the HighestSeverity text must equal a
        /// NotificationSeverityType name exactly; a missing element throws.
        /// </summary>
        private static NotificationSeverityType Severidad(XElement reply) =>
            (NotificationSeverityType)Enum.Parse(typeof(NotificationSeverityType), (string)Hijo(reply, "HighestSeverity"));

        /// <summary>Posts the request (authentication, client and version first) and returns the reply element.</summary>
        private XElement Envia(string operacion, params object[] contenido)
        {
            // Credentials are queried from the database on every request; a missing title such as
            // MeterNumber throws KeyNotFoundException at the indexer.
            var c = Credenciales.De("FEDEX");
            var peticion = new XElement(V + operacion,
                new XElement(V + "WebAuthenticationDetail", new XElement(V + "UserCredential", new XElement(V + "Key", c["Key"]), new XElement(V + "Password", c["Password"]))),
                new XElement(V + "ClientDetail", new XElement(V + "AccountNumber", c["AccountNumber"]), new XElement(V + "MeterNumber", c["MeterNumber"])),
                new XElement(V + "Version", new XElement(V + "ServiceId", "ship"), new XElement(V + "Major", 26), new XElement(V + "Intermediate", 0), new XElement(V + "Minor", 0)),
                contenido);
            // Declaring the soapenv and v26 prefixes on the envelope lets every child serialize
            // with those prefixes instead of repeating xmlns attributes.
            var sobre = new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soapenv", Soap), new XAttribute(XNamespace.Xmlns + "v26", V), new XElement(Soap + "Body", peticion));

            var req = (HttpWebRequest)WebRequest.Create(c["Url"]);
            req.Method = "POST";
            req.ContentType = "text/xml; charset=utf-8";
            // The SOAPAction is the operation without its Request suffix, in quotes:
            // ProcessShipmentRequest becomes ProcessShipment and CartaPorteRequest becomes
            // CartaPorte.
            req.Headers.Add("SOAPAction", "\"http://fedex.com/ws/ship/v26/" + operacion.Replace("Request", "") + "\"");
            // DisableFormatting sends the XML without indentation whitespace.
            var cuerpo = Encoding.UTF8.GetBytes(sobre.ToString(SaveOptions.DisableFormatting));
            using (var s = req.GetRequestStream()) s.Write(cuerpo, 0, cuerpo.Length);
            // GetResponse throws WebException for HTTP error statuses; on success the first
            // element inside the SOAP Body is the operation's reply.
            using (var resp = req.GetResponse())
                return XDocument.Load(resp.GetResponseStream()).Descendants(Soap + "Body").Elements().First();
        }
    }

    /// <summary>A carrier's credentials and addresses: the (title, value) rows of SP_Carriers_GetCredentials.</summary>
    internal static class Credenciales
    {
        /// <summary>
        /// Each row's title becomes a key and its value the value; two rows with the same title
        /// make ToDictionary throw ArgumentException, and a carrier with no rows gives an empty
        /// dictionary.
        /// </summary>
        public static Dictionary<string, string> De(string carrier_name) =>
            new clsConexion().TraeDataTable("CALL SP_Carriers_GetCredentials(@carrier_name)", new[] { new MySqlParameter("@carrier_name", carrier_name) }, CommandType.Text)
                .Rows.Cast<DataRow>().ToDictionary(r => r["title"].ToString(), r => r["value"].ToString());
    }
}
