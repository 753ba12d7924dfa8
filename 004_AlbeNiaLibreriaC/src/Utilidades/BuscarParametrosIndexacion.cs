/*
 * Works out a company identifier for indexing and loads that company's JSON configuration.
 * SelectParametersCompanyIdentifier takes a first value from configuration entry 330. When entry
 * 51 holds "=" lines, it replaces that value with the one matched to the request's EmpresaNit.
 * ValidarArchivoConfiguracionIndexador can swap the identifier for the name of a JSON file found
 * in the folder named in RutaConfiguracionesIndexador.ini. GetCompanyByCcompanyIdentifier
 * deserializes Companies from Configuraciones/<identifier>.json under a given folder.
 */
using System;
using System.Linq;
using AlbeNia.Libreria;
using System.IO;
using AlbeNia.LibreriaC.MSAWS.Modelos;
using System.Collections.Generic;
using System.Text.Json;

namespace AlbeNia.LibreriaC.Utilidades
{
    public class BuscarParametrosIndexacion
    {
        private readonly AlbeNia.Libreria.LeerArchivos LeerArchivo;
        
        public BuscarParametrosIndexacion()
        {
            LeerArchivo = new AlbeNia.Libreria.LeerArchivos();
        }

        /// <summary>
        /// Each line has the form "key = x|value|...". Returns the text after the first '|' for the
        /// last line whose key equals the NIT, or an empty string when none does. Example: "900123
        /// = A|B|C" gives "B".
        /// </summary>
        public string SearchParametersBilller(string ParametersBilller, string nitBundledAInvoices)
        {
            string ClaveRetorno = "";
            string[] Configuracion = ParametersBilller.Split(new string[] { Environment.NewLine }, StringSplitOptions.None);
            foreach (string datoConfi in Configuracion)
            {
                if (datoConfi.Split('=')[0].Trim() == nitBundledAInvoices)
                {
                    ClaveRetorno = datoConfi.Split('=')[1].Split('|')[1].Trim();
                }
            }
            return ClaveRetorno;
        }

        /// <summary>
        /// Removes "NIT", then "Nit", then every ".", trimming after each. Example: "NIT
        /// 900.123.456" becomes "900123456".
        /// </summary>
        public string RemoveCharacteres(string cadenaALimpiar)
        {
            string[] listaCaracteresALimpiar = "NIT,Nit,.".Split(',');
            string retorno = cadenaALimpiar;
            foreach (string item in listaCaracteresALimpiar)
            { 
                retorno=retorno.Replace(item, "").Trim();
            }
            return retorno;
        }
        
        public string SelectParametersCompanyIdentifier(List<string> datosConfiguracionNRA, 
            Dictionary<string,string> camposPeticion)
        {
            string[] saparadorSeperador = { "&|" };
            string CompanyIdentifier = "";
            // Entry 330 is split on "&|". Segment 10 is kept, and the text after its first '|'
            // becomes the identifier.
            if (!string.IsNullOrEmpty(datosConfiguracionNRA[330])) // ParametrosIndexacion
            {
                string ParametrosIndexacion = (string)datosConfiguracionNRA[330];
                CompanyIdentifier = ParametrosIndexacion.Split(saparadorSeperador, StringSplitOptions.None)[10].Split('|')[1].Trim();
            }
            
            string ParametersBilller = datosConfiguracionNRA[51];
            // When entry 51 has "=" lines, its result replaces the value from entry 330, even when
            // no NIT matches and the result is empty.
            if (ParametersBilller.IsValidString() && ParametersBilller.Contains("="))
            {
                // Only the part before the first '-' of EmpresaNit is used, so "900123456-7"
                // becomes "900123456". A missing EmpresaNit key throws.
                string nitBundledAInvoices = RemoveCharacteres(camposPeticion["EmpresaNit"].Split('-').ElementAtOrDefault(0));
                CompanyIdentifier = SearchParametersBilller(ParametersBilller, nitBundledAInvoices);
            }
            return CompanyIdentifier;
        }

        public string ValidarArchivoConfiguracionIndexador(string CompanyIdentifier)
        {
            // The folder is the text after the first '=' in the ini file. The environment is
            // "Produccion" when that word appears in the path, and "Desarrollo" otherwise.
            string carpetaARevisar = LeerArchivo.LeerArchivoString(Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, "RutaConfiguracionesIndexador.ini")).Split('=')[1].Trim();
            string ambienteActual = "Desarrollo";
            if (carpetaARevisar.Contains("Produccion")) ambienteActual = "Produccion";
            string archivoDestino = Path.Combine(carpetaARevisar, CompanyIdentifier + ".json");
            CompanyIdentifier = ValidarSiArchivoConfiguracionExiste(archivoDestino, ambienteActual, CompanyIdentifier);
            return CompanyIdentifier;
        }

        /// <summary>
        /// In Desarrollo, a name ending in "Produccion.json" is checked as "Prueba.json"; in
        /// Produccion, that suffix is dropped. Example: "ABCProduccion.json" becomes
        /// "ABCPrueba.json", giving "ABCPrueba" if that file exists. Otherwise the identifier is
        /// returned unchanged.
        /// </summary>
        public string ValidarSiArchivoConfiguracionExiste(string archivoConfiguracion, string ambiente, string CompanyIdentifier)
        {
            if (ambiente== "Desarrollo")
            {
                if (archivoConfiguracion.Contains("Produccion.json")) archivoConfiguracion=archivoConfiguracion.Replace("Produccion.json", "Prueba.json");
                if (File.Exists(archivoConfiguracion))
                {
                    CompanyIdentifier = Path.GetFileNameWithoutExtension(archivoConfiguracion);
                }
            }
            if (ambiente == "Produccion")
            {
                if (archivoConfiguracion.Contains("Produccion.json")) archivoConfiguracion = archivoConfiguracion.Replace("Produccion.json", ".json");
                if (File.Exists(archivoConfiguracion))
                {
                    CompanyIdentifier = Path.GetFileNameWithoutExtension(archivoConfiguracion);
                }
            }
            return CompanyIdentifier;
        }

        public Companies GetCompanyByCcompanyIdentifier(string companyIdentifier, List<string> ParametrosAEjecutar)
        {
            if (!companyIdentifier.IsValidString()) return null;
            // The folder is the first parameter with any "RutaConfiguracionesIndexador=" text
            // removed; a null first parameter gives an empty path.
            string carpetaDestino = ParametrosAEjecutar.ElementAtOrDefault(0)?.Trim();
            carpetaDestino = carpetaDestino?.Replace("RutaConfiguracionesIndexador=", "") ?? string.Empty;
            
            string archivoConnfigConApikeyDest = Path.Combine(carpetaDestino, "Configuraciones", companyIdentifier+".json");
            if (!File.Exists(archivoConnfigConApikeyDest))
            {
                archivoConnfigConApikeyDest = Path.Combine(carpetaDestino, "Configuraciones", companyIdentifier + ".json");
                if (!File.Exists(archivoConnfigConApikeyDest))
                {
                    return null;
                }
            }
            
            // Deserializes with the System.Text.Json defaults, so JSON property names must match
            // the Companies properties case for case.
            byte[] jsonUtf8Bytes = File.ReadAllBytes(archivoConnfigConApikeyDest);
            Companies objetoDeconfiguracion = JsonSerializer.Deserialize<Companies>(jsonUtf8Bytes);
            return objetoDeconfiguracion;
        }
    }
}
