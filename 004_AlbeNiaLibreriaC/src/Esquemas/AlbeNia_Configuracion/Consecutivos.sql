-- Consecutive assigned to each document number of an issuer (Modelos/TablasBaseDatos/ConsecutivosDTO), used in the XML file name.
CREATE DATABASE IF NOT EXISTS AlbeNia_Configuracion;
CREATE TABLE IF NOT EXISTS AlbeNia_Configuracion.Consecutivos (
    documentoConsecutivo INT NOT NULL AUTO_INCREMENT,
    documentoNumero VARCHAR(60) NOT NULL,
    documentoFecha VARCHAR(20) NOT NULL,
    documentoNitObligado VARCHAR(30) NOT NULL,
    documentoConsecutivoAsignado VARCHAR(20) NOT NULL,
    PRIMARY KEY (documentoNitObligado, documentoConsecutivoAsignado),
    UNIQUE KEY (documentoConsecutivo)
);
