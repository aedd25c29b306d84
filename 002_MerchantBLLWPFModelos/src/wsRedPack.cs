/*
 * Hand-built SOAP 1.1 client for four RedPack operations that differ only in the operation name
 * they pass to Invoca. Invoca wraps PIN, an optional idUsuario and each Guia in a request element,
 * posts the envelope to Url, and reads every return element of the reply back into a Guia. The
 * Guia graph is plain XmlSerializer data. A value field paired with an ignored xxxSpecified flag
 * is written only when its flag is true. Arrays marked XmlElement go out as repeated elements with
 * no wrapper.
 */
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml.Linq;
using System.Xml.Serialization;

namespace MerchantBLLWPF.wsRedPack
{
    /// <summary>
    /// RedPack web service (SOAP 1.1, document/literal): each operation posts the guides to Url
    /// (appSettings "wsRedPack.Url") and returns the guides of the reply.
    /// </summary>
    public class RedpackWS
    {
        private static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";
        private static readonly XNamespace Ns = "http://ws.redpack.com";
        /// <summary>
        /// Built once and shared: .NET does not cache serializers made with an XmlRootAttribute, so
        /// making them per call would generate a new serializer assembly each time. The same Guia
        /// type gets the root guias when sent and return when read.
        /// </summary>
        private static readonly XmlSerializer Entrada = new XmlSerializer(typeof(Guia), new XmlRootAttribute("guias"));
        private static readonly XmlSerializer Salida = new XmlSerializer(typeof(Guia), new XmlRootAttribute("return"));

        /// <summary>
        /// Read when each instance is created and settable afterwards; a missing key leaves it
        /// null, and WebRequest.Create then throws on the first call.
        /// </summary>
        public string Url { get; set; } = ConfigurationManager.AppSettings["wsRedPack.Url"];

        public Guia[] coberturaNacional(string PIN, int idUsuario, bool idUsuarioSpecified, Guia[] guias) => Invoca("coberturaNacional", PIN, idUsuario, idUsuarioSpecified, guias);

        public Guia[] cotizacionNacional(string PIN, int idUsuario, bool idUsuarioSpecified, Guia[] guias) => Invoca("cotizacionNacional", PIN, idUsuario, idUsuarioSpecified, guias);

        public Guia[] documentacion(string PIN, int idUsuario, bool idUsuarioSpecified, Guia[] guias) => Invoca("documentacion", PIN, idUsuario, idUsuarioSpecified, guias);

        public Guia[] rastreo(string PIN, int idUsuario, bool idUsuarioSpecified, Guia[] guias) => Invoca("rastreo", PIN, idUsuario, idUsuarioSpecified, guias);

        private Guia[] Invoca(string operacion, string pin, int idUsuario, bool idUsuarioSpecified, Guia[] guias)
        {
            // Only the operation element is namespace-qualified; PIN and the guides carry no
            // namespace. A null pin gives an empty PIN element.
            var peticion = new XElement(Ns + operacion, new XElement("PIN", pin));
            if (idUsuarioSpecified) peticion.Add(new XElement("idUsuario", idUsuario));
            // A null guias array sends only PIN and idUsuario. Each guide becomes its own guias
            // element under the operation, in array order.
            foreach (var g in guias ?? new Guia[0])
            {
                var doc = new XDocument();
                using (var w = doc.CreateWriter()) Entrada.Serialize(w, g);
                peticion.Add(doc.Root);
            }
            var sobre = new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", Soap), new XElement(Soap + "Body", peticion));

            var req = (HttpWebRequest)WebRequest.Create(Url);
            req.Method = "POST";
            req.ContentType = "text/xml; charset=utf-8";
            req.Headers.Add("SOAPAction", "\"\"");
            // Sent compact, with no indentation and no XML declaration, as UTF-8 bytes to match
            // the charset in ContentType.
            var cuerpo = Encoding.UTF8.GetBytes(sobre.ToString(SaveOptions.DisableFormatting));
            using (var s = req.GetRequestStream()) s.Write(cuerpo, 0, cuerpo.Length);

            XDocument respuesta;
            try
            {
                using (var resp = req.GetResponse()) respuesta = XDocument.Load(resp.GetResponseStream());
            }
            catch (WebException ex) when (ex.Response != null)
            {
                using (var r = new StreamReader(ex.Response.GetResponseStream()))
                    throw new WebException(r.ReadToEnd(), ex, ex.Status, ex.Response);
            }
            // Body's child is the operation's reply element, and its children named return, in any
            // namespace, each hold one guide. Other children are skipped, and a reply with no
            // return element gives an empty array.
            return respuesta.Descendants(Soap + "Body").Elements().Elements()
                .Where(e => e.Name.LocalName == "return")
                .Select(e => (Guia)Salida.Deserialize(new StringReader(e.ToString())))
                .ToArray();
        }
    }

