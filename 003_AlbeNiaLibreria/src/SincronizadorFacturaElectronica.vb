' Sends one electronic invoice to a REST endpoint and returns the raw response text.
' SincronizadorFactura builds a ParametrosSincronizador holding the single row from
' GetElectronicDocumento, serializes it with JavaScriptSerializer, posts it through
' ConsumirRestAPINRW and records both response and body in the events log. Exceptions are logged,
' not thrown, so callers get either an empty string or the last response received.
Imports AlbeNia.BaseDatos
Imports System.Web.Script.Serialization
Imports System.Threading
Imports System.IO
Imports System.Web

Public Class SincronizadorFacturaElectronica
    Dim Eventos As ProcesarEventos = New ProcesarEventos

    Public Function SincronizadorFactura(documentoNumero As String, documentoFecha As String, clienteNombre As String, clienteEmail As String, url As String _
                                         , empresa As String, nombreArchivoAProcesar As String, datosEventosFActuraElectronica As String, fechaAprobacionTacita As String)

        Dim respuesta As String = ""

        Try
            Dim sincronizador As New ParametrosSincronizador
            sincronizador.ApplicationIdentifier = "nra"
            sincronizador.CompanyIdentifier = empresa
            sincronizador.ElectronicDocumentRows = GetElectronicDocumento(documentoNumero, documentoFecha, clienteNombre, clienteEmail, fechaAprobacionTacita)
            ' JavaScriptSerializer uses the public field names as JSON keys, so renaming a field
            ' in ParametrosSincronizador or ElectronicDocumentRow changes the request.
            Dim jsonBody As String = New JavaScriptSerializer().Serialize(sincronizador)
            Dim consumidor As New ConsumirRestAPINRW
            respuesta = consumidor.POST(url, jsonBody)

            'Grabar evento
            Eventos.EscribirEventos("Factura Electronica", Path.GetFileName(nombreArchivoAProcesar) & "&" & datosEventosFActuraElectronica &
                                    "& &" & respuesta & " / " & jsonBody & "&")

            ' A response containing ":500," is treated as a server error: after a 3-second pause
            ' the same body is posted once more, and the second response replaces the first and is
            ' logged too.
            If respuesta.Contains(":500,") Then
                Thread.Sleep(3000)
                respuesta = consumidor.POST(url, jsonBody)
                'Grabar evento
                Eventos.EscribirEventos("Factura Electronica", Path.GetFileName(nombreArchivoAProcesar) & "&" & datosEventosFActuraElectronica &
                                    "& &" & respuesta & " / " & jsonBody & "&")
            End If


        Catch ex As Exception
            ' This log gets the full path the caller passed, while the success log keeps only the
            ' file name.
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, nombreArchivoAProcesar, "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try

        Return respuesta

    End Function

    ''' <summary>
    ''' Builds one row with identifier "1" and type "facturaelectronica"; the number, dates, name
    ''' and mail are passed through as given.
    ''' </summary>
    Private Function GetElectronicDocumento(documentoNumero As String, documentoFecha As String, clienteNombre As String, clienteEmail As String, fechaAprobacionTacita As String)
        Dim electronicDocumentRows As New List(Of ElectronicDocumentRow) From {
            New ElectronicDocumentRow With {
                .RowIdentifier = "1",
                .DocumentType = "facturaelectronica",
                .DocumentNumber = documentoNumero,
                .DocumentDate = documentoFecha,
                .CustomerMail = clienteEmail,
                .CustomerName = clienteNombre,
                .DocumentTacitApprovalDate = fechaAprobacionTacita
            }
        }

        Return electronicDocumentRows

    End Function


End Class
