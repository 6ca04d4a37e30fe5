''' <summary>
''' Identifies which known application is running and where it is installed, and appends trace lines
''' to a text file. fnc_TipoAplicacion turns the executable's file name into an application code
''' from VariablesGenerales, and that code can be passed straight to fnc_ObtenerRutaInstalacion,
''' which asks Windows Installer for the matching product's folder.
''' </summary>
Module Rutinas
    ''' <summary>
    ''' Rutina que devuelve el tipo de aplicación
    ''' </summary>
    Public Function fnc_TipoAplicacion() As String
        ' Stays empty when no name matches, so an unrecognised executable yields "".
        Dim V_TipoAplicacion As String = ""
        ' Only the file name after the last path separator is checked, so folder names never affect the
        ' match. Split always returns at least one element, so the index is never negative.
        Dim RutaAplicacion() As String = Application.ExecutablePath.Split(IO.Path.DirectorySeparatorChar)
        Dim TipoAplicacion As String = RutaAplicacion(RutaAplicacion.Count() - 1)

        ' The checks run in this order and the first match wins; for "ContaSol.exe" the
        ' upper-cased name "CONTASOL.EXE" contains "CONTASOL", so the result is CS.
        If TipoAplicacion.ToUpper().Contains("CONTASOL") Then
            V_TipoAplicacion = CS
        ElseIf TipoAplicacion.ToUpper().Contains("ESTIMASOL") Then
            V_TipoAplicacion = ES
        ElseIf TipoAplicacion.ToUpper().Contains("FACTUSOL") Then
            V_TipoAplicacion = FS
        ElseIf TipoAplicacion.ToUpper().Contains("GESTORSOL") Then
            V_TipoAplicacion = GS
        ElseIf TipoAplicacion.ToUpper().Contains("NOMINASOL") Then
            V_TipoAplicacion = NS
        ElseIf TipoAplicacion.ToUpper().Contains("TPVSOL") Then
            V_TipoAplicacion = TP
        ElseIf TipoAplicacion.ToUpper().Contains("WELTEVAN360") Then
            V_TipoAplicacion = DS
        End If

        Return V_TipoAplicacion
    End Function

    Public Function fnc_ObtenerRutaInstalacion(Aplicacion As String) As String
        ' Late-bound Windows Installer automation; this call is outside the Try, so failure to
        ' create the object reaches the caller.
        Dim Instalador As Object = CreateObject("WindowsInstaller.Installer")
        Dim Prod As Object = Instalador.Products


        ' Each item is an installed product code, and the first one containing Aplicacion's code
        ' returns its InstallLocation; an error on one product is swallowed and the loop moves on.
        For Each product As String In Prod
            Try
                Select Case Aplicacion
                    Case CS
                        If product.ToUpper().Contains(PRODUCT_CODE_CONTASOL) Then
                            Return Instalador.ProductInfo(product, "InstallLocation")
                        End If
                    Case ES
                        If product.ToUpper().Contains(PRODUCT_CODE_ESTIMASOL) Then
                            Return Instalador.ProductInfo(product, "InstallLocation")
                        End If
                    Case FS
                        If product.ToUpper().Contains(PRODUCT_CODE_FACTUSOL) Then
                            Return Instalador.ProductInfo(product, "InstallLocation")
                        End If
                    Case GS
                        If product.ToUpper().Contains(PRODUCT_CODE_GESTORSOL) Then
                            Return Instalador.ProductInfo(product, "InstallLocation")
                        End If
                    Case NS
                        If product.ToUpper().Contains(PRODUCT_CODE_NOMINASOL) Then
                            Return Instalador.ProductInfo(product, "InstallLocation")
                        End If
                    Case TP
                        If product.ToUpper().Contains(PRODUCT_CODE_TPVSOL) Then
                            Return Instalador.ProductInfo(product, "InstallLocation")
                        End If
                    Case TT
                        If product.ToUpper().Contains(PRODUCT_CODE_TICTACFICHAJE) Then
                            Return Instalador.ProductInfo(product, "InstallLocation")
                        End If
                    Case DS
                        If product.ToUpper().Contains(PRODUCT_CODE_WELTEVAN360) Then
                            Return Instalador.ProductInfo(product, "InstallLocation")
                        End If
                End Select
            Catch ex As Exception

            End Try
        Next

        ' Reached when nothing matches or Aplicacion is none of the listed codes.
        Return ""
    End Function

    ''' <summary>
    ''' Procedimiento que escribe en el archivo txt
    ''' </summary>
    Public Sub prc_EscribirTraza(Ruta As String, Texto As String)
        Try
            ' Ruta is joined without a separator, so it must already end with one; True appends,
            ' creating the file if absent, and any error is swallowed.
            Dim sw As New IO.StreamWriter(Ruta & "Traza.txt", True)

            sw.WriteLine(Texto)
            sw.Close()
        Catch ex As Exception

        End Try
    End Sub
End Module
