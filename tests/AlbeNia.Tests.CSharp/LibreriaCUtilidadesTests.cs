using AlbeNia.LibreriaC.Utilidades;
using Xunit;

namespace AlbeNia.Tests.CSharp;

public class LibreriaCUtilidadesTests
{
    public class Registro
    {
        public string Nit { get; set; }
        public short Tipo { get; set; }
        public bool Activo { get; set; }
        public decimal Valor { get; set; }
    }

    [Fact]
    public void LeerJsonAceptaNumerosYTextosEntreComillas()
    {
        var r = LeerArchivos.LeerJson<Registro>("{\"Nit\": 900123, \"Tipo\": \"5\", \"Activo\": \"true\", \"Valor\": \"1234.50\"}");
        Assert.Equal("900123", r.Nit);
        Assert.Equal((short)5, r.Tipo);
        Assert.True(r.Activo);
        Assert.Equal(1234.50m, r.Valor);
        Assert.False(LeerArchivos.LeerJson<Registro>("{\"Activo\": \"quizas\", \"Tipo\": 7}").Activo);
    }
}
