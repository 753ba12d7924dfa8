-- One NRW company's own database (named by Database.ConnectionString in the company's indexer JSON):
-- the documents whose state the company's site has registered.
CREATE DATABASE IF NOT EXISTS AlbeNia_NRWEmpresaProduccion;
CREATE TABLE IF NOT EXISTS AlbeNia_NRWEmpresaProduccion.DocumentoEstado (
  DocumentoNumero VARCHAR(50) NOT NULL,
  PRIMARY KEY (DocumentoNumero)
);
