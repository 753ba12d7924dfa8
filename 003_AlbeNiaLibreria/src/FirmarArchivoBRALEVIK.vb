' Signs an XML file by running an external signing program chosen by tipoFirma and passing it the
' unsigned and signed paths, document type, certificate data, timing and a configuration value on
' the command line. The signed path is the unsigned one with "_SinFirma" replaced by "_ConFirma",
' and FirmarArchivoXML returns it after the program has run. Each branch logs its arguments
' through Eventos, with the password masked by OcultarClave, and then stores them with slashes in
' GuardarEventosProcesamiento.
Imports System.IO
Imports AlbeNia.BaseDatos
Imports System.Windows.Forms

Public Class FirmarArchivoBRALEVIK
    Private EjecutarProceso As New EjecutarProcesos
    Private Eventos As New ProcesarEventos
    Public Function FirmarArchivoXML(feRutaArchivoSinFirma As String, feNombreArchivoXML As String, tipoDocumento As String, WSfacturaNumero As String,
                                     campoCertificadoAUtilizar As String, tiempoFirma As String, nombreArchivoAProcesar As String, datosEventosFActuraElectronica As String,
                                     tipoFirma As String, archivoCertificado As String, claveCertificado As String, rolFirmador As String) As String
        Dim teError As String = ""
        Dim numIntentos As String = 1
        Dim feRutaArchivoConFirma As String = feRutaArchivoSinFirma.Replace("_SinFirma", "_ConFirma")
        Dim resultado As String = ""
        ' A blank role is replaced, and only the SHA2 variants pass it on.
        If rolFirmador.Trim = "" Then
            rolFirmador = "third party"
        End If
        Try
            ' The comparison is made in upper case, so "sha2" also matches. Any other value runs
            ' nothing and still returns the derived signed path.
            Select Case tipoFirma.ToUpper
                Case "SHA1"
                    ' Spaces in the paths become "|" so that each path stays one space-separated
                    ' argument without quotes. Only the certificate field is quoted, with "&"
                    ' removed.
                    Dim argumentosFirmado As String = feRutaArchivoSinFirma.Replace(" ", "|") & " " & feRutaArchivoConFirma.Replace(" ", "|") & " " & tipoDocumento & " " & """" & campoCertificadoAUtilizar.Replace("&", "") & """" & " " & tiempoFirma & " " & RutaPrincipal.DatosConfiguracion(31) & " " & WSfacturaNumero
                    EjecutarProceso.EjecutarProceso(RutaPrincipal.RutaInstalacion & "\AlbeNia.FirmaDigital.exe", argumentosFirmado, False)
                    Eventos.EscribirEventos("Factura Electronica", IO.Path.GetFileName(nombreArchivoAProcesar) & "&" & datosEventosFActuraElectronica & "& &" & argumentosFirmado & "&")
                    GuardarEventosProcesamiento.documentoArgumentosFirmado = argumentosFirmado.Replace("\", "/")
                Case "SHA2"
                    ' Every value is quoted so spaces survive, and the certificate file, role and
                    ' password are passed here.
                    Dim argumentosFirmado As String = """" & feRutaArchivoSinFirma & """ """ & feRutaArchivoConFirma & """" & " " & """" & tipoDocumento & """" & " """ & archivoCertificado & """" & " """ & rolFirmador & """" & " " & tiempoFirma & " """ & RutaPrincipal.DatosConfiguracion(31) & """" & " " & """" & WSfacturaNumero & """" & " " & """" & claveCertificado & """"
                    EjecutarProceso.EjecutarProceso(RutaPrincipal.RutaInstalacion & "\AlbeNia.FirmaDigitalN.exe", argumentosFirmado, False)
                    Eventos.EscribirEventos("Factura Electronica", IO.Path.GetFileName(nombreArchivoAProcesar) & "&" & datosEventosFActuraElectronica & "& &" & OcultarClave(argumentosFirmado, claveCertificado) & "&")
                    GuardarEventosProcesamiento.documentoArgumentosFirmado = argumentosFirmado.Replace("\", "/")
                Case "SHA2VP"
                    Dim argumentosFirmado As String = """" & feRutaArchivoSinFirma & """ """ & feRutaArchivoConFirma & """" & " " & """" & tipoDocumento & """" & " """ & archivoCertificado & """" & " """ & rolFirmador & """" & " " & tiempoFirma & " """ & RutaPrincipal.DatosConfiguracion(31) & """" & " " & """" & WSfacturaNumero & """" & " " & """" & claveCertificado & """"
                    ' Same arguments as SHA2 but a different program, found under
                    ' Complementos\Librerias.
                    EjecutarProceso.EjecutarProceso(RutaPrincipal.RutaInstalacion & "\Complementos\Librerias\AlbeNia.FirmaDigitalVP.exe", argumentosFirmado, False)
                    Eventos.EscribirEventos("Factura Electronica", IO.Path.GetFileName(nombreArchivoAProcesar) & "&" & datosEventosFActuraElectronica & "& &" & OcultarClave(argumentosFirmado, claveCertificado) & "&")
                    GuardarEventosProcesamiento.documentoArgumentosFirmado = argumentosFirmado.Replace("\", "/")
            End Select
        Catch ex As Exception
            teError = "Error: " & ex.Message
            ' On failure the unsigned path is returned, with any "_ConFirma" turned into
            ' "_SinFirma", so a caller can tell failure by comparing the result with the path it
            ' passed in.
            feRutaArchivoConFirma = feRutaArchivoSinFirma.Replace("_ConFirma", "_SinFirma")
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, feRutaArchivoSinFirma, "_ _ _ _", "",
                                     ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
        Return feRutaArchivoConFirma
    End Function

    ''' <summary>
    ''' Replaces each occurrence of the password wrapped in double quotes with quoted asterisks. An
    ''' empty password returns the text unchanged; otherwise every pair of adjacent quotes would be
    ''' replaced.
    ''' </summary>
    Private Function OcultarClave(argumentos As String, clave As String) As String
        If clave = "" Then Return argumentos
        Return argumentos.Replace("""" & clave & """", """****""")
    End Function
End Class
