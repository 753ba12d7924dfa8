' Builds a list of tagged message lines from the configuration for the message sections: banks,
' observations, resolution, comments, other messages, traffic, copies, coupon and status. Each
' entry is a tag, two spaces, then the configured text. The tag spelling depends on whether a
' TagsEnMinuscula.ini file exists in RutaConfigOMensajes. Sections are appended in the fixed order
' of the code below, and the configuration indices do not follow that order (resolution reads 44
' after observations reads 45). A multi-line section is split so that each of its lines becomes a
' separate entry.
Imports System.IO

Public Class InsertarMensajes
    Private LeerArchivo As New LeerArchivos
    Public Function ConsolidarMensajes() As ArrayList
        Dim ArrayDinamico As New ArrayList
        Dim Mensajes As New Dictionary(Of String, String)

        ' Only the dictionary values change with the ini file, so the lookups below use the same
        ' keys either way. For example, the bank line "ABC" becomes "@bancos  ABC" when the file
        ' exists and "@BANCO  ABC" when it does not.
        If File.Exists(Path.Combine(RutaConfigOMensajes, "TagsEnMinuscula.ini")) Then
            Mensajes.Add("@BANCO", "@bancos  ")
            Mensajes.Add("@OBSER", "@observaciones  ")
            Mensajes.Add("@RESOL", "@resolucion  ")
            Mensajes.Add("@COMEN", "@comentarios  ")
            Mensajes.Add("@OTMSJ", "@otrosmensajes  ")
            Mensajes.Add("@TRAFI", "@trafico  ")
            Mensajes.Add("@COPIA", "@copias  ")
            Mensajes.Add("@CUPON", "@cupon  ")
            Mensajes.Add("@ESTAD", "@estado  ")
        Else
            Mensajes.Add("@BANCO", "@BANCO  ")
            Mensajes.Add("@OBSER", "@OBSER  ")
            Mensajes.Add("@RESOL", "@RESOL  ")
            Mensajes.Add("@COMEN", "@COMEN  ")
            Mensajes.Add("@OTMSJ", "@OTMSJ  ")
            Mensajes.Add("@TRAFI", "@TRAFI  ")
            Mensajes.Add("@COPIA", "@COPIA  ")
            Mensajes.Add("@CUPON", "@CUPON  ")
            Mensajes.Add("@ESTAD", "@ESTAD  ")
        End If

        Dim DatosArchivo() As String

        'MENSAJES-BANCOS
        If Not DatosConfiguracion(43) = "" Then
            DatosArchivo = Split(DatosConfiguracion(43), vbNewLine)
            ' A section is skipped as a whole when its first line contains "Personalizado", not
            ' just that one line. Empty lines inside a section, such as one produced by a trailing
            ' newline, are still added as entries holding only the tag.
            If Not DatosArchivo(0).Contains("Personalizado") Then
                For Fila As Integer = 0 To DatosArchivo.Count - 1
                    ArrayDinamico.Add(Mensajes("@BANCO") & DatosArchivo(Fila).ToString)
                Next
            End If
        End If
        'Mensajes De Observaciones
        If Not DatosConfiguracion(45) = "" Then
            DatosArchivo = Split(DatosConfiguracion(45), vbNewLine)
            If Not DatosArchivo(0).Contains("Personalizado") Then
                For Fila As Integer = 0 To DatosArchivo.Count - 1
                    ArrayDinamico.Add(Mensajes("@OBSER") & DatosArchivo(Fila).ToString)
                Next
            End If

        End If
        'Mensajes De Resolucion
        If Not DatosConfiguracion(44) = "" Then
            DatosArchivo = Split(DatosConfiguracion(44), vbNewLine)
            If Not DatosArchivo(0).Contains("Personalizado") Then
                For Fila As Integer = 0 To DatosArchivo.Count - 1
                    ArrayDinamico.Add(Mensajes("@RESOL") & DatosArchivo(Fila).ToString)
                Next
            End If

        End If
        'Mensajes De Comentarios
        If Not DatosConfiguracion(46) = "" Then
            DatosArchivo = Split(DatosConfiguracion(46), vbNewLine)
            If Not DatosArchivo(0).Contains("Personalizado") Then
                For Fila As Integer = 0 To DatosArchivo.Count - 1
                    ArrayDinamico.Add(Mensajes("@COMEN") & DatosArchivo(Fila).ToString)
                Next
            End If

        End If
        'Mensajes De Otros Mensajes
        If Not DatosConfiguracion(47) = "" Then
            DatosArchivo = Split(DatosConfiguracion(47), vbNewLine)
            If Not DatosArchivo(0).Contains("Personalizado") Then
                For Fila As Integer = 0 To DatosArchivo.Count - 1
                    ArrayDinamico.Add(Mensajes("@OTMSJ") & DatosArchivo(Fila).ToString)
                Next
            End If
        End If
        'Mensajes De Trafico
        If Not DatosConfiguracion(313) = "" Then
            DatosArchivo = Split(DatosConfiguracion(313), vbNewLine)
            If Not DatosArchivo(0).Contains("Personalizado") Then
                For Fila As Integer = 0 To DatosArchivo.Count - 1
                    ArrayDinamico.Add(Mensajes("@TRAFI") & DatosArchivo(Fila).ToString)
                Next
            End If
        End If
        'Mensaje Copia
        If IsNumeric(DatosConfiguracion(49)) Then
            ArrayDinamico.Add(Mensajes("@COPIA") & DatosConfiguracion(49))
        End If
        'Cupon
        If Not DatosConfiguracion(314) = "" Then
            ArrayDinamico.Add(Mensajes("@CUPON") & DatosConfiguracion(314))
        End If
        'Estado
        If Not DatosConfiguracion(48) = "" Then
            ArrayDinamico.Add(Mensajes("@ESTAD") & DatosConfiguracion(48))
        End If
        Return ArrayDinamico
    End Function
End Class
