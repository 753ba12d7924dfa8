/*
 * Walks a year/month folder tree under a configured root and pairs each PDF with the XML files
 * that share its folder key and document number. It reads the UBL invoice XML and builds a
 * metadata line from it, has the PDF rewritten with that metadata, then copies the XML and moves
 * the rewritten PDF into a destination folder. Both entry points load the configuration first,
 * then run the same chain per folder: pair, load XML, add metadata, move. Each step takes the
 * previous dictionary, keyed by folder plus document number, whose value is a '|'-joined list that
 * every step extends or reads by position. DetalleProcesamiento.txt in a shared folder doubles as
 * the inventory: a folder's line is written only after its chain ends, and later runs read it to
 * skip that folder. Errors are logged and swallowed at each level, so a failing file drops out of
 * the later dictionaries instead of stopping the folder.
 */
#region

using AlbeNia.LibreriaC.PDF;
using AlbeNia.LibreriaC.Utilidades;
using AlbeNia.Ubl2.Udt;
using AlbeNia.UBL2242;
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

#endregion

namespace AlbeNia.LibreriaC.MSAWS
{
    public class AgregarMetadaDesdeXml
    {
        /// <summary>
        /// Filled by CargarArchivoConfiguracion; until then the strings are empty and both years
        /// are 0.
        /// </summary>
        string RutaRaiz = "";
        string RutaDestino = "";
        /// <summary>
        /// Composite format string whose numbered placeholders AsignarMetadata2242 fills; the title
        /// and author below are passed as they are to the PDF step.
        /// </summary>
        string Metadatos = "";
        string MetadatoTitulo = "";
        string MetadatoAutor = "";

        /// <summary>
        /// Inclusive bounds of the outer year loop in both entry points.
        /// </summary>
        int AñoInicio=0;
        int AñoFin = 0;
        private string claseActual = "AgregarMetadaDesdeXML";

        public void CargarArchivoConfiguracion(string rutaArchivoConfiguracion)
        {
            try
            {
                ArrayList elementosArchivo = LeerArchivos.LeerArchivoAArrayList(rutaArchivoConfiguracion, Encoding.UTF8);
                // Lines are read by position, not by key: the first must carry RutaRaiz and the
                // seventh AñoFin. Replace strips the key text wherever it appears, so the value is
                // the rest of the line.
                RutaRaiz = elementosArchivo[0].ToString().Replace("RutaRaiz=", "");
                RutaDestino = elementosArchivo[1].ToString().Replace("RutaDestino=", "");
                Metadatos = elementosArchivo[2].ToString().Replace("Metadatos=", "");
                MetadatoTitulo = elementosArchivo[3].ToString().Replace("MetadatosTitulo=", "");
                MetadatoAutor = elementosArchivo[4].ToString().Replace("MetadatosAutor=", "");
                // A non-numeric year or a file with fewer than seven lines throws. The catch logs
                // it and the remaining fields keep their prior values (empty and 0 on a new
                // instance), so the loops then try only year 0.
                AñoInicio = Convert.ToInt32(elementosArchivo[5].ToString().Replace("AñoInicio=", ""));
                AñoFin = Convert.ToInt32(elementosArchivo[6].ToString().Replace("AñoFin=", ""));
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError("Error en lectura de archivo de configuraciones: " + ex.Message, "ErroresEnvioXMLDIAN");
            }
        }



        /// <summary>
        /// Depth-first recursive listing of every folder below directory, each parent followed by
        /// its descendants, also echoed to the console.
        /// </summary>
        private string[] GetAllFolders(string directory)
        {
            DirectoryInfo dirInfo = new DirectoryInfo(directory);
            // Slot 0 is never filled, so each call's result starts with null, and every nested
            // call's leading null is copied in after its parent.
            string[] SubDirectoryList = new string[1];
            try
            {
                var subDirectories = dirInfo.GetDirectories().Select(x => x.FullName);
                foreach (string s in subDirectories)
                {
                    Array.Resize(ref SubDirectoryList, SubDirectoryList.Length + 1);
                    SubDirectoryList[SubDirectoryList.Length - 1] = s;
                    Console.WriteLine(s);
                    string[] ArrayG = GetAllFolders(s);
                    foreach (string s1 in ArrayG)
                    {
                        Array.Resize(ref SubDirectoryList, SubDirectoryList.Length + 1);
                        SubDirectoryList[SubDirectoryList.Length - 1] = s1;
                        Console.WriteLine(s1);
                    }
                }
            }
            catch (Exception ex)
            {
                // An access error at any level is logged, and that level returns what it had
                // gathered so far.
                EscribirArchivosLogs.EscribirError("Error Listando Subdirectorios: " + ex.Message, claseActual);
            }

            return SubDirectoryList;
        }



