/*
 * Opens a certificate file with its password and returns its NotAfter expiry date as text in the
 * current culture's format. On failure it logs through RutaPrincipal.EventoFacturaElectronica with
 * the file name and index, and returns an empty string.
 */
using AlbeNia.Libreria;
using System;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;

namespace AlbeNia.LibreriaC.Utilidades
{
    public class LeerCertificadoDigital
    {
        public string LeerParametrosCertificadoDigital(string RutaCertificado, string ContrasenaCertificado, string nombreArchivoAProcesar, string IndiceProcesado)
        {
            String result = "";
            try
            {
                X509Certificate2 cert = new X509Certificate2(RutaCertificado, ContrasenaCertificado);
                result = cert.NotAfter.ToString();
            }
            catch (Exception ex)
            {
                new ProcesarEventos().ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, nombreArchivoAProcesar, IndiceProcesado + "_ _ _ _", "",
                    ex.Message, ex.StackTrace);
            }
            return result;
        }
    }
}
