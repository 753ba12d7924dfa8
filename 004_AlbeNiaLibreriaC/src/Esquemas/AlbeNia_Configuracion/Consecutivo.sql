-- Last consecutive handed out per issuer NIT (Modelos/TablasBaseDatos/ConsecutivoDTO; FuncionesDianComplementarias.CalcularNombreArchivo).
CREATE DATABASE IF NOT EXISTS AlbeNia_Configuracion;
CREATE TABLE IF NOT EXISTS AlbeNia_Configuracion.Consecutivo (
    id VARCHAR(30) NOT NULL,
    value VARCHAR(20) NOT NULL,
    PRIMARY KEY (id)
);
