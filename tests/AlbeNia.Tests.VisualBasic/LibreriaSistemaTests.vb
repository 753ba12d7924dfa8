' Exercises the library's encryption, XML signature stripping, process launching, run checks,
' SQLite compaction and per-user process filtering against real files and processes. The
' constructor gives each test instance its own temporary folder, and Dispose deletes that folder
' recursively. The constructor also resets the shared configuration through
' Configuracion003.Preparar(). Tests that swap the static SQLite connection strings or the active
' user save the old value and restore it in Finally, because other tests in the same collection
' read them. xUnit also runs a collection's tests one at a time, so no other test changes that
' shared state while one runs.
Imports System.IO
Imports AlbeNia.BaseDatos
Imports AlbeNia.Libreria
Imports Xunit

' Part 003, crypto (L11) and operating-system jobs (L12). SQLite files use the code's own
' connection strings (RutaPrincipal.CadenaConexionSQlite) pointed at a temporary folder.
<Collection("DatosConfiguracion")>
Public Class LibreriaSistemaTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test gets a fresh folder name; the "N"
    ''' format drops the GUID's hyphens.
    ''' </summary>
    Private ReadOnly carpeta As String = Path.Combine(Path.GetTempPath(), "albenia-sistema-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(carpeta)
        Configuracion003.Preparar()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(carpeta, True)
    End Sub

    ''' <summary>
    ''' Fills the connection string's format placeholder with a file in the test folder, runs each
    ''' statement in order and returns that connection string. An empty result from
    ''' SeleccionarInsert counts as success, so a failing statement stops the test at this Assert.
    ''' </summary>
    Private Function BaseSQLite(nombre As String, ParamArray sentencias As String()) As String
        Dim conexion As String = String.Format(CadenaConexionSQlite, Path.Combine(carpeta, nombre))
        For Each sentencia In sentencias
            Assert.Equal("", New EjecutarInsertSql().SeleccionarInsert(sentencia, conexion))
        Next
        Return conexion
    End Function

    <Fact>
    Public Sub EncriptarSHA256_DescifraConLaMismaClaveYFallaConOtra()
        Dim cifrado As String = EncriptarSHA256.Encrypt("Clave de acceso ñ", "semilla")
        Assert.NotEqual("Clave de acceso ñ", cifrado)
        Assert.Equal("Clave de acceso ñ", EncriptarSHA256.Decrypt(cifrado, "semilla"))
        ' ThrowsAny also accepts subclasses of CryptographicException, so any decryption failure
        ' caused by the wrong key passes.
        Assert.ThrowsAny(Of Security.Cryptography.CryptographicException)(Function() EncriptarSHA256.Decrypt(cifrado, "otra"))
        ' A Nothing plain text comes back as Nothing, not as an exception.
        Assert.Null(EncriptarSHA256.Encrypt(Nothing, "semilla"))
    End Sub

    <Fact>
    Public Sub QuitarFirmaDeXML_EscribeElXmlSinFirmaYBorraElFirmado()
        Dim xml As String = Path.Combine(carpeta, "FE1.xml")
        File.WriteAllText(xml, "<Invoice xmlns:ds=""http://www.w3.org/2000/09/xmldsig#""><ID>FE1</ID><ds:Signature><ds:SignatureValue>abc</ds:SignatureValue></ds:Signature></Invoice>")

        Dim sinFirma As String = New QuitarFirmaXML().QuitarFirmaDeXML(xml, "ds:Signature")

        ' The output goes to the same folder, with "_SinFirma" added before the extension, and the
        ' signed input file is deleted.
        Assert.Equal(Path.Combine(carpeta, "FE1_SinFirma.xml"), sinFirma)
        Assert.Contains("<ID>FE1</ID></Invoice>", File.ReadAllText(sinFirma))
        Assert.False(File.Exists(xml))
        ' Without the tag nothing is written; a missing file throws.
        Assert.Equal("", New QuitarFirmaXML().QuitarFirmaDeXML(sinFirma, "ds:Signature"))
        Assert.True(File.Exists(sinFirma))
        Assert.Throws(Of FileNotFoundException)(Function() New QuitarFirmaXML().QuitarFirmaDeXML(xml, "ds:Signature"))
    End Sub

    <Fact>
    Public Sub EjecutarProcesos_EsperaSinEsperaYConSalida()
        Dim hecho As String = Path.Combine(carpeta, "hecho.txt")
        ' The child sleeps 0.2 seconds before writing, yet the file exists when the call returns,
        ' which shows EjecutarProceso waits for the process to end.
        Assert.Equal("", New EjecutarProcesos().EjecutarProceso("/bin/sh", "-c ""sleep 0.2; echo uno > '" & hecho & "'""", False))
        Assert.True(File.Exists(hecho))

        Dim tarde As String = Path.Combine(carpeta, "tarde.txt")
        ' EjecutarProcesoDistiller returns before the one-second sleep is over, so the file is not
        ' there yet.
        Assert.Equal("", New EjecutarProcesos().EjecutarProcesoDistiller("/bin/sh", "-c ""sleep 1; echo dos > '" & tarde & "'""", False))
        Assert.False(File.Exists(tarde))

        ' The exact string pins both echo's own LF and the line ends that the method adds to the
        ' captured output.
        Assert.Equal("hola" & vbLf & vbCrLf & vbCrLf, New EjecutarProcesos().EjecutarProcesoConRedirect("/bin/echo", "hola", False))
        ' A missing executable comes back as a non-empty message rather than an exception.
        Assert.NotEqual("", New EjecutarProcesos().EjecutarProceso(Path.Combine(carpeta, "no-existe"), "", False))
        Assert.StartsWith("Error: - ", New EjecutarProcesos().EjecutarProcesoConRedirectPDF(Path.Combine(carpeta, "no-existe"), "", False))
    End Sub

    <Fact>
    Public Sub ValidarEjecucion_PorParametrosYPorUsuarioDelArchivo()
        ' The test host runs with arguments, which is the case that does not pass.
        Assert.False(New ValidarEjecucionPrevInstance().ValidarEjecucionPrevInstance())

        ' With the configuration reset, any file name passes.
        Assert.True(New ValidarEjecucionTS().ValidarEjecucionEnTS("/x/otro_1.txt"))
        ' Once setting 310 is True, only names whose part before "_" equals the current user name
        ' pass.
        Configuracion003.Preparar(310, True)
        Assert.True(New ValidarEjecucionTS().ValidarEjecucionEnTS("/x/" & Environment.UserName & "_1.txt"))
        Assert.False(New ValidarEjecucionTS().ValidarEjecucionEnTS("/x/otro_1.txt"))
    End Sub

    <Fact>
    Public Sub EjecutarVacuum_CompactaLaBaseDeEventos()
        Dim anterior As String = ConexionEventosSQlite
        Try
            ' Two hundred rows of 10,000 random bytes make a file of about 2 MB. Deleting the rows
            ' leaves free pages inside the file, because SQLite does not shrink a file on delete
            ' until it is vacuumed.
            ConexionEventosSQlite = BaseSQLite("Eventos.db",
                "CREATE TABLE DetalleDocumentos AS WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 200) SELECT randomblob(10000) AS b FROM n",
                "DELETE FROM DetalleDocumentos")
            Dim antes As Long = New FileInfo(Path.Combine(carpeta, "Eventos.db")).Length

            Call New OperacionesSQlite().EjecutarVacuum()

            ' Compaction must cut the file to less than a tenth of its earlier size.
            Assert.True(New FileInfo(Path.Combine(carpeta, "Eventos.db")).Length < antes / 10)
        Finally
            ConexionEventosSQlite = anterior
        End Try
    End Sub

    <Fact>
    Public Sub ValidarUsuarioSegunPermisos_DejaSoloLosProcesosPermitidos()
        Dim anterior As String = ConexionUsuariosSQlite
        Try
            ' Each user's permissions are stored as one "|"-separated text.
            ConexionUsuariosSQlite = BaseSQLite("Usuarios.db", "CREATE TABLE Usuarios (Idusuario TEXT, PermisosUsuario TEXT)", "INSERT INTO Usuarios VALUES ('ana', 'Fechas|Buscar PDF')")
            Dim procesos As New List(Of String) From {"Fechas", "Lanbeto", "Buscar PDF"}
            UsuarioActivo = "ana"
            ' The returned ArrayList keeps only the processes named in the user's permissions, in
            ' the order of the input list, so "Lanbeto" is dropped.
            Assert.Equal(New Object() {"Fechas", "Buscar PDF"}, CType(New VerificarPermisos().ValidarUsuarioSegunPermisos(procesos), ArrayList).ToArray())
            ' A user without a row keeps every process.
            UsuarioActivo = "luis"
            ' Assert.Same shows that the very same list object comes back, not a copy.
            Assert.Same(procesos, New VerificarPermisos().ValidarUsuarioSegunPermisos(procesos))
        Finally
            ConexionUsuariosSQlite = anterior
            ' UsuarioActivo is shared state, so it is cleared for the tests that follow.
            UsuarioActivo = ""
        End Try
    End Sub

End Class