        /// <summary>
        /// Treats each month folder as one unit: every PDF and XML anywhere below it is collected
        /// at once, run through the chain, and recorded. Returns null on every path.
        /// </summary>
        public string IniciarProcesamiento(string rutaArchivoConfiguracion)
        {
            CargarArchivoConfiguracion(rutaArchivoConfiguracion);
            try
            {
                for (int i = AñoInicio; i <= AñoFin; i++)
                {
                    for (int j = 1; j <= 12; j++)
                    {
                        // With RutaRaiz R, i=2021 and j=3 this is R\2021\03 on Windows; months are
                        // zero-padded to two digits, years are not.
                        string CarpetaProcesarCompleta = Path.Combine(RutaRaiz, Convert.ToString(i), Convert.ToString(j).PadLeft(2, '0'));
                        if (Directory.Exists(CarpetaProcesarCompleta))
                        {
                            Console.WriteLine("Ruta: " + CarpetaProcesarCompleta);

                            // The check is a substring test against each inventory line, so a line
                            // recorded for a subfolder such as R\2021\03\X also marks R\2021\03 as
                            // done.
                            bool rutaCompletaFueProcesada = ValidarSiRutaFueProcesada(CarpetaProcesarCompleta);
                            if (!rutaCompletaFueProcesada)
                            {
                                string[] archivospdf = Directory.GetFiles(CarpetaProcesarCompleta, "*.pdf", SearchOption.AllDirectories);
                                Console.WriteLine(string.Format("Cantidad archivos PDF: {0}", archivospdf.Length));

                                string[] archivosxml = Directory.GetFiles(CarpetaProcesarCompleta, "*.xml", SearchOption.AllDirectories);
                                Console.WriteLine(string.Format("Cantidad archivos XML: {0}", archivosxml.Length));

                                string Resultado = "";


                                List<string> listaPdf = new List<string>();
                                listaPdf.AddRange(archivospdf);
                                List<string> listaXML = new List<string>();
                                listaXML.AddRange(archivosxml);

                                Dictionary<string, string> documentosAsociados = AsociarPDFyXML2242(listaPdf, listaXML);
                                Resultado = string.Format("Documentos Asociados: {0} | {1}", CarpetaProcesarCompleta, documentosAsociados.Count);
                                // Step counts go to DetalleProcesamiento_Procesados.txt, which the
                                // inventory check never reads; only the line written to
                                // DetalleProcesamiento.txt marks a folder done.
                                EscribirDetalleProcesamiento(Resultado, "DetalleProcesamiento_Procesados.txt");

                                Dictionary<string, string> datosXml = CargarDatosXML2242(documentosAsociados);
                                Resultado = string.Format("Documentos XML Cargados: {0} | {1}", CarpetaProcesarCompleta, datosXml.Count);
                                EscribirDetalleProcesamiento(Resultado, "DetalleProcesamiento_Procesados.txt");

                                Dictionary<string, string> documentosprocesados = AgrergarMetadata(datosXml);
                                Resultado = string.Format("Documentos Con MD:{0} | {1}", CarpetaProcesarCompleta, documentosprocesados.Count);
                                EscribirDetalleProcesamiento(Resultado, "DetalleProcesamiento_Procesados.txt");

                                // Runs last because it moves the _CM.pdf beside each source PDF,
                                // which has to exist after AgrergarMetadata.
                                MoverArchivos2242(documentosprocesados);
                                // The count is the number of entries handed to the move step, not
                                // the number of files actually copied or moved.
                                Resultado = string.Format("Documentos Copiados a NRI:{0} | {1}", CarpetaProcesarCompleta, documentosprocesados.Count);
                                EscribirDetalleProcesamiento(Resultado, "DetalleProcesamiento_Procesados.txt");

                                // Inventory line "folder | PDF count | XML count";
                                // ExtraerDiferenciasEntreListas compares its first field.
                                Resultado = string.Format("{0} | {1} | {2}", CarpetaProcesarCompleta, archivospdf.Length, archivosxml.Length);
                                EscribirDetalleProcesamiento(Resultado, "DetalleProcesamiento.txt");
                            }
                            else
                            {
                                Console.WriteLine("Ruta: " + CarpetaProcesarCompleta + ", Ya existe en archivo de inventario.");
                            }
                        }
                        else
                        {
                            Console.WriteLine("Ruta: " + CarpetaProcesarCompleta + ", No Existe.");
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                // An exception escaping the loop body, such as from Directory.GetFiles on an
                // unreadable folder, ends the whole run; months not yet visited wait for a later
                // call.
                EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex.Message, claseActual);
            }

            return null;

        }

        /// <summary>
        /// Same chain as IniciarProcesamiento but one level deeper: the immediate subfolders of
        /// each month folder are the units, filtered against the inventory before the loop.
        /// </summary>
        public string IniciarProcesamiento2242(string rutaArchivoConfiguracion)
        {
            CargarArchivoConfiguracion(rutaArchivoConfiguracion);
            try
            {
                for (int i = AñoInicio; i <= AñoFin; i++)
                {
                    for (int j = 1; j <= 12; j++)
                    {
                        string CarpetaProcesarCompleta = Path.Combine(RutaRaiz, Convert.ToString(i), Convert.ToString(j).PadLeft(2, '0'));
                        if (Directory.Exists(CarpetaProcesarCompleta))
                        {
                            Console.WriteLine("Ruta: " + CarpetaProcesarCompleta);
                            string[] subdirectorios = Directory.GetDirectories(CarpetaProcesarCompleta);
                            // Keeps only subfolders whose exact path is not the first field of any
                            // inventory line; the per-folder substring check below then applies as
                            // well.
                            List<string> subdirectoriosAProcesar = ExtraerDiferenciasEntreListas(subdirectorios);
                            // Counts every subfolder taken from the filtered list, whether it is
                            // processed or skipped.
                            int idx = 0;
                            foreach (string subdirectorio in subdirectoriosAProcesar)
                            {
                                idx = idx + 1;
                                Console.WriteLine(idx);
                                CarpetaProcesarCompleta = subdirectorio;
                                Console.WriteLine("Ruta: " + CarpetaProcesarCompleta);
                                bool rutaCompletaFueProcesada = ValidarSiRutaFueProcesada(CarpetaProcesarCompleta);
                                if (!rutaCompletaFueProcesada)
                                {
                                    string[] archivospdf = Directory.GetFiles(CarpetaProcesarCompleta, "*.pdf", SearchOption.AllDirectories);
                                    Console.WriteLine(string.Format("Cantidad archivos PDF: {0}", archivospdf.Length));

                                    string[] archivosxml = Directory.GetFiles(CarpetaProcesarCompleta, "*.xml", SearchOption.AllDirectories);
                                    Console.WriteLine(string.Format("Cantidad archivos XML: {0}", archivosxml.Length));

                                    string Resultado = "";


                                    List<string> listaPdf = new List<string>();
                                    listaPdf.AddRange(archivospdf);
                                    List<string> listaXML = new List<string>();
                                    listaXML.AddRange(archivosxml);

                                    Dictionary<string, string> documentosAsociados = AsociarPDFyXML2242(listaPdf, listaXML);
                                    Resultado = string.Format("Documentos Asociados: {0} | {1}", CarpetaProcesarCompleta, documentosAsociados.Count);
                                    EscribirDetalleProcesamiento(Resultado, "DetalleProcesamiento_Procesados.txt");

                                    Dictionary<string, string> datosXml = CargarDatosXML2242(documentosAsociados);
                                    Resultado = string.Format("Documentos XML Cargados: {0} | {1}", CarpetaProcesarCompleta, datosXml.Count);
                                    EscribirDetalleProcesamiento(Resultado, "DetalleProcesamiento_Procesados.txt");

                                    Dictionary<string, string> documentosprocesados = AgrergarMetadata(datosXml);
                                    Resultado = string.Format("Documentos Con MD:{0} | {1}", CarpetaProcesarCompleta, documentosprocesados.Count);
                                    EscribirDetalleProcesamiento(Resultado, "DetalleProcesamiento_Procesados.txt");

                                    MoverArchivos2242(documentosprocesados);
                                    Resultado = string.Format("Documentos Copiados a NRI:{0} | {1}", CarpetaProcesarCompleta, documentosprocesados.Count);
                                    EscribirDetalleProcesamiento(Resultado, "DetalleProcesamiento_Procesados.txt");

                                    Resultado = string.Format("{0} | {1} | {2}", CarpetaProcesarCompleta, archivospdf.Length, archivosxml.Length);
                                    EscribirDetalleProcesamiento(Resultado, "DetalleProcesamiento.txt");

                                    // Ends the call once the thousandth listed subfolder has been
                                    // processed. Later subfolders and months are left for the next
                                    // call, which the inventory lets skip what is done.
                                    if (idx == 1000)
                                        return null;
                                }
                                else
                                {
                                    Console.WriteLine("Ruta: " + CarpetaProcesarCompleta + ", Ya existe en archivo de inventario.");
                                }

                            }


                        }
                        else
                        {
                            Console.WriteLine("Ruta: " + CarpetaProcesarCompleta + ", No Existe.");
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex.Message, claseActual);
            }

            return null;

        }


        /// <summary>
        /// Builds the pairing dictionary. The key is the third-from-last path segment, '_', and the
        /// document number. The value starts as the PDF path and gains '|' plus each XML path with
        /// the same key.
        /// </summary>
        private Dictionary<string, string> AsociarPDFyXML2242(List<string> archivosFiltradopdf, List<string> archivosFiltradoxml)
        {
            Dictionary<string, string> DictinarioAsociacionPDFyXML = new Dictionary<string, string>();
            try
            {
                foreach (var pdf in archivosFiltradopdf)
                {
                    // Paths are split on '\\' or '/', so a path with fewer than three parts throws
                    // here and ends the pairing for the whole folder.
                    string numeroActualizado = pdf.Split('\\', '/')[pdf.Split('\\', '/').Length - 3];
                    // For a file named abc-123_x.pdf, the part after the first '-' is 123_x.pdf
                    // and the part before its first '_' is 123; a name with no '-' throws.
                    string numerofactura = Path.GetFileName(pdf).Split('-')[1].Split('_')[0].Trim();
                    // Only the first PDF per key is kept; later PDFs with the same key are
                    // dropped.
                    if (!DictinarioAsociacionPDFyXML.ContainsKey(numeroActualizado + "_" + numerofactura))
                    {
                        DictinarioAsociacionPDFyXML.Add(numeroActualizado + "_" + numerofactura, pdf);
                    }
                }
                foreach (var xml in archivosFiltradoxml)
                {
                    string numeroActualizado = xml.Split('\\', '/')[xml.Split('\\', '/').Length - 3];
                    // Only XML names starting with ad, face_f, face_nc or face_nd are paired;
                    // other XML files are ignored.
                    if (Path.GetFileName(xml).StartsWith("ad") || Path.GetFileName(xml).StartsWith("face_f") || Path.GetFileName(xml).StartsWith("face_nc") || Path.GetFileName(xml).StartsWith("face_nd"))
                    {
                        string xmlApplicationResponse = LeerArchivos.LeerArchivoAString(xml);
                        // The number is the text between the first <cbc:ID> and the first
                        // </cbc:ID> in the raw file, found by string search without parsing the
                        // XML.
                        int posicionInicial = xmlApplicationResponse.IndexOf("<cbc:ID>") + "<cbc:ID>".Length;
                        int posicionFinal = xmlApplicationResponse.IndexOf("</cbc:ID>");
                        string numeroFactura = xmlApplicationResponse.Substring(posicionInicial, posicionFinal - posicionInicial).Trim();

                        Console.WriteLine(numeroFactura);
                        // An XML whose key has no PDF entry makes the indexer throw. The catch
                        // logs it and the remaining XML files of the folder stay unpaired, while
                        // the dictionary built so far is still returned.
                        DictinarioAsociacionPDFyXML[numeroActualizado + "_" + numeroFactura] = DictinarioAsociacionPDFyXML[numeroActualizado + "_" + numeroFactura] + "|" + xml;


                    }
                }
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex.Message, claseActual);
            }
            return DictinarioAsociacionPDFyXML;
        }



        /// <summary>
        /// For each pair, picks the face_* XML, deserializes it as Invoice and appends the
        /// generated metadata line as the last '|' piece. Pairs without a face_* XML are left out.
        /// Pairs that throw are also left out and logged, with stack trace, to
        /// DetalleProcesamiento_ProcesadosError.txt.
        /// </summary>
        private Dictionary<string, string> CargarDatosXML2242(Dictionary<string, string> dictDocumentosAsociados)
        {
            Dictionary<string, string> ClavePDFyDatosCompletos = new Dictionary<string, string>();
            try
            {
                foreach (KeyValuePair<string, string> item in dictDocumentosAsociados)
                {
                    string archivoxml = "";
                    string archivoxmlad = "";
                    string archivopdf = "";
                    string tipoDocumento = "";
                    try
                    {
                        string[] archivos = item.Value.Split('|');
                        for (int i = 0; i < archivos.Length; i++)
                        {
                            // When one value holds several face_* XMLs, the one listed last wins,
                            // and tipoDocumento follows it.
                            if (Path.GetFileName(archivos[i]).StartsWith("face_f") && Path.GetExtension(archivos[i]) == ".xml")
                            {
                                archivoxml = archivos[i];
                                tipoDocumento = "fv";
                            }
                            if (Path.GetFileName(archivos[i]).StartsWith("face_nc") && Path.GetExtension(archivos[i]) == ".xml")
                            {
                                archivoxml = archivos[i];
                                tipoDocumento = "nc";
                            }
                            if (Path.GetFileName(archivos[i]).StartsWith("face_nd") && Path.GetExtension(archivos[i]) == ".xml")
                            {
                                archivoxml = archivos[i];
                                tipoDocumento = "nd";
                            }

                            if (Path.GetFileName(archivos[i]).StartsWith("ad") && Path.GetExtension(archivos[i]) == ".xml")
                            {
                                archivoxmlad = archivos[i];
                            }
                            if (Path.GetExtension(archivos[i]) == ".pdf")
                            {
                                archivopdf = archivos[i];
                            }
                        }

                        if (!string.IsNullOrEmpty(archivoxml))
                        {
                            string RutaCompletaXmlDocumento = archivoxml;
                            string documentotemporal = "";
                            // All three types are read into the same Invoice class; the type only
                            // changes the first placeholder of the generated line.
                            switch (tipoDocumento)
                            {
                                case "fv":
                                    {
                                        Invoice PruebaDatos2242 = LeerArchivos.DeserializarXmlDesdeArchivoConExcepcion<Invoice>(RutaCompletaXmlDocumento);
                                        documentotemporal = AsignarMetadata2242(RutaCompletaXmlDocumento, PruebaDatos2242, null, tipoDocumento);
                                        break;
                                    }
                                case "nc":
                                    {
                                        Invoice PruebaDatos2242 = LeerArchivos.DeserializarXmlDesdeArchivoConExcepcion<Invoice>(RutaCompletaXmlDocumento);
                                        documentotemporal = AsignarMetadata2242(RutaCompletaXmlDocumento, PruebaDatos2242, null, tipoDocumento);
                                        break;
                                    }
                                case "nd":
                                    {
                                        Invoice PruebaDatos2242 = LeerArchivos.DeserializarXmlDesdeArchivoConExcepcion<Invoice>(RutaCompletaXmlDocumento);
                                        documentotemporal = AsignarMetadata2242(RutaCompletaXmlDocumento, PruebaDatos2242, null, tipoDocumento);
                                        break;
                                    }
                            }


                            // The value becomes PDF|XML…|metadata line, so later steps take the
                            // PDF from the first piece and the metadata text from the last.
                            ClavePDFyDatosCompletos.Add(item.Key, item.Value + "|" + documentotemporal);

                            Console.WriteLine(item.Value);
                            Console.WriteLine(documentotemporal);

                        }
                        else
                        {
                            Console.WriteLine(item.Value);
                            Console.WriteLine("Archivo XML no encontrado...");
                        }
                    }
                    catch (Exception ex)
                    {
                        EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex.Message, claseActual);
                        string mensajeDetalle = string.Format("Archivo:{0} | {1}{2}{3}", archivoxml, ex.Message, ex.StackTrace, ex.InnerException);
                        EscribirDetalleProcesamiento(mensajeDetalle, "DetalleProcesamiento_ProcesadosError.txt");
                    }
                }
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex.Message, claseActual);
            }
            return ClavePDFyDatosCompletos;
        }

        /// <summary>
        /// Fills Metadatos by position: placeholder 0 gets facturadeventa for fv and nota
        /// otherwise, and the ID and order reference each fill two slots. The issue date and time
        /// appear as yyyy-MM-dd HH:mm:ss, and blanks and a literal 4 fill other slots. archivopdf
        /// receives the XML path, so the file-name slots hold the XML name. OrderReference,
        /// LegalMonetaryTotal, PhysicalLocation and UBLExtensions[0] are read without null checks,
        /// so a document missing one throws and its caller drops it.
        /// </summary>
        private string AsignarMetadata2242(string archivopdf, Invoice datosLeidos, DateType DueDate, string tipoDocumento)
        {
            string Lineatexto = string.Format(Metadatos, (tipoDocumento == "fv") ? "facturadeventa" : "nota", datosLeidos.ID.Value,
               (datosLeidos.UBLExtensions[0].ExtensionContent.DianExtensions != null) ? datosLeidos.UBLExtensions[0].ExtensionContent.DianExtensions.InvoiceControl.AuthorizedInvoices.Prefix : "",
             datosLeidos.ID.Value, string.Format("{0:yyyy-MM-dd}", datosLeidos.IssueDate) + " " + string.Format("{0:HH:mm:ss}", datosLeidos.IssueTime),
             string.Format("{0:yyyy-MM-dd}", datosLeidos.IssueDate),
              "", "", "", "", "",
              datosLeidos.OrderReference.ID.Value, datosLeidos.OrderReference.ID.Value,
              (datosLeidos.AccountingCustomerParty.Party.PartyTaxScheme != null) ? datosLeidos.AccountingCustomerParty.Party.PartyTaxScheme.TaxLevelCode : "",
              "", datosLeidos.LegalMonetaryTotal.LineExtensionAmount.Value, datosLeidos.LegalMonetaryTotal.PayableAmount.Value,
              datosLeidos.LegalMonetaryTotal.TaxExclusiveAmount.Value, datosLeidos.DocumentCurrencyCode,
              "", "", "",
              "", (datosLeidos.AccountingCustomerParty.Party.PartyTaxScheme != null) ? datosLeidos.AccountingCustomerParty.Party.PartyIdentification.ID.Value : "",
             (datosLeidos.AccountingCustomerParty.Party.Person != null) ? datosLeidos.AccountingCustomerParty.Party.Person.FirstName + " " + datosLeidos.AccountingCustomerParty.Party.Person.FamilyName : "",
             (datosLeidos.AccountingCustomerParty.Party.PhysicalLocation.Address != null) ? datosLeidos.AccountingCustomerParty.Party.PhysicalLocation.Address.AddressLine.Line : "",
             "", (datosLeidos.AccountingCustomerParty.Party.PhysicalLocation.Address != null) ? datosLeidos.AccountingCustomerParty.Party.PhysicalLocation.Address.CityName : "",
             (datosLeidos.AccountingCustomerParty.Party.PhysicalLocation.Address.Department != null) ? datosLeidos.AccountingCustomerParty.Party.PhysicalLocation.Address.Department : "",
              "", "", "4", Path.GetFileName(archivopdf), "", "", Path.GetFileName(archivopdf));

            return Lineatexto;
        }

        /// <summary>
        /// For each entry, passes the PDF (first piece) and the metadata line (last piece) with the
        /// configured title and author to AgregarMetadataPdf.InsertarMetadata. Entries whose call
        /// throws are logged and left out of the result.
        /// </summary>
        private Dictionary<string, string> AgrergarMetadata(Dictionary<string, string> dictDatosXML)
        {
            Dictionary<string, string> ClavePDFyDatosCompletos = new Dictionary<string, string>();
            try
            {
                foreach (KeyValuePair<string, string> item in dictDatosXML)
                {

                    try
                    {
                        string[] archivoReferenciasCompleto1 = item.Value.Split('|');
                        string archivoReferenciasCompletopdf1 = archivoReferenciasCompleto1[0];
                        string archivoReferenciasCompletoxml1 = archivoReferenciasCompleto1[archivoReferenciasCompleto1.Length - 1];
                        // Removes any _CM.pdf left beside the PDF before the call;
                        // MoverArchivos2242 later moves a file of that name.
                        if (File.Exists(archivoReferenciasCompletopdf1.Replace(".pdf", "_CM.pdf")))
                        {
                            File.Delete(archivoReferenciasCompletopdf1.Replace(".pdf", "_CM.pdf"));
                        }
                        AgregarMetadataPdf.InsertarMetadata(archivoReferenciasCompletopdf1, archivoReferenciasCompletoxml1, MetadatoTitulo, MetadatoAutor);
                        Console.WriteLine(archivoReferenciasCompletopdf1.Replace(".pdf", "_CM.pdf"));
                        ClavePDFyDatosCompletos.Add(item.Key, item.Value);
                    }
                    catch (Exception ex)
                    {
                        EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex.Message, claseActual);
                    }
                }
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex.Message, claseActual);
            }
            return ClavePDFyDatosCompletos;
        }

