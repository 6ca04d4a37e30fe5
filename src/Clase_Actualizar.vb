Imports System.IO
Imports System.Net
Imports C1.C1Zip

Public Class Clase_Actualizar

#Region "Eventos, enum"
    ''' <summary>
    ''' Progress is reported in two modes: with Iniciar True the second argument is the new maximum
    ''' (total bytes of a download or the entry count of a zip), and with Iniciar False it is the
    ''' current position.
    ''' </summary>
    Public Event prgEstado(ByVal Iniciar As Boolean, Total As Integer)
    Public Event lblEstado(ByVal Texto As String)
    Public Event btnFinalizar()

    Public Enum ePasoAsistente
        EstimasolOGestorsol
        Inicio
        Proceso
        Fin
    End Enum
#End Region

#Region "Declaraciones"

    ''' <summary>
    ''' The V_ fields hold the arguments of prc_LanzarProcesoBackground for the worker.
    ''' prc_LanzarProceso rewrites the version and revision fields while normalising them, so later
    ''' steps see the normalised values.
    ''' </summary>
    Dim V_Aplicacion As String = ""
    Dim V_Es64 As Integer = 0
    Dim V_Es360 As Integer = 0
    Dim V_VersionActual As String = ""
    Dim V_EsEVActual As Integer = 0
    Dim V_RevisionActual As String = ""
    Dim V_VersionDestino As String = ""
    Dim V_EsEVDestino As Integer = 0
    Dim V_RevisionDestino As String = ""
    Dim V_RutaAplicacion As String = ""
    Dim BackGround As System.ComponentModel.BackgroundWorker
    Dim ResultadoBackGround As Boolean = False

    ''' <summary>
    ''' IniciaDescarga, Siguiente and ErrorDescarga form the handshake between
    ''' prc_DescargaActualizacion and the WebClient callbacks. They are reset before each file and
    ''' set by prc_DescargaProgreso and prc_DescargaCompletada.
    ''' </summary>
    Dim IniciaDescarga As Boolean = False
    Dim Siguiente As Boolean = False
    Dim ErrorDescarga As Exception = Nothing

#End Region

#Region "Procesos Publicos"
    ''' <summary>
    ''' Runs the whole update on a BackgroundWorker but does not return until it finishes, pumping
    ''' the message loop meanwhile. To the caller it is a blocking call that keeps the window
    ''' responsive.
    ''' </summary>
    Public Sub prc_LanzarProcesoBackground(Aplicacion As String, Es64 As Integer, Es360 As Integer, VersionActual As String, EsEVActual As Integer,
                                           RevisionActual As String, VersionDestino As String, EsEVDestino As Integer, RevisionDestino As String,
                                           RutaAplicacion As String)

        V_Aplicacion = Aplicacion
        V_Es64 = Es64
        V_Es360 = Es360
        V_VersionActual = VersionActual
        V_EsEVActual = EsEVActual
        V_RevisionActual = RevisionActual
        ' An EV 2025 destination at revision 2.0 gets an "EV" suffix here. prc_LanzarProceso then
        ' detects and strips that suffix, which sets EsEV to True and makes fnc_RevisarFicheros
        ' pick only files whose version field ends in 1.
        If EsEVDestino = 1 And VersionDestino = "2025" And RevisionDestino = "2.0" Then
            VersionDestino = "2025EV"
        End If
        V_VersionDestino = VersionDestino
        V_EsEVDestino = EsEVDestino
        V_RevisionDestino = RevisionDestino
        V_RutaAplicacion = RutaAplicacion

        BackGround = New System.ComponentModel.BackgroundWorker

        AddHandler BackGround.DoWork, AddressOf prc_LanzarProceso
        AddHandler BackGround.RunWorkerCompleted, AddressOf BackgroundWorker_RunWorkerCompleted
        AddHandler BackGround.ProgressChanged, AddressOf BackgroundWorker_ProgressChanged
        ' RunWorkerAsync throws if the worker is already busy. A new worker is therefore created
        ' on every call.
        BackGround.RunWorkerAsync()

        Do
            Application.DoEvents()
        Loop While BackGround.IsBusy

        ' Handlers are detached once the worker is idle, so the completed worker keeps no
        ' references to this instance.
        RemoveHandler BackGround.DoWork, AddressOf prc_LanzarProceso
        RemoveHandler BackGround.RunWorkerCompleted, AddressOf BackgroundWorker_RunWorkerCompleted
        RemoveHandler BackGround.ProgressChanged, AddressOf BackgroundWorker_ProgressChanged

    End Sub
