/*
 * Lets JSON numbers deserialize into string properties by turning each number token into its
 * invariant-culture text. String tokens pass through unchanged, and any other token is rendered
 * from a parsed JsonDocument. Writing always emits a JSON string, so a number that was read in
 * comes back out quoted.
 */
using System;
using System.Globalization;
using System.Text.Json;
using System.Text.Json.Serialization;

namespace AlbeNia.LibreriaC.Utilidades.JsonConverters
{
    public class NumberToStringConverter : JsonConverter<string>
    {
        public override bool CanConvert(Type typeToConvert) => typeof(string) == typeToConvert;
        

        public override string Read(ref Utf8JsonReader reader, Type typeToConvert, JsonSerializerOptions options)
        {
            if (reader.TokenType == JsonTokenType.Number)
            {
                // Types are tried from narrowest to widest and the first that fits wins. For
                // example, 42 returns from the short branch and 70000 from the int branch, while
                // 12.5 fails every integer try and returns "12.5" from the decimal branch.
                if (reader.TryGetInt16(out short @short))
                {
                    return @short.ToString(CultureInfo.InvariantCulture);
                }

                if (reader.TryGetInt32(out int @int))
                {
                    return @int.ToString(CultureInfo.InvariantCulture);
                }

                if (reader.TryGetInt64(out long @long))
                {
                    return @long.ToString(CultureInfo.InvariantCulture);
                }

                if (reader.TryGetDecimal(out decimal @decimal))
                {
                    return @decimal.ToString(CultureInfo.InvariantCulture);
                }

                if (reader.TryGetDouble(out double @double))
                {
                    return @double.ToString(CultureInfo.InvariantCulture);
                }
            }

            //we have a string
            if(reader.TokenType == JsonTokenType.String)
            {
                return reader.GetString();
            }

            using (var document = JsonDocument.ParseValue(ref reader))
            {
                // Clone keeps the element usable after the document is disposed. Objects and
                // arrays come back as their raw JSON text.
                return document.RootElement.Clone().ToString();
            }
        }

        public override void Write(Utf8JsonWriter writer, string value, JsonSerializerOptions options)
            => writer.WriteStringValue(value);
        
    }
}
