/*
 * Hashes the UTF-8 bytes of text with SHA-384 and returns the 48-byte digest as 96 lowercase
 * hexadecimal characters, with the dashes removed.
 */
using System;
using System.Security.Cryptography;
using System.Text;

namespace AlbeNia.LibreriaC.Utilidades
{
    public static class EncriptarSHA384
    {
        public static string GenerateHash(string text)
        {
            using (SHA384 sha384 = SHA384.Create())
            {
                byte[] bytes = Encoding.UTF8.GetBytes(text);
                byte[] hash = sha384.ComputeHash(bytes);
                return BitConverter.ToString(hash).Replace("-", String.Empty).ToLower();
            }
        }
    }
}
