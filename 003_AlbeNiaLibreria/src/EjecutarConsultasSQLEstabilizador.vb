Imports System.Text
Imports AlbeNia.BaseDatos

Public Class EjecutarConsultasSQLEstabilizador
    Dim EjecutarSelect As New EjecutarSelectSql()

    Public Function EjecutarConsultaYLlevarACSV(parametrosConsulta As ArrayList)
        Dim ArraylistRetorno As New ArrayList

        'esto era para otros estabilizadores que necsitabn ejcuatr más de un selec
        'estabilizador general, estabilizador gases sin ecv
        '-dia, se sefini si se enviara el csv en espacios separador por pipes

        Dim constructorCSV As New StringBuilder

        Try
            For consultaSelect As Integer = 0 To parametrosConsulta.Count - 1 'cuando se tiene más de un select en el estabilizador, se toma acá
                'discriminar si la base nmro_documento esta vacia 
                Dim consultaEstabilizadorGeneral As String = String.Format(DatosConfiguracion(297), parametrosConsulta(consultaSelect))
                Dim resultadoConsulta As DataSet = EjecutarSelect.SeleccionarSelect(consultaEstabilizadorGeneral, DatosConfiguracion(29))

                'armar posteriormente todo el con nombre de campo pipe y todos los datos el objetivo
                Dim ttem As DataTable = resultadoConsulta.Tables("EjecucionSelect")

                'traer los cabecero
                For Each Columna As DataColumn In ttem.Columns
                    constructorCSV.Append(Columna.ColumnName + "|")
                Next
                constructorCSV.Append(Chr(13) + Chr(10))


                'traer los resultados en csv 
                'recorrer todo 
                For Each riw As DataRow In ttem.Rows
                    constructorCSV.Clear()
                    For Each Columna As DataColumn In ttem.Columns

                        constructorCSV.Append(riw(Columna).ToString + "|")

                    Next
                    constructorCSV.Append(Chr(13) + Chr(10))
                    ArraylistRetorno.Add(constructorCSV.ToString)

                Next

            Next
        Catch ex As Exception
            Dim seguimiento As String = ex.StackTrace
            MsgBox("Error CSV" + ex.Message + seguimiento)
        End Try

        Return ArraylistRetorno

    End Function
End Class
