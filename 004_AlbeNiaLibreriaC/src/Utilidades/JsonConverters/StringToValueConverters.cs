using System;
using System.Text.Json;
using System.Text.Json.Serialization;

namespace AlbeNia.LibreriaC.Utilidades.JsonConverters
{
    /// <summary>
    /// Quoted values fill short properties through StringExtensions.ConvertStringToShort; plain
    /// numbers are read as they are.
    /// </summary>
    public class StringToShortConverter : JsonConverter<short>
    {
        public override short Read(ref Utf8JsonReader reader, Type typeToConvert, JsonSerializerOptions options)
            => reader.TokenType == JsonTokenType.String ? StringExtensions.ConvertStringToShort(reader.GetString()) : reader.GetInt16();

        public override void Write(Utf8JsonWriter writer, short value, JsonSerializerOptions options)
            => writer.WriteNumberValue(value);
    }

    /// <summary>
    /// Quoted values fill bool properties through StringExtensions.ConvertStringToBool; true and
    /// false tokens are read as they are.
    /// </summary>
    public class StringToBoolConverter : JsonConverter<bool>
    {
        public override bool Read(ref Utf8JsonReader reader, Type typeToConvert, JsonSerializerOptions options)
            => reader.TokenType == JsonTokenType.String ? StringExtensions.ConvertStringToBool(reader.GetString()) : reader.GetBoolean();

        public override void Write(Utf8JsonWriter writer, bool value, JsonSerializerOptions options)
            => writer.WriteBooleanValue(value);
    }

    /// <summary>
    /// Quoted values fill decimal properties through StringExtensions.ConvertStringToDecimal;
    /// plain numbers are read as they are.
    /// </summary>
    public class StringDecimalConverter : JsonConverter<decimal>
    {
        public override decimal Read(ref Utf8JsonReader reader, Type typeToConvert, JsonSerializerOptions options)
            => reader.TokenType == JsonTokenType.String ? StringExtensions.ConvertStringToDecimal(reader.GetString()) : reader.GetDecimal();

        public override void Write(Utf8JsonWriter writer, decimal value, JsonSerializerOptions options)
            => writer.WriteNumberValue(value);
    }
}
