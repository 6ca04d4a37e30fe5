Imports Actualizador
Imports Microsoft.Win32

Public Class GestionADOTests
    ''' <summary>
    ''' Product keys under HKEY_CLASSES_ROOT. Each row of Claves is a subkey name and the
    ''' PackageCode value written into it.
    ''' </summary>
    Private Const PRODUCTOS As String = "Installer\Products\"
    Private Shared ReadOnly Claves As String()() = {
        New String() {"000041091D00A0C00000000000F01FEC", "7748F1DDE1A5EAB41BD784CCC7E5B529"},
        New String() {"000041091D00A0C00100000000F01FEC", "88CDE8651F2F3FF41BA525F4A8332B4E"},
        New String() {"00004109110000000100000000F01FEC", "85EDB3330DE576149A21169DF505B9B3"}}

    ''' <summary>
    ''' Clears all three keys first so none left by another run affects the check, then writes only
    ''' the one at index Clave (none for -1). It runs the check on a new folder with a Temp
    ''' subfolder, and removes the key again even if the check throws.
    ''' </summary>
    Private Shared Function Comprobar(Clave As Integer) As String
        Dim Ruta = CarpetaNueva()
        Directory.CreateDirectory(Ruta & "Temp")
        For Each Par In Claves
            Registry.ClassesRoot.DeleteSubKeyTree(PRODUCTOS & Par(0), False)
        Next
        Try
            If Clave >= 0 Then
                Using K = Registry.ClassesRoot.CreateSubKey(PRODUCTOS & Claves(Clave)(0))
                    K.SetValue("PackageCode", Claves(Clave)(1))
                End Using
            End If
            Call New Clase_GestionADO().prc_ComprobarADOyVersion(Ruta)
        Finally
            If Clave >= 0 Then Registry.ClassesRoot.DeleteSubKeyTree(PRODUCTOS & Claves(Clave)(0), False)
        End Try
        Return Ruta
    End Function

    Private Shared Function Iniciado(Ruta As String) As String
        ' The started installer logs beside itself in Temp, possibly after the check returns, so
        ' the file is polled for up to 20 seconds.
        Assert.True(Esperar(Function() File.Exists(Ruta & "Temp/programas.log"), 20))
        Return File.ReadAllText(Ruta & "Temp/programas.log").Trim()
    End Function

    ''' <summary>-1: no engine and no Office 2010 x64; else the index of the key in Claves.</summary>
    <Theory>
    <InlineData(-1, "AccessDatabaseEngine_2010_x86.exe")>
    <InlineData(0, "AccessDatabaseEngine_2010_x86.exe")>
    <InlineData(1, "AccessDatabaseEngine_2010_X64.exe")>
    <InlineData(2, "AccessDatabaseEngine_2010_X64.exe")>
    Public Sub DescargaEIniciaElInstaladorQueDiceElRegistro(Clave As Integer, Instalador As String)
        ' Index -1 or 0 must pick the x86 installer, and 1 or 2 the X64 one. Temp must then hold
        ' only that installer and its log.
        Dim Ruta = Comprobar(Clave)
        Assert.Equal(Instalador & " /passive", Iniciado(Ruta))
        Assert.Equal({Instalador, "programas.log"}, Directory.GetFiles(Ruta & "Temp").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
    End Sub

    <Fact>
    Public Sub ElInstaladorYaDescargadoNoSeDescargaOtraVez()
        Dim Ruta = CarpetaNueva()
        Directory.CreateDirectory(Ruta & "Temp")
        CopiarProgramaExterno(Ruta & "Temp/AccessDatabaseEngine_2010_x86.exe")
        Dim Fecha = New DateTime(2001, 1, 1)
        ' The file gets an old write time that a fresh download would replace. Finding it
        ' unchanged proves the file was only started.
        File.SetLastWriteTime(Ruta & "Temp/AccessDatabaseEngine_2010_x86.exe", Fecha)

        Call New Clase_GestionADO().prc_ComprobarADOyVersion(Ruta)

        Assert.Equal("AccessDatabaseEngine_2010_x86.exe /passive", Iniciado(Ruta))
        Assert.Equal(Fecha, File.GetLastWriteTime(Ruta & "Temp/AccessDatabaseEngine_2010_x86.exe"))
    End Sub

    <Fact>
    Public Sub UnInstaladorQueNoArrancaNoTerminaLaActualizacion()
        Dim Instalacion As String = Nothing
        Dim Exe = Preparar(Instalacion)
        Directory.CreateDirectory(Instalacion & "Temp")
        ' A text file sits where the installer should be, so it can't start. The update must still
        ' finish and apply revision 0.5.
        File.WriteAllText(Instalacion & "Temp/AccessDatabaseEngine_2010_x86.exe", "dañado")
        Paquetes.Servir()
        Dim P = Lanzar(Exe, "CONTASOL|0|0|2024|1|0.0|2025|0|0.5|" & Instalacion)
        Try
            Pulsar("Actualizar >")
            Assert.True(Aparece("CONTASOL Finalizado - Asistente de instalación", 120))
            Assert.Equal("0.5", File.ReadAllText(Instalacion & "a.txt"))
        Finally
            Terminar(P)
        End Try
    End Sub

    <Fact>
    Public Sub SinElInstaladorEnElServidorNoFallaNiIniciaNada()
        Dim Servido = Path.Combine(Servidas, "revisiones", "AccessDatabaseEngine_2010_x86.exe")
        ' The served installer is moved aside, so its download fails. It is restored in Finally
        ' for the other tests.
        File.Move(Servido, Servido & ".aparte")
        Try
            Dim Ruta = Comprobar(-1)
            ' Gives any late download or start time to show up before Temp is checked empty.
            Threading.Thread.Sleep(2000)
            Assert.Empty(Directory.GetFiles(Ruta & "Temp"))
        Finally
            File.Move(Servido & ".aparte", Servido)
        End Try
    End Sub
End Class
