// Stand-in for Dapper.Contrib (not served here): the attributes and the CRUD extension methods that
// the suite calls. Each builds its SQL from the entity's attributes and hands it on to Dapper.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;

namespace Dapper.Contrib.Extensions
{
    /// <summary>Name of the table the entity maps to (default: the type name plus "s").</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class TableAttribute : Attribute
    {
        public TableAttribute(string tableName) { Name = tableName; }
        public string Name { get; set; }
    }

    /// <summary>A key whose value the database generates (left out of INSERT).</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class KeyAttribute : Attribute { }

    /// <summary>A key whose value the caller sets (written by INSERT).</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class ExplicitKeyAttribute : Attribute { }

    public static class SqlMapperExtensions
    {
        private static string Tabla(Type tipo) =>
            tipo.GetCustomAttribute<TableAttribute>()?.Name ?? tipo.Name + "s";

        private static List<PropertyInfo> Columnas(Type tipo) =>
            tipo.GetProperties(BindingFlags.Public | BindingFlags.Instance)
                .Where(p => p.CanRead && p.CanWrite && p.GetIndexParameters().Length == 0).ToList();

        private static bool EsKey(PropertyInfo p) => p.IsDefined(typeof(KeyAttribute));

        private static List<PropertyInfo> Llaves(Type tipo)
        {
            var llaves = Columnas(tipo).Where(p => EsKey(p) || p.IsDefined(typeof(ExplicitKeyAttribute))).ToList();
            if (llaves.Count == 0)
                llaves = Columnas(tipo).Where(p => string.Equals(p.Name, "id", StringComparison.OrdinalIgnoreCase)).ToList();
            if (llaves.Count == 0)
                throw new DataException("Entity " + tipo.Name + " has no [Key] or [ExplicitKey] property");
            return llaves;
        }

        private static string Filtro(IEnumerable<PropertyInfo> llaves) =>
            string.Join(" AND ", llaves.Select(p => $"`{p.Name}` = @{p.Name}"));

        public static T Get<T>(this IDbConnection connection, object id) where T : class
        {
            var llaves = Llaves(typeof(T));
            if (llaves.Count != 1)
                throw new DataException("Get<T> needs an entity with exactly one key");
            var parametros = new DynamicParameters();
            parametros.Add(llaves[0].Name, id);
            return connection.QueryFirstOrDefault<T>($"SELECT * FROM `{Tabla(typeof(T))}` WHERE {Filtro(llaves)}", parametros);
        }

        public static Task<IEnumerable<T>> GetAllAsync<T>(this IDbConnection connection) where T : class =>
            connection.QueryAsync<T>($"SELECT * FROM `{Tabla(typeof(T))}`");

        private static string SqlInsert(Type tipo)
        {
            var columnas = Columnas(tipo).Where(p => !EsKey(p)).ToList();
            return $"INSERT INTO `{Tabla(tipo)}` ({string.Join(", ", columnas.Select(p => "`" + p.Name + "`"))}) " +
                   $"VALUES ({string.Join(", ", columnas.Select(p => "@" + p.Name))})";
        }

        private static string SqlIdentidad(IDbConnection connection) =>
            connection.GetType().Name.StartsWith("SQLite", StringComparison.OrdinalIgnoreCase)
                ? "SELECT last_insert_rowid()" : "SELECT LAST_INSERT_ID()";

        /// <summary>Inserts the entity; returns the generated [Key] value (set on the entity), else the rows written.</summary>
        public static long Insert<T>(this IDbConnection connection, T entityToInsert) where T : class
        {
            var abierta = connection.State == ConnectionState.Open;
            if (!abierta) connection.Open();
            try
            {
                int filas = connection.Execute(SqlInsert(typeof(T)), entityToInsert);
                var key = Columnas(typeof(T)).FirstOrDefault(EsKey);
                if (key == null) return filas;
                long id = connection.ExecuteScalar<long>(SqlIdentidad(connection));
                key.SetValue(entityToInsert, Convert.ChangeType(id, Nullable.GetUnderlyingType(key.PropertyType) ?? key.PropertyType));
                return id;
            }
            finally
            {
                if (!abierta) connection.Close();
            }
        }

        public static Task<int> InsertAsync<T>(this IDbConnection connection, T entityToInsert) where T : class =>
            Task.Run(() => (int)connection.Insert(entityToInsert));

        /// <summary>Sets every non-key column, filtering on every key; true when a row matched.</summary>
        public static bool Update<T>(this IDbConnection connection, T entityToUpdate) where T : class
        {
            var llaves = Llaves(typeof(T));
            var columnas = Columnas(typeof(T)).Except(llaves);
            string sql = $"UPDATE `{Tabla(typeof(T))}` SET {string.Join(", ", columnas.Select(p => $"`{p.Name}` = @{p.Name}"))} WHERE {Filtro(llaves)}";
            return connection.Execute(sql, entityToUpdate) > 0;
        }

        public static Task<bool> UpdateAsync<T>(this IDbConnection connection, T entityToUpdate) where T : class =>
            Task.Run(() => connection.Update(entityToUpdate));

        /// <summary>Deletes the row with the entity's keys; true when a row matched.</summary>
        public static bool Delete<T>(this IDbConnection connection, T entityToDelete) where T : class =>
            connection.Execute($"DELETE FROM `{Tabla(typeof(T))}` WHERE {Filtro(Llaves(typeof(T)))}", entityToDelete) > 0;
    }
}
