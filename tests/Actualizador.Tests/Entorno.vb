Imports System.Diagnostics
Imports System.IO.Compression
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: temporary install folders, products registered for the Windows Installer
''' stand-in, packages served by the download servers' stand-in (stubs/servidor/preparar.sh), and
''' the built program started as its users start it, under the display, watched through xdotool.
''' </summary>
Module Entorno
    Public ReadOnly Salida As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly Servidas As String = If(Environment.GetEnvironmentVariable("ACTUALIZADOR_DESCARGAS"), "/tmp/actualizador-descargas")
    Private Const PRODUCTOS As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"

    Function CarpetaNueva() As String
        Dim Carpeta = Path.Combine(Path.GetTempPath(), "act-" & Guid.NewGuid().ToString("N")) & "/"
        Directory.CreateDirectory(Carpeta)
        Return Carpeta
    End Function

    Sub RegistrarProducto(Codigo As String, RutaInstalacion As String)
        Using Clave = Registry.LocalMachine.CreateSubKey(PRODUCTOS & Codigo)
            Clave.SetValue("InstallLocation", RutaInstalacion)
        End Using
    End Sub

    Sub QuitarProducto(Codigo As String)
        Registry.LocalMachine.DeleteSubKeyTree(PRODUCTOS & Codigo, False)
    End Sub

    ''' <summary>Writes a zip whose entries are name/content pairs.</summary>
    Sub CrearZip(Ruta As String, ParamArray Entradas() As String)
        If File.Exists(Ruta) Then File.Delete(Ruta)
        Using Zip = ZipFile.Open(Ruta, ZipArchiveMode.Create)
            For i = 0 To Entradas.Length - 1 Step 2
                Using Escritor As New StreamWriter(Zip.CreateEntry(Entradas(i)).Open())
                    Escritor.Write(Entradas(i + 1))
                End Using
            Next
        End Using
    End Sub

    Sub CopiarProgramaExterno(Destino As String)
        File.Copy(Path.Combine(Salida, "ProgramaExterno.exe"), Destino, True)
    End Sub

    ''' <summary>Copies the built updater and the DLLs it needs into Carpeta, the exe under Nombre.</summary>
    Function CopiarActualizador(Carpeta As String, Optional Nombre As String = "Actualizador.exe") As String
        For Each Dll In Directory.GetFiles(Salida, "*.dll").Where(Function(f) {"System.", "C1.", "WindowsInstaller"}.Any(Function(n) Path.GetFileName(f).StartsWith(n)))
            File.Copy(Dll, Path.Combine(Carpeta, Path.GetFileName(Dll)), True)
        Next
        File.Copy(Path.Combine(Salida, "Actualizador.exe"), Path.Combine(Carpeta, Nombre), True)
        Return Path.Combine(Carpeta, Nombre)
    End Function

    ''' <summary>An install folder holding C1.C1Zip.4.dll, and the updater copied to a folder of its own.</summary>
    Function Preparar(ByRef Instalacion As String) As String
        Instalacion = CarpetaNueva()
        File.Copy(Path.Combine(Salida, "C1.C1Zip.4.dll"), Instalacion & "C1.C1Zip.4.dll")
        Return CopiarActualizador(CarpetaNueva())
    End Function

    ''' <summary>Starts an exe under Mono as the README does, with the fields as one argument, and RutaExtra first on PATH.</summary>
    Function Lanzar(Exe As String, Campos As String, Optional Directorio As String = Nothing, Optional RutaExtra As String = Nothing) As Process
        Dim Info As New ProcessStartInfo("mono", """" & Exe & """" & If(Campos = "", "", " """ & Campos & """")) With {
            .UseShellExecute = False, .WorkingDirectory = If(Directorio, Path.GetDirectoryName(Exe))}
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        If RutaExtra IsNot Nothing Then Info.EnvironmentVariables("PATH") = RutaExtra & ":" & Info.EnvironmentVariables("PATH")
        Return Process.Start(Info)
    End Function

    ''' <summary>
    ''' Under Mono each window and control is an X window named by its text; xdotool finds them.
    ''' Letters outside ASCII don't match, so they become ".*".
    ''' </summary>
    Function Ventanas(Texto As String) As String()
        Dim Patron = "^" & Regex.Replace(Regex.Escape(Texto), "[^\x00-\x7F]", ".*") & "$"
        Dim Info As New ProcessStartInfo("xdotool", "search --onlyvisible --name """ & Patron.Replace("""", "\""") & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Using P = Process.Start(Info)
            Dim Texto2 = P.StandardOutput.ReadToEnd()
            P.WaitForExit()
            Return Texto2.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    Function Aparece(Texto As String, Optional Segundos As Integer = 30) As Boolean
        Return Esperar(Function() Ventanas(Texto).Length > 0, Segundos)
    End Function

    Function Esperar(Condicion As Func(Of Boolean), Optional Segundos As Integer = 30) As Boolean
        Dim Limite = DateTime.Now.AddSeconds(Segundos)
        Do
            If Condicion() Then Return True
            Thread.Sleep(300)
        Loop While DateTime.Now < Limite
        Return False
    End Function

    Sub Pulsar(Texto As String)
        Assert.True(Aparece(Texto), "No aparece: " & Texto)
        Process.Start("xdotool", "mousemove --window " & Ventanas(Texto)(0) & " 4 4 click 1").WaitForExit()
    End Sub

    Function Llamar(Objeto As Object, Metodo As String, ParamArray Argumentos() As Object) As Object
        Return Objeto.GetType().GetMethod(Metodo, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Objeto, Argumentos)
    End Function

    Sub Poner(Objeto As Object, Campo As String, Valor As Object)
        Objeto.GetType().GetField(Campo, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Objeto, Valor)
    End Sub

    Sub Terminar(P As Process)
        If Not P.HasExited Then P.Kill()
        P.WaitForExit()
    End Sub
End Module
