' Writes small Windows batch files from command lines collected in the shared datosArchivos list,
' each to a fixed path held by RutaPrincipal. Each method clears the list, adds its commands,
' deletes any previous file at the target path and writes the new one through
' EscribirArchivoNombreFijoYCodificacionA, returning that call's message. The two start scripts
' also get a shortcut: one on the current user's desktop, the other in the Startup folder of every
' profile listed in the registry. The datosArchivos and mensaje fields are shared, so calls on one
' instance must not overlap.
Imports AlbeNia.BaseDatos

Public Class CrearArchivosComplementos
    Dim datosArchivos As New ArrayList
    Dim mensaje As String = ""
    Dim CrearAccesoDirecto As New CrearAccesosDirectos

    Public Function CrearBATParaCopiarArchivosAeTemporalAEntrada(extension As String)

        ' Cuts the install path at "Adaptador", so "C:\App\Adaptador\" becomes "C:\App\". It
        ' writes back into RutaPrincipal.RutaInstalacion, so every later reader sees the shortened
        ' path.
        If RutaPrincipal.RutaInstalacion.Contains("Adaptador") Then
            RutaPrincipal.RutaInstalacion = RutaPrincipal.RutaInstalacion.Substring(0, RutaPrincipal.RutaInstalacion.IndexOf("Adaptador"))
        End If
        datosArchivos.Clear()
        ' The files are copied first and deleted second, so the order of these two lines keeps the
        ' Temp files until the copy has run.
        datosArchivos.Add("Copy " + RutaPrincipal.RutaInstalacion + "Temp\*." + extension + " " & RutaPrincipal.DatosConfiguracion(30))
        datosArchivos.Add("Del " + RutaPrincipal.RutaInstalacion + "Temp\*." + extension)

        ' The old file is removed first, so the written file holds only the new commands.
        Call EliminarArchivo(RutaPrincipal.RutaParametrosCopiarBat)

        mensaje = EscribirArchivoNombreFijoYCodificacionA(RutaPrincipal.RutaParametrosCopiarBat, datosArchivos)
        Return mensaje
    End Function
    Public Function CrearBATParaIniciarAlbeNiaAdaptadorSRVLocal(Optional usuario As String = "")


        Dim escritorio As String = My.Computer.FileSystem.SpecialDirectories.Desktop
        datosArchivos.Clear()
        ' With a user given, the filter stops only processes owned by whoever runs the batch,
        ' because %username% is expanded when the script runs.
        If usuario <> "" Then
            datosArchivos.Add("taskkill /IM AlbeNiaAdaptadorSRV.exe -f /fi " + Chr(34) + "USERNAME eq %username%" + Chr(34))
        Else
            datosArchivos.Add("taskkill /IM AlbeNiaAdaptadorSRV.exe -f")
        End If
        datosArchivos.Add("start " + RutaPrincipal.RutaAlbeniaServicio)


        Call EliminarArchivo(RutaPrincipal.RutaConfiguracionOtros)
        mensaje = EscribirArchivoNombreFijoYCodificacionA(RutaPrincipal.RutaConfiguracionOtros, datosArchivos)


        CrearAccesoDirecto.CreateShortCut(RutaPrincipal.RutaConfiguracionOtros, escritorio, "BatAlbeNiaAdaptadorSRV")

        Return mensaje
    End Function
    Public Function CrearBATParaIniciarAlbeNiaAdaptadorSRVLocalyMensajes(Optional usuario As String = "")


        datosArchivos.Clear()
        ' With no user, no taskkill lines are written and the script only starts both programs.
        If usuario <> "" Then
            datosArchivos.Add("taskkill /IM TelneVio.exe -f /fi " + Chr(34) + "USERNAME eq %username%" + Chr(34))
        End If
        datosArchivos.Add("start " + RutaPrincipal.RutaAlbeNiaMensajes)
        If usuario <> "" Then
            datosArchivos.Add("taskkill /IM AlbeNiaAdaptadorSRV.exe -f /fi " + Chr(34) + "USERNAME eq %username%" + Chr(34))
        End If
        datosArchivos.Add("start " + RutaPrincipal.RutaAlbeniaServicio)


        Call EliminarArchivo(RutaPrincipal.RutaConfiguracionOtros)
        mensaje = EscribirArchivoNombreFijoYCodificacionA(RutaPrincipal.RutaConfiguracionOtros, datosArchivos)

        ' Each subkey under ProfileList gives a ProfileImagePath, and the same shortcut is placed
        ' in that profile's Startup folder.
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion\ProfileList")

        For Each keyName As String In key.GetSubKeyNames()
            Using subkey = key.OpenSubKey(keyName)
                Dim UserDirectory As String = DirectCast(subkey.GetValue("ProfileImagePath"), String) + "\AppData\Roaming\Microsoft\Windows\Start Menu\Programs\Startup"
                CrearAccesoDirecto.CreateShortCut(RutaPrincipal.RutaConfiguracionOtros, UserDirectory, "BatAlbeNiaAdaptadorSRV")
            End Using
        Next

        Return mensaje
    End Function

End Class
