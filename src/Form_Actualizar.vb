' Runs a wizard-style update form for one of several desktop products. Started without arguments,
' it works out the installed product, reads the latest download entry from that product's XML
' report, copies its own executable into the install folder, relaunches that copy with ten
' pipe-separated arguments, and then ends. Started with those arguments, it stores them in the V_
' fields and sets up a tab control with hidden headers whose pages are the wizard steps. The
' update work goes to Clase_Actualizar, whose lblEstado, prgEstado and btnFinalizar events come
' back through handlers that marshal to the UI thread. botOK drives the step order, and
' V_AvisoYSalir and V_PuedeSalir decide what each press does.
Imports System
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml
Imports Microsoft.VisualBasic.Logging
Imports System.Drawing.Text
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Imports System.Environment

Public Class Form_Actualizar
    ''' <summary>
    ''' Created in the load handler only after the ten arguments are parsed. FormClosing checks this
    ''' field for Nothing to tell whether the event handlers were ever attached.
    ''' </summary>
    Private V_MiClase As Clase_Actualizar
    ''' <summary>
    ''' Filled from arguments 0, 3, 6 and 9. V_RutaAplicacion is the install folder and is joined to
    ''' file names with no separator added, so it must end with one.
    ''' </summary>
    Private V_Aplicacion, V_VersionActual, V_VersionDestino, V_RutaAplicacion As String
    ''' <summary>
    ''' Integer flags set from text arguments through Visual Basic's implicit conversion, where 1
    ''' means yes and 0 means no. A non-numeric argument throws InvalidCastException while the form
    ''' loads.
    ''' </summary>
    Private V_Es64, V_Es360, V_EsEVActual, V_EsEVDestino As Integer
    ''' <summary>
    ''' Revision strings as passed in arguments 5 and 8. The destination revision is overwritten
    ''' with 0.99 when the destination version text ends in EV.
    ''' </summary>
    Private V_RevisionActual, V_RevisionDestino As String

    ''' <summary>
    ''' Built from the display name in prc_ConfigurarControles and shown as the confirmation prompt
    ''' when the cancel button is pressed.
    ''' </summary>
    Private V_MensajeSalir, V_MensajeSalirTitulo As String
    ''' <summary>
    ''' V_PuedeSalir becomes True on the final step, so botOK closes the form instead of advancing.
    ''' V_AvisoYSalir is set when an installed merge target blocks the update, so botOK only closes.
    ''' The two icon flags are set alongside V_AvisoYSalir for their respective keys.
    ''' </summary>
    Private V_PuedeSalir, V_AvisoYSalir, V_CambiarIconoCS, V_CambiarIconoFS As Boolean

    ''' <summary>
    ''' Appends the archive names this updater accepts to the shared
    ''' VariablesGenerales.FicherosDisponibles list, grouped by product key. Each key has one base
    ''' archive, one archive per listed revision with a _0.N suffix, and one x64 archive. The
    ''' revision numbers have gaps, so only the exact names written here are present. Entries are
    ''' appended, not replaced, so calling this twice would leave duplicates; the load handler calls
    ''' it once.
    ''' </summary>
    Private Sub prc_RellenaListaDisponibles()
        'En vez de utilizar un fichero INI, utilizaremos una lista para almacenar los ficheros disponibles

        'Contasol e Estimasol
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250_0.0.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250_0.1.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250_0.2.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250_0.4.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250_0.5.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250_0.6.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250_0.7.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250_0.9.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250_0.10.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250_0.12.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250_0.14.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250_0.15.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250_0.17.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250_0.18.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250_0.19.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250_0.20.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250_0.21.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250_0.22.zip")
        VariablesGenerales.FicherosDisponibles.Add("CONTASOL_20250x64.zip")

        'Factusol y Gestorsol
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250_0.0.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250_0.1.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250_0.3.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250_0.4.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250_0.5.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250_0.7.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250_0.8.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250_0.10.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250_0.11.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250_0.12.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250_0.13.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250_0.16.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250_0.18.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250_0.19.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250_0.20.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250_0.21.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250_0.22.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250_0.24.zip")
        VariablesGenerales.FicherosDisponibles.Add("FACTUSOL_20250x64.zip")

        'NominaSOL
        VariablesGenerales.FicherosDisponibles.Add("NOMINASOL_20250.zip")
        VariablesGenerales.FicherosDisponibles.Add("NOMINASOL_20250_0.0.zip")
        VariablesGenerales.FicherosDisponibles.Add("NOMINASOL_20250_0.1.zip")
        VariablesGenerales.FicherosDisponibles.Add("NOMINASOL_20250_0.2.zip")
        VariablesGenerales.FicherosDisponibles.Add("NOMINASOL_20250_0.4.zip")
        VariablesGenerales.FicherosDisponibles.Add("NOMINASOL_20250_0.6.zip")
        VariablesGenerales.FicherosDisponibles.Add("NOMINASOL_20250_0.7.zip")
        VariablesGenerales.FicherosDisponibles.Add("NOMINASOL_20250_0.8.zip")
        VariablesGenerales.FicherosDisponibles.Add("NOMINASOL_20250_0.9.zip")
        VariablesGenerales.FicherosDisponibles.Add("NOMINASOL_20250_0.12.zip")
        VariablesGenerales.FicherosDisponibles.Add("NOMINASOL_20250_0.13.zip")
        VariablesGenerales.FicherosDisponibles.Add("NOMINASOL_20250_0.14.zip")
        VariablesGenerales.FicherosDisponibles.Add("NOMINASOL_20250_0.15.zip")
        VariablesGenerales.FicherosDisponibles.Add("NOMINASOL_20250_0.16.zip")
        VariablesGenerales.FicherosDisponibles.Add("NOMINASOL_20250_0.17.zip")
        VariablesGenerales.FicherosDisponibles.Add("NOMINASOL_20250_0.18.zip")
        VariablesGenerales.FicherosDisponibles.Add("NOMINASOL_20250_0.21.zip")
        VariablesGenerales.FicherosDisponibles.Add("NOMINASOL_20250x64.zip")

        'TPVSOL
        VariablesGenerales.FicherosDisponibles.Add("TPVSOL_20250.zip")
        VariablesGenerales.FicherosDisponibles.Add("TPVSOL_20250_0.0.zip")
        VariablesGenerales.FicherosDisponibles.Add("TPVSOL_20250_0.1.zip")
        VariablesGenerales.FicherosDisponibles.Add("TPVSOL_20250_0.4.zip")
        VariablesGenerales.FicherosDisponibles.Add("TPVSOL_20250_0.6.zip")
        VariablesGenerales.FicherosDisponibles.Add("TPVSOL_20250_0.7.zip")
        VariablesGenerales.FicherosDisponibles.Add("TPVSOL_20250_0.12.zip")
        VariablesGenerales.FicherosDisponibles.Add("TPVSOL_20250_0.13.zip")
        VariablesGenerales.FicherosDisponibles.Add("TPVSOL_20250_0.14.zip")
        VariablesGenerales.FicherosDisponibles.Add("TPVSOL_20250x64.zip")

        'SuiteWelteVan 3.60
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.0.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.1.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.2.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.4.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.6.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.7.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.8.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.9.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.12.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.13.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.14.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.15.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.19.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.20.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.21.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.23.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.24.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.25.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.28.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.29.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.30.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.32.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.33.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.34.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.35.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.36.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.37.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.38.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250_0.41.zip")
        VariablesGenerales.FicherosDisponibles.Add("WELTEVAN360_20250x64.zip")

        'Tictac Fichaje
        VariablesGenerales.FicherosDisponibles.Add("TICTACFICHAJE_20250.zip")
        VariablesGenerales.FicherosDisponibles.Add("TICTACFICHAJE_20250_0.0.zip")
        VariablesGenerales.FicherosDisponibles.Add("TICTACFICHAJE_20250x64.zip")

    End Sub

    ''' <summary>
    ''' Parses the argument string in the order the no-argument path builds it: key, 64-bit flag,
    ''' 360 flag, current version, current EV flag, current revision, target version, target EV
    ''' flag, target revision, install folder. Everything is parsed before the worker is created and
    ''' the controls are configured, because prc_ConfigurarControles and the event wiring depend on
    ''' V_Aplicacion and the flags.
    ''' </summary>
    Private Sub Form_Actualizar_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Dim Parametros() As String
        Dim Sincronizar As Boolean

        'Rellenamos los ficheros sobre los que se podrá ejecutar la instalación
        prc_RellenaListaDisponibles()

        ' Command returns the raw command-line text. Splitting on the pipe gives one element per
        ' field, and an empty command line gives a single empty string, which the next test treats
        ' as having no arguments.
        Parametros = Command.Split("|")
        Sincronizar = False
        ' Without arguments, prc_CargaSinParametros relaunches the program and ends the process on
        ' every path. Control only continues past this block when arguments were given.
        If (Parametros.Count = 0) OrElse (Parametros.Count = 1 AndAlso Parametros(0) = "") Then
            'No tenemos parámetros. Vamos a buscar los datos con el fichero XML
            prc_CargaSinParametros()
        Else
            Sincronizar = True
        End If

        ' Any count other than ten shows a message and leaves the form open with nothing
        ' configured. V_MiClase stays Nothing in that case, and FormClosing checks for that.
        If Parametros.Count <> 10 Then
            MsgBox("El número de parámetros es incorrecto.")
            Exit Sub
        End If

        ' The wait cursor and the disabled button panel cover the file copy and the setup below.
        ' Both are restored at the end of this handler.
        Cursor = Cursors.WaitCursor

        panBOT.Enabled = False
        V_Aplicacion = Parametros(0)
        V_Es64 = Parametros(1)
        V_Es360 = Parametros(2)
        V_VersionActual = Parametros(3)
        V_EsEVActual = Parametros(4)
        V_RevisionActual = Parametros(5)

        V_VersionDestino = Parametros(6)

        ' Two alternative names are folded into the underscore form that the Select Case blocks in
        ' this form match against.
        If V_Aplicacion = "PRESENSOL" Or V_Aplicacion = "TICTAC FICHAJE" Then
            V_Aplicacion = "TICTAC_FICHAJE"
        End If

        Dim VersionMicroinformatica() As String
        Dim EsVersionValidaWelteVan As Boolean = False

        VersionMicroinformatica = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion.Split(".")
        EsVersionValidaWelteVan = True
        If VersionMicroinformatica.Count > 3 Then
            If VersionMicroinformatica(2) < 202 Then EsVersionValidaWelteVan = False
        End If

        'Revisamos si es EV
        Dim EsEVDestinoBIS As Boolean = False
        ' A destination version ending in EV, in any letter case, is marked EV here whatever
        ' argument 7 says: "5.1 EV" becomes "5.1" with V_EsEVDestino set to 1. Substring needs at
        ' least two characters in argument 6, otherwise it throws.
        If V_VersionDestino.Substring(V_VersionDestino.Length - 2, 2).ToUpper() = "EV" Then
            V_VersionDestino = V_VersionDestino.Substring(0, V_VersionDestino.Length - 2).TrimEnd
            EsEVDestinoBIS = True
            V_EsEVDestino = 1
        Else
            V_EsEVDestino = Parametros(7)
        End If

        V_RevisionDestino = Parametros(8)
        ' A version marked EV through its suffix always gets revision 0.99, overriding argument 8.
        If EsEVDestinoBIS Then
            V_RevisionDestino = "0.99"
        End If
        V_RutaAplicacion = Parametros(9)

        'Control para evitar errores al actualizar por lanzadera
        V_PuedeSalir = False
        V_AvisoYSalir = False

        ' When arguments were given, the zip library is copied from the install folder into this
        ' executable's folder, unless both paths name the same file. The executable's directory is
        ' cut at its last separator, and the separator is then added back before the file name.
        If Sincronizar Then
            If V_RutaAplicacion + "C1.C1Zip.4.dll" <> Strings.Left(Application.ExecutablePath, Application.ExecutablePath.LastIndexOf(IO.Path.DirectorySeparatorChar)) + IO.Path.DirectorySeparatorChar + "C1.C1Zip.4.dll" Then
                FileCopy(V_RutaAplicacion + "C1.C1Zip.4.dll", Strings.Left(Application.ExecutablePath, Application.ExecutablePath.LastIndexOf(IO.Path.DirectorySeparatorChar)) + IO.Path.DirectorySeparatorChar + "C1.C1Zip.4.dll")
            End If
        End If
        ' The worker must exist before its three events are connected below. The handlers are
        ' detached again in FormClosing.
        V_MiClase = New Clase_Actualizar()
        prc_ConfigurarControles()

        ' Label and checkbox backgrounds follow the page backdrop: light blue for every key except
        ' one, which gets white.
        If V_Aplicacion <> "TICTAC_FICHAJE" Then
            lblINFI1.BackColor = Drawing.Color.FromArgb(235, 239, 250)
            lblINFI2.BackColor = Drawing.Color.FromArgb(235, 239, 250)
            lbl_PRO0_0.BackColor = Drawing.Color.FromArgb(235, 239, 250)
            lbl_PRO0_1.BackColor = Drawing.Color.FromArgb(235, 239, 250)
            lbl_FIN_0.BackColor = Drawing.Color.FromArgb(235, 239, 250)
            lbl_FIN_1.BackColor = Drawing.Color.FromArgb(235, 239, 250)
            chkEJE.BackColor = Drawing.Color.FromArgb(235, 239, 250)
        Else
            lblINFI1.BackColor = Drawing.Color.White
            lblINFI2.BackColor = Drawing.Color.White
            lbl_PRO0_0.BackColor = Drawing.Color.White
            lbl_PRO0_1.BackColor = Drawing.Color.White
            lbl_FIN_0.BackColor = Drawing.Color.White
            lbl_FIN_1.BackColor = Drawing.Color.White
            chkEJE.BackColor = Drawing.Color.White
        End If
        ' Each handler checks InvokeRequired and re-enters itself on the UI thread. This lets the
        ' events be raised from the background process started by prc_LanzarProcesoBackground.
        AddHandler V_MiClase.lblEstado, AddressOf lblEstado
        AddHandler V_MiClase.prgEstado, AddressOf prgEstado
        AddHandler V_MiClase.btnFinalizar, AddressOf btnFinalizar

        Cursor = Cursors.Default
        panBOT.Enabled = True

    End Sub
    ''' <summary>
    ''' Detaches the three worker events so the worker no longer refers to this form. It is skipped
    ''' when loading stopped before V_MiClase was created.
    ''' </summary>
    Private Sub Form_Actualizar_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If V_MiClase Is Nothing Then Exit Sub
        RemoveHandler V_MiClase.lblEstado, AddressOf lblEstado
        RemoveHandler V_MiClase.prgEstado, AddressOf prgEstado
        RemoveHandler V_MiClase.btnFinalizar, AddressOf btnFinalizar
    End Sub
    ''' <summary>
    ''' The form closes only after the user confirms with the texts built from the display name.
    ''' This button is disabled while the update runs and re-enabled by btnFinalizar.
    ''' </summary>
    Private Sub botSAL_Click(sender As System.Object, e As System.EventArgs) Handles botSAL.Click
        If (MsgBox(V_MensajeSalir, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, V_MensajeSalirTitulo) = MsgBoxResult.Yes) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' What a press does depends on the wizard state. A blocking notice just closes the form. After
    ''' the final step, it optionally starts the product and then closes. Otherwise it waits until
    ''' no matching process runs from the install folder, moves to the next page, and starts the
    ''' background update when that page is the process step.
    ''' </summary>
    Private Sub botOK_Click(sender As System.Object, e As System.EventArgs) Handles botOK.Click
        Dim RutaInstalacion As String

        If V_AvisoYSalir Then
            Me.Close()
            Exit Sub
        End If
        ' Looked up from the key on each press. The folder is joined directly to an executable
        ' name, so a launch only works when it ends with a separator, and an empty result skips
        ' the launch.
        RutaInstalacion = Rutinas.fnc_ObtenerRutaInstalacion(V_Aplicacion)

        If V_PuedeSalir Then
            Dim Ejecutable As String
            Dim Aplicacion As String

            ' The run-after-install checkbox is only consulted here, on the path taken after the
            ' final step.
            If chkEJE.Checked Then
                If V_Aplicacion = "" Then

                Else
                    Ejecutable = ""
                    Aplicacion = ""
                    ' Each key maps to an executable file name and to a display name used in the
                    ' failure message. Two keys share the executable of the product they were
                    ' merged into, and an unknown key leaves Ejecutable empty, so nothing is
                    ' started.
                    Select Case V_Aplicacion
                        Case "CONTASOL"
                            Ejecutable = "ContaSOL.exe"
                            Aplicacion = "CONTASOL"
                        Case "ESTIMASOL"
                            Ejecutable = "ContaSOL.exe"
                            Aplicacion = "CONTASOL"
                        Case "FACTUSOL"
                            Ejecutable = "FactuSOL.exe"
                            Aplicacion = "FACTUSOL"
                        Case "GESTORSOL"
                            Ejecutable = "FactuSOL.exe"
                            Aplicacion = "FACTUSOL"
                        Case "NOMINASOL"
                            Ejecutable = "NominaSOL.exe"
                            Aplicacion = "NOMINASOL"
                        Case "TICTAC_FICHAJE"
                            Ejecutable = "TICTAC_FICHAJE.exe"
                            Aplicacion = "TICTAC FICHAJE"
                        Case "TPVSOL"
                            Ejecutable = "TpvSOL.exe"
                            Aplicacion = "TPVSOL"
                        Case "WELTEVAN360"
                            Ejecutable = "SuiteWELTEVAN.exe"
                            Aplicacion = "Suite WelteVan"
                    End Select

                    If RutaInstalacion <> "" Then
                        If Ejecutable <> "" Then
                            Dim Proceso As System.Diagnostics.Process = New System.Diagnostics.Process()
                            Proceso.StartInfo.FileName = RutaInstalacion + Ejecutable

                            ' A failure to start only shows a message pointing to the desktop
                            ' shortcut; the form still closes afterwards.
                            Try
                                Proceso.Start()
                            Catch ex As Exception
                                MsgBox("No hemos podido ejecutar automáticamente " + Aplicacion + vbCrLf + vbCrLf + "Para ejecutar " + Aplicacion + ", utiliza el acceso directo existente en el Escritorio de Windows.")
                            End Try
                        End If
                    End If
                End If
            End If

            Me.Close()
            Exit Sub
        End If

        'Comprobamos que la aplicación no esté en uso antes de actualizarla
        Try
            ' A first match gets three seconds to exit on its own. After that the user is asked
            ' again and again until no match remains, and Cancel ends the whole process with End.
            If fnc_AplicacionEnUso(RutaInstalacion) Then
                Threading.Thread.Sleep(3000)
                Do While fnc_AplicacionEnUso(RutaInstalacion)
                    If MsgBox("Algunas de nuestras aplicaciones se encuentran actualmente en uso. " + vbCrLf + vbCrLf + "Comprueba que se han cerrado todas las instancias de todas las aplicaciones antes de continuar.", MsgBoxStyle.OkCancel, V_Aplicacion) = MsgBoxResult.Cancel Then
                        End
                    End If
                Loop
            End If
        Catch ex As Exception
            ' If checking the processes throws, for example because MainModule cannot be read, the
            ' user is asked once. OK continues to the update without checking again.
            If (MsgBox("Algunas de nuestras aplicaciones se encuentran actualmente en uso. " + vbCrLf + vbCrLf + "Comprueba que se han cerrado todas las instancias de todas las aplicaciones antes de continuar.", MsgBoxStyle.OkCancel, V_Aplicacion) = MsgBoxResult.Cancel) Then
                End
            End If
        End Try

        ' The page index is compared with ePasoAsistente values, so the tab order of smtASI must
        ' match that enumeration.
        smtASI.SelectedIndex += 1
        If smtASI.SelectedIndex = Clase_Actualizar.ePasoAsistente.Proceso Then
            prc_RevisarControles(smtASI.SelectedIndex)
            botSAL.Enabled = False

            ' OK and cancel are both disabled at this point. The worker reports back through the
            ' events wired in the load handler, and btnFinalizar then moves the wizard to the
            ' final step.
            V_MiClase.prc_LanzarProcesoBackground(V_Aplicacion, V_Es64, V_Es360, V_VersionActual, V_EsEVActual, V_RevisionActual, V_VersionDestino, V_EsEVDestino, V_RevisionDestino, V_RutaAplicacion)
        ElseIf smtASI.SelectedIndex = Clase_Actualizar.ePasoAsistente.Fin Then
            prc_RevisarControles(smtASI.SelectedIndex)

        End If

    End Sub

    ''' <summary>
    ''' Builds the relaunch arguments when the program starts with none. The current version, EV
    ''' flag and revision are fixed values, the target ones come from the product's XML report
    ''' through prc_LeerNodoActualizacion, and the bitness and 360 flags are detected here. Every
    ''' path ends the process with End, including any exception, so the caller never continues.
    ''' </summary>
    Private Sub prc_CargaSinParametros()
        Try
            'Comprobamos si existe un informe XML para esta aplicación. 
            'Vamos a comprobar el Nodo Actualizacion para ver si tiene o no una versión EV.
            V_Aplicacion = Rutinas.fnc_TipoAplicacion()

            ' An empty key means the installed product could not be identified, and the process
            ' ends after the message.
            If V_Aplicacion = "" Then
                MsgBox("Se ha producido un error al leer la aplicación", MsgBoxStyle.Critical)
                End
            End If

            Dim Ruta As String
            Ruta = Rutinas.fnc_ObtenerRutaInstalacion(V_Aplicacion)

            If Ruta = "" Then
                MsgBox("Se ha producido un error al obtener la ruta de instalación", MsgBoxStyle.Critical)
                End
            End If

            ' Copies this executable into the install folder under a fixed name. That copy is the
            ' one started below, so the update runs from the install folder.
            FileCopy(Application.ExecutablePath, Ruta + "alnoMex_Update.exe")

            ' These locals shadow the form fields of the same names, so their values reach the
            ' relaunched copy only through its arguments.
            Dim V_VersionNR As String
            Dim V_EsEVNR As Integer
            Dim V_EsEV As Integer
            Dim V_Revision As String
            Dim V_Version As String
            Dim V_Subversion As String
            Dim V_Es64 As Integer
            Dim V_Es360 As Integer

            ' Defaults for the current and target values. The target version, EV flag and revision
            ' change only if the XML report supplies them.
            V_VersionNR = "2024"
            V_EsEVNR = 1
            V_Subversion = "0.0"
            V_Version = "2025"
            V_EsEV = 0
            V_Revision = "0.100"

            ' 64-bit is reported only when both the operating system and this process are 64-bit.
            ' This is the same test prc_LeerNodoActualizacion uses to pick the report file.
            If System.Environment.Is64BitOperatingSystem = True And System.Environment.Is64BitProcess = True Then
                V_Es64 = 1
            Else
                V_Es64 = 0
            End If
            ' A marker file in the install folder sets the 360 flag.
            If System.IO.File.Exists(Ruta + "regialnomex.11647408-cbdf-4bf8b-6e8a-5a938ff2dac.config") Then
                V_Es360 = 1
            Else
                V_Es360 = 0
            End If

            ' The values are passed ByRef, so the defaults above survive when the report is
            ' missing or lacks the nodes.
            prc_LeerNodoActualizacion(V_Version, V_EsEV, V_Revision)

            ' The argument order must match the indexes read in the load handler, and the install
            ' folder goes last so it becomes V_RutaAplicacion.
            System.Diagnostics.Process.Start(Ruta + "alnoMex_Update.exe", V_Aplicacion & "|" & V_Es64 & "|" & V_Es360 & "|" & V_VersionNR & "|" & V_EsEVNR & "|" & V_Subversion & "|" & V_Version & "|" & V_EsEV & "|" & V_Revision & "|" & Ruta)
            ' The form is disposed and the process ends, leaving only the relaunched copy running.
            Me.Dispose()
            GC.Collect()
            End

        Catch ex As Exception
            End
        End Try
    End Sub
    ''' <summary>
    ''' Picks the report path constant by key and by the same 64-bit test, loads the XML, and reads
    ''' the last Descarga element. Its Version child sets Version and EsEV, and its Revision child
    ''' sets Revision. An unknown key, a missing file or an empty document leaves the ByRef values
    ''' untouched, while malformed XML throws to the caller.
    ''' </summary>
    Private Sub prc_LeerNodoActualizacion(ByRef Version As String, ByRef EsEV As Integer, ByRef Revision As String)
        Dim Ruta As String

        Ruta = ""
        Select Case V_Aplicacion
            Case "CONTASOL"
                If System.Environment.Is64BitOperatingSystem = True And System.Environment.Is64BitProcess = True Then
                    Ruta = XML_CS_64
                Else
                    Ruta = XML_CS
                End If
            Case "ESTIMASOL"
                If System.Environment.Is64BitOperatingSystem = True And System.Environment.Is64BitProcess = True Then
                    Ruta = XML_ES_64
                Else
                    Ruta = XML_ES
                End If
            Case "FACTUSOL"
                If System.Environment.Is64BitOperatingSystem = True And System.Environment.Is64BitProcess = True Then
                    Ruta = XML_FS_64
                Else
                    Ruta = XML_FS
                End If
            Case "GESTORSOL"
                If System.Environment.Is64BitOperatingSystem = True And System.Environment.Is64BitProcess = True Then
                    Ruta = XML_GS_64
                Else
                    Ruta = XML_GS
                End If
            Case "NOMINASOL"
                If System.Environment.Is64BitOperatingSystem = True And System.Environment.Is64BitProcess = True Then
                    Ruta = XML_NS_64
                Else
                    Ruta = XML_NS
                End If
            Case "TICTAC_FICHAJE"
                If System.Environment.Is64BitOperatingSystem = True And System.Environment.Is64BitProcess = True Then
                    Ruta = XML_PS_64
                Else
                    Ruta = XML_PS
                End If
            Case "TPVSOL"
                If System.Environment.Is64BitOperatingSystem = True And System.Environment.Is64BitProcess = True Then
                    Ruta = XML_TP_64
                Else
                    Ruta = XML_TP
                End If
            Case "WELTEVAN360"
                If System.Environment.Is64BitOperatingSystem = True And System.Environment.Is64BitProcess = True Then
                    Ruta = XML_DS_64
                Else
                    Ruta = XML_DS
                End If
        End Select

        If Ruta = "" Then Exit Sub

        If System.IO.File.Exists(Ruta) Then
            Dim xmlDoc As New XmlDocument()
            xmlDoc.Load(Ruta)

            If xmlDoc.InnerXml = "" Then Exit Sub

            ' Only the last Descarga element is read. With three downloads in the report, index
            ' Count - 1 = 2 is used.
            Dim Nodos As XmlNodeList = xmlDoc.GetElementsByTagName("Descarga")

            If Nodos.Count > 0 Then

                ' Children are scanned in order, so if a name appears twice the later one wins.
                For x = 0 To Nodos(Nodos.Count - 1).ChildNodes.Count - 1
                    If Nodos(Nodos.Count - 1).ChildNodes(x).Name = "Version" Then
                        'El nodo version nos lleva la VersionNR + "." + SubVersionNR
                        Version = Nodos(Nodos.Count - 1).ChildNodes(x).InnerText
                        ' Either marker text anywhere in the string counts as EV; "5.1 E.V." gives
                        ' EsEV 1. The marker text is kept in Version.
                        If Version.Contains("E.V.") Or Version.Contains("Edición Legal") Then
                            EsEV = 1
                        Else
                            EsEV = 0
                        End If

                    End If
                    If Nodos(Nodos.Count - 1).ChildNodes(x).Name = "Revision" Then
                        Revision = Nodos(Nodos.Count - 1).ChildNodes(x).InnerText
                    End If
                Next

            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies the button state for a step. The process step disables OK while the update runs. The
    ''' final step relabels OK, disables cancel, and sets V_PuedeSalir so the next OK press closes
    ''' the form. Other steps change nothing. DoEvents lets these changes paint before the caller
    ''' continues.
    ''' </summary>
    Private Sub prc_RevisarControles(ByVal Indice As Clase_Actualizar.ePasoAsistente)

        Select Case Indice
            Case Clase_Actualizar.ePasoAsistente.Proceso
                botOK.Enabled = False
                botSAL.Select()
            Case Clase_Actualizar.ePasoAsistente.Fin
                botOK.Text = "Finalizar"
                botOK.Enabled = True
                botOK.Select()
                botSAL.Enabled = False
                V_PuedeSalir = True
        End Select

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Prepares the wizard once after the arguments are parsed: it hides the tab strip, picks the
    ''' icon, images and display name for the key, and fills in the text placeholders. The
    ''' replacement only works on the first call, because the designer texts lose their [APLICACION]
    ''' and [TIPO] markers after it.
    ''' </summary>
    Private Sub prc_ConfigurarControles()
        Dim V_NombreIni As String = ""

        ' Moving the tab control up by its header height plus 4 pixels, and making it taller,
        ' hides the tab headers, so pages change only through code.
        smtASI.Top = 0 - Me.smtASI.ItemSize.Height - 4
        smtASI.Height = panCON.Height + 36
        ' Start page. The two merged keys override it with their notice page.
        smtASI.SelectedIndex = Clase_Actualizar.ePasoAsistente.Inicio

        Dim icoAPP As Icon
        Dim imgConfig1, imgConfig2 As Drawing.Image
        icoAPP = Nothing
        imgConfig1 = Nothing
        imgConfig2 = Nothing

        'Cargo la configuración
        Select Case V_Aplicacion
            Case "CONTASOL"
                icoAPP = My.Resources.contasol

                ' Both branches pick the same image, so the 360 flag does not change the welcome
                ' picture here.
                If V_Es360 = 0 Then
                    'Contasol 3.50
                    imgConfig1 = My.Resources.welcome_contasol
                Else
                    'Contasol 3.60
                    imgConfig1 = My.Resources.welcome_contasol
                End If

                imgConfig2 = My.Resources.banner_superior_contasol
                V_NombreIni = V_Aplicacion

            ' This key takes another key's name and images and gets its own notice page. If the
            ' product it merged into is already installed, the notice blocks the update: OK takes
            ' the cancel button's place as a close button, and V_AvisoYSalir makes it only close.
            Case "ESTIMASOL"
                icoAPP = My.Resources.contasol

                If V_Es360 = 0 Then
                    'Estimasol 3.50
                    imgConfig1 = My.Resources.welcome_contasol
                Else
                    'Estimasol 3.60
                    imgConfig1 = My.Resources.welcome_contasol
                End If
                smtASI.SelectedIndex = Clase_Actualizar.ePasoAsistente.EstimasolOGestorsol
                picEYG.Image = My.Resources.welcome_estimasol
                V_NombreIni = "CONTASOL"
                lblINF_EYG_TIT.ForeColor = ColorTranslator.FromHtml("#0074C5")
                lblINF_EYG_TIT.Text = "ESTIMASOL AHORA ES CONTASOL"

                ' fnc_AplicacionInstalada reads V_Aplicacion and V_Es360, and the load handler
                ' sets both before this runs.
                If fnc_AplicacionInstalada() Then
                    lblINF_EYG.Text = "¡Tenemos una muy buena noticia para ti!" + vbCrLf + vbCrLf + _
                    "A partir de esta versión 2020, nuestros programas CONTASOL y ESTIMASOL se fusionan en un solo producto, ofreciéndote la mayor versatilidad para la gestión de tus empresas." + vbCrLf + vbCrLf + _
                    "CONTASOL incluirá la posibilidad de seleccionar, al crear cada empresa, si deseas trabajar con contabilidad general o estimación directa u objetiva (con todas las opciones de ESTIMASOL)." + vbCrLf + vbCrLf + _
                    "Hemos detectado que ya tienes una instalación de CONTASOL en tu equipo, por lo que, para evitar duplicidades de información, no podemos actualizar ESTIMASOL en este momento." + vbCrLf + vbCrLf + _
                    "Para obtener más información, o solicitar el contacto con un técnico de Atención al Cliente, haz clic en el siguiente enlace:"
                    lblWEB.Visible = True
                    botOK.Location = botSAL.Location
                    botOK.Text = "Cerrar"
                    botOK.Enabled = True
                    botOK.Select()
                    botSAL.Enabled = False
                    botSAL.Visible = False

                    V_AvisoYSalir = True
                    V_CambiarIconoCS = True
                Else
                    lblINF_EYG.Text = "¡Tenemos una muy buena noticia para ti!" + vbCrLf + vbCrLf + _
                    "A partir de esta versión 2020, nuestros programas CONTASOL y ESTIMASOL se fusionan en un solo producto, ofreciéndote la mayor versatilidad para la gestión de tus empresas." + vbCrLf + vbCrLf + _
                    "CONTASOL incluirá la posibilidad de seleccionar, al crear cada empresa, si deseas trabajar con contabilidad general o estimación directa u objetiva (con todas las opciones de ESTIMASOL)." + vbCrLf + vbCrLf + _
                    "Bienvenido a CONTASOL, tu nuevo programa de contabilidad, con las mismas características de ESTIMASOL, y muchas más posibilidades."
                End If

                imgConfig2 = My.Resources.banner_superior_contasol

            Case "FACTUSOL"
                icoAPP = My.Resources.factusol

                If V_Es360 = 0 Then
                    'Factusol 3.50
                    imgConfig1 = My.Resources.welcome_factusol
                Else
                    'Factusol 3.60
                    imgConfig1 = My.Resources.welcome_factusol
                End If

                imgConfig2 = My.Resources.banner_superior_factusol
                V_NombreIni = V_Aplicacion
            ' Handled the same way as the other merged key, with its own image, title color and
            ' target product.
            Case "GESTORSOL"
                icoAPP = My.Resources.factusol

                If V_Es360 = 0 Then
                    'Factusol 3.50
                    imgConfig1 = My.Resources.welcome_factusol
                Else
                    'Factusol 3.60
                    imgConfig1 = My.Resources.welcome_factusol
                End If
                smtASI.SelectedIndex = Clase_Actualizar.ePasoAsistente.EstimasolOGestorsol
                picEYG.Image = My.Resources.welcome_gestorsol
                V_NombreIni = "FACTUSOL"
                lblINF_EYG_TIT.ForeColor = ColorTranslator.FromHtml("#C7052E")
                lblINF_EYG_TIT.Text = "GESTORSOL AHORA ES FACTUSOL"

                If fnc_AplicacionInstalada() Then
                    lblINF_EYG.Text = "¡Tenemos una muy buena noticia para ti!" + vbCrLf + vbCrLf + _
                    "A partir de esta versión 2020, nuestros programas FACTUSOL y GESTORSOL se fusionan en un solo producto, ofreciéndote la mayor versatilidad para la gestión de tus empresas." + vbCrLf + vbCrLf + _
                    "FACTUSOL incluirá la posibilidad de seleccionar, al crear cada empresa, si deseas trabajar con control de stock, múltiples almacenes, múltiples tarifas o prefieres una facturación de servicios (con todas las opciones de GESTORSOL)." + vbCrLf + vbCrLf + _
                    "Hemos detectado que ya tienes una instalación de FACTUSOL en tu equipo, por lo que, para evitar duplicidades de información, no podemos actualizar GESTORSOL en este momento." + vbCrLf + vbCrLf + _
                    "Para obtener más información, o solicitar el contacto con un técnico de Atención al Cliente, haz clic en el siguiente enlace:"
                    lblWEB.Visible = True
                    botOK.Location = botSAL.Location
                    botOK.Text = "Cerrar"
                    botOK.Enabled = True
                    botOK.Select()
                    botSAL.Enabled = False
                    botSAL.Visible = False

                    V_AvisoYSalir = True
                    V_CambiarIconoFS = True
                Else
                    lblINF_EYG.Text = "¡Tenemos una muy buena noticia para ti!" + vbCrLf + vbCrLf + _
                    "A partir de esta versión 2020, nuestros programas FACTUSOL y GESTORSOL se fusionan en un solo producto, ofreciéndote la mayor versatilidad para la gestión de tus empresas." + vbCrLf + vbCrLf + _
                    "FACTUSOL incluirá la posibilidad de seleccionar, al crear cada empresa, si deseas trabajar con control de stock, múltiples almacenes, múltiples tarifas o prefieres una facturación de servicios (con todas las opciones de GESTORSOL)." + vbCrLf + vbCrLf + _
                    "Bienvenido a FACTUSOL, tu nuevo programa de facturación, con las mismas características de GESTORSOL, y muchas más posibilidades."
                End If

                imgConfig2 = My.Resources.banner_superior_factusol
            Case "NOMINASOL"
                icoAPP = My.Resources.nominasol

                If V_Es360 = 0 Then
                    'Nominasol 3.50
                    imgConfig1 = My.Resources.welcome_nominasol
                Else
                    'Nominasol 3.60
                    imgConfig1 = My.Resources.welcome_nominasol
                End If

                imgConfig2 = My.Resources.banner_superior_nominasol
                V_NombreIni = V_Aplicacion
            Case "TICTAC_FICHAJE"
                icoAPP = My.Resources.tictac_fichaje

                If V_Es360 = 0 Then
                    'Presensol 3.50
                    imgConfig1 = My.Resources.welcome_presensol
                Else
                    'Presensol 3.60
                    imgConfig1 = My.Resources.welcome_presensol
                End If
                imgConfig2 = My.Resources.banner_superior_presensol
                ' The display name is the key with its underscore replaced by a space.
                V_NombreIni = V_Aplicacion.Replace("_", " ")
            Case "TPVSOL"
                icoAPP = My.Resources.tpvsol

                If V_Es360 = 0 Then
                    'TPVSOL 3.50
                    imgConfig1 = My.Resources.welcome_tpvsol
                Else
                    'TPVSOL 3.60
                    imgConfig1 = My.Resources.welcome_tpvsol
                End If

                imgConfig2 = My.Resources.banner_superior_tpvsol
                V_NombreIni = V_Aplicacion
            Case "WELTEVAN360"
                icoAPP = My.Resources.weltevan
                imgConfig1 = My.Resources.welcome_suitedelsol
                imgConfig2 = My.Resources.banner_superior_suitedelsol
                V_NombreIni = "WELTEVAN"
        End Select

        ' A key not listed above leaves the icon and images as Nothing, so the designer defaults
        ' stay.
        If icoAPP IsNot Nothing Then
            img_ICO.BackgroundImage = icoAPP.ToBitmap
            Me.Icon = icoAPP
        End If

        If imgConfig1 IsNot Nothing Then
            picINI.Image = imgConfig1
            picFIN.Image = imgConfig1
        End If

        If imgConfig2 IsNot Nothing Then
            picPRO.Image = imgConfig2
        End If

        'Configurar los cambios generales
        Me.Text = Me.Text.Replace("[APLICACION]", V_NombreIni).Replace("[TIPO]", VariablesGenerales.V_Tipo)

        'Página de inicio
        lblINFI1.Text = lblINFI1.Text.Replace("[APLICACION]", V_NombreIni).Replace("[TIPO]", VariablesGenerales.V_Tipo)
        ' [APLICACION] becomes the display name and [TIPO] the shared VariablesGenerales.V_Tipo
        ' value, as already done for the title and the first label.
        lblINFI2.Text = lblINFI2.Text.Replace("[APLICACION]", V_NombreIni).Replace("[TIPO]", VariablesGenerales.V_Tipo)

        'Página de proceso
        lbl_PRO0_0.Text = lbl_PRO0_0.Text.Replace("[APLICACION]", V_NombreIni)
        ' Setting lbl_PRO0_0.Text above raises its TextChanged handler, which invalidates picPRO
        ' so the banner redraws with the new text.
        lblINFC1.Text = lblINFC1.Text.Replace("[APLICACION]", V_NombreIni)

        'Página de Fin
        lbl_FIN_0.Text = lbl_FIN_0.Text.Replace("[APLICACION]", V_NombreIni)
        lbl_FIN_1.Text = lbl_FIN_1.Text.Replace("[APLICACION]", V_NombreIni)

        'Página de ejecutar
        chkEJE.Text = chkEJE.Text.Replace("[APLICACION]", V_NombreIni)

        'Texto cuando se sale
        V_MensajeSalir = "¿Estás seguro de que deseas cancelar la instalación de " + V_NombreIni + "?"
        ' Both exit texts use the display name, not the raw key.
        V_MensajeSalirTitulo = V_NombreIni + " - Asistente de instalación"

        botOK.Select()

    End Sub

    ''' <summary>
    ''' The suite and the product's own executable are looked for. Only the first process with each
    ''' name is examined, and it counts as in use only when its folder, with trailing path
    ''' separator, equals RutaAplicacion exactly. Reading MainModule can
    ''' throw, for example across 32/64-bit, so the caller catches errors.
    ''' </summary>
    Private Function fnc_AplicacionEnUso(RutaAplicacion As String) As Boolean
        Dim Procesos() As Process
        For Each Nombre In {"SuiteWELTEVAN", V_Aplicacion}
            Procesos = Process.GetProcessesByName(Nombre)

            If Procesos.Count > 0 Then
                Dim pp As String

                ' Cuts the file name but keeps the trailing separator: C:\Prog\App.exe gives
                ' C:\Prog\, the same form in which the install folder is compared.
                pp = Procesos(0).MainModule.FileName
                pp = pp.Substring(0, pp.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                If RutaAplicacion = pp Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function
    ''' <summary>
    ''' Sets the status label. When called from another thread, it re-invokes itself on the UI
    ''' thread through Invoke, which blocks the caller until the label is updated.
    ''' </summary>
    Private Sub lblEstado(ByVal Texto As String)
        If lbl_EST.InvokeRequired Then
            Dim h As New lblEstadoDelegate(AddressOf lblEstado)

            Me.Invoke(h, New Object() {Texto})

        Else
            lbl_EST.Text = Texto
        End If
    End Sub
    ''' <summary>
    ''' With Iniciar True, Total becomes the new maximum and the bar resets to 0. Otherwise Total is
    ''' an absolute position, not a step size.
    ''' </summary>
    Private Sub prgEstado(ByVal Iniciar As Boolean, ByVal Total As Integer)

        If prgEST.InvokeRequired Then
            Dim h As New prgEstadoDelegate(AddressOf prgEstado)

            Me.Invoke(h, New Object() {Iniciar, Total})
        Else
            If Iniciar Then
                prgEST.Maximum = Total
                prgEST.Value = 0
            Else
                ' At value 30 with Total 45, Increment(15) moves the bar to 45.
                ' ProgressBar.Increment keeps the result within Minimum and Maximum.
                prgEST.Increment(Total - prgEST.Value)
                prgEST.Refresh()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs when the worker finishes: it re-enables cancel, jumps straight to the final page, and
    ''' applies that page's button state, so the next OK press closes the form.
    ''' </summary>
    Private Sub btnFinalizar()

        If botOK.InvokeRequired Then
            Dim h As New btnFinalizarDelegate(AddressOf btnFinalizar)

            Me.Invoke(h, New Object() {})

        Else
            botSAL.Enabled = True
            smtASI.SelectedIndex = Clase_Actualizar.ePasoAsistente.Fin
            prc_RevisarControles(smtASI.SelectedIndex)
        End If

    End Sub
    ''' <summary>
    ''' Enumerates installed Windows Installer product codes through the late-bound COM object and
    ''' looks for the code of the product this key merged into, chosen by V_Es360. Only the two
    ''' merged keys can return True; for any other key, or a 360 flag other than 0 or 1, it returns
    ''' False. Codes are upper-cased before Contains, so the constants must be upper case to match,
    ''' and errors on single items are ignored.
    ''' </summary>
    Private Function fnc_AplicacionInstalada() As Boolean
        Dim appInst = CreateObject("WindowsInstaller.Installer")
        Dim item As String
        For Each item In appInst.Products
            Try
                Select Case V_Aplicacion
                    Case "ESTIMASOL"
                        If V_Es360 = 0 Then
                            If item.ToUpper.Contains(PRODUCT_CODE_CONTASOL) Then
                                Return True
                            End If
                        ElseIf V_Es360 = 1 Then
                            If item.ToUpper.Contains(PRODUCT_CODE_CONTASOL_360) Then
                                Return True
                            End If
                        End If
                    Case "GESTORSOL"
                        If V_Es360 = 0 Then
                            If item.ToUpper.Contains(PRODUCT_CODE_FACTUSOL) Then
                                Return True
                            End If
                        ElseIf V_Es360 = 1 Then
                            If item.ToUpper.Contains(PRODUCT_CODE_FACTUSOL_360) Then
                                Return True
                            End If
                        End If
                End Select
            Catch ex As Exception
            End Try

        Next

        Return False
    End Function
    ''' <summary>
    ''' Opens the information page for the two merged keys through the shell. If that throws, it
    ''' retries by starting IExplore with the same address, and a failure of the retry is not
    ''' caught.
    ''' </summary>
    Private Sub lblWEB_Click(sender As Object, e As EventArgs) Handles lblWEB.Click
        Cursor.Current = Cursors.WaitCursor
        Try
            If V_Aplicacion = "ESTIMASOL" Then
                System.Diagnostics.Process.Start("https://updates.example/actualizar/estimasol/")
            ElseIf V_Aplicacion = "GESTORSOL" Then
                System.Diagnostics.Process.Start("https://updates.example/actualizar/gestorsol/")
            End If
        Catch ex As Exception
            If V_Aplicacion = "ESTIMASOL" Then
                System.Diagnostics.Process.Start("IExplore", "https://updates.example/actualizar/estimasol/")
            ElseIf V_Aplicacion = "GESTORSOL" Then
                System.Diagnostics.Process.Start("IExplore", "https://updates.example/actualizar/gestorsol/")
            End If
        End Try
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' These delegate signatures match lblEstado, prgEstado and btnFinalizar, so each handler can
    ''' pass itself to Invoke.
    ''' </summary>
    Public Delegate Sub lblEstadoDelegate(ByVal Texto As String)
    Public Delegate Sub prgEstadoDelegate(ByVal Iniciar As Boolean, ByVal Total As Integer)
    Public Delegate Sub btnFinalizarDelegate()
    ''' <summary>
    ''' Changing this label's text repaints picPRO, so the drawn copy stays in step with the label.
    ''' </summary>
    Private Sub lbl_PRO0_0_TextChanged(sender As Object, e As EventArgs) Handles lbl_PRO0_0.TextChanged

        prc_PintarTexto()
    End Sub
    ''' <summary>
    ''' Clicking the second label also repaints the banner.
    ''' </summary>
    Private Sub lbl_PRO0_1_Click(sender As Object, e As EventArgs) Handles lbl_PRO0_1.Click

        prc_PintarTexto()
    End Sub

    Private Sub prc_PintarTexto()
        picPRO.Invalidate()
    End Sub

    ''' <summary>
    ''' Draws both process-page label texts onto the banner with each label's font and color. Each
    ''' label's Left and Top are used as picture coordinates. The brushes are disposed by Using
    ''' after every paint.
    ''' </summary>
    Private Sub picPRO_Paint(sender As Object, e As PaintEventArgs) Handles picPRO.Paint
        Dim dc As Drawing.Graphics
        dc = e.Graphics

        Using Pincel0 As New SolidBrush(lbl_PRO0_0.ForeColor), Pincel1 As New SolidBrush(lbl_PRO0_1.ForeColor)
            dc.DrawString(lbl_PRO0_0.Text, lbl_PRO0_0.Font, Pincel0, New Drawing.PointF(lbl_PRO0_0.Left, lbl_PRO0_0.Top))
            dc.DrawString(lbl_PRO0_1.Text, lbl_PRO0_1.Font, Pincel1, New Drawing.PointF(lbl_PRO0_1.Left, lbl_PRO0_1.Top))
        End Using

    End Sub
End Class
