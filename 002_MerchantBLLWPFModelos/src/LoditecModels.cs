/*
 * Defines the JSON bodies for sending an outbound order (a header plus PedidoDetalle lines) and an
 * inbound purchase order (a header plus RecepcionDetalle lines) to a Loditec service, and the two
 * replies it returns. Each JsonProperty repeats the expected key exactly, including the lowercase
 * "email" and keys such as "NumeroMP" whose C# names differ in case. No converter or null handling
 * is set here, so the caller's serializer settings decide how nulls and missing fields behave.
 */
using System.Collections.Generic;

using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>
    /// Header for an outbound order. Its dates are plain strings, so their format is whatever the
    /// caller puts in, and nothing here parses or checks them.
    /// </summary>
    public class AtributosEnvioLoditec
    {
        /// <summary>
        /// This is a long, so it serializes as a JSON number, while AtributosEnvioOcLoditec sends
        /// the same key as a string.
        /// </summary>
        [JsonProperty("CodigoCuenta")]
        public long CodigoCuenta { get; set; }

        [JsonProperty("Rut")]
        public string Rut { get; set; }

        [JsonProperty("CodigoCliente")]
        public string CodigoCliente { get; set; }

        [JsonProperty("RazonSocial")]
        public string RazonSocial { get; set; }

        [JsonProperty("Direccion")]
        public string Direccion { get; set; }

        [JsonProperty("Comuna")]
        public string Comuna { get; set; }

        [JsonProperty("Telefono")]
        public string Telefono { get; set; }

        [JsonProperty("TipoOrden")]
        public string TipoOrden { get; set; }

        [JsonProperty("NumeroOrden")]
        public string NumeroOrden { get; set; }

        [JsonProperty("FechaOrden")]
        public string FechaOrden { get; set; }

        [JsonProperty("TipoDocumento")]
        public string TipoDocumento { get; set; }

        [JsonProperty("NumeroDocumento")]
        public string NumeroDocumento { get; set; }

        [JsonProperty("FechaDocumento")]
        public string FechaDocumento { get; set; }

        [JsonProperty("FechaSolicitadaEntrega")]
        public string FechaSolicitadaEntrega { get; set; }

        [JsonProperty("Transporte")]
        public string Transporte { get; set; }

        [JsonProperty("Portal")]
        public string Portal { get; set; }

        [JsonProperty("NumeroMP")]
        public string NumeroMp { get; set; }

        [JsonProperty("RutDestinatario")]
        public string RutDestinatario { get; set; }

        [JsonProperty("Destinatario")]
        public string Destinatario { get; set; }

        [JsonProperty("Contacto")]
        public string Contacto { get; set; }

        [JsonProperty("NombreRecibe")]
        public string NombreRecibe { get; set; }

        [JsonProperty("email")]
        public string Email { get; set; }

        [JsonProperty("OrdenCompra")]
        public string OrdenCompra { get; set; }

        [JsonProperty("TipoLogistica")]
        public string TipoLogistica { get; set; }

        [JsonProperty("Factura")]
        public string Factura { get; set; }

        [JsonProperty("Guia")]
        public string Guia { get; set; }

        [JsonProperty("EtiquetaZPL")]
        public string EtiquetaZpl { get; set; }

        /// <summary>
        /// With default Json.NET settings, a null list is written as JSON null rather than as an
        /// empty array.
        /// </summary>
        [JsonProperty("PedidoDetalle")]
        public List<PedidoDetalle> PedidoDetalle { get; set; }
    }

    public class PedidoDetalle
    {
        [JsonProperty("CodigoProducto")]
        public string CodigoProducto { get; set; }

        /// <summary>
        /// A whole number of units sent as a JSON number, whereas RecepcionDetalle carries its
        /// quantity as a string.
        /// </summary>
        [JsonProperty("Cantidad")]
        public long Cantidad { get; set; }

        [JsonProperty("Embalaje")]
        public string Embalaje { get; set; }

        [JsonProperty("Almacen")]
        public string Almacen { get; set; }

        [JsonProperty("Lote")]
        public string Lote { get; set; }
    }

	/// <summary>
	/// Header for an inbound purchase order. Unlike the outbound header, it carries a supplier code
	/// and an origin, and its account code is a string.
	/// </summary>
	public class AtributosEnvioOcLoditec
    {
        [JsonProperty("CodigoCuenta")]
        public string CodigoCuenta { get; set; }

        [JsonProperty("Rut")]
        public string Rut { get; set; }

        [JsonProperty("CodigoProveedor")]
        public string CodigoProveedor { get; set; }

        [JsonProperty("RazonSocial")]
        public string RazonSocial { get; set; }

        [JsonProperty("Direccion")]
        public string Direccion { get; set; }

        [JsonProperty("Comuna")]
        public string Comuna { get; set; }

        [JsonProperty("Procedencia")]
        public string Procedencia { get; set; }

        [JsonProperty("TipoOrden")]
        public string TipoOrden { get; set; }

        [JsonProperty("NumeroOrden")]
        public string NumeroOrden { get; set; }

        [JsonProperty("OrdenCompra")]
        public string OrdenCompra { get; set; }

        [JsonProperty("FechaOrden")]
        public string FechaOrden { get; set; }

        [JsonProperty("TipoDocumento")]
        public string TipoDocumento { get; set; }

        [JsonProperty("NumeroDocumento")]
        public string NumeroDocumento { get; set; }

        [JsonProperty("FechaDocumento")]
        public string FechaDocumento { get; set; }

        [JsonProperty("RecepcionDetalle")]
        public List<RecepcionDetalle> RecepcionDetalle { get; set; }
    }

    public class RecepcionDetalle
    {
        [JsonProperty("CodigoProducto")]
        public string CodigoProducto { get; set; }

        /// <summary>
        /// A string, so a value like "12" stays text on the wire and is never checked as a number.
        /// </summary>
        [JsonProperty("Cantidad")]
        public string Cantidad { get; set; }

        [JsonProperty("NombreProducto")]
        public string NombreProducto { get; set; }

        [JsonProperty("Embalaje")]
        public string Embalaje { get; set; }

        [JsonProperty("CodigoEAN")]
        public string CodigoEan { get; set; }

        [JsonProperty("TipoDespacho")]
        public string TipoDespacho { get; set; }
    }

    /// <summary>
    /// Reply to an outbound order: a numeric code plus a list of message lines. The purchase-order
    /// reply below has the same code but a single Mensaje string, so a reply body shaped for one
    /// will not fit the other's Mensaje.
    /// </summary>
    public class AtributosRespuestaEnvioLoditec
    {
        [JsonProperty("CodigoMensaje")]
        public long CodigoMensaje { get; set; }

        [JsonProperty("Mensaje")]
        public List<string> Mensaje { get; set; }
    }

    public class AtributosRespuestaEnvioOcLoditec
    {
        [JsonProperty("CodigoMensaje")]
        public long CodigoMensaje { get; set; }

        [JsonProperty("Mensaje")]
        public string Mensaje { get; set; }
    }
}
