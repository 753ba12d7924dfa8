-- Reception address of each company (Modelos/TablasBaseDatos/CorreoRecepcion).
CREATE DATABASE IF NOT EXISTS AlbeNia_FacturaElectronica;
CREATE TABLE IF NOT EXISTS AlbeNia_FacturaElectronica.FacturaElectronicaRecepcionDocumentos (
    empresaIdentificador VARCHAR(30) NOT NULL PRIMARY KEY,
    direccionCorreo VARCHAR(255) NULL,
    fechaRegistro DATETIME NULL
);
