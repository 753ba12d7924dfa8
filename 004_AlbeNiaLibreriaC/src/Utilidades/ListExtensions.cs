/*
 * Checks whether collections hold usable data and splits lists into fixed-size chunks.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace AlbeNia.LibreriaC.Utilidades
{
    internal static class ListExtensions
    {
        public static bool EsListaValida<T>(this ICollection<T> listaAValidar, bool validarDatosInternos = true)
        {
            // A null or empty collection is invalid. With validarDatosInternos set, a string list
            // needs at least one non-blank entry, and a list of lists needs at least one inner
            // list that passes the same check. Any other element type is valid as soon as the
            // collection has an item.
            if (listaAValidar == null || listaAValidar.Count == 0)
            {
                return false;
            }
            else
            {
                if (validarDatosInternos)
                {
                    if (typeof(T) == typeof(string))
                    {
                        return (listaAValidar as List<string>).SonValoresListaValidos();
                    }
                    else if (typeof(T) == typeof(List<string>))
                    {
                        return (listaAValidar as List<List<string>>).SonValoresListaDeListaValidos(true);
                    }
                }    
                return true;
            }
        }

        private static bool SonValoresListaDeListaValidos(this List<List<string>> listaAValidar, bool validarValoresInternos = true) => listaAValidar.Any(lista => lista.EsListaValida(validarValoresInternos));

        private static bool SonValoresListaValidos(this IEnumerable<string> listaAValidar)  => listaAValidar.Any(texto => !string.IsNullOrWhiteSpace(texto));

        public static IEnumerable<IEnumerable<T>> SplitList<T>(this List<T> lista, int size = 50)
        {
            List<List<T>> chunks = new List<List<T>>();
            // The last chunk takes the remainder: 120 items with size 50 give chunks of 50, 50 and
            // 20, and an empty list gives no chunks.
            for (int i = 0; i < lista.Count; i += size)
            {
                chunks.Add(lista.GetRange(i, Math.Min(size, lista.Count - i)));
            }
            return chunks;
        }
    }
}
