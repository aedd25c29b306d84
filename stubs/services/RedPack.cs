// Stand-in for RedPack's web service (SOAP, which can't be had here), under /redpack/ (App.config wsRedPack.Url of the
// program). It holds the guides of data/redpack.json (PIN and user of the account; guide number → its tracking events,
// newest first) and answers rastreo: each guide asked with its events in one package, or, for a guide it doesn't hold,
// resultadoConsumoWS with estatus 0. A wrong PIN or user, or another operation, gets a SOAP fault.
using System.Linq;
using System.Security;
using System.Text;
using System.Xml.Linq;
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    public static class RedPack
    {
        private static readonly JObject Account = Store.Load("redpack");

        private static Answer Soap(int status, string body) => new Answer(status, "text/xml; charset=utf-8", Encoding.UTF8.GetBytes(
            "<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body>" +
            body + "</soap:Body></soap:Envelope>"));

        private static Answer Fault(string message) =>
            Soap(500, "<soap:Fault><faultcode>soap:Client</faultcode><faultstring>" + SecurityElement.Escape(message) + "</faultstring></soap:Fault>");

        public static void Register()
        {
            Program.Services["/redpack/"] = (request, body) =>
            {
                var operation = XDocument.Parse(body).Descendants(XNamespace.Get("http://schemas.xmlsoap.org/soap/envelope/") + "Body").Elements().First();
                if (operation.Name.LocalName != "rastreo")
                    return Fault("Operacion no disponible: " + operation.Name.LocalName);
                if ((string)operation.Element("PIN") != (string)Account["pin"] || (string)operation.Element("idUsuario") != (string)Account["usuario"])
                    return Fault("PIN o usuario incorrecto");
                var guides = operation.Elements("guias").Select(g =>
                {
                    var number = (string)g.Element("numeroDeGuia") ?? "";
                    var events = Account["guias"][number] as JArray;
                    var result = "<return><numeroDeGuia>" + SecurityElement.Escape(number) + "</numeroDeGuia><referencia>" +
                                 SecurityElement.Escape((string)g.Element("referencia") ?? "") + "</referencia>";
                    return result + (events == null
                        ? "<resultadoConsumoWS><estatus>0</estatus><descripcion>Guia no encontrada</descripcion></resultadoConsumoWS></return>"
                        : "<paquetes>" + string.Concat(events.Select(e => "<detallesRastreo><evento>" + SecurityElement.Escape((string)e) + "</evento></detallesRastreo>")) +
                          "</paquetes><resultadoConsumoWS><estatus>1</estatus><descripcion>OK</descripcion></resultadoConsumoWS></return>");
                });
                return Soap(200, "<ns:rastreoResponse xmlns:ns=\"http://ws.redpack.com\">" + string.Concat(guides) + "</ns:rastreoResponse>");
            };
        }
    }
}
