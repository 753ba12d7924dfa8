/*
 * Runs a configured executable once for each listed process whose watched folder holds at least
 * one file, then writes an empty marker file for that entry. The list file's first line is the
 * executable path, and each later line is "process|folder".
 */
using System;
using System.Collections;
using System.IO;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class EjecutarProcesosConPrioridad
    {
        readonly EjecutarProcesos EjecutarProcesos = new EjecutarProcesos();

        public string IniciarProcesamiento()
        {
            string resultado = "";

            try
            {
                ArrayList procesosAEjecutar = LeerArchivos.LeerArchivoAArrayList(RutaPrincipal.RutaConfigOEjecutarConPrioridad, null);
                string rutaEjecutable = procesosAEjecutar[0].ToString();
                for (int i = 1; i <= procesosAEjecutar.Count - 1; i++)
                {
                    string procesoAEjecutar = procesosAEjecutar[i].ToString().Split('|')[0].Trim();
                    string rutaArchivoAValidar = procesosAEjecutar[i].ToString().Split('|')[1].Trim();

                    DirectoryInfo di = new DirectoryInfo(rutaArchivoAValidar);

                    // Length - 1 >= 0 holds when the folder has one file or more. A missing folder
                    // throws, which ends the loop for all later entries.
                    if (di.GetFiles().Length - 1 >= 0)
                    {
                        EjecutarProcesos.EjecutarProcesoSD(rutaEjecutable, procesoAEjecutar.Replace(" ", "|"), false);

                        ArrayList contenidoDefecto = new ArrayList();
                        // The marker name uses the loop index: i = 3 gives EP03.txt and i = 12
                        // gives EP012.txt.
                        EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(RutaPrincipal.RutaConfigOProcesosactivos + "EP0" + i.ToString() + ".txt",
                            contenidoDefecto);

                        Console.WriteLine("Ejecutado - " + procesoAEjecutar);
                    }
                }
            }
            catch (Exception e)
            {
                EscribirArchivosLogs.EscribirError(e.Message, "EjecutarProcesosConPrioridad");
            }

            // resultado is never assigned, so the method always returns an empty string.
            return resultado;


        }
    }
}
