Imports System.IO.Compression
Imports Actualizador
Imports Microsoft.Win32

''' <summary>Packages served by the download servers' stand-in: 2025 and its revisions 0.0 to 0.6.</summary>
Module Paquetes
    ''' <summary>
    ''' 0.3 is left out, so a path to 0.5 skips it and the package count below is six, not seven.
    ''' </summary>
    Public ReadOnly Revisiones As String() = {"0.0", "0.1", "0.2", "0.4", "0.5", "0.6"}

    Sub Servir()
        Dim Carpeta = Path.Combine(Servidas, "incrementales") & "/"
        ' The base package holds a.txt and sub/b.txt. Each revision package rewrites a.txt with
        ' its revision and adds r<revision>.txt, so a.txt shows which package was applied last.
        CrearZip(Carpeta & "CONTASOL_20250.zip", "a.txt", "base", "sub/b.txt", "b")
        For Each Revision In Revisiones
            CrearZip(Carpeta & "CONTASOL_20250_" & Revision & ".zip", "a.txt", Revision, "r" & Revision & ".txt", Revision)
        Next
        CopiarProgramaExterno(Path.GetTempPath() & "Actualizador_enlaces.exe")
        ' Only the 0.5 package carries Actualizador_enlaces.exe, a copy of the logging program, so
        ' applying that revision runs it.
        Using Zip = ZipFile.Open(Carpeta & "CONTASOL_20250_0.5.zip", ZipArchiveMode.Update)
            Zip.CreateEntryFromFile(Path.GetTempPath() & "Actualizador_enlaces.exe", "Actualizador_enlaces.exe")
        End Using
    End Sub
End Module

