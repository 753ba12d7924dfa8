/*
 * Encrypts two fixed strings with a fixed key through EncriptarSHA256.Encrypt and writes both
 * results to the console, cak first, then skak. Nothing is returned or stored; an exception is
 * logged through EscribirArchivosLogs instead of being rethrown.
 */
using System;
using System.Collections.Generic;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class EncriptarCAKySKAWS
    {
        readonly List<string> ParametrosAEjecutar = new List<string>();

        public void IniciarProcesamiento()
        {
            try
            {
                string cak = AlbeNia.Libreria.EncriptarSHA256.Encrypt("AWS_ACCESS_KEY_ID_PLACEHOLDER", "ENCRYPTION_KEY_PLACEHOLDER");
                string skak = AlbeNia.Libreria.EncriptarSHA256.Encrypt("AWS_SECRET_ACCESS_KEY_PLACEHOLDER", "ENCRYPTION_KEY_PLACEHOLDER");

                Console.WriteLine(cak);
                Console.WriteLine(skak);

            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError(
                    $"Error en IniciarProcesamiento consultando empresas: {ex.Message}",
                    "ValidarArchivosProcesadosFEVP");
            }
        }
    }
}
