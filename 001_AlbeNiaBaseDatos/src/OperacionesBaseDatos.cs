/*
 * Thin data-access layer over Dapper and Dapper.Contrib for MySQL through MySqlConnector, bound to
 * one connection string given to the constructor. Each method creates its own MySqlConnection in a
 * using block and lets Dapper open it. Calls therefore share no connection or transaction, and one
 * instance can serve repeated calls. The string is used exactly as given: unlike the tag-based
 * classes, nothing strips an engine tag, so it must be a plain MySQL connection string. Contrib
 * methods map T to a table by Dapper.Contrib's conventions and attributes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Dapper;
using Dapper.Contrib.Extensions;

using MySqlConnector;
namespace AlbeNia.BaseDatos
{
    public class OperacionesBaseDatos
    {
        private readonly string conexionString;

        public OperacionesBaseDatos(string cadenaConexion)
        {
            conexionString = cadenaConexion;
        }

        /// <summary>
        /// Query&lt;T&gt; buffers all rows by default, so the sequence is complete before the
        /// connection is disposed and can still be enumerated after return. Pass a second argument
        /// to reach this overload; a call with only the query binds to the one-parameter
        /// Select&lt;T&gt;.
        /// </summary>
        public IEnumerable<T> Select<T>(string selectQuery, object param = null)
        {
            try
            {
                using (MySqlConnection conn = new MySqlConnection(conexionString))
                {
                    return conn.Query<T>(selectQuery, param);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public IEnumerable<T> Select<T>(string selectQuery)
        {
            try
            {
                using (MySqlConnection conn = new MySqlConnection(conexionString))
                {
                    return conn.Query<T>(selectQuery);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public List<T> SelectPorID<T>(string parametro1, string selectQuery)
        {
            try
            {
                using (MySqlConnection conn = new MySqlConnection(conexionString))
                {
                    return conn.Query<T>(selectQuery, new { parametro1 }).ToList();
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Looks up a row by the key property of T and returns null when no row has that key.
        /// </summary>
        public T SelectPorID<T>(string id) where T : class
        {
            try
            {
                using (MySqlConnection conn = new MySqlConnection(conexionString))
                {
                    T t = conn.Get<T>(id);
                    return t;
                }
            }
            catch (Exception ex)
            {

                throw ex;
            }

        }

        public async Task<IEnumerable<T>> SelectAsync<T>(string selectQuery)
        {
            try
            {
                using (MySqlConnection conn = new MySqlConnection(conexionString))
                {
                    // Awaited inside the using block, so the connection is disposed only after the
                    // query has finished and its rows are buffered.
                    var resultado = await conn.QueryAsync<T>(selectQuery).ConfigureAwait(false);
                    return resultado;
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }

        }

        public async Task<IEnumerable<T>> SelectAllAsync<T>() where T : class
        {
            try
            {
                using (MySqlConnection conn = new MySqlConnection(conexionString))
                {
                    // Loads every row of T's table into memory.
                    return await conn.GetAllAsync<T>().ConfigureAwait(false);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public T SelectUnico<T>(string consultaSql, params object[] parametros)
        {
            try
            {
                using (MySqlConnection conn = new MySqlConnection(conexionString))
                {
                    // The values bind in order as @parametro1, @parametro2, ...
                    var valores = new DynamicParameters();
                    // The ?. handles an explicit null array, which then adds no parameters.
                    for (int i = 0; i < (parametros?.Length ?? 0); i++)
                        valores.Add("parametro" + (i + 1), parametros[i]);
                    return conn.QueryFirstOrDefault<T>(consultaSql, valores);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public bool Delete<T>(T objetoEliminar) where T : class
        {
            try
            {
                using (MySqlConnection conn = new MySqlConnection(conexionString))
                {
                    // True when the delete affected at least one row, and false when no row
                    // matched T's key.
                    return conn.Delete(objetoEliminar);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public long Insertar<T>(T objetosInsertar) where T : class
        {
            try
            {
                using (MySqlConnection conn = new MySqlConnection(conexionString))
                {
                    // Returns the generated identity value for a single entity. Passing a list
                    // makes Contrib return the number of inserted rows instead.
                    return conn.Insert(objetosInsertar);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public async Task<long> InsertarAsync<T>(T objetosInsertar) where T : class
        {
            try
            {
                using (MySqlConnection conn = new MySqlConnection(conexionString))
                {
                    return await conn.InsertAsync(objetosInsertar).ConfigureAwait(false);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public bool Update<T>(T objetosActualizar) where T : class
        {
            try
            {
                using (MySqlConnection conn = new MySqlConnection(conexionString))
                {
                    // True only when a row with the entity's key was updated.
                    return conn.Update(objetosActualizar);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public  int Update(string updateQuery, string parametro1, string parametro2 = null, string parametro3 = null, string parametro4 = null)
        {
            try
            {
                using (MySqlConnection conn = new MySqlConnection(conexionString))
                {
                    // All four values are always sent, unset ones as NULL, so the SQL may use any
                    // of @parametro1 to @parametro4. The result is the affected-row count.
                    return conn.Execute(updateQuery, new { parametro1, parametro2, parametro3, parametro4 });
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public async Task<bool> UpdateAsync<T>(T objetosActualizar) where T : class
        {
            try
            {
                using (MySqlConnection conn = new MySqlConnection(conexionString))
                {
                    return await conn.UpdateAsync(objetosActualizar).ConfigureAwait(false);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public int UpdateEstado(string updateQuery, string parametro1, string parametro2 = null, string parametro3 = null, string parametro4 = null)
        {
            try
            {
                using (MySqlConnection conn = new MySqlConnection(conexionString))
                {
                    return conn.Execute(updateQuery, new { parametro1, parametro2, parametro3, parametro4 });
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }
}
