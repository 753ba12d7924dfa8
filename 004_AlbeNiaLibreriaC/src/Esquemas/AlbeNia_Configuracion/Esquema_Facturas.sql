-- Fields of the DIAN invoice schema, as PoblarEsquemas loads and reports them.
CREATE DATABASE IF NOT EXISTS AlbeNia_Configuracion;
CREATE TABLE IF NOT EXISTS AlbeNia_Configuracion.Esquema_Facturas (
    IdDian VARCHAR(30) NULL,
    NameSpace VARCHAR(255) NULL,
    Campo VARCHAR(255) NULL,
    Descripcion TEXT NULL,
    T VARCHAR(20) NULL,
    F VARCHAR(20) NULL,
    Tamano VARCHAR(30) NULL,
    Padre VARCHAR(255) NULL,
    Ocurrencia VARCHAR(30) NULL,
    TagAlbeNia VARCHAR(60) NULL,
    TagActual VARCHAR(60) NULL,
    Responsable VARCHAR(60) NULL,
    Observacion TEXT NULL,
    Valor TEXT NULL,
    Xpath TEXT NULL
);
