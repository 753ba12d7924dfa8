-- One NRW company's own database: the documents of type "facturadeventa" (DocumentoTipoEstandar) it
-- published, by full number.
CREATE DATABASE IF NOT EXISTS AlbeNia_NRWEmpresaProduccion;
CREATE TABLE IF NOT EXISTS AlbeNia_NRWEmpresaProduccion.facturadeventa (
  DocumentoNumeroCompleto VARCHAR(50) NOT NULL,
  PRIMARY KEY (DocumentoNumeroCompleto)
);
