' Stand-in for the ComponentOne zip library (C1.C1Zip.4.dll), which no registry serves here.
' It holds only the members the updater calls and hands the work on to System.IO.Compression.
Imports System.Collections.Generic
Imports System.IO
Imports System.IO.Compression
Imports System.Linq

Public Class C1ZipFile
    Private Archivo As ZipArchive

    Public Sub Open(fileName As String)
        Archivo = ZipFile.OpenRead(fileName)
    End Sub

    Public ReadOnly Property Entries As List(Of C1ZipEntry)
        Get
            Return Archivo.Entries.Select(Function(e) New C1ZipEntry(e)).ToList()
        End Get
    End Property

    Public Sub Close()
        If Archivo IsNot Nothing Then Archivo.Dispose()
    End Sub
End Class

Public Class C1ZipEntry
    Private ReadOnly Entrada As ZipArchiveEntry

    Friend Sub New(entrada As ZipArchiveEntry)
        Me.Entrada = entrada
    End Sub

    ''' <summary>The entry's path inside the archive, with '/' between folders.</summary>
    Public ReadOnly Property FileName As String
        Get
            Return Entrada.FullName.Replace("\"c, "/"c)
        End Get
    End Property

    ''' <summary>Writes the entry to destination, overwriting an existing file.</summary>
    Public Sub Extract(destination As String)
        Entrada.ExtractToFile(destination, True)
    End Sub
End Class
