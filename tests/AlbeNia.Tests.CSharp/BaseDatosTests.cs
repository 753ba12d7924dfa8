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
        string ruta = Path.Combine(Path.GetTempPath(), "albenia_" + Guid.NewGuid().ToString("N") + ".db");
        string conexion = "SQlite|Data Source=" + ruta + ";Version=3;Password=clave;";
        new EjecutarInsertSql().SeleccionarInsert("CREATE TABLE T (a TEXT, b INTEGER)", conexion);
        new EjecutarInsertSql().SeleccionarInsert("INSERT INTO T VALUES ('x', 1)", conexion);
        DataSet ds = new EjecutarSelectSql().SeleccionarSelect("SELECT a, b FROM T", conexion);
        Assert.Equal("x", ds.Tables["EjecucionSelect"].Rows[0]["a"]);
        new EjecutarDeleteSql().SeleccionarDelete("DELETE FROM T", conexion);
        Assert.Equal(0, new EjecutarSelectSql().SeleccionarSelect(conexion + "|&SELECT a FROM T").Tables[0].Rows.Count);
        Assert.DoesNotContain("SQLite format 3", File.ReadAllText(ruta));
    }
}
