/*
 * Holds the values for one payroll XML document as plain strings and string lists. The members
 * fall into sections marked by the comments: header, period, sequence numbering, place, the two
 * provider blocks, employer, worker, payment, earnings, leave, deductions, totals and note. The
 * class has no behavior. Every member is a public auto-property with no initializer, so any
 * property a caller never assigns stays null, and that includes the lists. All values, amounts and
 * dates among them, are strings, so nothing here parses, rounds or checks format. A consumer reads
 * exactly the text the caller stored.
 */
namespace AlbeNia.LibreriaC.FEVP
{
    using System.Collections.Generic;

    // DTO solo para generar el XML
    public class ElectronicNominaXmlDto
    {
        // === Nodo raíz / cabecera ===
        public string CodigoQR { get; set; }
        /// <summary>
        /// Notas can hold several notes, but it stays null, not empty, until a caller assigns a
        /// list.
        /// </summary>
        public List<string> Notas { get; set; }
        public string Novedad { get; set; }
        public string CUNENov { get; set; }

        // Período
        public string PeriodoFechaIngreso { get; set; }
        public string PeriodoFechaRetiro { get; set; }
        public string PeriodoFechaLiquidacionInicio { get; set; }
        public string PeriodoFechaLiquidacionFin { get; set; }
        public string PeriodoTiempoLaborado { get; set; }
        /// <summary>
        /// PeriodoFechaGen and FechaGen (further down) are separate properties, and nothing here
        /// copies one into the other, so each has to be set on its own.
        /// </summary>
        public string PeriodoFechaGen { get; set; }

        // Numerador de secuencia de la NóminaXML (NSX)
        public string NSXCodigoTrabajador { get; set; }
        public string NSXPrefijo { get; set; }
        public string NSXConsecutivo { get; set; }
        /// <summary>
        /// NSXNumero is independent of NSXPrefijo and NSXConsecutivo: the class does not build it
        /// from them, so nothing keeps the three in step when one changes.
        /// </summary>
        public string NSXNumero { get; set; }

        // Lugar general
        public string Pais { get; set; }
        public string DepartamentoEstado { get; set; }
        public string MunicipioCiudad { get; set; }

        // Proveedor XML
        public string Idioma { get; set; }
        public string Ambiente { get; set; }
        public string TipoXML { get; set; }

        // Proveedor PayRoll
        public string CUNE { get; set; }
        public string EncripCUNE { get; set; }
        public string FechaGen { get; set; }
        public string HoraGen { get; set; }
        public string PeriodoNomina { get; set; }
        public string TipoMoneda { get; set; }
        /// <summary>
        /// TRM is a string like the other amounts, so no conversion or currency check involving
        /// TipoMoneda happens here.
        /// </summary>
        public string TRM { get; set; }

        // Empleador
        public string ERazonSocial { get; set; }
        public string EPrimerApellido { get; set; }
        public string ESegundoApellido { get; set; }
        public string EPrimerNombre { get; set; }
        public string EOtrosNombres { get; set; }
        public string ENIT { get; set; }
        public string EDV { get; set; }
        public string EPais { get; set; }
        public string EDepartamentoEstado { get; set; }
        public string EMunicipioCiudad { get; set; }
        public string EDireccion { get; set; }

        // Trabajador
        public string TTipoTrabajador { get; set; }
        public string TSubTipoTrabajador { get; set; }
        public string TAltoRiesgoPension { get; set; }
        public string TTipoDocumento { get; set; }
        public string TNumeroDocumento { get; set; }
        public string TPrimerApellido { get; set; }
        public string TSegundoApellido { get; set; }
        public string TPrimerNombre { get; set; }
        public string TOtrosNombres { get; set; }
        public string TLugarTrabajoPais { get; set; }
        public string TLugarTrabajoDepartamentoEstado { get; set; }
        public string TLugarTrabajoMunicipioCiudad { get; set; }
        public string TLugarTrabajoDireccion { get; set; }
        public string TSalarioIntegral { get; set; }
        public string TTipoContrato { get; set; }
        public string TSueldo { get; set; }
        /// <summary>
        /// TCodigoTrabajador and NSXCodigoTrabajador are distinct properties with no link in this
        /// class, so matching values depend on the caller.
        /// </summary>
        public string TCodigoTrabajador { get; set; }

