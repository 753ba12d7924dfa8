''' <summary>
''' Fills blank entries of DatosConfiguracion with defaults and creates the folders its entries
''' name.
''' </summary>
Public Class AsignarValoresPorDefecto
    Private CrearDirectorio As New CrearDirectorios()
    Private Mensaje As String = ""
    ''' <summary>
    ''' Each setting is known only by its position in DatosConfiguracion, so the indices here must
    ''' match wherever the list is filled and read. Only empty entries are changed; values already
    ''' present are kept.
    ''' </summary>
    Public Sub DefinirValorPorDefectoCheckBox()
        'Asigno valor por defecto a los checkbox que regulan si se descarga o no en el flujo de Procesa ya que si no reciben un valor dará error en diferentes soportes
        If DatosConfiguracion.Count <= 320 Then
            Dim indx As Integer = 0
            'Asigno valores vacios para que esté inicializado y realizar posteriormente la comprobación
            For indx = 0 To 201 'Importante dejarlo asignando valores a mas de los que tiene
                DatosConfiguracion.Add("")
            Next
        End If
        ' Any exception here ends the method without a message, and entries after the failing line
        ' keep their blank value.
        Try

            ' An entry that is Nothing makes ToString throw, which lands in the Catch below.
            If DatosConfiguracion.Item(1).ToString = "" Then DatosConfiguracion.Item(1) = False
            If DatosConfiguracion.Item(3).ToString = "" Then DatosConfiguracion.Item(3) = False
            If DatosConfiguracion.Item(5).ToString = "" Then DatosConfiguracion.Item(5) = False
            If DatosConfiguracion.Item(6).ToString = "" Then DatosConfiguracion.Item(6) = False
            If DatosConfiguracion.Item(7).ToString = "" Then DatosConfiguracion.Item(7) = False
            If DatosConfiguracion.Item(8).ToString = "" Then DatosConfiguracion.Item(8) = False
            If DatosConfiguracion.Item(9).ToString = "" Then DatosConfiguracion.Item(9) = False
            If DatosConfiguracion.Item(10).ToString = "" Then DatosConfiguracion.Item(10) = False
            If DatosConfiguracion.Item(14).ToString = "" Then DatosConfiguracion.Item(14) = False
            If DatosConfiguracion.Item(18).ToString = "" Then DatosConfiguracion.Item(18) = False
            If DatosConfiguracion.Item(19).ToString = "" Then DatosConfiguracion.Item(19) = False
            If DatosConfiguracion.Item(20).ToString = "" Then DatosConfiguracion.Item(20) = False
            If DatosConfiguracion.Item(22).ToString = "" Then DatosConfiguracion.Item(22) = False
            If DatosConfiguracion.Item(23).ToString = "" Then DatosConfiguracion.Item(23) = False
            If DatosConfiguracion.Item(24).ToString = "" Then DatosConfiguracion.Item(24) = False
            If DatosConfiguracion.Item(26).ToString = "" Then DatosConfiguracion.Item(26) = False
            If DatosConfiguracion.Item(39).ToString = "" Then DatosConfiguracion.Item(39) = False
            If DatosConfiguracion.Item(78).ToString = "" Then DatosConfiguracion.Item(78) = False
            If DatosConfiguracion.Item(81).ToString = "" Then DatosConfiguracion.Item(81) = False
            If DatosConfiguracion.Item(83).ToString = "" Then DatosConfiguracion.Item(83) = False
            If DatosConfiguracion.Item(84).ToString = "" Then DatosConfiguracion.Item(84) = False
            If DatosConfiguracion.Item(85).ToString = "" Then DatosConfiguracion.Item(85) = False
            If DatosConfiguracion.Item(95).ToString = "" Then DatosConfiguracion.Item(95) = False
            If DatosConfiguracion.Item(119).ToString = "" Then DatosConfiguracion.Item(119) = False
            If DatosConfiguracion.Item(120).ToString = "" Then DatosConfiguracion.Item(120) = False
            If DatosConfiguracion.Item(121).ToString = "" Then DatosConfiguracion.Item(121) = False
            If DatosConfiguracion.Item(123).ToString = "" Then DatosConfiguracion.Item(123) = False
            If DatosConfiguracion.Item(125).ToString = "" Then DatosConfiguracion.Item(125) = False
            If DatosConfiguracion.Item(127).ToString = "" Then DatosConfiguracion.Item(127) = False
            If DatosConfiguracion.Item(131).ToString = "" Then DatosConfiguracion.Item(131) = False 'Tabla Productos de BD Apli
            If DatosConfiguracion.Item(133).ToString = "" Then DatosConfiguracion.Item(133) = False
            If DatosConfiguracion.Item(136).ToString = "" Then DatosConfiguracion.Item(136) = False
            If DatosConfiguracion.Item(146).ToString = "" Then DatosConfiguracion.Item(146) = False
            ''''CREACION DE ARRAY PARA CONTROLAR CONFIGURACION DE UNA LISTA REFERENTE A LOS FABRICANTES A PROCESAR EN PROCESA 1.0 *DecimanonaParte**PROCESAFABRICANTES******
            Dim array = Split(DatosConfiguracion.Item(151), "|")
            Dim ArrayConfiguraciones As New ArrayList
            If array.Length = 1 Then
                ArrayConfiguraciones.Add(array(0))
                For i As Integer = 1 To 12
                    ArrayConfiguraciones.Add(False)
                Next
            Else
                For i As Integer = 0 To array.Length - 1
                    If array(i).ToString = "" Then ArrayConfiguraciones.Add(False) Else ArrayConfiguraciones.Add(array(i))
                Next
            End If
            Dim Configuracion = ""
            For i As Integer = 0 To ArrayConfiguraciones.Count - 1
                Configuracion = Configuracion & "|" & ArrayConfiguraciones.Item(i)
            Next
            ' Removes the "|" that the loop puts before the first element.
            Configuracion = Configuracion.Substring(1, Configuracion.Length - 1)
            If DatosConfiguracion.Item(151).ToString.Contains("") Then DatosConfiguracion.Item(151) = Configuracion
            ''''CREACION DE ARRAY PARA CONTROLAR CONFIGURACION DE UNA LISTA REFERENTE A LOS FABRICANTES A PROCESAR EN PROCESA 1.0 *DecimanonaParte*****************************

            If DatosConfiguracion.Item(169).ToString = "" Then DatosConfiguracion.Item(169) = False
            If DatosConfiguracion.Item(172).ToString = "" Then DatosConfiguracion.Item(172) = False
            If DatosConfiguracion.Item(174).ToString = "" Then DatosConfiguracion.Item(174) = False
            If DatosConfiguracion.Item(178).ToString = "" Then DatosConfiguracion.Item(178) = False
            If DatosConfiguracion.Item(181).ToString = "" Then DatosConfiguracion.Item(181) = False
            If DatosConfiguracion.Item(183).ToString = "" Then DatosConfiguracion.Item(183) = False
            If DatosConfiguracion.Item(184).ToString = "" Then DatosConfiguracion.Item(184) = False
            If DatosConfiguracion.Item(191).ToString = "" Then DatosConfiguracion.Item(191) = False
            If DatosConfiguracion.Item(196).ToString = "" Then DatosConfiguracion.Item(196) = False
            If DatosConfiguracion.Item(206).ToString = "" Then DatosConfiguracion.Item(206) = False 'SALTAR RUTA UNA VEZ CREADA LA RUTA DEL ORIGINAL
            If DatosConfiguracion.Item(208).ToString = "" Then DatosConfiguracion.Item(208) = False
            If DatosConfiguracion.Item(210).ToString = "" Then DatosConfiguracion.Item(210) = False
            If DatosConfiguracion.Item(212).ToString = "" Then DatosConfiguracion.Item(212) = False
            If DatosConfiguracion.Item(213).ToString = "" Then DatosConfiguracion.Item(213) = False
            If DatosConfiguracion.Item(217).ToString = "" Then DatosConfiguracion.Item(217) = False 'SALTAR RUTA
            If DatosConfiguracion.Item(223).ToString = "" Then DatosConfiguracion.Item(223) = False 'SALTAR RUTA
            If DatosConfiguracion.Item(227).ToString = "" Then DatosConfiguracion.Item(227) = False 'SALTAR RUTA
            If DatosConfiguracion.Item(231).ToString = "" Then DatosConfiguracion.Item(231) = False
            If DatosConfiguracion.Item(232).ToString = "" Then DatosConfiguracion.Item(232) = False
            If DatosConfiguracion.Item(234).ToString = "" Then DatosConfiguracion.Item(234) = False
            If DatosConfiguracion.Item(238).ToString = "" Then DatosConfiguracion.Item(238) = False
            If DatosConfiguracion.Item(239).ToString = "" Then DatosConfiguracion.Item(239) = False
            If DatosConfiguracion.Item(265).ToString = "" Then DatosConfiguracion.Item(265) = False 'Comprobar la Tabla para integraciones
            If DatosConfiguracion.Item(12).ToString = "" Then DatosConfiguracion.Item(12) = False 'Muestra Nombre Producto Y Laboratorio
            ' Entries 241 to 245 default to the number 2, not to False.
            If DatosConfiguracion.Item(241).ToString = "" Then DatosConfiguracion.Item(241) = 2 'Excedidas unidades de comparaciones Segundo Proveedor
            If DatosConfiguracion.Item(242).ToString = "" Then DatosConfiguracion.Item(242) = 2 'Excedidas unidades de comparaciones Segundo Proveedor
            If DatosConfiguracion.Item(243).ToString = "" Then DatosConfiguracion.Item(243) = 2 'Excedidas unidades de comparaciones Segundo Proveedor
            If DatosConfiguracion.Item(244).ToString = "" Then DatosConfiguracion.Item(244) = 2 'Excedidas unidades de comparaciones Segundo Proveedor
            If DatosConfiguracion.Item(245).ToString = "" Then DatosConfiguracion.Item(245) = 2 'Excedidas unidades de comparaciones Segundo Proveedor
            ' Entry 34 takes the current value of entry 30 instead of a fixed default, so it stays
            ' blank if entry 30 is blank.
            If DatosConfiguracion.Item(34).ToString = "" Then DatosConfiguracion.Item(34) = DatosConfiguracion.Item(30) 'Realizamos la recogida de las FT por dia
            If DatosConfiguracion.Item(254).ToString = "" Then DatosConfiguracion.Item(254) = False
            If DatosConfiguracion.Item(131).ToString = "" Then DatosConfiguracion.Item(131) = False
            If DatosConfiguracion.Item(131).ToString = "" Then DatosConfiguracion.Item(131) = False 'TABLA PRODUCTOS ASOCIADA A KPI 3
            If DatosConfiguracion.Item(263).ToString = "" Then DatosConfiguracion.Item(263) = False
            If DatosConfiguracion.Item(268).ToString = "" Then DatosConfiguracion.Item(268) = False 'ACTIVACION ASCENDENTE O DESCENDENTE DE PRECIOS
            If DatosConfiguracion.Item(270).ToString = "" Then DatosConfiguracion.Item(270) = False 'FT DESACTIVADAS SUSTRAER SÓLO AL NUESTRO
            If DatosConfiguracion.Item(271).ToString = "" Then DatosConfiguracion.Item(271) = False
            If DatosConfiguracion.Item(273).ToString = "" Then DatosConfiguracion.Item(273) = False 'ACTIVA CUPONES SE COBRA O NO SEGUN IMPORTE DE COMPRA
            If DatosConfiguracion.Item(274).ToString = "" Then DatosConfiguracion.Item(274) = False
            If DatosConfiguracion.Item(276).ToString = "" Then DatosConfiguracion.Item(276) = False
            If DatosConfiguracion.Item(280).ToString = "" Then DatosConfiguracion.Item(280) = False
            If DatosConfiguracion.Item(208).ToString = "" Then DatosConfiguracion.Item(208) = False
            If DatosConfiguracion.Item(282).ToString = "" Then DatosConfiguracion.Item(282) = False
            If DatosConfiguracion.Item(283).ToString = "" Then DatosConfiguracion.Item(283) = False
            If DatosConfiguracion.Item(284).ToString = "" Then DatosConfiguracion.Item(284) = False
            If DatosConfiguracion.Item(307).ToString = "" Then DatosConfiguracion.Item(307) = False 'SOLO ACTIVADA DESCARGA POR COMPARADOR SOLO MUY BARATOS
            If DatosConfiguracion.Item(310).ToString = "" Then DatosConfiguracion.Item(310) = False 'ACTIVACION COMPAÑIAS EXCLUYENTES
            If DatosConfiguracion.Item(266).ToString = "" Then DatosConfiguracion.Item(266) = False
            If DatosConfiguracion.Item(316).ToString = "" Then DatosConfiguracion.Item(316) = False
            If DatosConfiguracion.Item(317).ToString = "" Then DatosConfiguracion.Item(317) = False
            If DatosConfiguracion.Item(322).ToString = "" Then DatosConfiguracion.Item(322) = False
            If DatosConfiguracion.Item(332).ToString = "" Then DatosConfiguracion.Item(332) = False
            If DatosConfiguracion.Item(333).ToString = "" Then DatosConfiguracion.Item(333) = False
            If DatosConfiguracion.Item(334).ToString = "" Then DatosConfiguracion.Item(334) = False
            If DatosConfiguracion.Item(338).ToString = "" Then DatosConfiguracion.Item(338) = False
            If DatosConfiguracion.Item(341).ToString = "" Then DatosConfiguracion.Item(341) = False
            If DatosConfiguracion.Item(336).ToString = "" Then DatosConfiguracion.Item(336) = False
            If DatosConfiguracion.Item(266).ToString = "" Then DatosConfiguracion.Item(266) = False
            If DatosConfiguracion.Item(349) = "" Then DatosConfiguracion.Item(349) = False 'Tabla productos de compare en area de maestros
            If DatosConfiguracion.Item(353) = "" Then DatosConfiguracion.Item(353) = False 'Columna Tabla productos de compare en area de maestros
            If DatosConfiguracion.Item(354) = "" Then DatosConfiguracion.Item(354) = False 'Columna Tabla productos de compare en area de maestros
            If DatosConfiguracion.Item(356) = "" Then DatosConfiguracion.Item(356) = False 'Columna Tabla productos de compare en area de maestros
            If DatosConfiguracion.Item(357) = "" Then DatosConfiguracion.Item(357) = False
        Catch ex As Exception
            Dim Mensaje = ""

        End Try


    End Sub


    ''' <summary>
    ''' Método que se usa para crear los directorios que no existen en nuestro disco duro, solamente los directorios necesarios para procesar un pedido
    ''' </summary>
    ''' <returns></returns>
    Public Function CrearDirectoriosProcesamiento()
        ' A failure stops the whole loop, and its message is returned instead of being thrown.
        Try
            For i As Integer = 0 To DatosConfiguracion.Count - 1
                Dim j As String = DatosConfiguracion.Item(i)
                ' An entry counts as a folder path when ":\" appears within its first five
                ' characters, as in "C:\Pedidos". Flags stored as False read as "False" and are
                ' skipped.
                If SafeSubstring(j, 0, 5).Contains(":\") Then
                    CrearDirectorio.CrearDirectorio(j)
                    ' The folder in entry 96 also gets a Procesados subfolder.
                    If i = 96 Then CrearDirectorio.CrearDirectorio(j & "\Procesados")
                End If
                If i = 146 Then
                    ' Entry 147 is read only while the flag in entry 146 is True.
                    If DatosConfiguracion.Item(146) = True Then
                        If DatosConfiguracion.Item(147) <> "" Then
                            ' Only the first line of entry 147, split on carriage return, is used.
                            ' Its second space-separated word becomes the path once doubled
                            ' backslashes are collapsed and parentheses removed: "X
                            ' (C:\\Datos\\CSV)" gives "C:\Datos\CSV". A first line with no space
                            ' throws, and the Catch ends the loop.
                            Dim Archivoss = DatosConfiguracion.Item(147).toString.Split(Chr(13))
                            Dim Directorios = Archivoss(0).split(" "c)(1).Replace("\\", "\").Replace("(", "").Replace(")", "")
                            ' The folder is created only when its path contains "CSV", matched
                            ' with case.
                            If Directorios.Contains("CSV") Then
                                CrearDirectorio.CrearDirectorio(Directorios)
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            Mensaje = ex.Message
        End Try
        Return Mensaje
    End Function

End Class
