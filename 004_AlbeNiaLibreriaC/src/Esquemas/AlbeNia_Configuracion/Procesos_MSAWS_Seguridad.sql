CREATE DATABASE IF NOT EXISTS AlbeNia_Configuracion;
CREATE TABLE IF NOT EXISTS AlbeNia_Configuracion.Procesos_MSAWS_Seguridad (
  configuracionIdProceso INT NOT NULL AUTO_INCREMENT,
  configuracionTipoServicio VARCHAR(20) NOT NULL,
  configuracionAccesKey VARCHAR(512) NOT NULL,
  configuracionSecretKey VARCHAR(512) NOT NULL,
  PRIMARY KEY (configuracionIdProceso)
);