        // Pago
        public string PForma { get; set; }
        public string PMetodo { get; set; }
        public string PBanco { get; set; }
        public string PTipoCuenta { get; set; }
        public string PNumeroCuenta { get; set; }
        /// <summary>
        /// FechaPago is a list while the other payment fields are single strings, so one set of
        /// bank details can go with any number of dates, zero included.
        /// </summary>
        public List<string> FechaPago { get; set; }

        // Base (días y sueldo trabajado)
        public string BDiasTrabajados { get; set; }
        public string BSueldoTrabajado { get; set; }

        // Devengados
        public List<string> TAuxilioTransporte { get; set; }
        public List<string> TViaticoManuAlojS { get; set; }
        public List<string> TViaticoManuAlojNS { get; set; }

        /// <summary>
        /// The five Hed lists share a prefix, but nothing in this class keeps their counts equal.
        /// If entries are meant to line up by position, the caller has to add to each list in the
        /// same order. The same holds for the Hen, Hrn, Heddf, Hrddf, Hendf and Hrndf groups below.
        /// </summary>
        public List<string> HedHoraInicio { get; set; }
        public List<string> HedHoraFin { get; set; }
        public List<string> HedCantidad { get; set; }
        public List<string> HedPorcentaje { get; set; }
        public List<string> HedPago { get; set; }

        public List<string> HenHoraInicio { get; set; }
        public List<string> HenHoraFin { get; set; }
        public List<string> HenCantidad { get; set; }
        public List<string> HenPorcentaje { get; set; }
        public List<string> HenPago { get; set; }

        public List<string> HrnHoraInicio { get; set; }
        public List<string> HrnHoraFin { get; set; }
        public List<string> HrnCantidad { get; set; }
        public List<string> HrnPorcentaje { get; set; }
        public List<string> HrnPago { get; set; }

        public List<string> HeddfHoraInicio { get; set; }
        public List<string> HeddfHoraFin { get; set; }
        public List<string> HeddfCantidad { get; set; }
        public List<string> HeddfPorcentaje { get; set; }
        public List<string> HeddfPago { get; set; }

        public List<string> HrddfHoraInicio { get; set; }
        public List<string> HrddfHoraFin { get; set; }
        public List<string> HrddfCantidad { get; set; }
        public List<string> HrddfPorcentaje { get; set; }
        public List<string> HrddfPago { get; set; }

        public List<string> HendfHoraInicio { get; set; }
        public List<string> HendfHoraFin { get; set; }
        public List<string> HendfCantidad { get; set; }
        public List<string> HendfPorcentaje { get; set; }
        public List<string> HendfPago { get; set; }

        public List<string> HrndfHoraInicio { get; set; }
        public List<string> HrndfHoraFin { get; set; }
        public List<string> HrndfCantidad { get; set; }
        public List<string> HrndfPorcentaje { get; set; }
        public List<string> HrndfPago { get; set; }

        /// <summary>
        /// Unlike the hour groups above, the Vc group has no percentage list, and the Vco group
        /// carries only quantities and payments.
        /// </summary>
        public List<string> VcHoraInicio { get; set; }
        public List<string> VcHoraFin { get; set; }
        public List<string> VcCantidad { get; set; }
        public List<string> VcPago { get; set; }

        public List<string> VcoCantidad { get; set; }
        public List<string> VcoPago { get; set; }

        /// <summary>
        /// PCantidad, PPago and PPagoNS are single strings, so only one such entry fits per
        /// document. The C-prefixed block below is the same.
        /// </summary>
        public string PCantidad { get; set; }
        public string PPago { get; set; }
        public string PPagoNS { get; set; }

        public string CPago { get; set; }
        public string CPorcentaje { get; set; }
        public string CPagoIntereses { get; set; }

        // Incapacidad
        public List<string> IFechaInicio { get; set; }
        public List<string> IFechaFin { get; set; }
        public List<string> ICantidad { get; set; }
        public List<string> ITipo { get; set; }
        public List<string> IPago { get; set; }

