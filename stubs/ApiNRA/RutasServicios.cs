// Stands in for NRALog (/log/), the NRI document indexer (/nri/) and Halcon's notices (/halcon/).
// Routes of this partial piece of ServidorApiNRA (see ServidorApiNRA.cs):
//   POST log/Log                      body: LogEvents {"Events":[...]}          → 200, 400 without events
//   POST nri/Indexador                body: Indexador {CompanyIdentifier, ElectronicDocumentRows, ...} → IndexadorResponse
//   POST halcon/notificaciones/radian body: DatosNotificacionesRadianDto        → 200, 400 without number or addresses
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace ApiNRA
{
    public partial class ServidorApiNRA
    {
        private static readonly bool rutasServicios =
            Registrar("POST", "log/Log", (s, sol, m) => LeerJson(sol)?.TryGetValue("Events", out var eventos) == true && eventos is IList lista && lista.Count > 0
                ? Ok(new { Recibidos = lista.Count })
                : Tuple.Create(400, Json(new { Message = "Events vacío o no es JSON." })))
            && Registrar("POST", "nri/Indexador", (s, sol, m) => Ok(Indexar(LeerJson(sol))))
            && Registrar("POST", "halcon/notificaciones/radian", (s, sol, m) =>
            {
                var mensaje = LeerJson(sol);
                object numero = null;
                bool valido = mensaje != null && !string.IsNullOrWhiteSpace(mensaje.TryGetValue("NumeroDocumento", out numero) ? numero as string : null)
                    && mensaje.TryGetValue("DireccionCorreo", out var correos) && correos is IList direcciones && direcciones.Count > 0;
                return valido ? Ok(new { Message = "Notificación de " + numero + " encolada." }) : Tuple.Create(400, Json(new { Message = "NumeroDocumento y DireccionCorreo son obligatorios." }));
            });

        private static object Indexar(Dictionary<string, object> peticion)
        {
            var filas = (peticion != null && peticion.TryGetValue("ElectronicDocumentRows", out var valor) ? valor as IList : null)?.OfType<Dictionary<string, object>>().ToList();
            string empresa = peticion != null && peticion.TryGetValue("CompanyIdentifier", out var e) ? e as string : null;
            var sinNumero = filas?.Count(f => !(f.TryGetValue("DocumentNumber", out var n) && !string.IsNullOrWhiteSpace(n as string)));
            bool ok = !string.IsNullOrWhiteSpace(empresa) && filas?.Count > 0 && sinNumero == 0;
            return new
            {
                isCompleted = true, isCompletedSuccessfully = ok, isFaulted = !ok, isCanceled = false,
                result = ok ? filas.Count + " documento(s) indexado(s) para " + empresa
                    : string.IsNullOrWhiteSpace(empresa) ? "CompanyIdentifier no informado." : filas == null || filas.Count == 0 ? "Sin ElectronicDocumentRows." : sinNumero + " fila(s) sin DocumentNumber.",
            };
        }
    }
}
