' Stand-in for the Windows Installer automation object (ProgId WindowsInstaller.Installer), which
' needs COM. Its data is what Windows keeps for installed products: the subkeys of
' HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall, each named by a product
' code and holding an InstallLocation value.
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

<ProgId("WindowsInstaller.Installer")>
Public Class Installer
    Private Const CLAVE_PRODUCTOS As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"

    ''' <summary>The product codes of the installed products.</summary>
    Public ReadOnly Property Products As List(Of String)
        Get
            Using Clave = Registry.LocalMachine.OpenSubKey(CLAVE_PRODUCTOS)
                If Clave Is Nothing Then Return New List(Of String)
                Return New List(Of String)(Clave.GetSubKeyNames())
            End Using
        End Get
    End Property

    ''' <summary>A value that Windows keeps for the product, such as InstallLocation.</summary>
    Public ReadOnly Property ProductInfo(productCode As String, attribute As String) As String
        Get
            Using Clave = Registry.LocalMachine.OpenSubKey(CLAVE_PRODUCTOS & "\" & productCode)
                If Clave Is Nothing Then Throw New ArgumentException("Producto desconocido: " & productCode)
                Return CStr(Clave.GetValue(attribute, ""))
            End Using
        End Get
    End Property
End Class
