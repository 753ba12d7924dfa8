-- DIAN numbering resolutions (Modelos/TablasBaseDatos/ResolucionesDTO; the INSERTs of Clasificador and ConsultarResolucionesDIAN).
CREATE DATABASE IF NOT EXISTS AlbeNia_Configuracion;
CREATE TABLE IF NOT EXISTS AlbeNia_Configuracion.Resoluciones (
    ObligadoNit VARCHAR(30) NOT NULL,
    ResolucionNumero VARCHAR(30) NOT NULL,
    ResolucionFechaInicio DATE NULL,
    ResolucionFechaFin DATE NULL,
    ResolucionPrefijo VARCHAR(20) NOT NULL,
    ResolucionDesde VARCHAR(30) NULL,
    ResolucionHasta VARCHAR(30) NULL,
    ResolucionClaveTecnica VARCHAR(255) NULL,
    ResolucionCertificado VARCHAR(255) NULL,
    ResolucionCertificadoClave VARCHAR(255) NULL,
    ResolucionCertificadoVencimiento DATETIME NULL,
    ResolucionPINSoftware VARCHAR(255) NULL,
    ResolucionIdSoftware VARCHAR(255) NULL,
    ResolucionCodigoPPP VARCHAR(20) NULL,
    ResolucionSetId VARCHAR(255) NULL,
    PRIMARY KEY (ObligadoNit, ResolucionNumero, ResolucionPrefijo)
);
