using System;
using System.Globalization;
using System.Text;
using System.Text.Encodings.Web;
using System.Text.Json;
using System.Web;

namespace AlbeNia.LibreriaC.Utilidades
{
    public static class StringExtensions
    {
        public static bool Contains(this string source, string toCheck, StringComparison comp)
        {
            return source?.IndexOf(toCheck, comp) >= 0;
        }

        /// <summary>
        /// Permite obtener los datos de un substring de una determinada long, be como backward compatibility en caso de que el resultado sea mas pequeño
        /// en lugar de lanzar un error, devuelve una cadena vacía o el resto de la cadena, en caso de que sea mayor o igual lo proporciona de la forma convencional.
        /// </summary>
        public static string SafeSubstring(this string aString, int startIndex, int length)
        {
            // For "abc", (1, 5) gives "bc" and (4, 1) gives "". A negative start still throws.
            if (startIndex + length > aString.Length)
            {
                //indica un valor que siempre está fuera del rango
                if (startIndex > aString.Length)
                {
                    return "";
                }

                // Sí la longitud es superiro a la lontitud de nuestro string, se devuelve hara del valor hasta el ultimo elemento si se realma
                // la operacion substring sin el parametro
                else
                {
                    return aString.Substring(startIndex);
                }
            }
            return aString.Substring(startIndex, length);
        }

        /// <summary>
        /// Permite obtener la substring desde la sunstring inicio, hasta el final del string o una determinada longitud que especifiquemos
        /// </summary>
        public static string SafeSubstring(this string value, string cadenaInicio, int longitud = -1) 
        {
            if (value != null && value.Contains(cadenaInicio))
            {
                var startIndex = value.IndexOf(cadenaInicio) + cadenaInicio.Length;
                // A length of zero or less means "to the end"; value.Length is passed in and then
                // trimmed down by the range check.
                var valorLongitud = longitud <= 0 ? value.Length : longitud;
                return value.SafeSubstring(startIndex, valorLongitud).Trim();
            }

            return null;
        }

        /// <summary>
        /// Permite obtener el string que antecede a la cadena buscada
        /// </summary>
        public static string SafeSubstringInverso(this string value, string cadenaFinal)
        {
            string[] textoDivido = value.Split(new string[] { cadenaFinal }, StringSplitOptions.None);
            string textoSinCadena = string.Empty;

            // Everything before the last occurrence is kept, with the marker itself included:
            // "a/b/c" with "/" gives "a/b/". If the marker is absent, the whole value is returned.
            for (int i = 0; i < textoDivido.Length - 1; i++)
            {
                textoSinCadena += textoDivido[i] + cadenaFinal;
            }

            return string.IsNullOrEmpty(textoSinCadena) ? value : textoSinCadena;
        }

        public static string HtmlDecode(this string textoADecodificar)
        {
            return HttpUtility.HtmlDecode(textoADecodificar);
        }

        public static string CodificarBase64(this string cadenaDeTexto)
        {
            if (!string.IsNullOrEmpty(cadenaDeTexto))
            {
                byte[] bytes = new UTF8Encoding(false).GetBytes(cadenaDeTexto);
                return Convert.ToBase64String(bytes);
            }

            return null;
        }

        public static string DecodificarBase64(this string datosCodificadosBase64)
        {
            byte[] data = Convert.FromBase64String(datosCodificadosBase64);
            return new UTF8Encoding(false).GetString(data);
        }

        public static bool IsValidString(this string text) => !string.IsNullOrWhiteSpace(text);

        public static bool ConvertStringToBool(string text)
        {
            if(bool.TryParse(text, out bool result))
            {
                return result;
            }
            return false;
        }

        public static short ConvertStringToShort(string text)
        {
            if(short.TryParse(text, out short result))
            {
                return result;
            }
            return 0;
        }

        public static decimal ConvertStringToDecimal(string text)
        {
            // The invariant culture means "1,234.5" is read as 1234.5. Any parse failure gives
            // zero.
            if(decimal.TryParse(text, NumberStyles.Number, CultureInfo.InvariantCulture, out decimal result))
            {
                return result;
            }
            return decimal.Zero;
        }
    }
}
