/*
 * Models a JSON reply whose only field, "pdf", carries the label as a string, with FromJson and a
 * ToJson extension to convert it. Both methods use Converter.Settings from the 99Minutos models
 * rather than Converter2, which holds the same settings.
 */
using System;
using System.Globalization;

using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace MerchantBLLWPF.Modelos
{
    public partial class AttributesRespuestaEtiquetaPdf99Minutos
    {
        [JsonProperty("pdf")]
        public string Pdf { get; set; }
    }


    public partial class AttributesRespuestaEtiquetaPdf99Minutos
    {
        public static AttributesRespuestaEtiquetaPdf99Minutos FromJson(string json) => JsonConvert.DeserializeObject<AttributesRespuestaEtiquetaPdf99Minutos>(json, Converter.Settings);
    }

    /// <summary>
    /// The receiver type picks between this ToJson and the one in Serialize.
    /// </summary>
    public static class Serialize2
    {
        public static string ToJson(this AttributesRespuestaEtiquetaPdf99Minutos self) => JsonConvert.SerializeObject(self, Converter.Settings);
    }

    internal static class Converter2
    {
        public static readonly JsonSerializerSettings Settings = new JsonSerializerSettings
        {
            MetadataPropertyHandling = MetadataPropertyHandling.Ignore,
            DateParseHandling = DateParseHandling.None,
            Converters =
            {
                new IsoDateTimeConverter { DateTimeStyles = DateTimeStyles.AssumeUniversal }
            },
        };
    }
}
