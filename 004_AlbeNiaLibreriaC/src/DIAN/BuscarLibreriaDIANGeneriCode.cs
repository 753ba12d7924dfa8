/*
 * Looks up values in code-list XML files kept in a configured folder, where each "Row" element
 * holds cells and each cell's first child node carries its text. Every public call loads the file
 * again, collects all "Row" elements and scans them in document order. The first row whose search
 * column matches yields the text of the return column. A null result means invalid input, an
 * unreadable file, no match, or a return column outside the first row's cell count.
 */
using System.Xml;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;

namespace AlbeNia.LibreriaC.DIAN
{
    public class BuscarLibreriaDIANGeneriCode
    {
        /// <summary>
        /// Matches column 0 and returns column 1. Arguments that fail IsValidString return null
        /// before any file is read.
        /// </summary>
        public string BuscarEnLibreriaPorID(string nombreArchivo, string valorCampoFilaABuscar)
        {
            if (!nombreArchivo.IsValidString() || !valorCampoFilaABuscar.IsValidString())
            {
                return null;
            }
            XmlNodeList listaNodosFila = ExtraerNodoConValores(nombreArchivo);

            return BuscarEnListaDeNodos(valorCampoFilaABuscar, 0, 1, listaNodosFila);
        }

        /// <summary>
        /// Reverse of BuscarEnLibreriaPorID: matches column 1 and returns column 0.
        /// </summary>
        public string BuscarEnLibreriaPorValor(string nombreArchivo, string valorCampoFilaABuscar)
        {
            if (!nombreArchivo.IsValidString() || !valorCampoFilaABuscar.IsValidString())
            {
                return null;
            }

            XmlNodeList listaNodosFila = ExtraerNodoConValores(nombreArchivo);

            return BuscarEnListaDeNodos(valorCampoFilaABuscar, 1, 0, listaNodosFila);
        }


        /// <summary>
        /// The caller picks both column indexes, and no argument check is made before the file is
        /// loaded.
        /// </summary>
        public string BuscarEnLibreria(string nombreArchivo, string valorCampoFilaABuscar, int columnaCampoABuscar, int columnaCampoARetornar)
        {
            XmlNodeList listaNodosFila = ExtraerNodoConValores(nombreArchivo);

            return BuscarEnListaDeNodos(valorCampoFilaABuscar, columnaCampoABuscar, columnaCampoARetornar, listaNodosFila);
        }

        /// <summary>
        /// A row matches when its trimmed search cell starts with the trimmed text, using
        /// StartsWith's default culture-sensitive, case-sensitive comparison.
        /// </summary>
        public string BuscarEnLibreriaParcial(string nombreArchivo, string valosCampoFilaBuscar, int columnaCampoABuscar, int columnaCampoARetornar)
        {
            XmlNodeList listaNodosFila = ExtraerNodoConValores(nombreArchivo);

            return BuscarEnListaDeNodosParcial(valosCampoFilaBuscar, columnaCampoABuscar, columnaCampoARetornar, listaNodosFila);
        }

        private XmlNodeList ExtraerNodoConValores(string nombreArchivo)
        {
            try
            {
                XmlDocument xmlLibreria = new XmlDocument();
                // The name is appended to the folder value with ".gc" added. Any load or parse
                // exception yields null.
                xmlLibreria.Load(RutaPrincipal.RutaConfigOFacturaElectronicaVPListaValores + nombreArchivo + ".gc");
                XmlNodeList listaNodosFila = xmlLibreria.GetElementsByTagName("Row");

                return listaNodosFila;
            }
            catch (System.Exception)
            {
                return null;
            }
        }

        private int CalcularNumeroDeColumnas(XmlNode xmlNode)
        {
            if (xmlNode?.ChildNodes != null)
            {
                return xmlNode.ChildNodes.Count;
            }

            return 0;
        }

        private string BuscarEnListaDeNodos(string valorABuscar, int columnaCampoBuscar, int columaCampoRetornar, XmlNodeList listaNodosFila)
        {
            if (listaNodosFila == null)
            {
                return null;
            }

            // Only the first row sets the column count. An empty list makes that row null, so the
            // count is 0 and the result is null.
            int numeroCeldas = CalcularNumeroDeColumnas(listaNodosFila?[0]);

            if (columaCampoRetornar < numeroCeldas)
            {
                foreach (XmlNode xmlNodeFila in listaNodosFila)
                {
                    // Compared under the invariant culture, ignoring case and diacritics, so
                    // "bogota" matches "BOGOTÁ ".
                    if (string.Compare(xmlNodeFila.ChildNodes?[columnaCampoBuscar].ChildNodes?[0].InnerText.Trim(), valorABuscar.Trim(), System.Globalization.CultureInfo.InvariantCulture, System.Globalization.CompareOptions.IgnoreCase | System.Globalization.CompareOptions.IgnoreNonSpace) == 0)
                    {
                        return xmlNodeFila.ChildNodes?[columaCampoRetornar].ChildNodes?[0].InnerText.Trim();
                    }
                }
            }

            return null;
        }

        private string BuscarEnListaDeNodosParcial(string valorABuscar, int columnaCampoBuscar, int columaCampoRetornar, XmlNodeList listaNodosFila)
        {

            int numeroCeldas = CalcularNumeroDeColumnas(listaNodosFila?[0]);

            if (columaCampoRetornar < numeroCeldas)
            {
                foreach (XmlNode xmlNodeFila in listaNodosFila)
                {
                    if (xmlNodeFila.ChildNodes?[columnaCampoBuscar].ChildNodes?[0].InnerText.Trim().StartsWith(valorABuscar.Trim()) == true)
                    {
                        return xmlNodeFila.ChildNodes?[columaCampoRetornar].ChildNodes?[0].InnerText.Trim();
                    }
                }
            }

            return null;
        }
    }
}