#End Region

#Region "Background"
    ''' <summary>
    ''' A worker exception is only written to the trace and not rethrown. The caller of
    ''' prc_LanzarProcesoBackground gets no error from it.
    ''' </summary>
    Private Sub BackgroundWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If e.Error IsNot Nothing Then
            Rutinas.prc_EscribirTraza(V_RutaAplicacion, "Mensaje: " & e.Error.ToString & vbCrLf)
        Else
            ResultadoBackGround = e.Result
        End If
    End Sub
    Private Sub BackgroundWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
    End Sub
#Region "Proceso a Lanzar"
    ''' <summary>
    ''' Runs on the worker thread. The steps are: prepare Temp, check the data-access setup, list
    ''' the available files, turn both versions into comparable numbers, select and download the
    ''' files, extract them into the application folder, then run the link helper. lblEstado and
    ''' btnFinalizar are raised on this thread, so their handlers must marshal to the UI themselves.
    ''' </summary>
    Private Sub prc_LanzarProceso(ByVal sender As Object, ByVal Datos As System.ComponentModel.DoWorkEventArgs)

#Region "Declaraciones"
        Dim ListaFiltrada As New List(Of String)
        Dim EsEV As Boolean = False
        Dim NumActual As Integer
        Dim NumDestino As Integer
