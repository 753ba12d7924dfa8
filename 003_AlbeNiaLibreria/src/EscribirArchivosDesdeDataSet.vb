' Runs a SELECT through BaseDatos.EjecutarSelectSql and turns each row of the "EjecucionSelect"
' table into one pipe-delimited string. Values are cleaned so that neither line breaks nor pipes
' split a record. EscribirArchivoDesdeDataset also keeps the rows in a text file named from the
' file name, index and statement number, and reads that file back when the query fails. Mensaje
' holds the last exception message.
Imports System
Imports System.Collections
Imports System.IO
Imports System.Text
Imports Newtonsoft.Json.Linq
Imports System.Linq
Imports AlbeNia.BaseDatos


Public Class EscribirArchivosDesdeDataSet

    Private Mensaje As String
    Sub New()
        Mensaje = ""
    End Sub
    Function EscribirArchivoDesdeDatasetReemplazo(ByVal cadenaConexionConfigurada As String, ByVal sentenciaSQL As String, ByVal nombreArchivo As String) As ArrayList
        'Reemplazar datos
        ' Así queda fue sustituir la coma por barra vertical: dato1|Dato2 .....
        Dim leerconsulta As New BaseDatos.EjecutarSelectSql

        Mensaje = ""
        Dim ResultadoFinal As New ArrayList
        Try

            Dim dataset As DataSet = leerconsulta.SeleccionarSelect(sentenciaSQL, cadenaConexionConfigurada)

            Dim constructorcadena As StringBuilder = New StringBuilder

            For Each fila In dataset.Tables("EjecucionSelect").Rows
                For i = 0 To fila.ItemArray.Length - 1 Step 1
                    ' CRLF is replaced before CR or LF alone, so a Windows line break becomes a
                    ' single " &&" ("a" CRLF "b" gives "a &&b"). Pipes inside values become spaces
                    ' to keep the delimiter unambiguous.
                    constructorcadena.Append("|").Append(fila(i).ToString.Replace(vbCrLf, " &&").Replace(vbCr, " &&").Replace(vbLf, " &&").Replace("!", " &&").Replace("|", " "))
                Next i
                Dim cadenafinal As String = constructorcadena.ToString
                ' Each field was prefixed with "|", so dropping the first character leaves
                ' "v1|v2|v3".
                ResultadoFinal.Add(cadenafinal.SafeSubstring(1, cadenafinal.Length - 1))
                constructorcadena.Clear()
            Next

        Catch ex As Exception
            Mensaje = ex.Message
            ResultadoFinal.Add("Error: ")
        End Try
        ' An empty result is reported as one "Error: " entry.
        If ResultadoFinal.Count = 0 Then
            ResultadoFinal.Add("Error: ")
        End If
        Return ResultadoFinal
    End Function
    Function EscribirArchivoDesdeDataset(ByVal cadenaConexionConfigurada As String, ByVal sentenciaSQL As String, ByVal nombreArchivo As String, Optional ByVal indiceProcesado As String = "", Optional ByVal senteciaNumero As String = "")
        Dim leerconsulta As New BaseDatos.EjecutarSelectSql

        Mensaje = ""
        Dim ResultadoFinal As New ArrayList

        Dim rutaensendo As String = RutaPrincipal.DatosConfiguracion(31) & "\" & System.IO.Path.GetFileNameWithoutExtension(nombreArchivo) & "_" & indiceProcesado & "_" & senteciaNumero & ".txt"
        Dim ensendo As String = ""

        ' A statement of the form "connection |& sql" carries its own connection string, which
        ' overrides the parameter.
        If sentenciaSQL.Contains("|&") Then
            cadenaConexionConfigurada = Split(sentenciaSQL, "|&")(0).Trim
            sentenciaSQL = Split(sentenciaSQL, "|&")(1).Trim
        End If
        Try

            Dim dataset As DataSet = leerconsulta.SeleccionarSelect(sentenciaSQL, cadenaConexionConfigurada)

            Dim constructorcadena As StringBuilder = New StringBuilder

            For Each fila In dataset.Tables("EjecucionSelect").Rows
                For i = 0 To fila.ItemArray.Length - 1 Step 1
                    ' The "\n" and "\r" here are literal backslash pairs, since VB strings have no
                    ' escape sequences.
                    constructorcadena.Append("|").Append(fila(i).ToString.Replace("|", " ").Replace(vbCrLf, " ").Replace(vbCr, " ").Replace("\n", " ").Replace("\r", " ").Replace(vbLf, " "))
                Next i
                Dim cadenafinal As String = constructorcadena.ToString
                ensendo = cadenafinal
                ResultadoFinal.Add(ensendo.SafeSubstring(1, ensendo.Length - 1))
                ensendo = ""
                constructorcadena.Clear()
            Next

        Catch ex As Exception
            Mensaje = ex.Message
            ResultadoFinal.Add("Error: " & Mensaje)
        End Try

        Try
            ' If the query failed and the file exists, the file's lines replace the error entry.
            ' With zero rows and an existing file, ResultadoFinal(0) throws, the catch swallows
            ' it, and an empty list is returned without writing.
            If FILE.Exists(rutaensendo) Then
                If ResultadoFinal(0).ToString.StartsWith("Error:") Then
                    Dim abc As New LeerArchivos

                    ResultadoFinal = abc.LeerArchivo(rutaensendo, "")
                End If
            End If
            ' A non-empty list, even one holding only an error line, goes to the file for this
            ' statement.
            If Not ResultadoFinal.Count = 0 Then
                EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(rutaensendo, ResultadoFinal)
            Else
                ResultadoFinal.Add("Error: " & Mensaje)
            End If
        Catch ex As Exception

        End Try


            Return ResultadoFinal
    End Function

End Class
