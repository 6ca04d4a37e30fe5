' Stand-in for the outside programs that the updater starts: the product's executable (such as
' ContaSOL.exe), Actualizador_enlaces.exe and the Access Database Engine installer. Copied under
' their names, it appends its own file name and its arguments to programas.log beside itself.
Imports System.IO

Module ProgramaExterno
    Sub Main(args As String())
        Dim Ejecutable As String = Reflection.Assembly.GetEntryAssembly().Location
        File.AppendAllText(Path.Combine(Path.GetDirectoryName(Ejecutable), "programas.log"),
                           Path.GetFileName(Ejecutable) & " " & String.Join(" ", args) & Environment.NewLine)
    End Sub
End Module
