/*
 * Moves files of one extension from source folders to target folders. Each route is a
 * '|'-separated entry whose parts 1, 2 and 3 are the source, the target and the extension; part 0
 * is not read. Failures go through the shared ProcesarEventos with RutaPrincipal.EventoError at
 * three levels: per file, per route and for the whole list.
 */
using AlbeNia.Libreria;
using System;
using System.Collections;
using System.IO;


namespace AlbeNia.LibreriaC.MSAWS
{
    public class WappCopiar
    {
        private static ProcesarEventos Eventos = new ProcesarEventos();

        public void BuscarArchivosParaCopiar(ArrayList rutasDeEntrada)
        {
            try
            {
                int contador = 0;
                foreach (var rutaActual in rutasDeEntrada)
                {
                    // An entry with fewer than four parts throws here, outside the inner try, so
                    // the outer catch ends the run and later entries are skipped.
                    var rutaOrigenCompleta = rutasDeEntrada[contador].ToString().Split('|')[1];
                    var rutaDestinoCompleta = rutasDeEntrada[contador].ToString().Split('|')[2];
                    var extensionACopiar = rutasDeEntrada[contador].ToString().Split('|')[3];
                    contador++;
                    DirectoryInfo dInfo = new DirectoryInfo(rutaOrigenCompleta);
                    try
                    {
                        // A missing source folder throws once enumeration starts; the route-level
                        // catch reports it and the next entry is processed.
                        foreach (System.IO.FileInfo archivoInformacion in dInfo.EnumerateFiles("*." + extensionACopiar))
                        {
                            try
                            {
                                // The path is built by plain concatenation, so the target needs a
                                // trailing separator: "out\" with "a.txt" gives "out\a.txt", while
                                // "out" gives "outa.txt".
                                var rutaCompletaArchivo = rutaDestinoCompleta + archivoInformacion.Name;
                                if (File.Exists(rutaCompletaArchivo))
                                {
                                    // An existing target file is deleted first because MoveTo does
                                    // not overwrite.
                                    File.Delete(rutaCompletaArchivo);
                                }
                                archivoInformacion.MoveTo(rutaCompletaArchivo);
                            }
                            catch (Exception archivosNoLog)
                            {
                                Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "", archivosNoLog.Message, archivosNoLog.StackTrace, "", "", "", "", "", "");
                            }
                        }
                    }
                    catch (Exception archivosNoLog)
                    {
                        Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "", archivosNoLog.Message, archivosNoLog.StackTrace, "", "", "", "", "", "");
                    }
                }
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
        }
    }
}
