Imports System.Diagnostics

''' <summary>The jobs, run as users run them: the built updater started under Mono on the display.</summary>
Public Class AsistenteTests
    ''' <summary>
    ''' Product code under which the tests register an install folder. RegistrarProducto writes it
    ''' as an Uninstall subkey with InstallLocation set to that folder. Each test that registers it
    ''' removes it in Finally, so later tests see no such product.
    ''' </summary>
    Private Const CONTASOL As String = "{85C468DA-F5E3-46A5-9B33-115FE49F0317}"

    <Fact>
    Public Sub InicioConfiguraElAsistenteParaElProducto()
        Dim Instalacion As String = Nothing
        ' The fields travel as one argument with ten pipe-separated parts: product, two numeric
        ' fields, current version, EV flag and revision, target version, EV flag and revision,
        ' then the install folder. The wizard's title and welcome text then carry the first field.
        Dim P = Lanzar(Preparar(Instalacion), "TPVSOL|0|0|2024|1|0.0|2025|0|0.5|" & Instalacion)
        Try
            Assert.True(Aparece("TPVSOL actualización - Asistente de actualización"))
            Assert.True(Aparece("Bienvenido a la actualización de TPVSOL"))
        Finally
            Terminar(P)
        End Try
    End Sub

    <Fact>
    Public Sub NumeroDeCamposIncorrectoLoDice()
        Dim Instalacion As String = Nothing
        ' Only nine fields are sent, with the install folder left off, which the next steps expect
        ' to be rejected.
        Dim P = Lanzar(Preparar(Instalacion), "CONTASOL|0|0|2024|1|0.0|2025|0|0.5")
        Try
            ' A message box shows its text, "El número de parámetros es incorrecto.", in no window name
            ' that xdotool reads: its title and button are checked, then the wizard left unconfigured.
            Assert.True(Aparece("Actualizador"))
            Pulsar("OK")
            ' The title still holds its bracketed placeholders, which shows nothing from the
            ' fields was applied.
            Assert.True(Aparece("[APLICACION] [TIPO] - Asistente de actualización"))
        Finally
            Terminar(P)
        End Try
    End Sub

    <Fact>
    Public Sub CancelarPreguntaYCierra()
        Dim Instalacion As String = Nothing
        Dim P = Lanzar(Preparar(Instalacion), "CONTASOL|0|0|2024|1|0.0|2025|0|0.5|" & Instalacion)
        Try
            ' Cancel asks for confirmation in a box titled with the product, and Yes must end the
            ' process within 20 seconds.
            Pulsar("Cancelar")
            Assert.True(Aparece("CONTASOL - Asistente de instalación"))
            Pulsar("Yes")
            Assert.True(P.WaitForExit(20000))
        Finally
            Terminar(P)
        End Try
    End Sub

    <Fact>
    Public Sub ActualizarYFinalizarEjecutandoElProducto()
        Dim Instalacion As String = Nothing
        Dim Exe = Preparar(Instalacion)
        ' Rebuilds the served packages so that one deleted by an earlier test is back. The served
        ' folder is shared, and the assembly disables parallel runs.
        Paquetes.Servir()
        File.WriteAllText(Instalacion & "a.txt", "vieja")
        ' The logging program is copied under the product's exe name. When run, it appends its
        ' name and arguments to programas.log in the install folder, which the last assertion
        ' reads.
        CopiarProgramaExterno(Instalacion & "ContaSOL.exe")
        RegistrarProducto(CONTASOL, Instalacion)
        Dim P = Lanzar(Exe, "CONTASOL|0|0|2024|1|0.0|2025|0|0.5|" & Instalacion)
        Try
            Pulsar("Actualizar >")
            ' Up to 120 seconds are allowed for download and unpacking. Afterwards a.txt holds
            ' 0.5, because the packages are applied in order and the target revision is the last
            ' to write it.
            Assert.True(Aparece("CONTASOL Finalizado - Asistente de instalación", 120))
            Assert.Equal("0.5", File.ReadAllText(Instalacion & "a.txt"))
            ' Clicking this control before Finalizar is expected to make the wizard start the
            ' product's exe, which the log entry then proves.
            Pulsar("Ejecutar CONTASOL")
            Pulsar("Finalizar")
            Assert.True(P.WaitForExit(20000))
            Assert.Contains("ContaSOL.exe", File.ReadAllText(Instalacion & "programas.log"))
        Finally
            Terminar(P)
            QuitarProducto(CONTASOL)
        End Try
    End Sub

    <Fact>
    Public Sub UnPaqueteQueNoSeDescargaLoDiceYNoSeAplicaNinguno()
        Dim Instalacion As String = Nothing
        Dim Exe = Preparar(Instalacion)
        Paquetes.Servir()
        ' Removes the 0.2 revision package from the served folder. A target of 0.5 needs it, so
        ' one download fails.
        Dim Falta = Path.Combine(Servidas, "incrementales", "CONTASOL_20250_0.2.zip")
        File.Delete(Falta)
        File.WriteAllText(Instalacion & "a.txt", "vieja")
        Dim P = Lanzar(Exe, "CONTASOL|0|0|2024|1|0.0|2025|0|0.5|" & Instalacion)
        Try
            Pulsar("Actualizar >")
            ' "Error: The remote server returned an error: (404) File not found."
            Assert.True(Aparece("Actualizador", 60))
            Pulsar("OK")
            ' After the error box the wizard still reaches its last page. But a.txt keeping
            ' "vieja" and no r0.* file appearing show that none of the downloaded packages were
            ' unpacked.
            Assert.True(Aparece("CONTASOL Finalizado - Asistente de instalación", 60))
            Assert.Equal("vieja", File.ReadAllText(Instalacion & "a.txt"))
            Assert.Empty(Directory.GetFiles(Instalacion, "r0.*"))
        Finally
            Terminar(P)
            ' Restores the deleted package for the tests that follow.
            Paquetes.Servir()
        End Try
    End Sub

    <Fact>
    Public Sub FinalizarSinElEjecutableLoDice()
        Dim Instalacion As String = Nothing
        Dim Exe = Preparar(Instalacion)
        RegistrarProducto(CONTASOL, Instalacion)
        ' Current and target are both 2025, EV 0, revision 0.5, so there is nothing to fetch. No
        ' exe was copied into the install folder, so asking to run the product at Finalizar is
        ' expected to show an error box before the process exits.
        Dim P = Lanzar(Exe, "CONTASOL|0|0|2025|0|0.5|2025|0|0.5|" & Instalacion)
        Try
            Pulsar("Actualizar >")
            Pulsar("Ejecutar CONTASOL")
            Pulsar("Finalizar")
            Assert.True(Aparece("Actualizador"))
            Pulsar("OK")
            Assert.True(P.WaitForExit(20000))
        Finally
            Terminar(P)
            QuitarProducto(CONTASOL)
        End Try
    End Sub

    ''' <summary>The suite or the product's own executable runs from the install folder.</summary>
    <Theory>
    <InlineData("SuiteWELTEVAN")>
    <InlineData("ContaSOL")>
    Public Sub ProductoEnUsoAvisaYCancelarTermina(Programa As String)
        Dim Instalacion As String = Nothing
        Dim Exe = Preparar(Instalacion)
        RegistrarProducto(CONTASOL, Instalacion)
        ' A copy of /bin/sleep runs for 60 seconds from the install folder under the InlineData
        ' name. A process with that name is therefore alive while the update starts.
        File.Copy("/bin/sleep", Instalacion & Programa)
        Dim EnUso = Process.Start(Instalacion & Programa, "60")
        Dim P = Lanzar(Exe, "CONTASOL|0|0|2024|1|0.0|2025|0|0.5|" & Instalacion)
        Try
            Pulsar("Actualizar >")
            ' "Algunas de nuestras aplicaciones se encuentran actualmente en uso.": the product's
            ' name as its title, OK and Cancel.
            Assert.True(Aparece("CONTASOL"))
            Assert.True(Aparece("OK"))
            ' Cancel on the in-use warning must end the updater before any Temp folder is made in
            ' the install folder.
            Pulsar("Cancel")
            Assert.True(P.WaitForExit(20000))
            Assert.False(Directory.Exists(Instalacion & "Temp"))
        Finally
            Terminar(P)
            ' The sleeping copy is killed too, so it doesn't outlive the test.
            Terminar(EnUso)
            QuitarProducto(CONTASOL)
        End Try
    End Sub

    <Fact>
    Public Sub ProductoFusionadoYaInstaladoSoloAvisaYCierra()
        Dim Instalacion As String = Nothing
        Dim Exe = Preparar(Instalacion)
        RegistrarProducto(CONTASOL, Instalacion)
        ' The page opens in the browser's stand-in, which the shell can't reach here.
        Dim Navegador = Path.GetFullPath(Path.Combine(Salida, "../../../../../stubs/navegador"))
        Dim Registro = Path.Combine(Navegador, "programas.log")
        ' The log is deleted first, so an entry from an earlier run can't satisfy the wait.
        File.Delete(Registro)
        Dim P = Lanzar(Exe, "ESTIMASOL|0|0|2024|1|0.0|2025|0|0.5|" & Instalacion, RutaExtra:=Navegador)
        Try
            ' With the other product registered, the notice page offers only more information and
            ' closing. After the link opens, the updater must still be running until Cerrar is
            ' clicked.
            Assert.True(Aparece("ESTIMASOL AHORA ES CONTASOL"))
            Pulsar("Necesito más información")
            Assert.True(Esperar(Function() File.Exists(Registro) AndAlso File.ReadAllText(Registro).Contains("IExplore https://updates.example/actualizar/estimasol/")))
            Assert.False(P.HasExited)
            Pulsar("Cerrar")
            Assert.True(P.WaitForExit(20000))
        Finally
            Terminar(P)
            QuitarProducto(CONTASOL)
            File.Delete(Registro)
        End Try
    End Sub

    <Fact>
    Public Sub ProductoFusionadoSinElOtroSigueAlInicio()
        Dim Instalacion As String = Nothing
        ' Nothing is registered here, so the notice page has no more-information button.
        ' Actualizar > then carries on to the welcome page of the product named in the notice.
        Dim P = Lanzar(Preparar(Instalacion), "GESTORSOL|0|0|2024|1|0.0|2025|0|0.5|" & Instalacion)
        Try
            Assert.True(Aparece("GESTORSOL AHORA ES FACTUSOL"))
            Assert.Empty(Ventanas("Necesito más información"))
            Pulsar("Actualizar >")
            Assert.True(Aparece("Bienvenido a la actualización de FACTUSOL"))
        Finally
            Terminar(P)
        End Try
    End Sub

    <Fact>
    Public Sub SinArgumentosRelanzaLaCopiaDesdeLaInstalacion()
        Const NOMINASOL As String = "{CBF8DDA1-5456-4B76-9BA9-CCC346A3C6D8}"
        Dim Instalacion = CarpetaNueva()
        ' The updater is placed under its default name in the install folder, where the relaunched
        ' copy is expected to appear. The copy named after the product lives in a separate folder.
        CopiarActualizador(Instalacion)
        ' The exe's folder names another product: only the exe's own name counts.
        Dim Carpeta = CarpetaNueva() & "CONTASOL/"
        Directory.CreateDirectory(Carpeta)
        Dim Exe = CopiarActualizador(Carpeta, "NOMINASOL_Actualizar.exe")
        Dim Actual = CarpetaNueva()
        ' The revision XML sits in the working folder, and its name has a 64 part only on a 64-bit
        ' OS. The target fields checked below, 2025, 0 and 0.5, match its last Descarga node, not
        ' the first.
        File.WriteAllText(Actual & If(Environment.Is64BitOperatingSystem, "nominasol202564xrevision.xml", "nominasol2025revision.xml"),
                          "<Revisiones><Descarga><Version>2024</Version><Revision>0.9</Revision></Descarga>" &
                          "<Descarga><Version>2025</Version><Revision>0.5</Revision></Descarga></Revisiones>")
        RegistrarProducto(NOMINASOL, Instalacion)
        ' No fields are sent and Actual is the working folder. The updater must work out the
        ' product from its exe name alone, read the XML there and take the install folder from the
        ' registry.
        Dim P = Lanzar(Exe, "", Actual)
        Try
            ' The launched copy must exit within 30 seconds and leave alnoMex_Update.exe in the
            ' install folder, where a wizard for the product then appears.
            Assert.True(P.WaitForExit(30000))
            Assert.True(File.Exists(Instalacion & "alnoMex_Update.exe"))
            Assert.True(Aparece("NOMINASOL actualización - Asistente de actualización"))
            ' These are the expected relaunch fields: the second is 1 on a 64-bit OS, matching the
            ' XML name chosen above, and the last is the registered install folder.
            Dim Campos = "NOMINASOL|" & If(Environment.Is64BitOperatingSystem, "1", "0") & "|0|2024|1|0.0|2025|0|0.5|" & Instalacion
            ' Single demands exactly one running process whose command line names the relaunched
            ' copy.
            Assert.Contains(Campos, LineasDeOrden().Single(Function(l) l.Contains("alnoMex_Update.exe")))
        Finally
            Terminar(P)
            QuitarProducto(NOMINASOL)
            ' The relaunched copy is not P, so it is found by its command line and killed here.
            For Each Copia In Process.GetProcesses().Where(Function(x) LineaDeOrden(x.Id).Contains(Instalacion & "alnoMex_Update.exe"))
                Terminar(Copia)
            Next
        End Try
    End Sub

    <Theory>
    <InlineData("Otro_Actualizar.exe")>
    <InlineData("NOMINASOL_Actualizar.exe")>
    Public Sub SinArgumentosSinProductoOSinRutaLoDiceYTermina(Nombre As String)
        ' Either no product name begins the exe name, or the product has nothing registered. Both
        ' cases must end with an error box and an exit.
        Dim Exe = CopiarActualizador(CarpetaNueva(), Nombre)
        Dim P = Lanzar(Exe, "")
        Try
            Assert.True(Aparece("Actualizador"))
            Pulsar("OK")
            Assert.True(P.WaitForExit(20000))
        Finally
            Terminar(P)
        End Try
    End Sub

    <Fact>
    Public Sub ComponentesAdicionalesSeDescarganYTermina()
        Dim Instalacion As String = Nothing
        ' An eleventh field, x, switches to the additional-components window. The database engine
        ' installer is then downloaded into Temp and started, and being the logging program it
        ' writes its log beside itself in Temp.
        Dim P = Lanzar(Preparar(Instalacion), "CONTASOL|0|0|2024|1|0.0|2025|0|0.5|" & Instalacion & "|x")
        Try
            Assert.True(Aparece("CONTASOL - Componentes adicionales"))
            Assert.True(P.WaitForExit(60000))
            ' The log may lag behind the updater's exit, so it is polled.
            Assert.True(Esperar(Function() File.Exists(Instalacion & "Temp/programas.log")))
            Assert.StartsWith("AccessDatabaseEngine_2010_x86.exe /passive", File.ReadAllText(Instalacion & "Temp/programas.log"))
        Finally
            Terminar(P)
        End Try
    End Sub

    Private Shared Function LineaDeOrden(Id As Integer) As String
        Try
            ' /proc separates the arguments with NUL characters. A process that ends between
            ' listing and reading makes the read throw, and yields an empty line.
            Return File.ReadAllText("/proc/" & Id & "/cmdline").Replace(vbNullChar, " ")
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Shared Function LineasDeOrden() As IEnumerable(Of String)
        ' Reads the command lines of all running processes through /proc, so this works only on
        ' Linux.
        Return Process.GetProcesses().Select(Function(x) LineaDeOrden(x.Id))
    End Function
End Class
