' Provides shared text-cleaning helpers that remove or replace characters in strings. Each
' function returns a changed string built from its input and keeps no state between calls.
' QuitarCaracteresParaTagsArchivo, which is applied to tag values extracted from documents, reads
' its replacement table from configuration entry 360 on every call.
Imports AlbeNia.Libreria.ManejosArchivos.ManejoExcepciones.EventosSistema
Imports AlbeNia.Libreria.ManejosArchivos.ManejoExcepciones
Imports AlbeNia.Libreria.ManejosArchivos.ManejoDatos.Limpieza
Imports System.Drawing.Imaging
Imports System.Text.Encodings.Web
Imports AlbeNia.BaseDatos
Imports AlbeNia.Libreria.ManejosArchivos.ManejoDirectorios
Imports AlbeNia.Libreria.ManejosArchivos.ManejoArchivos
Imports AlbeNia.Libreria.ManejosArchivos.ManejoDatos.ManejoStrings
Imports AlbeNia.Libreria.ManejosArchivos.ManejoSharepointOnline
Imports AlbeNia.Libreria.ManejosArchivos.ManejoDocumentos
Imports AlbeNia.Libreria.ManejosArchivos.ManejoExcepciones.EventosProcesamientoSistema
Imports AlbeNia.Libreria.ManejosArchivos.ManejoFtp
Imports AlbeNia.Libreria.ManejosArchivos.ManejoExcel
Imports System.IO
Imports System.Text.Json
Public NotInheritable Class QuitarCaracteres
    Public Shared Function QuitarCaracteresEspeciales(linea As String, quitarCaracter As String, separador As String)
        Try
            ' When the list contains the separator, it is split and each non-empty piece is
            ' removed in turn, so "a-b.c" with "-;." and ";" gives "abc". Otherwise the whole
            ' second argument is removed as a single string.
            If quitarCaracter.Contains(separador) Then
                Dim Caracteres As String() = Split(quitarCaracter, separador)
                For Each carac As String In Caracteres
                    If carac <> "" Then
                        linea = linea.Replace(carac, "")
                    End If
                Next
            Else
                linea = linea.Replace(quitarCaracter, "")
            End If
        Catch ex As Exception

        End Try
        Return linea
    End Function
    Public Shared Function QuitarCaracteresFechas(fecha As String, Optional Agregar As Boolean = True)
        Dim Linea As String = fecha
        ' Strips separators, spaces and every A, M and P in either case wherever they occur, so
        ' "10:30 PM" becomes "1030".
        Linea = Linea.Replace("/", "")

        Linea = Linea.Replace("-", "")
        Linea = Linea.Replace(":", "")
        Linea = Linea.Replace(".", "")
        Linea = Linea.Replace("A", "")
        Linea = Linea.Replace("M", "")
        Linea = Linea.Replace("a", "")
        Linea = Linea.Replace("m", "")
        Linea = Linea.Replace("P", "")
        Linea = Linea.Replace("p", "")
        Linea = Linea.Replace(" ", "")
        ' With Agregar, the result gets a leading "_" and the current millisecond (0 to 999,
        ' unpadded) at the end, so two calls on the same input can give different results.
        If Agregar Then
            Linea = "_" & Linea & Date.Now.Millisecond
        End If


        Return Linea
    End Function
    Public Shared Function QuitarCaracteresBS(cadenaConexion As String)
        Dim BasesdeDatos As New ArrayList()
        BasesdeDatos.Add("SQLServer 2000_")
        BasesdeDatos.Add("SQLServer 2003_")
        BasesdeDatos.Add("SQLServer 2005_")
        BasesdeDatos.Add("SQLServer 2008_")
        BasesdeDatos.Add("SQLCE_")
        BasesdeDatos.Add("MySQL_")
        BasesdeDatos.Add("Access_")
        BasesdeDatos.Add("Excel_")
        BasesdeDatos.Add("DSN_")
        ' Removes each of the nine fixed prefixes wherever it appears in the string.
        For index As Integer = 0 To BasesdeDatos.Count - 1
            cadenaConexion = cadenaConexion.Replace(BasesdeDatos.Item(index), "")
        Next
        Return cadenaConexion
    End Function
    Public Shared Function QuitarCaracteresDesdeArchivo(rutaArchivo As String, linea As String)
        Dim lineaOriginal As String = linea
        If File.Exists(rutaArchivo) Then
            Dim Leer As New LeerArchivos
            ' Every entry read from the file is removed from the line, with a trim after each
            ' removal. A missing file leaves the line unchanged.
            Dim Datos As ArrayList = Leer.LeerArchivo(rutaArchivo, "")
            For Each Caracter As String In Datos
                lineaOriginal = lineaOriginal.Replace(Caracter, "").Trim
            Next
        End If
        Return lineaOriginal
    End Function
    Public Shared Function QuitarCacter(cadena As String, caracter As String)
        ' Removes a single leading character when the string starts with caracter, so a
        ' multi-character caracter loses only its first character.
        If cadena.StartsWith(caracter) Then
            cadena = cadena.Substring(1, cadena.Length - 1)
        End If
        Return cadena
    End Function
    Public Shared Function QuitarCaracteresParaTagsArchivo(cadena As String)
        Dim LineaReemplazar As String = cadena
        ' A non-blank entry 360 is a CRLF-separated list of "from,to" pairs, applied in order with
        ' a trim after each. Every line in it needs a comma, or Split(...)(1) throws to the
        ' caller. When the entry is blank, a fixed set removes °, ?, | and & and turns Ñ and ñ
        ' into N and n.
        If DatosConfiguracion(360).trim() <> "" Then
            Dim ListaReemplazar As String() = Split(DatosConfiguracion(360).ToString(), vbCrLf)
            For Each lista As String In ListaReemplazar
                LineaReemplazar = LineaReemplazar.Replace(lista.Split(",")(0).Trim, lista.Split(",")(1).Trim).Trim
            Next
        Else
            LineaReemplazar = LineaReemplazar.Replace("°", "")
            LineaReemplazar = LineaReemplazar.Replace("?", "")
            LineaReemplazar = LineaReemplazar.Replace("Ñ", "N")
            LineaReemplazar = LineaReemplazar.Replace("ñ", "n")
            LineaReemplazar = LineaReemplazar.Replace("|", "")
            LineaReemplazar = LineaReemplazar.Replace("&", "")
        End If
        Return LineaReemplazar
    End Function
End Class
