' Converts date text between part orders, separators and month spellings (numbers, Spanish
' abbreviations and full names, English names), and normalizes free-form dates to yyyy-MM-dd.
' Convertirfecha is the central path: it splits the input, fills the Dia, Mes and Year fields by
' position, respells the month through SeleccionarMes and joins the parts in the destination
' order; ConvertirFechasLimpias feeds it space-separated text. The two
' ConvertirFechaAFormatoAlbeNia functions strip Spanish connectors, pass the text through
' TraducirMeses and let DateTime parsing under chosen cultures do the real work. Several functions
' catch conversion errors and fall back to their input or to "-", while ConvertirfechaMes and
' ConvertirfechaMesANumero can still throw on a malformed month part.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports AlbeNia.SQL

Public Class ConvertirFechas
    ''' <summary>
    ''' Dia, Mes and Year hold the parts of the date Convertirfecha is working on; they live on the
    ''' instance, so a FormatoFecha matching none of its cases leaves them as the previous call on
    ''' this instance set them.
    ''' </summary>
    Dim Mes As String = ""
    Dim Dia As String = ""
    Dim Year As String = ""

    ''' <summary>
    ''' FormatoFecha and FormatoFechaDestino give the part order with d, m and a, where upper-case M
    ''' or MM marks a month written as an abbreviation or full name; separador joins the output.
    ''' Example: ("25-12-2023", "dma", "amd", "/") splits on "-" into 25, 12 and 2023 and returns
    ''' "2023/12/25". Any exception, such as fewer than three parts, returns the space-normalized
    ''' input, while an unlisted destination format returns an empty string.
    ''' </summary>
    Public Function Convertirfecha(FechaReal As String, FormatoFecha As String, FormatoFechaDestino As String, separador As String, Optional CompletarDiaMes As Boolean = False)
        Dim FechaConvertida As String = ""
        Try
            ' Replacing double spaces twice collapses runs of up to four spaces to one, so a space
            ' separator does not produce empty parts for such runs.
            FechaReal = FechaReal.Replace("  ", " ").Replace("  ", " ").Trim()
            Dim partido = ""
            ' The input separator is detected, not taken from separador: "-" wins over "/", which
            ' wins over ".", and a space is the fallback; e.g. "2023-12-25 10:30" splits on "-",
            ' so the time stays inside the third part.
            If FechaReal.Contains("-") Then
                partido = "-"
            ElseIf FechaReal.Contains("/") Then
                partido = "/"
            ElseIf FechaReal.Contains(".") Then
                partido = "."
            Else
                partido = " "
            End If
            Dim Partirfecha = Split(FechaReal, partido)
            ' A source month marked M is a Spanish abbreviation (Prefijo 2) and MM a full Spanish
            ' name (Prefijo 3), turned here into a two-digit number; the lookup compares exact
            ' text, so only upper-case names convert.
            If FormatoFecha = "dma" Then
                Dia = Partirfecha(0)
                Mes = Partirfecha(1)
                Year = Partirfecha(2)
            ElseIf FormatoFecha = "mda" Then
                Dia = Partirfecha(1)
                Mes = Partirfecha(0)
                Year = Partirfecha(2)
            ElseIf FormatoFecha = "amd" Then
                Dia = Partirfecha(2)
                Mes = Partirfecha(1)
                Year = Partirfecha(0)
            ElseIf FormatoFecha = "dMa" Then
                Dia = Partirfecha(0)
                Mes = SeleccionarMes(Partirfecha(1), 2)
                Year = Partirfecha(2)
            ElseIf FormatoFecha = "Mda" Then
                Dia = Partirfecha(1)
                Mes = SeleccionarMes(Partirfecha(0), 2)
                Year = Partirfecha(2)
            ElseIf FormatoFecha = "aMd" Then
                Dia = Partirfecha(2)
                Mes = SeleccionarMes(Partirfecha(1), 2)
                Year = Partirfecha(0)
            ElseIf FormatoFecha = "dMMa" Then
                Dia = Partirfecha(0)
                Mes = SeleccionarMes(Partirfecha(1), 3)
                Year = Partirfecha(2)
            End If
            ' The month is respelled for the destination: a format containing "MM" gets the full
            ' upper-case Spanish name, one with a single "M" the three-letter abbreviation. "MM"
            ' must be tested first because it also contains "M". E.g. "12/MAY/2023" from "dMa" to
            ' "dMa" maps MAY to 05 and back to MAY.
            If FormatoFechaDestino.Contains("MM") Then
                Mes = SeleccionarMes(Mes, 1)
            ElseIf FormatoFechaDestino.Contains("M") Then
                Mes = SeleccionarMes(Mes, 0)
            End If
            ' Padding runs after the month is respelled, so it only changes short numeric parts,
            ' e.g. day "5" becomes "05"; a month name is already longer than two characters.
            If CompletarDiaMes = True Then
                Dia = Dia.PadLeft(2, "0")
                Mes = Mes.PadLeft(2, "0")
            End If
            ' Upper and lower-case codes give the same part order; case only mattered for the
            ' month spelling chosen above. ammd and dmma also pass the upper-cased month through
            ' SeleccionarMes with Prefijo 3, which turns a full Spanish name into a two-digit
            ' number and strips leading zeros from a numeric month.
            Select Case FormatoFechaDestino
                Case "dma"
                    FechaConvertida = Dia & separador & Mes & separador & Year
                Case "mda"
                    FechaConvertida = Mes & separador & Dia & separador & Year
                Case "amd"
                    FechaConvertida = Year & separador & Mes & separador & Dia
                Case "ammd"
                    FechaConvertida = Year & separador & SeleccionarMes(Mes.ToUpper, 3) & separador & Dia
                Case "dmma"
                    FechaConvertida = Dia & separador & SeleccionarMes(Mes.ToUpper, 3) & separador & Year
                Case "dMa"
                    FechaConvertida = Dia & separador & Mes & separador & Year
                Case "Mda"
                    FechaConvertida = Mes & separador & Dia & separador & Year
                Case "aMd"
                    FechaConvertida = Year & separador & Mes & separador & Dia
                Case "dMMa"
                    FechaConvertida = Dia & separador & Mes & separador & Year
                Case "MMda"
                    FechaConvertida = Mes & separador & Dia & separador & Year
                Case "aMMd"
                    FechaConvertida = Year & separador & Mes & separador & Dia
            End Select
        Catch ex As Exception
            ' FechaReal was already space-normalized at the top, so the fallback is that text
            ' rather than the exact argument.
            FechaConvertida = FechaReal
        End Try
        Return FechaConvertida
    End Function


    ''' <summary>
    ''' Prefijo selects the mapping: 0 number to upper-case Spanish three-letter abbreviation, 1
    ''' number to full upper-case Spanish name, 2 abbreviation to two-digit number, 3 full name to
    ''' two-digit number. Input matching no case comes back unchanged apart from the numeric
    ''' normalization below, so "07" with Prefijo 2 returns "7".
    ''' </summary>
    Public Function SeleccionarMes(mes As String, Prefijo As Integer)
        Try
            ' Numeric text is rewritten through Integer to drop leading zeros, so "05" becomes "5"
            ' and can match Case 5; non-numeric text throws here and is kept as it was.
            Dim numero As Integer = CInt(mes)
            mes = numero
        Catch ex As Exception

        End Try
        If Prefijo = 0 Then
            ' mes is a String compared against Integer cases, so VB compares them as numbers: "5"
            ' matches Case 5.
            Select Case mes
                Case 1
                    mes = "ENE"
                Case 2
                    mes = "FEB"
                Case 3
                    mes = "MAR"
                Case 4
                    mes = "ABR"
                Case 5
                    mes = "MAY"
                Case 6
                    mes = "JUN"
                Case 7
                    mes = "JUL"
                Case 8
                    mes = "AGO"
                Case 9
                    mes = "SEP"
                Case 10
                    mes = "OCT"
                Case 11
                    mes = "NOV"
                Case 12
                    mes = "DIC"
            End Select
        ElseIf Prefijo = 1 Then
            Select Case mes
                Case 1
                    mes = "ENERO"
                Case 2
                    mes = "FEBRERO"
                Case 3
                    mes = "MARZO"
                Case 4
                    mes = "ABRIL"
                Case 5
                    mes = "MAYO"
                Case 6
                    mes = "JUNIO"
                Case 7
                    mes = "JULIO"
                Case 8
                    mes = "AGOSTO"
                Case 9
                    mes = "SEPTIEMBRE"
                Case 10
                    mes = "OCTUBRE"
                Case 11
                    mes = "NOVIEMBRE"
                Case 12
                    mes = "DICIEMBRE"
            End Select
        ElseIf Prefijo = 2 Then
            Select Case mes
                Case "ENE"
                    mes = "01"
                Case "FEB"
                    mes = "02"
                Case "MAR"
                    mes = "03"
                Case "ABR"
                    mes = "04"
                Case "MAY"
                    mes = "05"
                Case "JUN"
                    mes = "06"
                Case "JUL"
                    mes = "07"
                Case "AGO"
                    mes = "08"
                Case "SEP"
                    mes = "09"
                Case "OCT"
                    mes = "10"
                Case "NOV"
                    mes = "11"
                Case "DIC"
                    mes = "12"
            End Select
        ElseIf Prefijo = 3 Then
            Select Case mes
                Case "ENERO"
                    mes = "01"
                Case "FEBRERO"
                    mes = "02"
                Case "MARZO"
                    mes = "03"
                Case "ABRIL"
                    mes = "04"
                Case "MAYO"
                    mes = "05"
                Case "JUNIO"
                    mes = "06"
                Case "JULIO"
                    mes = "07"
                Case "AGOSTO"
                    mes = "08"
                Case "SEPTIEMBRE"
                    mes = "09"
                Case "OCTUBRE"
                    mes = "10"
                Case "NOVIEMBRE"
                    mes = "11"
                Case "DICIEMBRE"
                    mes = "12"
            End Select
        End If

        Return mes
    End Function
    ''' <summary>
    ''' Maps month numbers, with or without a leading zero for 1 to 9, to English names; anything
    ''' else, including names or "010", is returned unchanged.
    ''' </summary>
    Public Function ConvertirFechaALetrasEnIngles(mes As String)
        Select Case mes
            Case "1"
                mes = "January"
            Case "2"
                mes = "February"
            Case "3"
                mes = "March"
            Case "4"
                mes = "April"
            Case "5"
                mes = "May"
            Case "6"
                mes = "June"
            Case "7"
                mes = "July"
            Case "8"
                mes = "August"
            Case "9"
                mes = "September"
            Case "10"
                mes = "October"
            Case "11"
                mes = "November"
            Case "12"
                mes = "December"
            Case "01"
                mes = "January"
            Case "02"
                mes = "February "
            Case "03"
                mes = "March"
            Case "04"
                mes = "April"
            Case "05"
                mes = "May"
            Case "06"
                mes = "June"
            Case "07"
                mes = "July"
            Case "08"
                mes = "August"
            Case "09"
                mes = "September"
        End Select
        Return mes
    End Function

    ''' <summary>
    ''' Shared, so it can be called without an instance; the same lookup as the English variants,
    ''' producing capitalized Spanish month names.
    ''' </summary>
    Public Shared Function ConvertirFechaALetras(mes As String)
        Select Case mes
            Case "1"
                mes = "Enero"
            Case "2"
                mes = "Febrero"
            Case "3"
                mes = "Marzo"
            Case "4"
                mes = "Abril"
            Case "5"
                mes = "Mayo"
            Case "6"
                mes = "Junio"
            Case "7"
                mes = "Julio"
            Case "8"
                mes = "Agosto"
            Case "9"
                mes = "Septiembre"
            Case "10"
                mes = "Octubre"
            Case "11"
                mes = "Noviembre"
            Case "12"
                mes = "Diciembre"
            Case "01"
                mes = "Enero"
            Case "02"
                mes = "Febrero"
            Case "03"
                mes = "Marzo"
            Case "04"
                mes = "Abril"
            Case "05"
                mes = "Mayo"
            Case "06"
                mes = "Junio"
            Case "07"
                mes = "Julio"
            Case "08"
                mes = "Agosto"
            Case "09"
                mes = "Septiembre"
        End Select
        Return mes
    End Function

    ''' <summary>
    ''' Replaces the numeric middle part of slash-separated text with a capitalized Spanish
    ''' abbreviation, e.g. "05/03/2024" becomes "05/Mar/2024". The month conversion runs outside the
    ''' Try, so a missing or non-numeric middle part throws to the caller, and a number outside 1 to
    ''' 12 leaves mes empty, giving "05//2024".
    ''' </summary>
    Public Function ConvertirfechaMes(horaFactura As String)
        Dim fechaPartida = Split(horaFactura, "/")
        Dim fechaConvertida As String = ""
        Dim mes As String = ""
        Select Case CInt(fechaPartida(1))
            Case 1
                mes = "Ene"
            Case 2
                mes = "Feb"
            Case 3
                mes = "Mar"
            Case 4
                mes = "Abr"
            Case 5
                mes = "May"
            Case 6
                mes = "Jun"
            Case 7
                mes = "Jul"
            Case 8
                mes = "Ago"
            Case 9
                mes = "Sep"
            Case 10
                mes = "Oct"
            Case 11
                mes = "Nov"
            Case 12
                mes = "Dic"
        End Select

        Try
            ' Only the join is guarded: text without a third part returns the input unchanged.
            fechaConvertida = fechaPartida(0) + "/" + mes + "/" + fechaPartida(2)
        Catch ex As Exception
            fechaConvertida = horaFactura
        End Try

        Return fechaConvertida
    End Function

    ''' <summary>
    ''' Turns a Spanish month abbreviation at posicionMes of the separador-split text into a
    ''' two-digit number, matched case-insensitively; e.g. ("12-ago-2023", "-", 1) gives
    ''' "12-08-2023". The result is always rebuilt from parts 0 and 2 around the number, and an
    ''' unknown abbreviation leaves that middle slot empty.
    ''' </summary>
    Public Function ConvertirfechaMesANumero(horaFactura As String, separador As String, posicionMes As Integer)
        Dim fechaPartida = Split(horaFactura, separador)
        Dim fechaConvertida As String = ""
        Dim mes As String = ""

        ' Indexing posicionMes happens outside the Try, so a position past the last part throws to
        ' the caller.
        Select Case fechaPartida(posicionMes).ToUpper
            Case "ENE"
                mes = "01"
            Case "FEB"
                mes = "02"
            Case "MAR"
                mes = "03"
            Case "ABR"
                mes = "04"
            Case "MAY"
                mes = "05"
            Case "JUN"
                mes = "06"
            Case "JUL"
                mes = "07"
            Case "AGO"
                mes = "08"
            Case "SEP"
                mes = "09"
            Case "OCT"
                mes = "10"
            Case "NOV"
                mes = "11"
            Case "DIC"
                mes = "12"
        End Select

        Try
            fechaConvertida = fechaPartida(0) + separador + mes + separador + fechaPartida(2)
        Catch ex As Exception
            fechaConvertida = horaFactura
        End Try
        Return fechaConvertida
    End Function

    ''' <summary>
    ''' CDate parses under the current culture, AddDays shifts by diasIncremento (negative goes
    ''' back), and the Date is stored as text through VB's default conversion. With cambiofecha that
    ''' text is parsed again and written as MM-dd-yyyy, e.g. "2024-01-30" plus 5 gives "02-04-2024".
    ''' If the first parse fails the input is returned unchanged.
    ''' </summary>
    Public Function AgregarDias(fechaAConvertir As String, diasIncremento As Integer, Optional cambiofecha As Boolean = False)
        Dim fechaFinal As String = fechaAConvertir
        Try
            fechaFinal = CDate(fechaAConvertir).AddDays(diasIncremento)
            If cambiofecha Then
                fechaFinal = CDate(fechaFinal).ToString("MM-dd-yyyy")
            End If
        Catch ex As Exception
            fechaFinal = fechaFinal
        End Try

        Return fechaFinal

    End Function


    ''' <summary>
    ''' Case-insensitive lookup of a full or three-letter Spanish month name to a two-digit number,
    ''' so "mayo" and "May" both give "05". Unknown text returns an empty string rather than the
    ''' input, and a null mes throws at ToUpper.
    ''' </summary>
    Public Function ConvertirMesANumero(mes As String)
        Dim valorMes As String = ""
        Select Case mes.ToUpper
            Case "ENERO"
                valorMes = "01"
            Case "FEBRERO"
                valorMes = "02"
            Case "MARZO"
                valorMes = "03"
            Case "ABRIL"
                valorMes = "04"
            Case "MAYO"
                valorMes = "05"
            Case "JUNIO"
                valorMes = "06"
            Case "JULIO"
                valorMes = "07"
            Case "AGOSTO"
                valorMes = "08"
            Case "SEPTIEMBRE"
                valorMes = "09"
            Case "OCTUBRE"
                valorMes = "10"
            Case "NOVIEMBRE"
                valorMes = "11"
            Case "DICIEMBRE"
                valorMes = "12"
                'segundo nivel
            Case "ENE"
                valorMes = "01"
            Case "FEB"
                valorMes = "02"
            Case "MAR"
                valorMes = "03"
            Case "ABR"
                valorMes = "04"
            Case "MAY"
                valorMes = "05"
            Case "JUN"
                valorMes = "06"
            Case "JUL"
                valorMes = "07"
            Case "AGO"
                valorMes = "08"
            Case "SEP"
                valorMes = "09"
            Case "OCT"
                valorMes = "10"
            Case "NOV"
                valorMes = "11"
            Case "DIC"
                valorMes = "12"
        End Select

        Return valorMes
    End Function

    ''' <summary>
    ''' Same number-to-English mapping as ConvertirFechaALetrasEnIngles; unmatched values come back
    ''' unchanged.
    ''' </summary>
    Public Function ConvertirFechaALetrasIngles(mes As String)
        Select Case mes
            Case "1"
                mes = "January"
            Case "2"
                mes = "February"
            Case "3"
                mes = "March"
            Case "4"
                mes = "April"
            Case "5"
                mes = "May"
            Case "6"
                mes = "June"
            Case "7"
                mes = "July"
            Case "8"
                mes = "August"
            Case "9"
                mes = "September"
            Case "10"
                mes = "October"
            Case "11"
                mes = "November"
            Case "12"
                mes = "December"
            Case "01"
                mes = "January"
            Case "02"
                mes = "February"
            Case "03"
                mes = "March"
            Case "04"
                mes = "April"
            Case "05"
                mes = "May"
            Case "06"
                mes = "June"
            Case "07"
                mes = "July"
            Case "08"
                mes = "August"
            Case "09"
                mes = "September"
        End Select

        Return mes
    End Function

    ''' <summary>
    ''' Drops the empty tokens left by repeated spaces and joins the rest with "/", e.g. "12  ENE
    ''' 2024" becomes "12/ENE/2024", which Convertirfecha then splits on "/". CompletarDiaMes is not
    ''' passed, so no zero padding is applied.
    ''' </summary>
    Public Function ConvertirFechasLimpias(fecha As String, FormatoFecha As String, FormatoFechaDestino As String, separador As String)
        Dim fechaSeparada = Split(fecha, " ")
        Dim fechaFinal As String = ""
        For Each item In fechaSeparada
            If item <> "" Then
                fechaFinal = fechaFinal + item + "/"
            End If
        Next
        ' The loop leaves a trailing "/", cut off here at its last index before conversion.
        fechaFinal = Convertirfecha(fechaFinal.SafeSubstring(0, fechaFinal.LastIndexOf("/")), FormatoFecha, FormatoFechaDestino, separador)
        Return fechaFinal
    End Function

    ''' <summary>
    ''' Keeps the text before the first space, e.g. "2024-01-31 10:15" gives "2024-01-31"; text
    ''' without a space is returned whole.
    ''' </summary>
    Public Function QuitarHora(fecha As String)
        Try
            fecha = Split(fecha, " ")(0)
        Catch ex As Exception

        End Try

        Return fecha
    End Function

    ' Función para convertir una fecha en formato de texto a formato "YYYY-MM-DD"
    Public Function ConvertirFechaAFormatoAlbeNia1(fecha As String, Optional mesInicial As Boolean = False)
        ' "del" is removed before "de" so it does not leave a stray "l". TraducirMeses upper-cases
        ' the text and swaps the month abbreviations that differ from English. mesInicial picks
        ' en-US, which reads numeric dates month first, over es-CO, which reads them day first:
        ' "03/04/2024" gives 2024-03-04 under en-US and 2024-04-03 under es-CO. Any parse failure
        ' returns the original argument.
        Dim fechaConvertida As String
        ' Eliminar "de" y "del" del formato "DD de MM del YYYY"
        Dim fechaLimpia As String = fecha.Replace("del", "").Replace("de", "")

        ' Llamada a la función TraducirMeses
        fechaLimpia = TraducirMeses(fechaLimpia)

        ' Convertir la fecha al formato "YYYY-MM-DD"
        Try
            If mesInicial Then
                fechaConvertida = DateTime.Parse(fechaLimpia, New CultureInfo("en-US")).ToString("yyyy-MM-dd")
            Else
                fechaConvertida = DateTime.Parse(fechaLimpia, New CultureInfo("es-CO")).ToString("yyyy-MM-dd")
            End If
        Catch ex As Exception
            fechaConvertida = fecha
        End Try

        Return fechaConvertida
    End Function
    ''' <summary>
    ''' Returns a yyyy-MM-dd string, or "-" for blank or unparseable text. It parses first under a
    ''' region read from configuration and, if that throws, retries es-CO, en-US and en-GB in that
    ''' order, keeping the first that succeeds. The result is assigned to the function name, which
    ''' VB returns when the function ends.
    ''' </summary>
    Public Function ConvertirFechaAFormatoAlbeNia(fecha As String, mesInicial As Boolean) As String
        ' Eliminar "de" y "del" del formato "DD de MM del YYYY"
        Dim fechaLimpia As String = fecha.Replace("del", "").Replace("de", "")

        ' Reemplazar múltiples espacios por un solo espacio
        fechaLimpia = Regex.Replace(fechaLimpia, "\s+", " ")

        Dim larregionPorDefecto As String = ""
        Try
            ' The region name is the third CRLF-separated line of entry 323 of
            ' RutaPrincipal.DatosConfiguracion; any failure, such as fewer lines, falls back to
            ' es-CO.
            larregionPorDefecto = Split(RutaPrincipal.DatosConfiguracion(323), vbCrLf)(2)
        Catch ex As Exception
            larregionPorDefecto = "es-CO"
        End Try

        ' The test uses the original argument, not the cleaned text, so input made only of "de" or
        ' "del" passes here, then fails to parse and ends as "-" in the catch.
        If fecha.Trim = "" Then
            Return "-"
        End If

        Try
            ' Llamada a la función TraducirMeses
            fechaLimpia = TraducirMeses(fechaLimpia)

            ' Verificar si la fecha es un número directamente sin separadores
            If Regex.IsMatch(fechaLimpia, "^\d+$") Then
                ' An all-digit string is read strictly as yyyyMMdd, e.g. "20240131" gives
                ' "2024-01-31"; any other digit count throws and goes to the retry path.
                ConvertirFechaAFormatoAlbeNia = DateTime.ParseExact(fechaLimpia, "yyyyMMdd", New CultureInfo(larregionPorDefecto)).ToString("yyyy-MM-dd")
            Else
                ' Other text is parsed leniently under the configured region, which decides day
                ' and month order for numeric dates; an unknown region name also throws into the
                ' retry path.
                ConvertirFechaAFormatoAlbeNia = DateTime.Parse(fechaLimpia, New CultureInfo(larregionPorDefecto)).ToString("yyyy-MM-dd")
            End If


            If ConvertirFechaAFormatoAlbeNia.Split("-")(0).Length - 1 < 3 Then

                Dim todaslasregionesxD As ArrayList = New ArrayList
                todaslasregionesxD.Add("es-CO")
                todaslasregionesxD.Add("en-US")
                todaslasregionesxD.Add("en-GB")
                For rege As Integer = 0 To todaslasregionesxD.Count - 1
                    larregionPorDefecto = todaslasregionesxD(rege)
                    ConvertirFechaAFormatoAlbeNia = DateTime.Parse(fechaLimpia, New CultureInfo(larregionPorDefecto)).ToString("yyyy-MM-dd")
                    If ConvertirFechaAFormatoAlbeNia.Split("-")(0).Length - 1 < 3 Then
                        Exit For
                    End If
                Next

            End If

            If ConvertirFechaAFormatoAlbeNia = "" Then
                ConvertirFechaAFormatoAlbeNia = System.DateTime.Now.ToString("yyyy-MM-dd")
            End If

            If ConvertirFechaAFormatoAlbeNia.Trim = "" Then
                ConvertirFechaAFormatoAlbeNia = "-"
            End If

        Catch ex As Exception
            ' "-" is set first, so the year test below sees an empty first part and the retry loop
            ' always runs on this path.
            ConvertirFechaAFormatoAlbeNia = "-"
            If ConvertirFechaAFormatoAlbeNia.Split("-")(0).Length - 1 < 3 Then

                Dim todaslasregionesxD As ArrayList = New ArrayList
                todaslasregionesxD.Add("es-CO")
                todaslasregionesxD.Add("en-US")
                todaslasregionesxD.Add("en-GB")

                ' The loop stops at the first successful parse, since a yyyy-formatted year always
                ' has four digits; each failure resets the result to "-", so "-" comes back if all
                ' three regions fail. E.g. "31/01/2024" rejected under en-US, which has no month
                ' 31, parses under es-CO as 2024-01-31.
                For rege As Integer = 0 To todaslasregionesxD.Count - 1
                    Try
                        larregionPorDefecto = todaslasregionesxD(rege)
                        ConvertirFechaAFormatoAlbeNia = DateTime.Parse(fechaLimpia, New CultureInfo(larregionPorDefecto)).ToString("yyyy-MM-dd")
                        If ConvertirFechaAFormatoAlbeNia.Split("-")(0).Length = 4 Then
                            Exit For
                        End If
                    Catch ex2 As Exception
                        ConvertirFechaAFormatoAlbeNia = "-"
                    End Try

                Next

            End If

            If ConvertirFechaAFormatoAlbeNia = "" Then
                ConvertirFechaAFormatoAlbeNia = System.DateTime.Now.ToString("yyyy-MM-dd")
            End If

            If ConvertirFechaAFormatoAlbeNia.Trim = "" Then
                ConvertirFechaAFormatoAlbeNia = "-"
            End If

        End Try

    End Function

    ' Función para traducir los nombres de meses abreviados a su equivalente en inglés
    Private Function TraducirMeses(fecha As String)
        ' Convertir la fecha a mayúsculas para facilitar la comparación
        Dim fechaEnMayusculas As String = fecha.ToUpper()

        ' Verificar si la fecha contiene cualquiera de los nombres de los meses en su forma completa
        If fechaEnMayusculas.Contains("ENERO") OrElse fechaEnMayusculas.Contains("AGOSTO") OrElse fechaEnMayusculas.Contains("ABRIL") Then
            ' ENERO, AGOSTO and ABRIL are returned without swaps because the replacements below
            ' would hit their first three letters, e.g. "ENERO" would become "janRO"; the text is
            ' still returned upper-cased.
            Return fechaEnMayusculas
        End If

        ' Traducir los nombres de los meses abreviados a su equivalente en inglés (solo si no hay nombres de meses completos)
        fechaEnMayusculas = fechaEnMayusculas.Replace("ENE", "jan")
        ' Only ENE, AGO, ABR and DIC are swapped because the other Spanish abbreviations (FEB,
        ' MAR, MAY, JUN, JUL, SEP, OCT, NOV) already match the English ones; e.g. "15 AGO 2023"
        ' becomes "15 aug 2023".
        fechaEnMayusculas = fechaEnMayusculas.Replace("AGO", "aug")
        fechaEnMayusculas = fechaEnMayusculas.Replace("ABR", "apr")
        fechaEnMayusculas = fechaEnMayusculas.Replace("DIC", "dec")

        Return fechaEnMayusculas
    End Function
End Class
