' Builds a new file name that starts with the account name of the path's owner.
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
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports AlbeNia.Libreria.ManejosArchivos.ManejoDatos
Public Class PropietarioArchivos
    Dim Eventos As New ProcesarEventos
    Public Function ExtraerPropietarioArchivo(nombreArchivo As String)
        Dim nuevonombreArchivo As String = ""
        Dim PropietarioArchivo As String = ""
        Try
            Dim rutaArchivo As String = nombreArchivo
            Dim dinfo = New DirectoryInfo(rutaArchivo)
            Dim directorySecurity = dinfo.GetAccessControl()
            Dim ntAccount As NTAccount = directorySecurity.GetOwner(GetType(NTAccount))
            PropietarioArchivo = ntAccount.ToString.Substring(ntAccount.ToString.IndexOf("\"), ntAccount.ToString.Length - ntAccount.ToString.IndexOf("\")) & "__" & Path.GetFileName(nombreArchivo)
            nuevonombreArchivo = PropietarioArchivo.Replace("\", "").Trim

        Catch ex As Exception
            ' An owner name without a backslash makes Substring throw; that failure, like any
            ' other, is reported as an error event and leaves the result empty.
            Eventos.ProcesarEventos(EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
        Return nuevonombreArchivo
    End Function
End Class