Public Class ProcesoTests
    <Fact>
    Public Sub ActualizaDesdeElServidorEnLaCarpetaDeInstalacion()
        Dim Instalacion = CarpetaNueva()
        File.WriteAllText(Instalacion & "a.txt", "vieja")
        Paquetes.Servir()
        ' The shared list is cleared first and then filled by the form's method, so entries left
        ' by another test aren't reused.
        VariablesGenerales.FicherosDisponibles.Clear()
        Using Formulario As New Form_Actualizar()
            Llamar(Formulario, "prc_RellenaListaDisponibles")
        End Using
        Dim Estados As New List(Of String)
        Dim Clase As New Clase_Actualizar()
        ' The event may be raised off the test thread, so adds are locked.
        AddHandler Clase.lblEstado, Sub(Texto)
                                        SyncLock Estados
                                            Estados.Add(Texto)
                                        End SyncLock
                                    End Sub

        Clase.prc_LanzarProcesoBackground("CONTASOL", 0, 0, "2024", 1, "0.0", "2025", 0, "0.5", Instalacion)

        ' Worked case: current 2024 EV, target 2025 revision 0.5 yields the base package and
        ' revisions 0.0, 0.1, 0.2, 0.4 and 0.5. That is six downloads, matching the status text.
        ' 0.6 lies beyond the target, so r0.6.txt never appears.
        Assert.Equal({"CONTASOL_20250.zip", "CONTASOL_20250_0.0.zip", "CONTASOL_20250_0.1.zip", "CONTASOL_20250_0.2.zip", "CONTASOL_20250_0.4.zip", "CONTASOL_20250_0.5.zip"},
                     Directory.GetFiles(Instalacion & "Temp", "*.zip").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
        Assert.Contains("Descargando ficheros (6 de 6)...", Estados)
        Assert.Equal("0.5", File.ReadAllText(Instalacion & "a.txt"))
        Assert.Equal("b", File.ReadAllText(Instalacion & "sub/b.txt"))
        Assert.False(File.Exists(Instalacion & "r0.6.txt"))
        ' No .bak may remain after a successful update. The links program must have been run once
        ' with the install folder plus the product name and .EXE, and then removed.
        Assert.Empty(Directory.GetFiles(Instalacion, "*.bak", SearchOption.AllDirectories))
        Assert.Equal("Actualizador_enlaces.exe " & Instalacion & "CONTASOL.EXE", File.ReadAllText(Instalacion & "programas.log").Trim())
        Assert.False(File.Exists(Instalacion & "Actualizador_enlaces.exe"))
    End Sub

    ''' <summary>
    ''' The list mixes x64, EV 1 and extra revision names, so each case shows which names get
    ''' filtered out.
    ''' </summary>
    Private Shared ReadOnly Lista As String() = {"CONTASOL_20250.zip", "CONTASOL_20250x64.zip", "CONTASOL_20251.zip", "CONTASOL_20250_0.0.zip", "CONTASOL_20250_0.1.zip",
                                                 "CONTASOL_20250_0.5.zip", "CONTASOL_20250_0.6.zip", "CONTASOL_20251_0.0.zip", "CONTASOL_20251_0.3.zip"}

    ''' <summary>The packages chosen from Lista going from 2024 EV revision 0.0 to the target, as prc_LanzarProceso asks.</summary>
    <Theory>
    <InlineData("CONTASOL", 1, 0, "0.5", "CONTASOL_20250x64.zip CONTASOL_20250_0.0.zip CONTASOL_20250_0.1.zip CONTASOL_20250_0.5.zip")>
    <InlineData("ESTIMASOL", 0, 0, "0.5", "CONTASOL_20250.zip CONTASOL_20250_0.0.zip CONTASOL_20250_0.1.zip CONTASOL_20250_0.5.zip")>
    <InlineData("CONTASOL", 0, 1, "2.0", "CONTASOL_20251.zip CONTASOL_20251_0.0.zip CONTASOL_20251_0.3.zip")>
    <InlineData("CONTASOL", 0, 0, "2.0", "CONTASOL_20250.zip CONTASOL_20250_0.0.zip CONTASOL_20250_0.1.zip CONTASOL_20250_0.5.zip CONTASOL_20250_0.6.zip")>
    <InlineData("CONTASOL", 0, 0, "0.0", "CONTASOL_20250.zip CONTASOL_20250_0.0.zip")>
    Public Sub EligeLosPaquetesDelCaminoAlDestino(Aplicacion As String, Es64 As Integer, EsEVDestino As Integer, RevisionDestino As String, Esperados As String)
        Dim Clase As New Clase_Actualizar()
        Poner(Clase, "V_Aplicacion", Aplicacion)
        Poner(Clase, "V_Es64", Es64)
        Poner(Clase, "V_VersionActual", "2024")
        Poner(Clase, "V_EsEVActual", 1)
        Poner(Clase, "V_RevisionActual", "0.0")
        Poner(Clase, "V_VersionDestino", "2025")
        Poner(Clase, "V_EsEVDestino", EsEVDestino)
        Poner(Clase, "V_RevisionDestino", RevisionDestino)
        ' Version numbers are formed from the version with its EV flag appended, 20241 for 2024
        ' EV, together with the revision.
        Dim NumActual = Llamar(Clase, "fnc_ObtenerNumeroVersion", "20241", "0.0")
        Dim NumDestino = Llamar(Clase, "fnc_ObtenerNumeroVersion", "2025" & EsEVDestino, RevisionDestino)

        ' Traced cases: Es64 1 swaps the base for the x64 one, and ESTIMASOL gets the CONTASOL
        ' packages. EV 1 with target 2.0 keeps only the 20251 names, 0.0 and 0.3. Target 2.0 on EV
        ' 0 takes every 20250 revision up to 0.6, and target 0.0 stops at the base and 0.0.
        Dim Elegidos As List(Of String) = Llamar(Clase, "fnc_RevisarFicheros", Lista.ToList(), NumActual, NumDestino, EsEVDestino = 1)

        Assert.Equal(Esperados.Split(" "c), Elegidos)
    End Sub

    <Fact>
    Public Sub ElPrimerPaqueteGuardaBakYOmiteEntradasDeFuera()
        Dim Instalacion = CarpetaNueva() & "inst/"
        Directory.CreateDirectory(Instalacion)
        File.WriteAllText(Instalacion & "a.txt", "vieja")
        Dim Zip = CarpetaNueva() & "p.zip"
        ' The third entry climbs out of the install folder and must be skipped and traced, not
        ' written.
        CrearZip(Zip, "a.txt", "nueva", "d/c.txt", "c", "../fuera.txt", "fuera")
        Dim Clase As New Clase_Actualizar()
        Poner(Clase, "V_RutaAplicacion", Instalacion)

        ' Last argument 1 marks the first package. After it runs, the replaced a.txt is expected
        ' to leave no a.txt.bak behind.
        Llamar(Clase, "prc_DescomprimeZIP", Zip, Instalacion, 1)

        Assert.Equal("nueva", File.ReadAllText(Instalacion & "a.txt"))
        Assert.Equal("c", File.ReadAllText(Instalacion & "d/c.txt"))
        Assert.False(File.Exists(Instalacion & "a.txt.bak"))
        Assert.False(File.Exists(Instalacion & "../fuera.txt"))
        Assert.Contains("Fichero omitido: ../fuera.txt", File.ReadAllText(Instalacion & "Traza.txt"))
    End Sub

    <Fact>
    Public Sub UnaEntradaDanadaDejaElOriginalEnSuSitio()
        Dim Instalacion = CarpetaNueva()
        Directory.CreateDirectory(Instalacion & "sub")
        File.WriteAllText(Instalacion & "sub/b.txt", "vieja")
        Dim Zip = CarpetaNueva() & "p.zip"
        CrearZip(Zip, "a.txt", "nueva", "sub/b.txt", New String("b"c, 50))
        ' The deflate data of sub/b.txt starts with a reserved block type, so it can't be read.
        Dim Bytes = File.ReadAllBytes(Zip)
        ' The first match of the name is in the local file header, which precedes the central
        ' directory.
        Dim Entrada = Text.Encoding.ASCII.GetString(Bytes).IndexOf("sub/b.txt")
        ' The two bytes just before the name hold the local header's extra-field length. So name
        ' start plus 9, the name's length, plus that length lands on the first byte of compressed
        ' data.
        Bytes(Entrada + 9 + BitConverter.ToUInt16(Bytes, Entrada - 2)) = &HFF
        File.WriteAllBytes(Zip, Bytes)
        Dim Clase As New Clase_Actualizar()
        Poner(Clase, "V_RutaAplicacion", Instalacion)

        Llamar(Clase, "prc_DescomprimeZIP", Zip, Instalacion, 1)

        Assert.Equal("nueva", File.ReadAllText(Instalacion & "a.txt"))
        ' The entry before it is still written, while the damaged entry leaves the old file in
        ' place and no .bak.
        Assert.Equal("vieja", File.ReadAllText(Instalacion & "sub/b.txt"))
        Assert.Empty(Directory.GetFiles(Instalacion, "*.bak", SearchOption.AllDirectories))
    End Sub

    <Fact>
    Public Sub SiUnRenombradoFallaVuelvenLosNombresDeSubcarpetas()
        Dim Instalacion = CarpetaNueva()
        ' A folder named sub/b.txt.bak blocks the backup rename of sub/b.txt, so the second rename
        ' fails.
        Directory.CreateDirectory(Instalacion & "sub/b.txt.bak")
        File.WriteAllText(Instalacion & "sub/a.txt", "vieja")
        File.WriteAllText(Instalacion & "sub/b.txt", "vieja")
        Dim Zip = CarpetaNueva() & "p.zip"
        CrearZip(Zip, "sub/a.txt", "nueva", "sub/b.txt", "nueva")
        Dim Clase As New Clase_Actualizar()
        Poner(Clase, "V_RutaAplicacion", Instalacion)
        ' The failure shows a message box that the call waits on, so OK is clicked from a task
        ' started beforehand.
        Dim Aviso = Task.Run(Sub() Pulsar("OK"))

        Llamar(Clase, "prc_DescomprimeZIP", Zip, Instalacion, 1)

        Aviso.Wait()
        ' sub/a.txt was already renamed, yet it gets its old name and content back and its .bak is
        ' gone.
        Assert.Equal("vieja", File.ReadAllText(Instalacion & "sub/a.txt"))
        Assert.False(File.Exists(Instalacion & "sub/a.txt.bak"))
        Assert.Contains("Mensaje al renombrar", File.ReadAllText(Instalacion & "Traza.txt"))
    End Sub

    <Fact>
    Public Sub UnFalloDelProcesoQuedaEnLaTrazaSinRomperElAsistente()
        Dim Instalacion = CarpetaNueva()
        ' A file named Temp sits where the download folder must go, so creating the folder throws
        ' an IOException.
        File.WriteAllText(Instalacion & "Temp", "")
        ' Gives the test thread a Windows Forms synchronization context, as a form's thread has.
        Threading.SynchronizationContext.SetSynchronizationContext(New Windows.Forms.WindowsFormsSynchronizationContext())

        Call New Clase_Actualizar().prc_LanzarProcesoBackground("CONTASOL", 0, 0, "2024", 1, "0.0", "2025", 0, "0.5", Instalacion)

        ' The exception is written to Traza.txt instead of escaping the call.
        Assert.Contains("Mensaje: System.IO.IOException", File.ReadAllText(Instalacion & "Traza.txt"))
    End Sub

    <Fact>
    Public Sub RutaDeInstalacionDelProductoRegistrado()
        RegistrarProducto("{1D100E38-FA60-4729-9F7D-4F1F5644DC9D}", "/opt/factusol/")
        Try
            ' The registered code maps to the FS product. NS has no registered code, so its path
            ' comes back empty.
            Assert.Equal("/opt/factusol/", Rutinas.fnc_ObtenerRutaInstalacion(VariablesGenerales.FS))
            Assert.Equal("", Rutinas.fnc_ObtenerRutaInstalacion(VariablesGenerales.NS))
        Finally
            QuitarProducto("{1D100E38-FA60-4729-9F7D-4F1F5644DC9D}")
        End Try
    End Sub

    <Theory>
    <InlineData("2025", 0)>
    <InlineData("2025 E.V.", 1)>
    <InlineData("2025 Edición Legal", 1)>
    Public Sub LeeVersionYRevisionDelXmlDeRevision(Version As String, EsEVEsperado As Integer)
        Dim Carpeta = CarpetaNueva()
        ' The XML name gets 64 only when both the OS and the process are 64-bit.
        Dim Nombre = If(Environment.Is64BitOperatingSystem And Environment.Is64BitProcess, "factusol202564xrevision.xml", "factusol2025revision.xml")
        File.WriteAllText(Carpeta & Nombre, "<R><Descarga><Version>2020</Version><Revision>0.1</Revision></Descarga>" &
                          "<Descarga><Version>" & Version & "</Version><Revision>0.7</Revision></Descarga></R>")
        Dim Anterior = Environment.CurrentDirectory
        ' Invoke writes the method's ByRef results back into this array, and every initial value
        ' must be replaced.
        Dim Argumentos As Object() = {"2024", 5, "0.0"}
        Try
            ' The form reads the XML from the current folder, so the folder is switched here and
            ' restored in Finally.
            Environment.CurrentDirectory = Carpeta
            Using Formulario As New Form_Actualizar()
                Poner(Formulario, "V_Aplicacion", "FACTUSOL")
                Formulario.GetType().GetMethod("prc_LeerNodoActualizacion", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Formulario, Argumentos)
            End Using
        Finally
            Environment.CurrentDirectory = Anterior
        End Try
        ' The last Descarga node wins: its version text, an EV flag of 1 for E.V. or Edición
        ' Legal, and revision 0.7.
        Assert.Equal(New Object() {Version, EsEVEsperado, "0.7"}, Argumentos)
    End Sub
End Class
