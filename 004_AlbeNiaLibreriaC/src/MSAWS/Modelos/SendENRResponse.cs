/*
 * Holds an identifier, file name and state as plain strings.
 */
using AlbeNia.LibreriaC.Modelos.Indexador;

namespace AlbeNia.LibreriaC.MSAWS.Modelos
{
    public class SendENRResponse
    {
        public string Identificador { get; set; }
        public string Archivo { get; set; }
        public string Estado { get; set; }
    }    
}
