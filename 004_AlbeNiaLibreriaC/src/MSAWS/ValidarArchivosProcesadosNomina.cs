/*
 * Moves payroll files from a manual folder to a processed folder for each NominaElectronicaDetalle
 * row returned by a configured SQL query. The constructor takes the connection string from the
 * third line of the given file. IniciarProcesamiento reads ReprocesoNomina.ini: line one is the
 * query, line two the processed folder and line three the manual folder. For each row it tries
 * "<documentoNumero>_<empresaIdentificador>.txt" first, then falls back to BuscarArchivoNomina.
 */
using System;
using System.IO;
using System.Linq;
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using System.Data.SqlClient;
using AlbeNia.LibreriaC.Utilidades;
using AlbeNia.LibreriaC.Modelos.TablasBaseDatos;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class ValidarArchivosProcesadosNomina
    {
        private readonly string cadenaConexionConfigurada;

        public ValidarArchivosProcesadosNomina(string rutaArchivoConfiguracion)
        {
            string linea = LeerArchivos.LeerArchivoALista(rutaArchivoConfiguracion)
                                       .ElementAtOrDefault(2) ?? string.Empty;
            // If the file has fewer than three lines, this stays empty and IniciarProcesamiento
            // returns before doing anything.
            cadenaConexionConfigurada = linea.Replace("CadenaConexion=", "");
        }

        public void IniciarProcesamiento()
        {
            if (!cadenaConexionConfigurada.IsValidString()) return;

            try
            {
                string rutaArchivoConfiguracion = Path.Combine(Libreria.RutaPrincipal.RutaConfigOConfigMSAWS, "ReprocesoNomina.ini");
                if (!File.Exists(rutaArchivoConfiguracion) ||
                    cadenaConexionConfigurada is null ||
                    cadenaConexionConfigurada.Split('|').Length < 1)
                {
                    return;
                }
                var lineas = LeerArchivos.LeerArchivoALista(rutaArchivoConfiguracion);
                string procesadosFolder = lineas.ElementAtOrDefault(1) ?? string.Empty;
                string archManualesFolder = lineas.ElementAtOrDefault(2) ?? string.Empty;
                string sqlConsult = lineas.ElementAtOrDefault(0);

                if (Directory.Exists(archManualesFolder) && Directory.Exists(procesadosFolder) && sqlConsult.IsValidString())
                {
                    // From "CadenaConexion=X|Server=..." only "Server=..." reaches
                    // OperacionesBaseDatos. Without a '|', ElementAtOrDefault passes null.
                    var operacionesBd = new OperacionesBaseDatos(cadenaConexionConfigurada.Split('|').ElementAtOrDefault(1));
                    var nominasElectronicasDetalles = operacionesBd.Select<NominaElectronicaDetalle>(sqlConsult);
                    foreach (var nomina in nominasElectronicasDetalles)
                    {
                        string manualFileName = $"{nomina.documentoNumero}_{nomina.empresaIdentificador}.txt";
                        string manualFile = Path.Combine(archManualesFolder, manualFileName);
                        if (!File.Exists(manualFile))
                            manualFile = BuscarArchivoNomina(archManualesFolder, nomina);

                        // BuscarArchivoNomina returns an empty string when nothing matches, so
                        // this check skips that row.
                        if (manualFile.IsValidString() && File.Exists(manualFile))
                        {
                            string procesadoFile = Path.Combine(procesadosFolder, Path.GetFileName(manualFile));
                            // File.Move throws if the destination already exists. The outer catch
                            // then logs the error and the remaining rows are not processed.
                            File.Move(manualFile, procesadoFile);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError($"Error en IniciarProcesamiento consultando empresas: {ex.Message}", nameof(ValidarArchivosProcesadosNomina));
            }
        }

        private string BuscarArchivoNomina(string procesadosFolder, NominaElectronicaDetalle documento)
        {
            // Busca primero con el nombre esperado
            string[] allFiles = Directory.GetFiles(procesadosFolder);
            string manualFile = $"{documento.documentoNumero}_{documento.empresaIdentificador}";
            foreach (var archivoManual in allFiles)
            {
                if (Path.GetFileNameWithoutExtension(archivoManual).Contains(manualFile))
                    return archivoManual;
            }
            // Lee el contenido y busca una coincidencia
            foreach (string archivoManual in allFiles)
            {
                // Every file is read completely for each row that reaches this pass, so the cost
                // grows with folder size times row count.
                string contenido = File.ReadAllText(archivoManual);
                if (contenido.Contains($"@NIE033 {documento.empresaIdentificador}") &&
                    contenido.Contains($"@NIE012 {documento.documentoNumero}") &&
                    contenido.Contains($"@NIE202 {documento.documentoTipo}"))
                    return archivoManual;
            }
            return string.Empty;
        }
    }
}
