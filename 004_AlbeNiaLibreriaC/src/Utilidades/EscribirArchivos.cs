/*
 * Writes text lines, a single string, or an object serialized to XML into a file. Both text
 * writers first pass the target to MoverYEliminarArchivos.EliminarArchivo and then create the file
 * anew. Both XML writers serialize with XmlSerializer on the object's runtime type and write UTF-8
 * without a byte order mark.
 */
using System;
using System.Collections;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;
using AlbeNia.Libreria;

namespace AlbeNia.LibreriaC.Utilidades
{
    public static class EscribirArchivos
    {
        /// <summary>
        /// Writes each element on its own line. The foreach casts every element to string, so a
        /// non-string element throws. A null codificacion falls back to Encoding.Default.
        /// </summary>
        public static void EscribirArchivoNombreFijo(string rutaArchivoNuevo, ICollection datosEscribir, Encoding codificacion = null)
        {
            MoverYEliminarArchivos.EliminarArchivo(rutaArchivoNuevo);
            try
            {
                using (var outputFile = new StreamWriter(rutaArchivoNuevo, false, codificacion ?? Encoding.Default))
                {
                    foreach (string linea in datosEscribir) outputFile.WriteLine(linea);
                }
            }
            catch (Exception exc)
            {
                throw exc;
            }
        }

        /// <summary>
        /// Here codificacion has no default, and File.WriteAllText throws on a null encoding.
        /// </summary>
        public static void EscribirArchivoNombreFijo(string rutaArchivoNuevo, string datosEscribir, Encoding codificacion)
        {
            MoverYEliminarArchivos.EliminarArchivo(rutaArchivoNuevo);
            try
            {
                File.WriteAllText(rutaArchivoNuevo, datosEscribir, codificacion);
            }
            catch (Exception exc)
            {
                throw exc;
            }
        }
       

        /// <summary>
        /// Escribe un objeto en un archivo
        /// </summary>
        public static void EscribirObjetoAXML<T>(T documentoXML, string rutaXML, bool Indentar = false)
        {
            // The path is checked before any writer is created, so a blank path never reaches
            // XmlWriter.Create.
            if (string.IsNullOrWhiteSpace(rutaXML)) { throw new ArgumentNullException("Variable rutaXML es nula o vacia"); }

            XmlWriterSettings settings = new XmlWriterSettings { Indent = Indentar, Encoding = new UTF8Encoding(false) };
            using (XmlWriter writer = XmlWriter.Create(rutaXML, settings))
            {
                try
                {
                    XmlSerializer serializer = new XmlSerializer(documentoXML.GetType());
                    serializer.Serialize(writer, documentoXML);
                }
                catch (InvalidOperationException exc)
                {
                    // XmlSerializer wraps serialization errors in InvalidOperationException;
                    // rethrowing the inner exception passes on the underlying cause.
                    throw exc.InnerException;
                }
                catch (Exception exc)
                {
                    throw exc;
                }
            }
        }

        /// <summary>
        /// Same output format as EscribirObjetoAXML, but with no path check, no indent option and
        /// no unwrapping of exceptions.
        /// </summary>
        public static void SaveXmlInFile<T>(T nominaDocument, string xmlFileRoute)
        {
            XmlWriterSettings settings = new XmlWriterSettings { Indent = false, Encoding = new UTF8Encoding(false) };
            using (XmlWriter writer = XmlWriter.Create(xmlFileRoute, settings))
            {
                XmlSerializer serializer = new XmlSerializer(nominaDocument.GetType());
                serializer.Serialize(writer, nominaDocument);
            }

            return;
        }
    }
}
