/*
 * Maps two JSON replies that share one Response shape: a success value plus either a "respuesta"
 * list of insertion results or a "data" list of shipment records. All values, ids included, are
 * strings, so no numeric parsing happens on read.
 */
using System.Collections.Generic;
using Newtonsoft.Json;

namespace MerchantBLLWPF.Modelos
{
    public partial class AtributosRespuestaWsp
    {
        [JsonProperty("response")]
        public Response Response { get; set; }
    }

    public partial class Response
    {
        /// <summary>
        /// Typed as a string, so the value is kept as sent instead of being mapped to bool.
        /// </summary>
        [JsonProperty("success")]
        public string Success { get; set; }

        [JsonProperty("respuesta")]
        public List<Respuesta> Respuesta { get; set; }

        [JsonProperty("data")]
        public List<Datum> Data { get; set; }
    }

    public partial class Respuesta
    {
        [JsonProperty("ID_INSERCION")]
        public string IdInsercion { get; set; }

        [JsonProperty("ID_PROCESO")]
        public string IdProceso { get; set; }

        [JsonProperty("BARRA")]
        public string Barra { get; set; }

        [JsonProperty("IDENTIFICADOR")]
        public string Identificador { get; set; }

        [JsonProperty("BOLETA")]
        public string Boleta { get; set; }

        [JsonProperty("GUIA")]
        public string Guia { get; set; }
    }
    public partial class AtributosRespuestaWspConsultaId
    {
        /// <summary>
        /// Reuses Response, so a reply that lacks "respuesta" or "data" leaves that list null.
        /// </summary>
        [JsonProperty("response")]
        public Response Response { get; set; }
    }

    public partial class Datum
    {
        [JsonProperty("NOMBRE")]
        public string Nombre { get; set; }

        [JsonProperty("DIRECCION")]
        public string Direccion { get; set; }

        [JsonProperty("DESTINO")]
        public string Destino { get; set; }

        [JsonProperty("TRACKING_NUMBER")]
        public string TrackingNumber { get; set; }

        [JsonProperty("ID_PROCESO")]
        public string IdProceso { get; set; }
    }
}
