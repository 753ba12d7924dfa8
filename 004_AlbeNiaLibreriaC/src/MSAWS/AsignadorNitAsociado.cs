/*
 * Tags payroll and invoice detail rows with the ERP identifier they belong to, using a JSON file
 * whose path is given for each process. Each public method reads and checks its own file, then
 * opens one database connection from the connection string in that file. For each configuration
 * entry it selects the matching rows, writes the entry's ERPId into empresaNitAsociado, and
 * updates the rows one at a time. Errors inside the loops are caught for each NIT (or each ERPId
 * in the invoice fallback) and passed to ProcesarEventos, so the remaining entries still run.
 */
using System;
using System.Text.Json;
using System.IO;
using AlbeNia.BaseDatos;
using static AlbeNia.Libreria.RutaPrincipal;
using AlbeNia.LibreriaC.Modelos.TablasBaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using AlbeNia.LibreriaC.MSAWS.Modelos;
using System.Linq;

namespace AlbeNia.LibreriaC.MSAWS
{
    /// <summary>
    /// Holds only the two paths and the event processor. Every call rereads its JSON file, so a
    /// change to the file takes effect on the next call without creating a new object.
    /// </summary>
    public class AsignadorNitAsociado
    {
        private readonly string rutaConfiguracionNomina;
        private readonly string rutaConfiguracionFactura;
        private readonly ProcesarEventos procesarEventos;

        public AsignadorNitAsociado(string rutaConfiguracionNomina, string rutaConfiguracionFactura)
        {
            this.rutaConfiguracionNomina = rutaConfiguracionNomina;
            this.rutaConfiguracionFactura = rutaConfiguracionFactura;
            procesarEventos = new ProcesarEventos();
        }
        public void IniciarProcesoNomina()
        {
            if (!File.Exists(rutaConfiguracionNomina))
            {
                return;
            }
            var json = File.ReadAllText(rutaConfiguracionNomina);
            var configuracion = JsonSerializer.Deserialize<ConfiguracionAsignador>(json);
            // Returns early when the connection string is present but not valid, when
            // Configuraciones is an empty array, or when SelectQuery is present but not valid. A
            // null connection string or null query is not rejected by this check; only a present
            // but invalid one is.
            if (configuracion?.ConexionString is not null && !configuracion.ConexionString.IsValidString() ||
                (configuracion?.Configuraciones?.Length == 0 || configuracion?.SelectQuery?.IsValidString() == false))
            {
                return;
            }
            OperacionesBaseDatos operaciones = new(configuracion?.ConexionString);
            foreach (var item in configuracion.Configuraciones)
            {
                // Only entries with at least one NIT and a valid ERPId are processed. An entry
                // with an empty NIT list or a blank ERPId is skipped without a log.
                if (item?.Nits?.Count > 0 && item?.ERPId?.IsValidString() == true)
                {
                    foreach (var nit in item?.Nits)
                    {
                        try
                        {
                            // SelectQuery comes from the file and receives the NIT as @parametro1
                            // and the ERPId as @parametro2. Each returned row is stamped and saved
                            // by its own Update call, so a failure partway through leaves the
                            // earlier rows already changed.
                            var nomina = operaciones.Select<NominaElectronicaDetalle>(configuracion.SelectQuery, new { parametro1 = nit, parametro2 = item.ERPId });
                            foreach (NominaElectronicaDetalle itemNomina in nomina)
                            {
                                itemNomina.empresaNitAsociado = item.ERPId;
                                operaciones.Update(itemNomina);
                            }
                        }
                        catch (Exception ex)
                        {
                            // Logs the error against the NIT and continues with the next NIT of
                            // the same entry.
                            procesarEventos.ProcesarEventos(EventoError, nit, "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
                        }
                    }
                }
            }
        }
        public void IniciarProcesoFactura()
        {
            if (!File.Exists(rutaConfiguracionFactura))
            {
                return;
            }
            var json = File.ReadAllText(rutaConfiguracionFactura);
            var configuracion = JsonSerializer.Deserialize<ConfiguracionAsignador>(json);
            // Same rules as the payroll check, plus an explicit null test on the deserialized
            // object.
            if (configuracion == null || configuracion.ConexionString is not null && !configuracion.ConexionString.IsValidString() ||
                (configuracion.Configuraciones?.Length == 0 || configuracion.SelectQuery?.IsValidString() == false))
            {
                return;
            }
            OperacionesBaseDatos operaciones = new(configuracion?.ConexionString);
            foreach (var item in configuracion.Configuraciones)
            {
                //Si la configuración del ERP tiene configurados Nits
                if (item?.Nits?.Count > 0 && item?.ERPId?.IsValidString() == true)
                {
                    //Reconoce a q configuración le pertenece
                    foreach (var nit in item?.Nits)
                    {
                        try
                        {
                            var documentosFactura = operaciones.Select<FacturaElectronicaDetalleDTO>(configuracion.SelectQuery, new { parametro1 = nit, parametro2 = item.ERPId });
                            foreach (FacturaElectronicaDetalleDTO factura in documentosFactura)
                            {
                                factura.empresaNitAsociado = item.ERPId;
                                operaciones.Update(factura);
                            }
                        }
                        catch (Exception ex)
                        {
                            procesarEventos.ProcesarEventos(EventoError, nit, "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
                        }
                    }
                }//Si la configuración no tiene definición de Nit
                else if (item?.Nits == null && item?.ERPId?.IsValidString()==true)
                {
                    try
                    {
                        // For ERPId X1 this gives "NRA API - X1", the value the query compares
                        // with documentoConfiguracionProcesamiento.
                        string parametro = $"NRA API - {item.ERPId}";
                        // Fixed MySQL-style query. It takes rows of that configuration not yet
                        // tagged with this ERPId, in either of the two listed DIAN states, and
                        // accessed within the last 30 days, with at most 1000 rows per call.
                        // Tagged rows drop out of the filter, so repeated calls work through a
                        // larger backlog.
                        var documentosFactura = operaciones.Select<FacturaElectronicaDetalleDTO>("SELECT  * FROM FacturaElectronicaDetalle WHERE documentoConfiguracionProcesamiento=@documentoConfiguracionProcesamiento AND (EmpresaNitAsociado is null OR EmpresaNitAsociado!=@EmpresaNitAsociado) AND (documentoEstadoDIAN='Documento Rechazado' OR documentoEstadoDIAN='Procesado Correctamente.') AND ultimoAcceso>=DATE_SUB(CURDATE(), INTERVAL 30 DAY) limit 1000;", new { documentoConfiguracionProcesamiento = parametro, EmpresaNitAsociado = item.ERPId });
                        foreach (FacturaElectronicaDetalleDTO factura in documentosFactura)
                        {
                            factura.empresaNitAsociado = item.ERPId;
                            operaciones.Update(factura);
                        }
                    }
                    catch (Exception ex)
                    {
                        // The ERPId is logged in place of a NIT, because this branch has no NIT.
                        procesarEventos.ProcesarEventos(EventoError, item.ERPId, "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
                    }
                }
            }
        }
    }
}
