/*
 * Moves files from an origin folder into one of two destination folders based on their content,
 * driven by a JSON configuration. IniciarProceso handles each configuration entry whose three
 * folders exist and whose Nit is valid. A file goes to the first destination when PrefixExist
 * finds a qualifying line, and to the second destination otherwise. A failed copy or delete is
 * logged as an error event, and the next file is tried.
 */
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.MSAWS.Modelos;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.IO;
using System.Text.Json;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class Segregador
    {
        private readonly string rutaConfiguracion;
        private readonly ProcesarEventos procesarEventos;

        public Segregador(string rutaConfiguracion)
        {
            this.rutaConfiguracion = rutaConfiguracion;
            procesarEventos = new ProcesarEventos();
        }

        public void IniciarProceso()
        {
            // A missing configuration file ends the run without logging an event.
            if (!File.Exists(rutaConfiguracion))
            {
                return;
            }
            var rutaObj = File.ReadAllText(rutaConfiguracion);
            var segregador = JsonSerializer.Deserialize<ConfiguracionSegregador>(rutaObj);
            foreach (ConfiguracionesSegregador configuracion in segregador!.Configuraciones!)
            {
                var puedeSegregar = Directory.Exists(configuracion?.CarpetaOrigen) && Directory.Exists(configuracion?.CarpetaDestino1) && Directory.Exists(configuracion?.CarpetaDestino2) && configuracion.Nit.IsValidString();
                if (puedeSegregar)
                {
                    // Only files directly in the origin folder are moved; subfolders are not
                    // searched.
                    string[] archivos = Directory.GetFiles(configuracion!.CarpetaOrigen);
                    foreach (string archivo in archivos)
                    {
                        string rutaDestino;
                        if (PrefixExist(archivo, configuracion.Prefijos!))
                        {
                            rutaDestino = Path.Combine(configuracion?.CarpetaDestino1!, Path.GetFileName(archivo));
                        }
                        else
                        {
                            rutaDestino = Path.Combine(configuracion?.CarpetaDestino2!, Path.GetFileName(archivo));
                        }
                        try
                        {
                            // The copy overwrites any file of the same name. The source is deleted
                            // only once the copy exists, so a failed copy leaves the source in
                            // place.
                            File.Copy(archivo, rutaDestino, true);
                            if (File.Exists(rutaDestino))
                            {
                                File.Delete(archivo);
                            }
                        }
                        catch (Exception ex)
                        {
                            procesarEventos.ProcesarEventos(RutaPrincipal.EventoError, archivo, "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
                        }
                    }
                }
            }
        }
        private bool PrefixExist(string archivo, string[] prefijos)
        {
            string[] lineas = File.ReadAllLines(archivo);
            foreach (string linea in lineas)
            {
                foreach (string prefijo in prefijos)
                {
                    if (linea.Contains("@FAB10") && linea.Contains(prefijo.Trim()) )
                    {
                        return true; 
                    }
                }
            }
            return false;
        }
    }
}