    public class Guia
    {
        public string moneda { get; set; }
        public string numeroDeGuia { get; set; }
        public string referencia { get; set; }
        public int flag { get; set; }
        /// <summary>
        /// flagSpecified decides whether flag is written and becomes true when flag is read. For
        /// example, flag = 3 with flagSpecified false sends no flag element.
        /// </summary>
        [XmlIgnore] public bool flagSpecified { get; set; }
        public IdDesc tipoEntrega { get; set; }
        public IdDesc tipoEnvio { get; set; }
        public IdDesc tipoIdentificacion { get; set; }
        public IdDesc tipoServicio { get; set; }
        public Direccion consignatario { get; set; }
        public Direccion remitente { get; set; }
        /// <summary>
        /// XmlElement makes each package a repeated paquetes element directly inside the guide,
        /// with no wrapper; the same holds for the three members below.
        /// </summary>
        [XmlElement("paquetes")] public Paquete[] paquetes { get; set; }
        [XmlElement("cotizaciones")] public Cotizacion[] cotizaciones { get; set; }
        [XmlElement("auxiliar")] public string[] auxiliar { get; set; }
        [XmlElement("resultadoConsumoWS")] public List<ResultadoConsumoWS> resultadoConsumoWS { get; set; }
    }

    public class IdDesc
    {
        public int id { get; set; }
        [XmlIgnore] public bool idSpecified { get; set; }
        public string descripcion { get; set; }
        public string equivalencia { get; set; }
    }

    public class Telefono
    {
        public string telefono { get; set; }
        public string LADA { get; set; }
        public string extension { get; set; }
    }

    public class Direccion
    {
        public string nombre_Compania { get; set; }
        public string calle { get; set; }
        public string colonia_Asentamiento { get; set; }
        public int codigoPostal { get; set; }
        [XmlIgnore] public bool codigoPostalSpecified { get; set; }
        public string numeroExterior { get; set; }
        public string numeroInterior { get; set; }
        public string ciudad { get; set; }
        public string estado { get; set; }
        public string contacto { get; set; }
        public string email { get; set; }
        public string pais { get; set; }
        public string referenciaUbicacion { get; set; }
        [XmlElement("telefonos")] public Telefono[] telefonos { get; set; }
    }

    public class Paquete
    {
        public float alto { get; set; }
        [XmlIgnore] public bool altoSpecified { get; set; }
        public float ancho { get; set; }
        [XmlIgnore] public bool anchoSpecified { get; set; }
        public float largo { get; set; }
        [XmlIgnore] public bool largoSpecified { get; set; }
        public float peso { get; set; }
        [XmlIgnore] public bool pesoSpecified { get; set; }
        public int consecutivo { get; set; }
        [XmlIgnore] public bool consecutivoSpecified { get; set; }
        public string descripcion { get; set; }
        public byte[] formatoEtiqueta { get; set; }
        [XmlElement("detallesRastreo")] public DetalleRastreo[] detallesRastreo { get; set; }
    }

    public class DetalleRastreo
    {
        public string evento { get; set; }
    }

    public class Cotizacion
    {
        public IdDesc tipoServicio { get; set; }
        /// <summary>
        /// tarifa has no Specified flag, so it is always written, as 0 when unset.
        /// </summary>
        public decimal tarifa { get; set; }
    }

    public class ResultadoConsumoWS
    {
        public int estatus { get; set; }
        public string descripcion { get; set; }
    }
}
