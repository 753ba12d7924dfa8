/*
 * Finds labelled values in lines of read text. The label text, the column window and the
 * characters to strip come from the CRLF-separated entry RutaPrincipal.DatosConfiguracion[350].
 * Both public methods split one ArrayList element into lines and call BuscarValorEnArray. That
 * method returns the configured substring of the first line containing the label, uppercased and
 * with the label removed.
 */
using System;
using System.Collections;
using System.Linq;
using System.Text.RegularExpressions;
using AlbeNia.Libreria;


namespace AlbeNia.LibreriaC.Utilidades
{
    public static class BuscarParametrosConsulta
    {
        public static string BuscarNumeroDeDocumento(ArrayList datosLeidos, int lineaDatosLeidos, string tipoDocumento = null)
        {
            string[] datosName = Regex.Split(Convert.ToString(RutaPrincipal.DatosConfiguracion[350]), "\r\n");
            string NameSearchParameters = tipoDocumento + datosName[5].Split('=')[1];
            string removeCaracters = datosName.Length > 10 ? datosName[9].Split('=')[1] : "";
            string[] lineas = Regex.Split(datosLeidos[lineaDatosLeidos].ToString(), "\r\n");

            if (removeCaracters != "")
            {
                string ValorDato = BuscarValorEnArray(lineas, NameSearchParameters);
                // A ';'-separated list; each trimmed entry is removed in turn. Example: "-;."
                // turns "12-3." into "123".
                string[] removerCaracteres = removeCaracters.Split(';');
                for (int i = 0; i < removerCaracteres.Length; i++)
                {
                    ValorDato = ValorDato?.Replace(removerCaracteres[i].Trim(), "");
                }
                return ValorDato?.Trim();
            }
            return BuscarValorEnArray(lineas, NameSearchParameters);
        }

        public static string BuscarTipoDocumento(ArrayList datosLeidos, string nombreNotaCredito = null,
            string nombreNotaDebito = null, string nombreFactura = null)
        {
            // Returns null when no name is given at all.
            if (nombreFactura == null && nombreNotaCredito == null && nombreNotaDebito == null) return null;

            string tipoDocumento = null;
            // Only the first element of datosLeidos is searched.
            string[] lineas = Regex.Split(datosLeidos[0].ToString(), "\r\n");

            // The checks run in the order Factura, Nota Credito, Nota Debito. The first name found
            // wins, because each later check requires tipoDocumento to still be null.
            if (!string.IsNullOrEmpty(nombreFactura) && tipoDocumento == null)
            {
                tipoDocumento = BuscarValorEnArray(lineas, nombreFactura) != null ? "Factura" : null;
            }

            if (!string.IsNullOrEmpty(nombreNotaCredito) && tipoDocumento == null)
            {
                tipoDocumento = BuscarValorEnArray(lineas, nombreNotaCredito) != null ? "Nota Credito" : null;
            }

            if (!string.IsNullOrEmpty(nombreNotaDebito) && tipoDocumento == null)
            {
                tipoDocumento = BuscarValorEnArray(lineas, nombreNotaDebito) != null ? "Nota Debito" : null;
            }

            return tipoDocumento;
        }

        private static string BuscarValorEnArray(string[] datosLeidos, string parametroABuscar)
        {
            string[] datosName = Regex.Split(Convert.ToString(RutaPrincipal.DatosConfiguracion[350]), "\r\n");
            foreach (var lineaSeccionadaArray in datosLeidos)
            {
                if (lineaSeccionadaArray.Contains(parametroABuscar, StringComparison.OrdinalIgnoreCase))
                {
                    int tamano1 = lineaSeccionadaArray.IndexOf(parametroABuscar, StringComparison.OrdinalIgnoreCase);
                    string valorTamano2 = lineaSeccionadaArray.SafeSubstring(Convert.ToInt16(datosName[6].Split('=')[1]),
                        Convert.ToInt16(datosName[7].Split('=')[1])).Trim();
                    return valorTamano2.ToUpper().Replace(parametroABuscar.ToUpper().Trim(), "").Trim();
                }
            }

            return null;
        }
    }
}