        // Licencias
        public List<string> LmpFechaInicio { get; set; }
        public List<string> LmpFechaFin { get; set; }
        public List<string> LmpCantidad { get; set; }
        public List<string> LmpPago { get; set; }

        public List<string> LrFechaInicio { get; set; }
        public List<string> LrFechaFin { get; set; }
        public List<string> LrCantidad { get; set; }
        public List<string> LrPago { get; set; }

        /// <summary>
        /// The Lnr group has no payment list, unlike the Lmp and Lr groups above it.
        /// </summary>
        public List<string> LnrFechaInicio { get; set; }
        public List<string> LnrFechaFin { get; set; }
        public List<string> LnrCantidad { get; set; }

        // Otros devengados
        public List<string> BonificacionS { get; set; }
        public List<string> BonificacionNS { get; set; }
        public List<string> AuxilioS { get; set; }
        public List<string> AuxilioNS { get; set; }

        /// <summary>
        /// The Hl date and quantity lists sit beside the three concept lists, but no code here
        /// pairs or sizes them together.
        /// </summary>
        public List<string> HlFechaInicio { get; set; }
        public List<string> HlFechaFIn { get; set; }
        public List<string> HlCantidad { get; set; }
        public List<string> DescripcionConcepto { get; set; }
        public List<string> ConceptoS { get; set; }
        public List<string> ConceptoNS { get; set; }

        public List<string> CompensacionO { get; set; }
        public List<string> CompensacionE { get; set; }

        public List<string> PagoS { get; set; }
        public List<string> PagoNS { get; set; }

        public List<string> PagoAlimentacionS { get; set; }
        public List<string> PagoAlimentacionNS { get; set; }

        public List<string> Comision { get; set; }
        public List<string> DevPagoTercero { get; set; }
        public List<string> DevAnticipo { get; set; }

        /// <summary>
        /// These six earnings are single strings, so at most one value of each fits per document.
        /// </summary>
        public string Dotacion { get; set; }
        public string ApoyoSost { get; set; }
        public string Teletrabajo { get; set; }
        public string BonifRetiro { get; set; }
        public string Indemnizacion { get; set; }
        public string DevReintegro { get; set; }

        // Deducciones
        public string SPorcentaje { get; set; }
        public string SDeduccion { get; set; }

        public string FpPorcentaje { get; set; }
        public string FpDeduccion { get; set; }

        /// <summary>
        /// The Fsp block keeps two percentage and deduction pairs side by side; each value is set
        /// independently.
        /// </summary>
        public string FspPorcentaje { get; set; }
        public string FspDeduccionSP { get; set; }
        public string FspPorcentajeSub { get; set; }
        public string FspDeduccionSub { get; set; }

        /// <summary>
        /// SinPorcentaje and SinDeduccion are lists, so several entries fit where the block above
        /// allows one.
        /// </summary>
        public List<string> SinPorcentaje { get; set; }
        public List<string> SinDeduccion { get; set; }

        public List<string> SancionPublic { get; set; }
        public List<string> SancionPriv { get; set; }

        public List<string> LiDescripcion { get; set; }
        public List<string> LiDeduccion { get; set; }

        public List<string> DedPagoTercero { get; set; }
        public List<string> DedAnticipo { get; set; }
        public List<string> OtraDeduccion { get; set; }

        /// <summary>
        /// These deductions are single strings with no link to any other field, so an unset one
        /// stays null.
        /// </summary>
        public string PensionVoluntaria { get; set; }
        public string RetencionFuente { get; set; }
        public string AFC { get; set; }
        public string Cooperativa { get; set; }
        public string EmbargoFiscal { get; set; }
        public string PlanComplementarios { get; set; }
        public string Educacion { get; set; }
        public string DedReintegro { get; set; }
        public string Deuda { get; set; }

        // Totales
        public string Redondeo { get; set; }
        public string DevengadosTotal { get; set; }
        public string DeduccionesTotal { get; set; }
        public string ComprobanteTotal { get; set; }

        // Nota de nómina
        public string TipoNota { get; set; }
        public string NumeroPred { get; set; }
        public string CUNEPred { get; set; }
        public string FechaGenPred { get; set; }
    }
}
