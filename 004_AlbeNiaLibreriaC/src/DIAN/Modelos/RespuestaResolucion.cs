/*
 * Data holders for a resolution query response: an operation code and description, plus an array
 * of number ranges. Each range carries resolution identifiers, numeric bounds, validity dates kept
 * as strings, and a technical key. NumberRange adds a pipe-delimited ToString.
 */
namespace AlbeNia.LibreriaC.DIAN.Modelos
{
    public class RespuestaResolucion
    {
        public string OperationCode { get; set; }
        public string OperationDescription { get; set; }
        public NumberRange[] NumberRangeResponse { get; set; }
    }
    public class NumberRange
    {
        public string ResolutionNumber { get; set; }
        public string ResolutionDate { get; set; }
        public string Prefix { get; set; }
        public long FromNumber { get; set; }
        public long ToNumber { get; set; }
        public string ValidDateFrom { get; set; }
        public string ValidDateTo { get; set; }
        public string TechnicalKey { get; set; }

        public override string ToString()
        {
            // Joins the fields with '|' in the order Prefix, ResolutionNumber, FromNumber,
            // ToNumber, ResolutionDate, ValidDateFrom, ValidDateTo, TechnicalKey. Null strings
            // append nothing, so Prefix "AB", ResolutionNumber "10", range 1 to 500 and nothing
            // else gives "AB|10|1|500||||".
            var sb = new System.Text.StringBuilder();
            sb.Append(Prefix)
              .Append('|')
              .Append(ResolutionNumber)
              .Append('|')
              .Append(FromNumber)
              .Append('|')
              .Append(ToNumber)
              .Append('|')
              .Append(ResolutionDate)
              .Append('|')
              .Append(ValidDateFrom)
              .Append('|')
              .Append(ValidDateTo)
              .Append('|')
              .Append(TechnicalKey);

            return sb.ToString();
        }
    }
}
