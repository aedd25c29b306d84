// Stand-in for Estafeta's shipment query web service (SOAP ExecuteQuery, which can't be had here), under
// /estafeta/consulta/. It holds the waybills of data/estafeta-consulta.json (waybill → status) and answers the
// query of a waybill with its status (statusSPA), or an error code for a waybill it doesn't hold.
using System.Security;
using System.Xml;

namespace ElreVanServices
{
    public static class EstafetaConsulta
    {
        private static readonly Newtonsoft.Json.Linq.JObject Waybills = Store.Load("estafeta-consulta");

        public static void Register()
        {
            Program.Services["/estafeta/consulta/"] = (request, body) =>
            {
                var doc = new XmlDocument();
                doc.LoadXml(body);
                var waybill = doc.GetElementsByTagName("initialWaybill", "http://www.estafeta.com/")[0]?.InnerText ?? "";
                var status = (string)Waybills["waybills"][waybill];
                var result = status == null
                    ? "<errorCode>1</errorCode><errorCodeDescriptionSPA>No se encontro informacion de la guia</errorCodeDescriptionSPA>"
                    : "<errorCode>0</errorCode><trackingData><TrackingData><waybill>" + SecurityElement.Escape(waybill) +
                      "</waybill><statusSPA>" + SecurityElement.Escape(status) + "</statusSPA></TrackingData></trackingData>";
                return new Answer(200, "text/xml; charset=utf-8", System.Text.Encoding.UTF8.GetBytes(
                    "<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\">" +
                    "<soap:Body><ExecuteQueryResponse xmlns=\"http://www.estafeta.com/\"><ExecuteQueryResult>" + result +
                    "</ExecuteQueryResult></ExecuteQueryResponse></soap:Body></soap:Envelope>"));
            };
        }
    }
}
