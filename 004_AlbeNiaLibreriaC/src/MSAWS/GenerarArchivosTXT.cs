/*
 * Writes a numbered series of .ps files from one template, replacing the template's first @FAD05
 * line with that marker, a prefix and a running number. Settings are read by line from
 * GenerarArchivosTXT.ini: 0 start number, 1 loop bound, 2 output folder, 3 template path, 4
 * prefix.
 */
using System;
using System.IO;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;

namespace AlbeNia.LibreriaC.MSAWS;

public class GenerarArchivosTXT
{
    public void IniciarProceso()
    {
        var ConfigProceso = LeerArchivos.LeerArchivoAArrayList(RutaPrincipal.RutaConfigOConfigMSAWS + "GenerarArchivosTXT.ini");

        var ListaACopiar = LeerArchivos.LeerArchivoAArrayList(ConfigProceso[3].ToString().Trim());

        int i = Convert.ToInt32(ConfigProceso[0]);
        // The bound is inclusive and i is raised before use: start 100 with bound 2 gives
        // prefix101, prefix102 and prefix103.
        for (int ii = 0; ii <= Convert.ToInt32(ConfigProceso[1]); ii++)
        {

            i += 1;
            string NumDocumento = "@FAD05 " + ConfigProceso[4] + i;
            for (int y = 0; y <= ListaACopiar.Count - 1; y++)
            {

                // The replaced line still contains @FAD05, so every later pass finds and
                // overwrites that same line.
                if (ListaACopiar[y].ToString().Contains("@FAD05"))
                {
                    ListaACopiar[y] = NumDocumento;
                    break;
                }

            }

            EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(
                Path.Combine(ConfigProceso[2].ToString(), ConfigProceso[4].ToString() + i + ".ps"),
                ListaACopiar);

            Console.WriteLine(ii + " de " + ConfigProceso[1]);
            Console.WriteLine(ConfigProceso[4]?.ToString() + i);
        }
    }


}
