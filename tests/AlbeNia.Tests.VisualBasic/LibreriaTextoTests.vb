' Checks the invoice-text pipeline: raw lines are split into records between the start and end
' markers, tag values are pulled per record, and values are grouped into numbered slots. It also
' covers the helpers for messages, dates, amounts, barcodes, CSV output, e-mail lookup and
' character cleanup. Configuracion003.Preparar receives pairs of setting number and value before
' each step that reads configuration. The constructor sets only the two markers, and tests that
' need more call it again with the full set. The shared Lineas hold two records after a stray
' leading line, and Registros turns them into the record list most tests start from.
Imports System.IO
Imports AlbeNia.Libreria
Imports Xunit

' Part 003, invoice text jobs (L10): records between the markers of settings 15 and 16, tags
' such as "@NOM  value", dates and amounts.
<Collection("DatosConfiguracion")>
Public Class LibreriaTextoTests
    Implements IDisposable
    ''' <summary>
    ''' Dispose removes this folder together with everything the tests write into it.
    ''' </summary>
    Private ReadOnly carpeta As String = Path.Combine(Path.GetTempPath(), "albenia-texto-" & Guid.NewGuid().ToString("N"))

    Private Shared ReadOnly Lineas As String() = {
        "basura", "@INICIO", "@FAD05  900.123.456-7", "@NOM  Ana Ñuñez", "@TOT  1500", "@csv SI", "@FIN",
        "@INICIO", "@FAD05  800", "@NOM  Luis", "@FIN"}

    Public Sub New()
        Directory.CreateDirectory(carpeta)
        Configuracion003.Preparar(15, "@INICIO", 16, "@FIN")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(carpeta, True)
    End Sub

    ''' <summary>
    ''' Each record comes back as one CRLF-joined string with both markers included, as the
    ''' assertion on the second record shows.
    ''' </summary>
    Private Shared Function Registros() As ArrayList
        Return New PartirDatosENR().PartirArchivoDatos(New ArrayList(Lineas))
    End Function

    <Fact>
    Public Sub PartirDatosENR_ParteEntreMarcadoresYBuscaTagsPorRegistro()
        Dim datos As ArrayList = Registros()
        Assert.Equal(2, datos.Count)
        Assert.Equal("@INICIO" & vbCrLf & "@FAD05  800" & vbCrLf & "@NOM  Luis" & vbCrLf & "@FIN", datos(1))

        ' One slot per tag in tag order, empty when missing; Ñ becomes N.
        Dim partir As New PartirDatosENR
        ' The second record has no @TOT line, so its slot is empty and the row ends in "|". In the
        ' repetitive search that follows, @NOM comes before @TOT, which is the order of the
        ' record's lines rather than of the request, and the Ñ stays unchanged.
        Assert.Equal(New Object() {"Ana Nunez|1500", "Luis|"}, partir.BuscarTags(datos, "@NOM,@TOT", True).ToArray())
        ' The repetitive search keeps only the lines found, tag included.
        Assert.Equal(New Object() {"@NOM  Ana Ñuñez|@TOT  1500", "@NOM  Luis"}, partir.BuscarTagsRepetitivo(datos, "@TOT,@NOM", False).ToArray())
    End Sub

    <Fact>
    Public Sub PartirDatos_DaLosGruposPorPosicion()
        ' As the assertions read it, setting 17 names the tag collected in slot 1, and setting 260
        ' names the tags joined with "|" in slot 12.
        Configuracion003.Preparar(15, "@INICIO", 16, "@FIN", 17, "@NOM", 260, "@TOT,@FAD05")
        Dim grupos As ArrayList = New PartirDatos().PartirArchivoDatos(New ArrayList(Lineas))
        ' The result has 25 slots here, and slot 0 holds the two records themselves.
        Assert.Equal(25, grupos.Count)
        Assert.Equal(2, CType(grupos(0), ArrayList).Count)
        Assert.Equal(New Object() {"Ana Nunez", "Luis"}, CType(grupos(1), ArrayList).ToArray())
        ' The second record lacks @TOT, so its entry starts with the empty value before "|".
        Assert.Equal(New Object() {"1500|900.123.456-7", "|800"}, CType(grupos(12), ArrayList).ToArray())

        ' With DIAN sending on, the file index is @FAD05 without separators.
        Configuracion003.Preparar(15, "@INICIO", 16, "@FIN", 330, "Software Enviar DIAN|SI")
        grupos = New PartirDatos().PartirArchivoDatos(New ArrayList(Lineas))
        ' With setting 330 on, slot 1 holds @FAD05 without dots or dash, so 900.123.456-7 becomes
        ' 9001234567.
        Assert.Equal(New Object() {"9001234567", "800"}, CType(grupos(1), ArrayList).ToArray())
    End Sub

    <Fact>
    Public Sub PartirDatosTagsEmail_ArmaDestinatarioAsuntoYCuerpoPorCorreoConfigurado()
        Configuracion003.Preparar(15, "@INICIO", 16, "@FIN", 269, "@TOT/otro")
        ' Fields are split on "|". Counting from zero, the tags sit in fields 9, 11, 13 and 15,
        ' and the other fields hold only dots.
        Dim fila As String = "Factura|.|.|.|.|.|.|.|.|@BCC|.|@CC|.|@NOM|.|@FAD05"
        ' The second row starts with a field that is only a dot, to test the skipped case.
        Dim correos As ArrayList = New PartirDatosTagsEmail().PartirArchivoDatos(New ArrayList From {fila, ".|" & fila}, Registros())
        Assert.Equal(9, correos.Count)
        ' Each record's entry joins its parts with "|-|": the BCC and CC values (empty, because
        ' the records lack those tags), then @NOM, then @FAD05, then the @TOT value named before
        ' "/" in setting 269.
        Assert.Equal(New Object() {"|-||-|Ana Nunez|-|900.123.456-7|-|1500", "|-||-|Luis|-|800|-|"}, CType(correos(0), ArrayList).ToArray())
        ' A row whose first field is only dots is skipped.
        Assert.Empty(CType(correos(1), ArrayList))
    End Sub

    <Fact>
    Public Sub PartirDetallesYAgruparDatos_PartenYJuntanLineas()
        Dim detalles As New PartirDetalles
        ' Runs of spaces act as one separator, and the empty pieces from leading and trailing
        ' blanks are dropped.
        Assert.Equal(New Object() {"A", "B"}, detalles.PartirDetalleDocumento("  A   B ").ToArray())
        ' The expected " b c d" takes the items from index 1 to 3, each with a leading space.
        Assert.Equal(" b c d", detalles.GenerarCadena(1, 2, New ArrayList From {"a", "b", "c", "d", "e"}))
        ' A form feed inside a line becomes an item of its own, and the text around it is joined,
        ' so "x" and "y" come back as "xy".
        Assert.Equal(New Object() {ChrW(12), "xy", "z"}, detalles.PartirFormFeed(New ArrayList From {"x" & ChrW(12) & "y", "z"}).ToArray())

        ' Lines are gathered by their leading key in the order of the key list, and lines with the
        ' same key are concatenated, so "F1 c;" follows "F1 a;".
        Dim agrupados As ArrayList = New AgruparDatos().AgruparDatosRepetidos(New ArrayList From {"F1 a;", "F2 b;", "F1 c;"}, New ArrayList From {"F1", "F2"}, "", 0)
        Assert.Equal(New Object() {"F1 a;F1 c;", "F2 b;"}, agrupados.ToArray())
    End Sub

    <Fact>
    Public Sub AgregarTags_InsertaLosMensajesConfiguradosAntesDelMarcadorFinal()
        Configuracion003.Preparar(16, "@FIN", 43, "Banco Uno", 49, "2")
        Dim documento As New ArrayList From {"@INICIO" & vbCrLf & "@NOM  Ana" & vbCrLf & "@FIN"}
        ' Setting 43 becomes @BANCO and setting 49 becomes @COPIA, inserted in that order just
        ' before the end marker from setting 16.
        Dim resultado As ArrayList = New AgregarTags().AgregarTagsArchivo(documento)
        Assert.Equal("@INICIO" & vbCrLf & "@NOM  Ana" & vbCrLf & "@BANCO  Banco Uno" & vbCrLf & "@COPIA  2" & vbCrLf & "@FIN", resultado(0))
    End Sub

    <Fact>
    Public Sub InsertarMensajes_SigueElOrdenYDescartaLosBloquesPersonalizados()
        ' Setting 43 holds a multi-line block starting with "Personalizado", and that block is
        ' dropped. Each line of setting 45 becomes its own @OBSER line. Setting 49, given as
        ' "dos", produces no line in the expected list.
        Configuracion003.Preparar(43, "Personalizado" & vbCrLf & "x", 45, "Obs 1" & vbCrLf & "Obs 2", 44, "Res", 48, "Activo", 49, "dos")
        Assert.Equal(New Object() {"@OBSER  Obs 1", "@OBSER  Obs 2", "@RESOL  Res", "@ESTAD  Activo"}, New InsertarMensajes().ConsolidarMensajes().ToArray())
    End Sub

    <Fact>
    Public Sub ModificarCamposENR_AgregaLasFechasDelDocumentoEnFormatoAlbeNia()
        ' Setting 323 lists the source tags, then the output prefixes matched to them by position,
        ' then a culture name, then the prefix written with today's date.
        Configuracion003.Preparar(16, "@FIN", 323, "@FEMI,@FVEN" & vbCrLf & "@FECHA  ,@VENCE  " & vbCrLf & "es-CO" & vbCrLf & "@FPROC  ")
        Dim documento As New ArrayList From {"@INICIO" & vbCrLf & "@FIN"}
        ' The per-document value "15/03/2024|20240415" gives one date per source tag, and both
        ' dates come out as yyyy-MM-dd; the second is read from its compact form.
        Dim resultado As String = New EjecutarETL().ModificarCamposENR(documento, New ArrayList From {"15/03/2024|20240415"})(0)
        ' The line before @FPROC ends in LF only, and that exact break is part of the assertion.
        Assert.Contains(vbCrLf & "@FECHA  2024-03-15" & vbCrLf & "@VENCE  2024-04-15" & vbLf & "@FPROC  " & Date.Now.ToString("yyyy-MM-dd") & vbCrLf & "@FIN", resultado)
        Assert.StartsWith("@INICIO" & vbCrLf & "@DATEG  ", resultado)
    End Sub

    <Fact>
    Public Sub ValidarCodigosDeBarras_ArmaLosCamposDelCodigoDesdeLosTags()
        ' Setting 331 has three lines: the EAN code, the tag groups and the field lengths. In the
        ' groups, "-" joins tags into one field and "," separates fields. In the lengths, "_"
        ' splits a joined field's length between its tags.
        Dim configuracion As String = "7701234567890" & vbCrLf & "@CLI-@FAC,@CTA,@VAL,@FECHA" & vbCrLf & "4_6,10,12,8"
        Configuracion003.Preparar(15, "@INICIO", 16, "@FIN", 331, configuracion)
        Dim lineas As New ArrayList From {"@INICIO", "@CLI  123", "@FAC  45", "@CTA  987", "@VAL  $1.500,00", "@FECHA  2024/03/15", "@FIN"}
        Dim grupos As ArrayList = New PartirDatos().PartirArchivoDatos(lineas)

        ' Slot 0 of PartirDatos holds the records, and slot 19 is passed as the barcode data.
        Dim resultado As ArrayList = New ValidarCodigosDeBarras().validarCodigosBarras(grupos(0), "7701234567890", grupos(19))

        ' Worked through: @CLI 123 padded to 4 digits and @FAC 45 padded to 6 give 0123000045.
        ' @CTA 987 padded to 10 gives 0000000987. "$1.500,00" loses its symbol, separators and
        ' cents to become 1500, padded to 12 digits. The date drops its slashes and becomes 8
        ' digits.
        Assert.EndsWith("@FECHA  2024/03/15" & vbCrLf & "@CBEAN 7701234567890" & vbCrLf & "@CBREF1 0123000045" & vbCrLf & "@CBREF2 0000000987" & vbCrLf &
                        "@CBVAL 000000001500" & vbCrLf & "@CBFECHA 20240315" & vbCrLf & vbCrLf & "@FIN", resultado(0))
    End Sub

    <Fact>
    Public Sub EstabilizadorOperacionesComunes_JuntaBloquesDelMismoNumeroDeDocumento()
        Dim lineas As New ArrayList From {"INICIO", "No. 001", "x", "FIN", "INICIO", "No. 001", "y", "FIN", "INICIO", "No. 002", "FIN", "INICIO", "suelto"}
        ' Blocks run from "INICIO" to "FIN", and blocks whose "No." line carries the same number
        ' are merged in order. The trailing "INICIO" without a "FIN" is absent from the result.
        Dim bloques As ArrayList = New EstabilizadorOperacionesComunes().LeerArchivoAProcesar("a.txt", "", lineas, "INICIO", "FIN", 0, 0, 0, "No.", 0, "20", "", False, True)
        ' Every kept line is followed by CRLF; replacing CRLF with "|" keeps the expected strings
        ' readable.
        Assert.Equal(New Object() {"INICIO|No. 001|x|FIN|INICIO|No. 001|y|FIN|", "INICIO|No. 002|FIN|"}, bloques.ToArray().Select(Function(b) b.Replace(vbCrLf, "|")).ToArray())

        ' With ";" as the separator, consecutive lines that share their first field form one
        ' CRLF-terminated block.
        Dim porCaracter As ArrayList = New EstabilizadorOperacionesComunes().LeerArchivoAProcesarSeparadoPorCaracter("", "", New ArrayList From {"F1;a", "F1;b", "F2;c"}, "", "", 0, 0, 0, "", 0, "0", ";")
        Assert.Equal(New Object() {"F1;a" & vbCrLf & "F1;b" & vbCrLf, "F2;c" & vbCrLf}, porCaracter.ToArray())
    End Sub

    <Fact>
    Public Sub BuscarEmailV_BuscaElCorreoPorIdentificacionYNadaSinArchivo()
        Dim correos As String = Path.Combine(carpeta, "correos.txt")
        File.WriteAllLines(correos, {"x|800|Luis|luis@x.co", "x|900.123|Ana|ana@x.co"})
        Configuracion003.Preparar(88, correos)
        ' The file has the identification in field 1 and the address in field 3. "900123-4"
        ' matches "900.123", so neither the dots in the file nor the part after "-" in the query
        ' take part in the comparison.
        Assert.Equal("ana@x.co", New EstabilizadorOperacionesComunes().BuscarEmailV("900123-4"))
        Configuracion003.Preparar(88, Path.Combine(carpeta, "no.txt"))
        ' A missing file named by setting 88 gives an empty string, not an exception.
        Assert.Equal("", New EstabilizadorOperacionesComunes().BuscarEmailV("900123-4"))
    End Sub

    <Fact>
    Public Sub GenerarCSV_EscribeUnaFilaPorRegistroEnElOrdenDeLosTags()
        ' The third line of setting 264 lists the tags in column order and the fourth line gives
        ' the separator, as the written file shows.
        Configuracion003.Preparar(15, "@INICIO", 16, "@FIN", 97, carpeta, 264, "Con Orden" & vbCrLf & "" & vbCrLf & "@NOM,@TOT" & vbCrLf & ";" & vbCrLf & "@ZZ" & vbCrLf & "")
        Dim datos As ArrayList = Registros()
        Dim grupos As ArrayList = New PartirDatos().PartirArchivoDatos(New ArrayList(Lineas))

        ' Slot 14 of PartirDatos is the CSV input. One entry per record comes back, joined by "|",
        ' and both entries name FE1.csv.
        Dim archivos As String = New GenerarCSVDesdeNR().GenerarCSV(grupos(14), New ArrayList From {"FE1", "FE2"}, datos, New ArrayList From {"p1", "p2"})

        Assert.Equal("FE1.csv&p1& & & &|FE1.csv&p2& & & &", archivos)
        ' The @TOT value keeps the spaces that followed its tag ("  1500"), a missing value leaves
        ' an empty column, and every row ends with the separator.
        Assert.Equal({"Ana Nunez;  1500;", "Luis;;"}, File.ReadAllLines(Path.Combine(carpeta, "FE1.csv")))
    End Sub

    <Fact>
    Public Sub OperacionesSobreDiccionarios_TomaLaOcurrenciaPedidaDeCadaTag()
        Dim operaciones As New OperacionesSobreDiccionarios
        ' The dictionary is keyed by the requested tags, and "(1)" asks for the second occurrence,
        ' counting from zero.
        Dim diccionario As Dictionary(Of String, String) = operaciones.ConvertirStringEnDiccionario("Fecha(1),Total", ",")
        operaciones.LlenarDiccionario({"Fecha 2024-01-01", "Fecha 2024-02-01", "Total 1500", "Otro x"}, diccionario, "Fecha(1),Total")
        ' Fecha(1) takes 2024-02-01 from the second Fecha line, the plain Total takes its only
        ' line, and the line for the unrequested tag is ignored.
        Assert.Equal(New Object() {"2024-02-01", "1500"}, operaciones.ConvertirDiccionarioEnArrayLista(diccionario).ToArray())
    End Sub

    <Fact>
    Public Sub QuitarCaracteres_QuitaSeparadoresYReemplazaDesdeLaConfiguracion()
        ' The second argument lists the characters to remove, separated by the third argument.
        Assert.Equal("abc", QuitarCaracteres.QuitarCaracteresEspeciales("a-b.c", "-,.", ","))
        ' Date separators, spaces, the colon and the AM marker all go, so "2024/03/15 10:30 AM"
        ' becomes 202403151030.
        Assert.Equal("202403151030", QuitarCaracteres.QuitarCaracteresFechas("2024/03/15 10:30 AM", False))
        Assert.Equal("Server=x", QuitarCaracteres.QuitarCaracteresBS("MySQL_Server=x"))
        ' A missing configuration file leaves the text as given, spaces included.
        Assert.Equal(" x ", QuitarCaracteres.QuitarCaracteresDesdeArchivo(Path.Combine(carpeta, "no.ini"), " x "))
        ' Without setting 360, "|" and "&" go and Ñ becomes N; with it, its "old,new" pairs apply.
        Assert.Equal("NA B", QuitarCaracteres.QuitarCaracteresParaTagsArchivo("ÑA| &B"))
        Configuracion003.Preparar(360, "#,No" & vbCrLf & "Ñ,NN")
        ' The pairs map "#" to "No" and Ñ to "NN", so "# 5 ÑA" becomes "No 5 NNA".
        Assert.Equal("No 5 NNA", QuitarCaracteres.QuitarCaracteresParaTagsArchivo("# 5 ÑA"))
    End Sub

    <Fact>
    Public Sub ReemplazarExpresionRegularYRedondearDecimales()
        Dim regex As New ReemplazarExpresionRegular
        ' Each digit is replaced on its own, while the dot and comma stay.
        Assert.Equal("Total: #.###,##", regex.ReplaceER("Total: 1.500,00", "\d", "#"))
        ' The pattern is wrapped in a group, so $1 is the whole match.
        Assert.Equal("ab[12]", regex.ReplaceER("ab12", "\d+", "[$1]"))

        ' At two decimals, RoundUp takes 2.341 up to 2.35, and RoundDown takes -2.341 down to
        ' -2.35, so it rounds toward negative infinity rather than toward zero. The third Assert
        ' argument compares to nine decimal places.
        Assert.Equal(2.35, New RedondearDecimales().RoundUp(2.341, 2), 9)
        Assert.Equal(-2.35, New RedondearDecimales().RoundDown(-2.341, 2), 9)
    End Sub

    <Fact>
    Public Sub ConvertirFechas_ConvierteEntreFormatosYNombresDeMes()
        Dim fechas As New ConvertirFechas
        ' In the format letters, d is the day, m a numeric month, M a three-letter month name and
        ' a the year, so "ENE" reads as month 1.
        Assert.Equal("2024/01/05", fechas.Convertirfecha("05-ENE-2024", "dMa", "amd", "/"))
        ' The single-digit day 5 is padded to 05 on output.
        Assert.Equal("05-MAR-2024", fechas.Convertirfecha("5/3/2024", "dma", "dMa", "-", True))
        ' Text that does not fit the input format comes back unchanged.
        Assert.Equal("2024", fechas.Convertirfecha("2024", "dma", "amd", "/"))
        ' 2024 is a leap year, so one day after 28 February is the 29th, written month first.
        Assert.Equal("02-29-2024", fechas.AgregarDias("2024-02-28", 1, True))

        ' The method accepts a spelled-out date, the compact yyyyMMdd form and a month-name-first
        ' form, and writes yyyy-MM-dd; blank or unreadable text gives "-".
        Assert.Equal("2024-03-15", fechas.ConvertirFechaAFormatoAlbeNia("15 de marzo del 2024", False))
        Assert.Equal("2024-04-15", fechas.ConvertirFechaAFormatoAlbeNia("20240415", False))
        Assert.Equal("2024-01-05", fechas.ConvertirFechaAFormatoAlbeNia("ENE 5 2024", False))
        Assert.Equal("-", fechas.ConvertirFechaAFormatoAlbeNia(" ", False))
        Assert.Equal("-", fechas.ConvertirFechaAFormatoAlbeNia("sin fecha", False))
    End Sub

    <Fact>
    Public Sub DarFormatoValor_EscribeLosValoresComoLosImprimeLaDIAN()
        ' The first two arguments are the output thousands and decimal separators, so 1500.5 is
        ' written as 1.500,50 with two decimals.
        Assert.Equal("1.500,50", FormatearValoresAEstandarDIAN.DarFormatoValor(".", ",", "1500.5", False, False))
        ' With both flags True the value is rounded to a whole number: 1500.5 becomes 1501 and is
        ' shown as 1,501.
        Assert.Equal("1,501", FormatearValoresAEstandarDIAN.DarFormatoValor(",", ".", "1.500,5", True, True))
        Assert.Equal("2.000,00", FormatearValoresAEstandarDIAN.DarFormatoValor(".", ",", 2000D, False, False))
        ' Non-numeric text is returned as it is, and DBNull gives an empty string.
        Assert.Equal("abc", FormatearValoresAEstandarDIAN.DarFormatoValor(".", ",", "abc", False, False))
        Assert.Equal("", FormatearValoresAEstandarDIAN.DarFormatoValor(".", ",", DBNull.Value, False, False))
    End Sub

End Class