        /// <summary>
        /// Makes two passes over the same values. The first copies the face_f XML into RutaDestino;
        /// the second moves each _CM.pdf there, renamed after its XML. Each entry has its own try,
        /// so one failure does not stop the others.
        /// </summary>
        private void MoverArchivos2242(Dictionary<string, string> ArchivosACopiar)
        {
            try
            {
                foreach (var archivo in ArchivosACopiar.Select(x => x.Value))
                {
                    try
                    {
                        string[] archivoReferenciasCompleto1 = archivo.Split('|');
                        string archivoReferenciasCompletopdf1 = "";
                        string archivoReferenciasCompletoxml1 = "";
                        // The piece taken is the last one whose name starts with face_f. For
                        // entries with no such piece, the path stays empty, File.Copy throws, and
                        // the catch logs it.
                        for (int i = 0; i < archivoReferenciasCompleto1.Length; i++)
                        {
                            if (Path.GetFileName(archivoReferenciasCompleto1[i]).StartsWith("face_f"))
                            {
                                archivoReferenciasCompletopdf1 = archivoReferenciasCompleto1[i];
                            }
                            if (Path.GetFileName(archivoReferenciasCompleto1[i]).StartsWith("face_f"))
                            {
                                archivoReferenciasCompletoxml1 = archivoReferenciasCompleto1[i];
                            }

                        }
                        string pdfOrigen = archivo.Split('|')[0].Replace(".pdf", "_CM.pdf");
                        string xml = string.IsNullOrEmpty(archivoReferenciasCompletopdf1) ? archivoReferenciasCompletoxml1 : archivoReferenciasCompletopdf1;
                        string pdfDestino = Path.Combine(RutaDestino, Path.GetFileName(xml));
                        // Overwrites any file of the same name already in RutaDestino.
                        File.Copy(xml, pdfDestino, true);
                        Console.WriteLine(pdfDestino);
                    }
                    catch (Exception ex)
                    {
                        EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex.Message, claseActual);
                    }
                }

                foreach (var pathPdf in ArchivosACopiar.Select(x => x.Value))
                {
                    try
                    {
                        // Piece 1 is the first XML added during pairing, or piece 2 if piece 1 is
                        // a _CM.pdf path. Example: D\abc-123_x.pdf|D\face_f123.xml|… moves
                        // D\abc-123_x_CM.pdf to RutaDestino\face_f123.pdf. If the first XML was an
                        // ad* file, the PDF takes its name.
                        string xmlOrigen = pathPdf.Split('|')[1];
                        if (xmlOrigen.Contains("_CM.pdf"))
                        {
                            xmlOrigen = pathPdf.Split('|')[2];
                        }
                        string pdfOrigen = pathPdf.Split('|')[0].Replace(".pdf", "_CM.pdf");
                        string pdfDestino = "";
                        pdfDestino = Path.Combine(RutaDestino, Path.GetFileName(xmlOrigen.Replace(".xml", ".pdf")));
                        // File.Move throws when the destination exists, so an older copy is
                        // deleted first.
                        if (File.Exists(pdfDestino))
                        {
                            File.Delete(pdfDestino);
                        }
                        File.Move(pdfOrigen, pdfDestino);
                        Console.WriteLine(pdfDestino);
                    }
                    catch (Exception ex)
                    {
                        EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex.Message, claseActual);
                    }
                }
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex.Message, claseActual);
            }
        }

        /// <summary>
        /// Writes the message to the named file in a fixed shared folder. A failure is only logged,
        /// and a lost inventory line means that folder is processed again on the next run.
        /// </summary>
        private void EscribirDetalleProcesamiento(string mensaje, string nombreArchivo)
        {
            try
            {
                string archivodestino = Path.Combine("\\\\192.168.0.102\\NRA_Temp\\", nombreArchivo);
                AlbeNia.Libreria.EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacionSA(archivodestino, mensaje);
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex.Message, claseActual);
            }
        }

        /// <summary>
        /// Reads the whole inventory on each call; if it cannot be read, the error is logged and
        /// the folder counts as not processed.
        /// </summary>
        private bool ValidarSiRutaFueProcesada(string rutaCompleta)
        {
            bool rutaExistente = false;
            try
            {
                string archivodestino = Path.Combine("\\\\192.168.0.102\\NRA_Temp\\", "DetalleProcesamiento.txt");
                List<string> detalleEjecucionAnterior = LeerArchivos.LeerArchivoALista(archivodestino);
                rutaExistente = detalleEjecucionAnterior.Any(s => s.Contains(rutaCompleta));
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex.Message, claseActual);
            }
            return rutaExistente;
        }

        /// <summary>
        /// Returns the subfolders whose path is not the first '|' field of any inventory line.
        /// Except compares whole strings case-sensitively and drops duplicates. If the inventory
        /// cannot be read, the result is empty and that month's subfolders are skipped.
        /// </summary>
        private List<string> ExtraerDiferenciasEntreListas(string[] subdirectoriosAProcesar)
        {
            List<string> resultadoAEjecutar = new List<string>();
            List<string> directoriosProcesados = new List<string>();
            try
            {
                string archivodestino = Path.Combine("\\\\192.168.0.102\\NRA_Temp\\", "DetalleProcesamiento.txt");
                List<string> detalleEjecucionAnterior = LeerArchivos.LeerArchivoALista(archivodestino);

                List<string> directoriosProcesados1 = subdirectoriosAProcesar.ToList();
                List<string> directoriosProcesados2 = detalleEjecucionAnterior.Select(item => item.Split('|')[0].Trim()).ToList();
                resultadoAEjecutar = directoriosProcesados1.Except(directoriosProcesados2).ToList();
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex.Message, claseActual);
            }
            return resultadoAEjecutar;
        }
    }
}
