/*
 * Reads values out of a string-keyed dictionary whose keys carry a leading "@", and cleans them
 * before returning them. Each public method adds the "@" to the given key and checks whether the
 * stored object is a string, a list of strings or a list of string lists. It then hands the object
 * to private helpers that remove the prefixed key text from each value, trim it, and turn results
 * that fail IsValidString into null. Exceptions in the public methods are reported through
 * ProcesarEventos and become null, or an empty string for BuscarTipoDeDocumentoAProcesar. The list
 * helpers overwrite elements of the list object held in the dictionary, so the dictionary itself
 * ends up holding the cleaned values.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;

namespace AlbeNia.LibreriaC
{
    public static class ProcesarDiccionarios
    {
        /// <summary>
        /// Looks up "@" + llaveABuscar and returns the value without its first space-separated
        /// word. With esLista, the first element of the stored List&lt;string&gt; is used instead
        /// of the value's string form. Example: "FACTURA 001 A" has first word "FACTURA", and
        /// removing it and trimming leaves "001 A". Replace removes every occurrence of that word's
        /// text, not only the leading one.
        /// </summary>
        public static string BuscarTipoDeDocumentoAProcesar(Dictionary<string, object> datosAProcesarDict, string llaveABuscar, bool esLista = false)
        {
            // Stays empty when the key is absent, when the value fails the check below, or when an
            // exception is caught.
            string documentoAProcesar = "";
            try
            {

                string llaveBuscar = "@" + llaveABuscar;
                if (datosAProcesarDict.ContainsKey(llaveBuscar))
                {
                    string nombreDocumentoAProcesar = Convert.ToString(datosAProcesarDict[llaveBuscar]);
                    if (esLista)
                    {
                        // A stored value that is not a List<string> makes this cast throw; the
                        // catch below logs it and the method returns the empty string.
                        List<string> _listaBuscar = (List<string>)datosAProcesarDict[llaveBuscar];
                        // A null or empty list gives two spaces, which trim to nothing and so do
                        // not pass the check below.
                        nombreDocumentoAProcesar = _listaBuscar != null && _listaBuscar.Count - 1 >= 0
                            ? _listaBuscar.ElementAtOrDefault(0)
                            : "  ";
                    }

                    if (nombreDocumentoAProcesar.Trim().IsValidString())
                    {
                        string[] nombresDocumento = nombreDocumentoAProcesar.Split(' ');
                        string primerNombre = nombresDocumento.ElementAtOrDefault(0);
                        documentoAProcesar = nombreDocumentoAProcesar.Replace(primerNombre, "").Trim();
                    }
                }
                
            }
            catch (Exception ex)
            {
                ProcesarEventos _procesarEventos = new ProcesarEventos();
                // The exception is logged and swallowed, so callers only see the empty result.
                _procesarEventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message, ex.StackTrace);
            }
            
            return documentoAProcesar;
        }

        /// <summary>
        /// Metodo para extraer de un dictionary un objeto de tipo List List stirng especificamo
        /// ejempo: List List String
        /// </summary>
        /// <returns>las llaves en el dictionary a consultar no deben llevar el @ </returns>
        public static List<List<string>> ExtractListOfListValueFromDictionaty(this Dictionary<string, object> dataToProcess, string dictionaryKey)
        {
            try
            {
                // Callers pass the key without "@". The prefixed key is also the text stripped
                // from each element by ValidarValorDato.
                dictionaryKey = "@" + dictionaryKey;
                dataToProcess.TryGetValue(dictionaryKey, out var listaAlbeNiaDicDataToProcess);
                // A missing key, a null value or a plain string returns null at once. Other types
                // reach the helper, where `as` turns anything but a List<List<string>> into null.
                if (listaAlbeNiaDicDataToProcess == null || listaAlbeNiaDicDataToProcess is string) return null;

                return ExtraerValorDiccionarioListaDeLista(listaAlbeNiaDicDataToProcess, dictionaryKey);
            }
            catch (Exception ex)
            {
                ProcesarEventos _procesarEventos = new ProcesarEventos();
                _procesarEventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message, ex.StackTrace);
                return null;
            }
        }

        /// <summary>
        /// Metodo para extraer de un dictionary un objeto de tipo List stirng especificamo
        /// ejempo: List  String
        /// </summary>
        /// <returns>las llaves en el dictionary a consultar no deben llevar el @ </returns>
        public static List<string> ExtractListValueFromDictionaty(this Dictionary<string, object> dataToProcess, string dictionaryKey)
        {
            try
            {
                dictionaryKey = "@" + dictionaryKey;
                dataToProcess.TryGetValue(dictionaryKey, out var listaAlbeNiaDicDataToProcess);
                // A missing key or a string returns null here. Any other non-list value makes the
                // helper throw, and the catch below logs it and returns null.
                if (listaAlbeNiaDicDataToProcess == null || listaAlbeNiaDicDataToProcess is string) return null;

                return ExtraerValorDiccionarioLista(listaAlbeNiaDicDataToProcess, dictionaryKey);
            }
            catch (Exception ex)
            {
                ProcesarEventos _procesarEventos = new ProcesarEventos();
                _procesarEventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message, ex.StackTrace);
                return null;
            }
        }

        /// <summary>
        /// Metodo para extraer de un dictionary un valor String
        /// ejempo: String
        /// </summary>
        /// <returns>las llaves en el dictionary a consultar no deben llevar el @ </returns>
        public static string ExtractStringValueFromDictionaty(this Dictionary<string, object> dataToProcess, string dictionaryKey)
        {
            try
            {
                dictionaryKey = "@" + dictionaryKey;
                dataToProcess.TryGetValue(dictionaryKey, out var stringDiccionario);
                // A missing key or any non-string value returns null without logging.
                if (!(stringDiccionario is string)) return null;

                // Example: key "Nit" becomes "@Nit", and a stored "@Nit 900123" is returned as
                // "900123".
                return ValidarValorDato(stringDiccionario as string, dictionaryKey);
            }
            catch (Exception ex)
            {
                ProcesarEventos _procesarEventos = new ProcesarEventos();
                _procesarEventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message, ex.StackTrace);
                return null;
            }
        }

        /// <summary>
        /// Cleans each inner element in place. When valor is not a List&lt;List&lt;string&gt;&gt;,
        /// the `?.Count` comparison is false, the loop is skipped and null is returned.
        /// </summary>
        private static List<List<string>> ExtraerValorDiccionarioListaDeLista(object valor, string diccionarioKey)
        {
            List<List<string>> listaAlbeNiaDicValor = valor as List<List<string>>;
            for (int indexLista1 = 0; indexLista1 < listaAlbeNiaDicValor?.Count; indexLista1++)
            {
                for (int indexLista2 = 0; indexLista2 < listaAlbeNiaDicValor[indexLista1].Count; indexLista2++)
                {
                    listaAlbeNiaDicValor[indexLista1][indexLista2] = ValidarValorDato(listaAlbeNiaDicValor[indexLista1][indexLista2], diccionarioKey);
                }
            }

            return listaAlbeNiaDicValor;
        }

        private static List<string> ExtraerValorDiccionarioLista(object valor, string diccionarioKey)
        {
            List<string> listaAlbeNiaDicValor = valor as List<string>;
            for (int index = 0; index < listaAlbeNiaDicValor.Count; index++)
            {
                listaAlbeNiaDicValor[index] = ValidarValorDato(listaAlbeNiaDicValor.ElementAtOrDefault(index), diccionarioKey);
            }

            // An empty list comes back as null rather than as an empty list.
            return listaAlbeNiaDicValor.Any() ? listaAlbeNiaDicValor : null;
        }


        /// <summary>
        /// Removes every occurrence of the tag and trims the rest. The result is returned only if
        /// it passes IsValidString; null input or a failing result gives null.
        /// </summary>
        private static string ValidarValorDato(string valorDato, string tagEstructuraAlbeNia)
        {
            if (valorDato != null)
            {
                string valorCorrecto = valorDato.Replace(tagEstructuraAlbeNia, "").Trim();
                if (valorCorrecto.IsValidString()) return valorCorrecto;
            }

            return null;
        }

    }
}
