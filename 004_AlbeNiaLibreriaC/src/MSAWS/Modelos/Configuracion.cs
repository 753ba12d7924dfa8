/*
 * Root model mapping string keys to Companies settings.
 */
using System.Collections.Generic;

namespace AlbeNia.LibreriaC.MSAWS.Modelos
{
    public class Configuracion
    {
        public Dictionary<string, Companies> Companies { get; set; }
    }
}
