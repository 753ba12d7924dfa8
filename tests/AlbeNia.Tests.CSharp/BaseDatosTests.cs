/*
 * Tests the database helpers against real engines: a SQLite file opened with a password, and a
 * MySQL-compatible server on the local port 3306. The Ejecutar* helpers take a connection string
 * with the engine name before a "|", such as "MySQL|...". SeleccionarSelect puts its rows in a
 * table named "EjecucionSelect". OperacionesBaseDatos takes the string without that prefix.
 * BaseNueva creates a fresh database for each server test, so tests never share tables.
 */
using System;
using System.Data;
using System.IO;
using AlbeNia.BaseDatos;
using Xunit;

namespace AlbeNia.Tests.CSharp;

public class BaseDatosSqliteTests
{
    [Fact]
    public void SQLiteConPasswordInsertaSeleccionaYBorra()
    {
        // A new file name for each run means CREATE TABLE never meets a table left by an earlier
        // run.
        string ruta = Path.Combine(Path.GetTempPath(), "albenia_" + Guid.NewGuid().ToString("N") + ".db");
        string conexion = "SQlite|Data Source=" + ruta + ";Version=3;Password=clave;";
        new EjecutarInsertSql().SeleccionarInsert("CREATE TABLE T (a TEXT, b INTEGER)", conexion);
        new EjecutarInsertSql().SeleccionarInsert("INSERT INTO T VALUES ('x', 1)", conexion);
        DataSet ds = new EjecutarSelectSql().SeleccionarSelect("SELECT a, b FROM T", conexion);
        Assert.Equal("x", ds.Tables["EjecucionSelect"].Rows[0]["a"]);
        new EjecutarDeleteSql().SeleccionarDelete("DELETE FROM T", conexion);
        // The one-argument overload takes the connection and the query in one string joined by
        // "|&". After the DELETE it returns zero rows.
        Assert.Equal(0, new EjecutarSelectSql().SeleccionarSelect(conexion + "|&SELECT a FROM T").Tables[0].Rows.Count);
        // Since the connection string carries a Password, SQLite's plain header text must not
        // appear in the file on disk.
        Assert.DoesNotContain("SQLite format 3", File.ReadAllText(ruta));
    }
}

/// <summary>
/// The three ExplicitKey properties form the composite key that Dapper.Contrib's Update matches on,
/// so Update(fila) changes only the row with that nit, number and type.
/// </summary>
[Dapper.Contrib.Extensions.Table("Consecutivos")]
public class ConsecutivoPrueba
{
    [Dapper.Contrib.Extensions.ExplicitKey] public string documentoNitObligado { get; set; }
    [Dapper.Contrib.Extensions.ExplicitKey] public string documentoNumero { get; set; }
    [Dapper.Contrib.Extensions.ExplicitKey] public string documentoTipo { get; set; }
    public string documentoEstado { get; set; }
}

public class BaseDatosMariaDbTests
{
    /// <summary>
    /// It has no Database part; BaseNueva appends one.
    /// </summary>
    internal const string Servidor = "Server=127.0.0.1;Port=3306;Uid=albenia;Pwd=albenia;";

    private static string BaseNueva()
    {
        // Twelve hex characters from a Guid keep the name a valid unquoted identifier that is
        // different for each test.
        string nombre = "prueba_" + Guid.NewGuid().ToString("N").Substring(0, 12);
        new EjecutarInsertSql().SeleccionarInsert("CREATE DATABASE " + nombre, "MySQL|" + Servidor);
        return Servidor + "Database=" + nombre + ";";
    }

    [Fact]
    public void MySqlInsertaSeleccionaYBorra()
    {
        string conexion = "MySQL|" + BaseNueva();
        new EjecutarInsertSql().SeleccionarInsert("CREATE TABLE T (a VARCHAR(10))", conexion);
        new EjecutarInsertSql().SeleccionarInsert("INSERT INTO T VALUES ('uno'), ('dos')", conexion);
        Assert.Equal(2, new EjecutarSelectSql().SeleccionarSelect("SELECT a FROM T", conexion).Tables["EjecucionSelect"].Rows.Count);
        new EjecutarDeleteSql().SeleccionarDelete("DELETE FROM T WHERE a = 'uno'", conexion);
        Assert.Equal("dos", new EjecutarSelectSql().SeleccionarSelect("SELECT a FROM T", conexion).Tables[0].Rows[0][0]);
    }

    [Fact]
    public void OperacionesBaseDatosEnlazaParametroN()
    {
        string conexion = BaseNueva();
        new EjecutarInsertSql().SeleccionarInsert("CREATE TABLE Consecutivos (documentoNitObligado VARCHAR(20), documentoNumero VARCHAR(20), documentoTipo VARCHAR(5), documentoEstado VARCHAR(5))", "MySQL|" + conexion);
        var bd = new OperacionesBaseDatos(conexion);
        bd.Insertar(new ConsecutivoPrueba { documentoNitObligado = "900", documentoNumero = "F1", documentoTipo = "01", documentoEstado = "1" });
        bd.Insertar(new ConsecutivoPrueba { documentoNitObligado = "900", documentoNumero = "F2", documentoTipo = "01", documentoEstado = "1" });

        // The values fill @parametro1, @parametro2 and so on in order, so "900" and "F2" select
        // the second row inserted.
        var fila = bd.SelectUnico<ConsecutivoPrueba>("SELECT * FROM Consecutivos WHERE documentoNitObligado=@parametro1 AND documentoNumero=@parametro2", "900", "F2");
        fila.documentoEstado = "3";
        Assert.True(bd.Update(fila));
        // @parametro4 takes the fourth value, "5". The return value is the count of rows changed:
        // only F1 matches, so 1.
        Assert.Equal(1, bd.UpdateEstado("UPDATE Consecutivos SET documentoEstado=@parametro4 WHERE documentoNitObligado=@parametro1 AND documentoNumero=@parametro2 AND documentoTipo=@parametro3", "900", "F1", "01", "5"));

        // The id comes first and the query second, the reverse of SelectUnico. ORDER BY
        // documentoNumero puts F1 ("5") before F2 ("3").
        var estados = bd.SelectPorID<string>("900", "SELECT documentoEstado FROM Consecutivos WHERE documentoNitObligado=@parametro1 ORDER BY documentoNumero");
        Assert.Equal(new[] { "5", "3" }, estados);
        // A query that matches no row gives null, not an exception.
        Assert.Null(bd.SelectUnico<ConsecutivoPrueba>(consultaSql: "SELECT * FROM Consecutivos WHERE documentoNumero=@parametro1", parametros: new object[] { "F9" }));
    }

    [Fact]
    public void ServidorInalcanzableDaDataSetVacioOTextoDeError()
    {
        // Unreachable Oracle and HANA servers give a DataSet with no tables instead of throwing.
        Assert.Empty(new EjecutarSelectSql().SeleccionarSelect("SELECT 1", "Oracle|Data Source=nadie;").Tables);
        Assert.Empty(new EjecutarSelectSql().SeleccionarSelect("SELECT 1", "HANA|Server=nadie;").Tables);
        Assert.Null(new ConectarBaseDatosSql().ConectarPruebaOracle("Oracle|Data Source=nadie;"));
        // Port 1 with a 2-second timeout fails fast, and SeleccionarInsert returns the error as
        // text rather than throwing.
        Assert.NotEqual("", new EjecutarInsertSql().SeleccionarInsert("INSERT INTO T VALUES (1)", "MySQL|Server=127.0.0.1;Port=1;Uid=x;Pwd=x;Connect Timeout=2;"));
    }
}
