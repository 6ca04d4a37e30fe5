Imports Microsoft.Win32
Imports System.Net
Imports System.Net.Cache
Imports System.Threading
Imports System.IO

Public Class Clase_GestionADO
    Const PATH_ADO As String = "https://updates.example/revisiones/"
    Const ADO_32 As String = "AccessDatabaseEngine_2010_x86.exe"
    Const ADO_64 As String = "AccessDatabaseEngine_2010_X64.exe"

    Public Sub prc_ComprobarADOyVersion(ByVal Ruta As String)
        Dim Ado As Integer = fnc_VersionADOInstalado()

        If Ado = 32 Then
            prc_InstalarADO(ADO_32, Ruta)
            Return
        End If

        If Ado = 64 Then
            prc_InstalarADO(ADO_64, Ruta)
            Return
        End If

        If fnc_Office2010x64Instalado() = True Then
            prc_InstalarADO(ADO_64, Ruta)
        Else
            prc_InstalarADO(ADO_32, Ruta)
        End If

    End Sub

    ''' <summary>
    ''' Returns 32 or 64 when the matching product key holds the expected PackageCode, and 0
    ''' otherwise. A missing key, a different code or any registry exception all give 0.
    ''' </summary>
    Private Function fnc_VersionADOInstalado() As Integer
        Dim Res As String
        Try
            ' When the key is absent, GetValue returns Nothing, so the null test below skips the
            ' comparison.
            Res = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\Installer\Products\000041091D00A0C00000000000F01FEC", "PackageCode", Nothing)
            If Res IsNot Nothing Then
                If Res = "7748F1DDE1A5EAB41BD784CCC7E5B529" Then Return 32
            End If
            Res = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\Installer\Products\000041091D00A0C00100000000F01FEC", "PackageCode", Nothing)
            If Res IsNot Nothing Then
                If Res = "88CDE8651F2F3FF41BA525F4A8332B4E" Then Return 64
            End If
            Return 0
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when this product key exists and its PackageCode matches the fixed value.
    ''' Any registry exception is discarded and gives False.
    ''' </summary>
    Private Shared Function fnc_Office2010x64Instalado() As Boolean
        Dim Res As String = ""
        Try
            Res = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\Installer\Products\00004109110000000100000000F01FEC", "PackageCode", Nothing)
            If Res IsNot Nothing AndAlso Res = "85EDB3330DE576149A21169DF505B9B3" Then
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    Private Shared Function fnc_ObtenerPathInstalacionAccess() As String
        Dim Res As String = ""
        ' The default value of the App Paths key is read first. The Program Files probe below runs
        ' only when that key or value is missing.
        Dim rkApp As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\MSACCESS.EXE")

        If rkApp Is Nothing Then
            Res = ""
        Else
            Res = rkApp.GetValue("")
            rkApp.Close()
        End If

        ' In Visual Basic, a Nothing string compares equal to "". So a key without a default value
        ' also reaches the fallback.
        If Res = "" Then

            ' Remove(3) keeps the drive root, for example "C:\Windows\System32" becomes "C:\".
            If System.IO.Directory.Exists(Environment.SystemDirectory.Remove(3)) Then

                Dim RutaProgrammFiles As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)

                If RutaProgrammFiles.Contains(" (x86)") = True Then
                    ' Strips the six characters of " (x86)", so "C:\Program Files (x86)" becomes
                    ' "C:\Program Files" before the Office15, Office16 and root\Office16 folders
                    ' are tried in that order.
                    RutaProgrammFiles = RutaProgrammFiles.Substring(0, RutaProgrammFiles.Length - 6)
                End If

                If System.IO.File.Exists(RutaProgrammFiles + "\Microsoft Office\Office15\MSACCESS.EXE") Then
                    Return RutaProgrammFiles + "\Microsoft Office\Office15\MSACCESS.EXE"
                End If

                If System.IO.File.Exists(RutaProgrammFiles + "\Microsoft Office\Office16\MSACCESS.EXE") Then
                    Return RutaProgrammFiles + "\Microsoft Office\Office16\MSACCESS.EXE"
                End If

                If System.IO.File.Exists(RutaProgrammFiles + "\Microsoft Office\root\Office16\MSACCESS.EXE") Then
                    Return RutaProgrammFiles + "\Microsoft Office\root\Office16\MSACCESS.EXE"
                End If

                ' Only Office15 and root\Office16 are probed under the x86 folder. The first
                ' existing file wins.
                RutaProgrammFiles = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86)

                If System.IO.File.Exists(RutaProgrammFiles + "\Microsoft Office\Office15\MSACCESS.EXE") Then
                    Return RutaProgrammFiles + "\Microsoft Office\Office15\MSACCESS.EXE"
                End If

                If System.IO.File.Exists(RutaProgrammFiles + "\Microsoft Office\root\Office16\MSACCESS.EXE") Then
                    Return RutaProgrammFiles + "\Microsoft Office\root\Office16\MSACCESS.EXE"
                End If

            End If

        End If

        Return Res
    End Function

    Private Sub prc_InstalarADO(ByVal Fichero As String, ByVal Ruta As String)
        Try
            Dim Proceso As Process
            ' Ruta must end with a backslash and contain a Temp folder. For example, "C:\App\"
            ' with the 32-bit name gives "C:\App\Temp\AccessDatabaseEngine_2010_x86.exe".
            Dim NameADO As String = Ruta + "Temp\" + Fichero
            ' A file already present is reused without downloading. The NoCacheNoStore policy
            ' makes a fresh download bypass any cached copy.
            If File.Exists(NameADO) = False Then
                Dim WC As New System.Net.WebClient()
                WC.CachePolicy = New RequestCachePolicy(RequestCacheLevel.NoCacheNoStore)
                WC.DownloadFile(New Uri(PATH_ADO + Fichero), NameADO)
            End If
            Proceso = New Process()
            Proceso.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            Proceso.StartInfo.FileName = NameADO
            Proceso.StartInfo.Arguments = "/passive"
            Proceso.StartInfo.UseShellExecute = True
            ' The runas verb needs UseShellExecute True and requests elevation. "/passive" is
            ' passed to the installer as its command-line argument.
            Proceso.StartInfo.Verb = "runas"

            ' Start runs on a separate thread, so the caller does not wait for the elevation
            ' prompt. Nothing waits for the installer to finish, and any exception here or in
            ' Start is discarded.
            Dim Th As Thread = New Thread(Sub()
                                              Try
                                                  Proceso.Start()
                                              Catch ex As Exception
                                              End Try
                                          End Sub)
            Th.Start()

        Catch ex As Exception
        End Try
    End Sub

End Class
