// Stand-in for RedPack's web service (SOAP document/literal; the guides travel as <guias>, come back as
// <return>): coberturaNacional says whether both postal codes have home delivery, cotizacionNacional
// prices each service from its own rate table and the package's weight (real or by volume, whichever is
// more), and documentacion makes the guide of the guide number sent, with its PDF label, kept in memory.
// rastreo answers each guide's tracking events: those of data/redpack.json (newest first), or "Documentada" for a
// guide it made. The account's PIN is data/redpack.json's. A guide it refuses comes back with resultadoConsumoWS
// estatus 0 and the reason.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml.Linq;
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    public static class RedPack
    {
        private static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";
        private static readonly XNamespace Ns = "http://ws.redpack.com";
        // service id, name, base price, price per kg
        private static readonly object[][] Rates =
        {
            new object[] { 1, "ECOEXPRESS", 129.0, 18.0 },
            new object[] { 2, "EXPRESS", 189.0, 25.0 },
        };
        private static readonly Dictionary<string, XElement> Guides = new Dictionary<string, XElement>();
        private static readonly JObject Account = Store.Load("redpack");

        public static void Register() => Program.Services["/redpack/"] = Handle;

        private static string Text(XElement e, params string[] path)
        {
            foreach (var name in path)
                e = e?.Element(name);
            return ((string)e ?? "").Trim();
        }

        private static double Number(XElement e, params string[] path) =>
            double.TryParse(Text(e, path), NumberStyles.Float, CultureInfo.InvariantCulture, out var n) ? n : 0;

        private static XElement Result(int estatus, string descripcion) =>
            new XElement("resultadoConsumoWS", new XElement("estatus", estatus), new XElement("descripcion", descripcion));

        private static XElement Service(object[] rate, double price) =>
            new XElement("cotizaciones",
                new XElement("tipoServicio", new XElement("id", rate[0]), new XElement("descripcion", rate[1]), new XElement("equivalencia", "DOMICILIO")),
                new XElement("tarifa", price.ToString("0.00", CultureInfo.InvariantCulture)));

        private static Answer Handle(HttpListenerRequest req, string body)
        {
            var request = XDocument.Parse(body).Descendants(Soap + "Body").Elements().First();
            var operation = request.Name.LocalName;
            var answers = new List<XElement>();
            foreach (var guia in request.Elements("guias"))
            {
                object added;
                if (Text(request, "PIN") != (string)Account["pin"])
                    added = Result(0, "PIN o usuario invalido");
                else if (operation == "coberturaNacional")
                    added = Number(guia, "remitente", "codigoPostal") > 0 && Number(guia, "consignatario", "codigoPostal") > 0
                        ? new object[] { Rates.Select(r => new XElement("cotizaciones", new XElement("tipoServicio", new XElement("id", r[0]), new XElement("descripcion", r[1]), new XElement("equivalencia", "DOMICILIO")))), Result(1, "Con cobertura") }
                        : (object)Result(0, "Codigo postal sin cobertura");
                else if (operation == "cotizacionNacional")
                {
                    var paquete = guia.Element("paquetes");
                    var kg = Math.Ceiling(Math.Max(Number(paquete, "peso"), Number(paquete, "largo") * Number(paquete, "ancho") * Number(paquete, "alto") / 5000));
                    added = new object[] { Rates.Select(r => Service(r, (double)r[2] + (double)r[3] * Math.Max(kg, 1))), Result(1, "Cotizacion exitosa") };
                }
                else if (operation == "documentacion")
                    added = Document(guia);
                else if (operation == "rastreo")
                    added = Track(guia);
                else
                    added = Result(0, "Operacion desconocida " + operation);
                // The guide comes back as it was sent (with its label once documented), plus the quotes and the result.
                answers.Add(new XElement("return", guia.Elements().Where(e => e.Name.LocalName != "cotizaciones" && e.Name.LocalName != "resultadoConsumoWS"), added));
            }
            var envelope = new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", Soap),
                new XElement(Soap + "Body", new XElement(Ns + (operation + "Response"), answers)));
            return new Answer(200, "text/xml; charset=utf-8", Encoding.UTF8.GetBytes(envelope.ToString(SaveOptions.DisableFormatting)));
        }

        private static object Track(XElement guia)
        {
            var numero = Text(guia, "numeroDeGuia");
            var eventos = (Account["guias"][numero] as JArray)?.Select(e => (string)e);
            lock (Guides)
                if (eventos == null && Guides.ContainsKey(numero))
                    eventos = new[] { "Documentada" };
            if (eventos == null)
                return Result(0, "Guia no encontrada");
            return new object[] { new XElement("paquetes", eventos.Select(e => new XElement("detallesRastreo", new XElement("evento", e)))), Result(1, "OK") };
        }

        private static XElement Document(XElement guia)
        {
            var numero = Text(guia, "numeroDeGuia");
            if (numero == "" || numero == "0")
                return Result(0, "Numero de guia invalido");
            if (Text(guia, "consignatario", "calle") == "" || Number(guia, "consignatario", "codigoPostal") <= 0)
                return Result(0, "Direccion del consignatario incompleta");
            var paquete = guia.Element("paquetes");
            if (paquete == null)
                return Result(0, "La guia no tiene paquetes");
            lock (Guides)
                if (Guides.ContainsKey(numero))
                    return Result(0, "La guia " + numero + " ya fue documentada");
            var service = Rates.FirstOrDefault(r => (int)r[0] == (int)Number(guia, "tipoServicio", "id")) ?? Rates[0];
            var pdf = LabelPdf.Make("REDPACK " + service[1],
                "Guia: " + numero,
                "Remitente: " + Text(guia, "remitente", "nombre_Compania") + ", CP " + Text(guia, "remitente", "codigoPostal"),
                "Consignatario: " + Text(guia, "consignatario", "contacto"),
                Text(guia, "consignatario", "calle") + " " + Text(guia, "consignatario", "numeroExterior"),
                Text(guia, "consignatario", "colonia_Asentamiento") + ", " + Text(guia, "consignatario", "ciudad") + " CP " + Text(guia, "consignatario", "codigoPostal"),
                "Paquete: " + Text(paquete, "descripcion") + "  Peso: " + Text(paquete, "peso") + " kg",
                "Referencia: " + Text(guia, "referencia"));
            lock (Guides) Guides[numero] = guia;
            paquete.SetElementValue("formatoEtiqueta", Convert.ToBase64String(pdf));
            return Result(1, "Documentacion exitosa");
        }
    }
}
