using System.IO;
using System.Text;

namespace AlbeNia.LibreriaC.Utilidades
{
    /// <summary>
    // Determines a text file's encoding by analyzing its byte order mark (BOM).
    // Defaults to the system default encoding when detection of the text file's endianness fails.
    // </summary>
    // <param name="srcFile">Encoding of source file</param>
    // <returns>The detected encoding.</returns>
    public class EncontrarEncodingArchivo
    {
        /// <summary>
        /// Reads the first bytes for a byte order mark; without one it returns Encoding.Default.
        /// </summary>
        public static Encoding GetFileEncoding(string srcFile)
        {
            Encoding enc = Encoding.Default;

            // *** Detect byte order mark if any - otherwise assume default
            byte[] buffer = new byte[5];
            // The stream is not in a using block, so an exception after opening leaves the file
            // open; a file shorter than 5 bytes leaves the rest of the buffer as zeros.
            var fs = new FileStream(srcFile, FileMode.Open);
            fs.Read(buffer, 0, 5);
            fs.Close();

            // FF FE is checked only after the UTF-32 and UTF-7 cases.
            if (buffer[0] == 0xef && buffer[1] == 0xBB && buffer[2] == 0xBF)
                enc = Encoding.UTF8;
            else if (buffer[0] == 0xfe && buffer[1] == 0xff)
                enc = Encoding.BigEndianUnicode;
            else if (buffer[0] == 0 && buffer[1] == 0 && buffer[2] == 0xfe && buffer[3] == 0xff)
                enc = Encoding.UTF32;
            else if (buffer[0] == 0x2b && buffer[1] == 0x2f && buffer[2] == 0x76)
                enc = Encoding.UTF7;
            else if (buffer[0] == 0xFE && buffer[1] == 0xFF) // UTF-16BE
                enc = Encoding.GetEncoding(1201);
            else if (buffer[0] == 0xFF && buffer[1] == 0xFE) // UTF-16
                enc = Encoding.GetEncoding(1200); // little-endian unicodeFFFE
            return enc;
        }
    }
}