#End Region

        RaiseEvent lblEstado("Comprobando el sistema...")
        ' Temp\ is appended directly, so V_RutaAplicacion is expected to end with a backslash.
        If System.IO.Directory.Exists(V_RutaAplicacion & "Temp\") = False Then MkDir(V_RutaAplicacion & "Temp\")
        Call New Clase_GestionADO().prc_ComprobarADOyVersion(V_RutaAplicacion)

        RaiseEvent lblEstado("Obteniendo el conjunto de ficheros...")
        EsEV = False
        Dim ficheros = fnc_ListaFicherosFTP(V_Aplicacion)

        ' A destination revision of "0.0" is treated as a move from revision 0.0 to 2.0. This also
        ' changes the branch fnc_RevisarFicheros takes.
        If V_RevisionDestino = "0.0" Then
            V_RevisionActual = "0.0"
            V_RevisionDestino = "2.0"
        End If

        ' Edition suffixes are stripped so that only the numeric year stays before the EV flag
        ' digit is appended. For example, "2024 EV" becomes "2024".
        If V_VersionActual.EndsWith("E.V.") Or V_VersionActual.EndsWith("EV") Or V_VersionActual.ToUpper.EndsWith("EDICIÓN LEGAL") Then
            V_VersionActual = V_VersionActual.Replace("E.V.", "").Replace("EV", "").Replace("Edición Legal", "").Trim
        End If
        NumActual = fnc_ObtenerNumeroVersion(V_VersionActual & V_EsEVActual.ToString, V_RevisionActual)

        If V_VersionDestino.EndsWith("E.V.") Or V_VersionDestino.EndsWith("EV") Or V_VersionDestino.ToUpper.EndsWith("EDICIÓN LEGAL") Then
            V_VersionDestino = V_VersionDestino.Replace("E.V.", "").Replace("EV", "").ToUpper.Replace("EDICIÓN LEGAL", "").Trim
            EsEV = True
            V_EsEVDestino = 1
        End If
        ' Removing "EDICIÓN LEGAL" can leave the original space behind in this case, so it is
        ' trimmed explicitly.
        If V_VersionDestino = "2025 " Then V_VersionDestino = "2025"
        NumDestino = fnc_ObtenerNumeroVersion(V_VersionDestino & V_EsEVDestino.ToString, V_RevisionDestino)

        If ficheros IsNot Nothing Then
            If ficheros.Count > 0 Then
                ' fnc_ObtenerNumeroVersion returns 0 on any unparsable version or revision.
                ' Nothing is downloaded or applied then, but btnFinalizar is still raised.
                If NumActual <> 0 And NumDestino <> 0 Then

                    RaiseEvent lblEstado("Revisando ficheros...")
                    Dim LstFicherosDescargar = fnc_RevisarFicheros(ficheros, NumActual, NumDestino, EsEV)
                    RaiseEvent lblEstado("Descargando ficheros...")
                    ' The same list object goes to download and apply. If any download fails,
                    ' prc_DescargaActualizacion clears it, and prc_AplicarActualizacion then has
                    ' nothing to extract.
                    prc_DescargaActualizacion(V_RutaAplicacion & "Temp\", LstFicherosDescargar)
                    RaiseEvent lblEstado("Aplicando los cambios necesarios...")
                    prc_AplicarActualizacion(V_RutaAplicacion & "Temp\", LstFicherosDescargar)
                    Try
                        'Para poder meterlo en el registro de windows (admin)
                        Using ProcesoEnlaces As New Process()
                            Dim AppRuta As String = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath)

                            ProcesoEnlaces.StartInfo.FileName = V_RutaAplicacion + "\Actualizador_enlaces.exe"
                            ProcesoEnlaces.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                            ProcesoEnlaces.StartInfo.WorkingDirectory = AppRuta
                            ProcesoEnlaces.StartInfo.Arguments = """" & V_RutaAplicacion & V_Aplicacion & ".EXE" & """"
                            ' The "runas" verb asks Windows for elevation. If the user refuses,
                            ' Start throws, and the empty Catch below skips the cleanup.
                            ProcesoEnlaces.StartInfo.Verb = "runas"
                            ProcesoEnlaces.Start()
                        End Using
                        If File.Exists(V_RutaAplicacion & "\Actualizador_enlaces.exe") Then
                            ' The helper is deleted after a fixed three-second pause rather than
                            ' after waiting for its exit. If it still holds the file, Delete
                            ' throws and the Catch swallows it.
                            Threading.Thread.Sleep(3000)
                            System.IO.File.Delete(V_RutaAplicacion & "\Actualizador_enlaces.exe")
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
        RaiseEvent btnFinalizar()
    End Sub

    ''' <summary>
    ''' Builds a sortable integer from the version text (year plus EV digit) and a "major.minor"
    ''' revision, each part padded to two digits. Example: "20240" with "1.3" gives
    ''' "20240"&amp;"01"&amp;"03" = 202400103. Revision "1.3.zip" also works, because only the first
    ''' two parts are read. Any failure returns 0.
    ''' </summary>
    Private Function fnc_ObtenerNumeroVersion(Version As String, Revision As String)
        Try
            Dim Partes As String() = Split(Revision, ".")
            Dim Parte1 As String = Format(CInt(Partes(0)), "00")
            Dim Parte2 As String = Format(CInt(Partes(1)), "00")
            Return CInt(Version & Parte1 & Parte2)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the files to install, in order: first the main package, whose name has exactly one
    ''' underscore, then the incrementals named name_versionflag_revision.zip in the order of
    ''' ListaInicial. Being first matters, because prc_AplicarActualizacion gives index 1 the .bak
    ''' backup treatment.
    ''' </summary>
    Private Function fnc_RevisarFicheros(ListaInicial As List(Of String), NumVerActual As Integer, NumVerDes As Integer, EVDestino As Boolean) As List(Of String)
        fnc_RevisarFicheros = New List(Of String)

        'Obtenemos el nombre del ejecutable principal:
        Dim NombreEPrincipal As String
        ' From 202000000 upward, that is year 2020 with flag and revision, two of the application
        ' names use another application's package name for the main file. Example: version 2024,
        ' EV, 64-bit gives "<NAME>_20241x64.zip".
        If NumVerDes >= 202000000 Then
            If V_Aplicacion = "ESTIMASOL" Then
                NombreEPrincipal = "CONTASOL_" & V_VersionDestino & If(V_EsEVDestino <> 0, "1", "0") & If(V_Es64 <> 0, "x64", "") & ".zip"
            ElseIf V_Aplicacion = "GESTORSOL" Then
                NombreEPrincipal = "FACTUSOL_" & V_VersionDestino & If(V_EsEVDestino <> 0, "1", "0") & If(V_Es64 <> 0, "x64", "") & ".zip"
            Else
                NombreEPrincipal = V_Aplicacion.ToUpper.Replace("_", "") & "_" & V_VersionDestino & If(V_EsEVDestino <> 0, "1", "0") & If(V_Es64 <> 0, "x64", "") & ".zip"
            End If
        Else
            NombreEPrincipal = V_Aplicacion.ToUpper.Replace("_", "") & "_" & V_VersionDestino & If(V_EsEVDestino <> 0, "1", "0") & If(V_Es64 <> 0, "x64", "") & ".zip"
        End If

        Dim NumeroActual = CInt(V_VersionActual & If(V_EsEVActual <> 0, "1", "0"))

        For Each Fichero In ListaInicial
            ' Split on "_" must give exactly two parts. A package name whose base contains an
            ' underscore would never match, which is why the base name has its underscores removed
            ' above.
            If Fichero.Split("_").Count = 2 Then
                If Fichero = NombreEPrincipal Then fnc_RevisarFicheros.Add(Fichero)
            End If
        Next
        For Each Fichero In ListaInicial
            Dim DatosFichero = Fichero.Split("_")
            If DatosFichero.Count = 3 Then
                Dim NumVersion As Integer = fnc_ObtenerNumeroVersion(DatosFichero(1), DatosFichero(2))
                If V_RevisionDestino = "0.0" Or V_RevisionDestino = "2.0" Then
                    ' When versions or revisions differ and the destination is 2020 or later at
                    ' revision 2.0, every incremental whose version field ends with the matching
                    ' EV digit (1 or 0) is taken, whatever its number. Below 2020 this branch adds
                    ' nothing.
                    If Not (V_RevisionActual = V_RevisionDestino And V_VersionActual = V_VersionDestino) Then
                        If NumVerDes >= 202000000 Then
                            If V_RevisionDestino = "2.0" Then
                                If EVDestino Then
                                    If DatosFichero(1).EndsWith(1) Then
                                        fnc_RevisarFicheros.Add(Fichero)
                                    End If
                                Else
                                    If DatosFichero(1).EndsWith(0) Then
                                        fnc_RevisarFicheros.Add(Fichero)
                                    End If
                                End If
                            Else
                                If EVDestino Then
                                    If DatosFichero(1).EndsWith(1) And DatosFichero(2) = "0.0.zip" Then
                                        fnc_RevisarFicheros.Add(Fichero)
                                    End If
                                Else
                                    If DatosFichero(1).EndsWith(0) And DatosFichero(2) = "0.0.zip" Then
                                        fnc_RevisarFicheros.Add(Fichero)
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' Otherwise a file is taken when its number is above the current one and
                        ' not above the destination. Example: current 202400101 and destination
                        ' 202400103 select revisions 1.2 and 1.3 but not 1.1 or 1.4.
                        If NumVersion > NumVerActual And NumVersion <= NumVerDes Then
                            fnc_RevisarFicheros.Add(Fichero)
                        End If
                    End If
                Else
                    If NumVersion > NumVerActual And NumVersion <= NumVerDes Then
                        fnc_RevisarFicheros.Add(Fichero)
                    End If
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Downloads the files one at a time into RutaTmp. Each asynchronous download is waited on with
    ''' a DoEvents loop until prc_DescargaCompletada sets Siguiente. The first failure stops the
    ''' loop, and the list is then cleared.
    ''' </summary>
    Private Sub prc_DescargaActualizacion(RutaTmp As String, ListaFicheros As List(Of String))
        Try
            Dim Contador As Integer = 1
            For Each Fichero In ListaFicheros
                RaiseEvent lblEstado("Descargando ficheros (" & Contador & " de " & ListaFicheros.Count & ")...")
                Contador = Contador + 1
                ' TLS 1.2 is forced before each request so that the HTTPS download does not depend
                ' on the process's default protocol set.
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                Dim Descarga As New System.Net.WebClient()
                'Nos aseguramos de que descargue la última versión:
                Descarga.CachePolicy = New System.Net.Cache.HttpRequestCachePolicy(System.Net.Cache.HttpRequestCacheLevel.NoCacheNoStore)
                Descarga.Headers.Add("User-Agent", "Mozilla/4.0 (compatible; MSIE 8.0)")

                IniciaDescarga = True
                Siguiente = False
                AddHandler Descarga.DownloadProgressChanged, AddressOf prc_DescargaProgreso
                AddHandler Descarga.DownloadFileCompleted, AddressOf prc_DescargaCompletada

                ' The file keeps its remote name in RutaTmp, which is where
                ' prc_AplicarActualizacion looks for it with File.Exists.
                Descarga.DownloadFileAsync(New Uri("https://descargas.example/incrementales/" & Fichero), RutaTmp & Fichero)
                Do
                    Application.DoEvents()
                Loop Until Siguiente
                Descarga.Dispose()
                ' A failed or cancelled download completes without throwing, so its error is
                ' rethrown here to reach the Catch that empties the list.
                If ErrorDescarga IsNot Nothing Then Throw ErrorDescarga
            Next
        Catch ex As Exception
            'Sin todos los ficheros no se aplica ninguno:
            ListaFicheros.Clear()
            Rutinas.prc_EscribirTraza(V_RutaAplicacion, "Mensaje: " & ex.ToString & vbCrLf)
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The first progress callback of each file sends the total size as the new maximum, then each
    ''' callback sends the bytes received so far.
    ''' </summary>
    Private Sub prc_DescargaProgreso(sender As Object, e As System.Net.DownloadProgressChangedEventArgs)
        If IniciaDescarga Then
            RaiseEvent prgEstado(True, CInt(e.TotalBytesToReceive))
            IniciaDescarga = False
        End If
        RaiseEvent prgEstado(False, CInt(e.BytesReceived))
    End Sub

    ''' <summary>
    ''' Order matters: ErrorDescarga is stored before Siguiente releases the waiting loop, so the
    ''' loop sees this file's error.
    ''' </summary>
    Private Sub prc_DescargaCompletada(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)
        ErrorDescarga = e.Error
        Siguiente = True
    End Sub

    ''' <summary>
    ''' Extracts each downloaded zip into the application folder, passing its 1-based position.
    ''' Missing files are skipped but still advance the index, so a skipped first file means no zip
    ''' gets the .bak backup. Exceptions from one file stop the remaining ones.
    ''' </summary>
    Private Sub prc_AplicarActualizacion(RutaTmp As String, ListaFicheros As List(Of String))
        Dim Fichero As String = ""
        Try
            Dim Indice As Integer = 1
            For Each f In ListaFicheros
                Fichero = f
                RaiseEvent lblEstado("Aplicando los cambios necesarios (" & Indice & " de " & ListaFicheros.Count & ")...")
                If File.Exists(RutaTmp & f) Then
                    prc_DescomprimeZIP(RutaTmp & f, V_RutaAplicacion, Indice)
                End If
                Indice = Indice + 1
            Next
        Catch ex As Exception
            Rutinas.prc_EscribirTraza(V_RutaAplicacion, "Fichero: " & Fichero & vbCrLf)
            Rutinas.prc_EscribirTraza(V_RutaAplicacion, "Mensaje: " & ex.ToString & vbCrLf)
            Rutinas.prc_EscribirTraza(V_RutaAplicacion, "---------------------------" & vbCrLf)
            MsgBox("Se ha producido un problema al actualizar. Revisa que la aplicación esta cerrada totalmente y vuelve a intentarlo.")
        End Try
    End Sub

    ''' <summary>
    ''' For index 1 only, existing target files are first renamed to .bak so a failed extraction can
    ''' restore them. Then every entry is extracted, with read-only files unlocked and retried.
    ''' Finally, for index 1, the .bak copies are deleted. Errors inside are traced, and only a
    ''' failed rename reaches the outer Catch and its message box.
    ''' </summary>
    Private Sub prc_DescomprimeZIP(NombreFichero As String, RutaDestino As String, indice As Integer)
        Dim c1z As New C1ZipFile
        Try
            c1z.Open(NombreFichero)
            RaiseEvent prgEstado(True, c1z.Entries.Count - 1)

            Dim Cont As Integer = 0

            If indice = 1 Then
                Dim listaFicherosRenombrados As New List(Of String)
                Try
                    For Each ZipEntry As C1ZipEntry In c1z.Entries
                        ' Entries that would resolve outside RutaDestino, such as names containing
                        ' "..\", are ignored in every pass.
                        If Not fnc_EntradaDentroDeRuta(RutaDestino, ZipEntry.FileName) Then Continue For
                        ' A leftover .bak from an earlier run is deleted first, because File.Move
                        ' fails if the target name exists.
                        If File.Exists(RutaDestino & ZipEntry.FileName & ".bak") Then
                            File.Delete(RutaDestino & ZipEntry.FileName & ".bak")
                        End If
                        If File.Exists(RutaDestino & ZipEntry.FileName) Then
                            File.Move(RutaDestino & ZipEntry.FileName, RutaDestino & ZipEntry.FileName & ".bak")
                            listaFicherosRenombrados.Add(ZipEntry.FileName & ".bak")
                        End If
                    Next
                Catch ex As Exception
                    ' A read-only failure is left alone here, since extraction clears the
                    ' attribute later. Any other failure renames every backed-up file back, by
                    ' cutting the 4-character ".bak", before rethrowing.
                    If Not ex.ToString.ToLower.Contains("read-only") Then
                        For Each fich In listaFicherosRenombrados
                            File.Move(RutaDestino & fich, RutaDestino & fich.Substring(0, fich.Length - 4))
                        Next
                        Rutinas.prc_EscribirTraza(V_RutaAplicacion, "Mensaje al renombrar: " & ex.ToString & vbCrLf)
                        Throw ex
                    End If
                End Try
            End If


            For Each ZipEntry As C1ZipEntry In c1z.Entries
                Cont = Cont + 1
                If Not fnc_EntradaDentroDeRuta(RutaDestino, ZipEntry.FileName) Then
                    Rutinas.prc_EscribirTraza(V_RutaAplicacion, "Fichero omitido: " & ZipEntry.FileName & vbCrLf)
                ElseIf Right(ZipEntry.FileName, 1) = "/" Then
                    If Not Directory.Exists(RutaDestino & ZipEntry.FileName.Replace("/", "\")) Then
                        Directory.CreateDirectory(RutaDestino & ZipEntry.FileName.Replace("/", "\"))
                    End If
                Else
                    Try
                        ' For an entry at the root, LastIndexOf("/") is -1 and Left throws. The
                        ' empty Catch lets those entries go straight to extraction.
                        If Not Directory.Exists(RutaDestino & Left(ZipEntry.FileName, ZipEntry.FileName.LastIndexOf("/")).Replace("/", "\")) Then
                            Directory.CreateDirectory(RutaDestino & Left(ZipEntry.FileName, ZipEntry.FileName.LastIndexOf("/")).Replace("/", "\"))
                        End If
                    Catch ex As Exception
                    End Try
                    Try
                        ZipEntry.Extract(RutaDestino & ZipEntry.FileName)
                    Catch ex As Exception
                        ' The read-only case is recognised from the exception text. The attribute
                        ' is cleared and the extraction tried once more.
                        If ex.ToString.ToLower.Contains("read-only") Then
                            Try
                                prc_CambiaAtributos(RutaDestino & ZipEntry.FileName)
                                ZipEntry.Extract(RutaDestino & ZipEntry.FileName)
                            Catch ex2 As Exception
                                Rutinas.prc_EscribirTraza(V_RutaAplicacion, "Fichero: " & ZipEntry.FileName & vbCrLf)
                                Rutinas.prc_EscribirTraza(V_RutaAplicacion, "Mensaje: " & ex2.ToString & vbCrLf)
                                Rutinas.prc_EscribirTraza(V_RutaAplicacion, "---------------------------" & vbCrLf)
                            End Try
                        Else
                            Rutinas.prc_EscribirTraza(V_RutaAplicacion, "Fichero: " & ZipEntry.FileName & vbCrLf)
                            Rutinas.prc_EscribirTraza(V_RutaAplicacion, "Mensaje: " & ex.ToString & vbCrLf)
                            Rutinas.prc_EscribirTraza(V_RutaAplicacion, "---------------------------" & vbCrLf)
                            'Recuperamos el original renombrado a .bak:
                            If File.Exists(RutaDestino & ZipEntry.FileName & ".bak") Then
                                File.Delete(RutaDestino & ZipEntry.FileName)
                                File.Move(RutaDestino & ZipEntry.FileName & ".bak", RutaDestino & ZipEntry.FileName)
                            End If
                        End If
                    End Try
                End If
                RaiseEvent prgEstado(False, Cont)
            Next

            'Eliminamos los ficheros .bak
            If indice = 1 Then
                For Each ZipEntry As C1ZipEntry In c1z.Entries
                    If Not fnc_EntradaDentroDeRuta(RutaDestino, ZipEntry.FileName) Then Continue For
                    Try
                        If File.Exists(RutaDestino & ZipEntry.FileName & ".bak") Then
                            File.Delete(RutaDestino & ZipEntry.FileName & ".bak")
                        End If
                    Catch ex As Exception
                        Rutinas.prc_EscribirTraza(V_RutaAplicacion, "Fichero: " & ZipEntry.FileName & vbCrLf)
                        Rutinas.prc_EscribirTraza(V_RutaAplicacion, "Mensaje al eliminar bak: " & ex.ToString & vbCrLf)
                        Rutinas.prc_EscribirTraza(V_RutaAplicacion, "---------------------------" & vbCrLf)
                    End Try
                Next
            End If

            ' After Close the thread pauses 500 ms before the next zip is opened.
            c1z.Close()
            'Importante dejar un tiempo de espera para evitar cruces de datos:
            Threading.Thread.Sleep(500)
        Catch ex As Exception
            c1z.Close()
            Rutinas.prc_EscribirTraza(V_RutaAplicacion, "Mensaje: " & ex.ToString & vbCrLf)
            MsgBox("Se ha producido un problema al actualizar. Revisa que la aplicación esta cerrada totalmente y vuelve a intentarlo.")
        End Try
    End Sub

    ''' <summary>
    ''' Checks that an entry resolves inside RutaBase. The base gets a trailing separator so that,
    ''' for example, "C:\App2\x" is not accepted as inside "C:\App". Any path error counts as
    ''' outside. The entry is appended to the raw RutaBase, so that string should end with a
    ''' separator.
    ''' </summary>
    Private Shared Function fnc_EntradaDentroDeRuta(RutaBase As String, NombreEntrada As String) As Boolean
        Try
            Dim Base As String = Path.GetFullPath(If(String.IsNullOrEmpty(RutaBase), ".", RutaBase))
            If Not Base.EndsWith(Path.DirectorySeparatorChar.ToString) Then Base &= Path.DirectorySeparatorChar
            Dim Destino As String = Path.GetFullPath(RutaBase & NombreEntrada.Replace("/", "\"))
            Return Destino.StartsWith(Base, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only the read-only bit is cleared. The other attributes are written back unchanged.
    ''' </summary>
    Public Sub prc_CambiaAtributos(ruta As String)
        Dim Atributos As FileAttributes = File.GetAttributes(ruta)
        If (Atributos And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
            Atributos = RemoveAttribute(Atributos, FileAttributes.ReadOnly)
            File.SetAttributes(ruta, Atributos)
        End If
    End Sub

    ''' <summary>
    ''' Bitwise clear. Example: ReadOnly|Archive (1 Or 32 = 33) And Not ReadOnly gives 32.
    ''' </summary>
    Public Shared Function RemoveAttribute(attributes As FileAttributes, attributesToRemove As FileAttributes) As FileAttributes
        Return attributes And Not attributesToRemove
    End Function
#End Region

#End Region

    ''' <summary>
    ''' Picks from the shared list of available files the names belonging to this application. Two
    ''' pairs of application names share one list. Any other name matches by prefix once its
    ''' underscores and spaces are removed.
    ''' </summary>
    Private Function fnc_ListaFicherosFTP(Aplicacion As String) As List(Of String)
        Select Case Aplicacion
            Case "CONTASOL", "ESTIMASOL"
                Return VariablesGenerales.FicherosDisponibles.Where(Function(f) f.StartsWith("CONTASOL") Or f.StartsWith("ESTIMASOL")).ToList
            Case "FACTUSOL", "GESTORSOL"
                Return VariablesGenerales.FicherosDisponibles.Where(Function(f) f.StartsWith("FACTUSOL") Or f.StartsWith("GESTORSOL")).ToList
            Case Else
                Return VariablesGenerales.FicherosDisponibles.Where(Function(f) f.StartsWith(Aplicacion.Replace("_", "").Replace(" ", ""))).ToList
        End Select

    End Function

End Class
