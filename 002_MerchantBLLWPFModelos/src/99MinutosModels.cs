/*
 * Models a JSON reply holding an array of messages, each with a text and a reason that carries a
 * counter, a tracking id and a creation time. FromJson and the ToJson extension both go through
 * Converter.Settings, which keeps dates as raw strings while reading so that the ISO converter can
 * parse them into DateTimeOffset. ParseStringConverter maps a long to a JSON string and back.
 */
using System;
using System.Globalization;

using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace MerchantBLLWPF.Modelos
{
    public partial class AttributesRespuestaEtiqueta99Minutos
    {
        [JsonProperty("message")]
        public Message [] Message { get; set; }
    }

    public partial class Message
    {
        [JsonProperty("message")]
        public string MessageMessage { get; set; }

        [JsonProperty("reason")]
        public Reason Reason { get; set; }
    }

    public partial class Reason
    {
        [JsonProperty("counter")]
        public long Counter { get; set; }

        [JsonProperty("trackingid")]
        public string Trackingid { get; set; }

        [JsonProperty("clienid")]
        public string Clienid { get; set; }

        /// <summary>
        /// Filled by the ISO converter in Converter.Settings; because of AssumeUniversal, a
        /// timestamp that has no offset is read as UTC.
        /// </summary>
        [JsonProperty("created")]
        public DateTimeOffset Created { get; set; }
    }


    public partial class AttributesRespuestaEtiqueta99Minutos
    {
        public static AttributesRespuestaEtiqueta99Minutos FromJson(string json) => JsonConvert.DeserializeObject<AttributesRespuestaEtiqueta99Minutos>(json, Converter.Settings);
    }

    public static class Serialize
    {
        public static string ToJson(this AttributesRespuestaEtiqueta99Minutos self) => JsonConvert.SerializeObject(self, Converter.Settings);
    }

    internal static class Converter
    {
        /// <summary>
        /// Ignore makes keys such as "$id" or "$type" plain data instead of serializer metadata.
        /// DateParseHandling.None stops the reader from turning date-like strings into DateTime
        /// before the converter sees them.
        /// </summary>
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

    internal class ParseStringConverter : JsonConverter
    {
        public override bool CanConvert(Type t) => t == typeof(long) || t == typeof(long?);

        public override object ReadJson(JsonReader reader, Type t, object existingValue, JsonSerializer serializer)
        {
            if (reader.TokenType == JsonToken.Null) return null;
            // Reads the token as a string and then parses it as a long. For example, "42" gives
            // 42L, a JSON null gives null above, and text such as "4x" throws below.
            var value = serializer.Deserialize<string>(reader);
            long l;
            if (Int64.TryParse(value, out l))
            {
                return l;
            }
            throw new Exception("Cannot unmarshal type long");
        }

        public override void WriteJson(JsonWriter writer, object untypedValue, JsonSerializer serializer)
        {
            if (untypedValue == null)
            {
                serializer.Serialize(writer, null);
                return;
            }
            var value = (long)untypedValue;
            // Writes 42L as the string "42", the mirror of ReadJson.
            serializer.Serialize(writer, value.ToString());
            return;
        }

        public static readonly ParseStringConverter Singleton = new ParseStringConverter();
    }
}
