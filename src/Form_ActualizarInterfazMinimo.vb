''' <summary>
''' Drives a minimal update window. Load reads ten positional strings from Parametros and copies the
''' zip library next to the running executable when the application folder differs. It then creates
''' the Clase_Actualizar worker, brands the window and subscribes to the worker's two status events.
''' Shown passes every parameter to prc_LanzarProcesoBackground, and the End statement terminates
''' the application once that call returns. lblEstado and prgEstado move the worker's status text
''' and progress onto the UI thread, and FormClosing detaches them.
''' </summary>
Public Class Form_ActualizarInterfazMinimo
    Private V_MiClase As Clase_Actualizar

    Private V_Aplicacion As String
    Private V_Es64 As Integer
    Private V_Es360 As Integer
    Private V_VersionActual As String
    Private V_EsEVActual As Integer
    Private V_RevisionActual As String
    Private V_VersionDestino As String
    Private V_EsEVDestino As Integer
    Private V_RevisionDestino As String
    Private V_RutaAplicacion As String

    ''' <summary>
    ''' Must be assigned with at least ten entries before the form loads. Entries 1, 2, 4 and 7 go
    ''' through CInt, so a non-numeric value there throws during Load.
    ''' </summary>
    Public Parametros() As String
    Private Sub Form_ActualizarInterfazMinimo_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Cursor = Cursors.WaitCursor
        panBOT.Enabled = False

        'CARGAR PARAMETROS
        V_Aplicacion = Parametros(0)
        V_Es64 = CInt(Parametros(1))
        V_Es360 = CInt(Parametros(2))
        V_VersionActual = Parametros(3)
        V_EsEVActual = CInt(Parametros(4))
        V_RevisionActual = Parametros(5)
        V_VersionDestino = Parametros(6)
        V_EsEVDestino = CInt(Parametros(7))
        V_RevisionDestino = Parametros(8)
        V_RutaAplicacion = Parametros(9)

        ' V_RutaAplicacion is joined straight to the file name, so it must already end with a
        ' directory separator. The two paths are compared as plain strings, so the copy runs
        ' whenever the text differs.
        If V_RutaAplicacion & "C1.C1Zip.4.dll" <> Microsoft.VisualBasic.Left(Application.ExecutablePath, Application.ExecutablePath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "C1.C1Zip.4.dll" Then
            FileCopy(V_RutaAplicacion & "C1.C1Zip.4.dll", Microsoft.VisualBasic.Left(Application.ExecutablePath, Application.ExecutablePath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "C1.C1Zip.4.dll")
        End If

        'NUEVO OBJETO A TRABAJAR
        V_MiClase = New Clase_Actualizar()
        prc_ConfigurarControles()

        ' The handlers are attached during Load, before Shown starts the worker, so no status
        ' update is missed.
        AddHandler V_MiClase.lblEstado, AddressOf lblEstado
        AddHandler V_MiClase.prgEstado, AddressOf prgEstado

        Me.Cursor = Cursors.Default
        panBOT.Enabled = True
    End Sub

    Private Sub Form_ActualizarInterfazMinimo_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Arguments are passed in the same order they were read from Parametros.
        V_MiClase.prc_LanzarProcesoBackground(V_Aplicacion, V_Es64, V_Es360, V_VersionActual, V_EsEVActual, V_RevisionActual, V_VersionDestino, V_EsEVDestino, V_RevisionDestino, V_RutaAplicacion)
        End
    End Sub

    Private Sub Form_ActualizarInterfazMinimo_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        RemoveHandler V_MiClase.lblEstado, AddressOf lblEstado
        RemoveHandler V_MiClase.prgEstado, AddressOf prgEstado
    End Sub

    Private Sub prc_ConfigurarControles()
        Dim vIco As Icon = Nothing

        ' An application name not listed here leaves vIco as Nothing, so the window keeps its
        ' current icon and image.
        Select Case V_Aplicacion
            Case "CONTASOL"
                vIco = My.Resources.contasol
                Dim vImg1 = My.Resources.welcome_contasol
                Dim vImg2 = My.Resources.banner_superior_contasol

            Case "ESTIMASOL"
                vIco = My.Resources.EstimaSOL
                Dim vImg1 = My.Resources.welcome_estimasol
                Dim vImg2 = My.Resources.banner_superior_estimasol

            Case "FACTUSOL"
                vIco = My.Resources.factusol
                Dim vImg1 = My.Resources.welcome_factusol
                Dim vImg2 = My.Resources.banner_superior_factusol

            Case "GESTORSOL"
                vIco = My.Resources.GestorSOL
                Dim vImg1 = My.Resources.welcome_gestorsol
                Dim vImg2 = My.Resources.banner_superior_gestorsol

            Case "NOMINASOL"
                vIco = My.Resources.nominasol
                Dim vImg1 = My.Resources.welcome_nominasol
                Dim vImg2 = My.Resources.banner_superior_nominasol

            Case "TPVSOL"
                vIco = My.Resources.tpvsol
                Dim vImg1 = My.Resources.welcome_tpvsol
                Dim vImg2 = My.Resources.banner_superior_tpvsol

            Case "WELTEVAN360"
                vIco = My.Resources.weltevan
                Dim vImg1 = My.Resources.welcome_suitedelsol
                Dim vImg2 = My.Resources.banner_superior_suitedelsol

        End Select

        If Not vIco Is Nothing Then
            img_ICO.BackgroundImage = vIco.ToBitmap()
            Me.Icon = vIco
        End If

        ' The same [APLICACION] placeholder is filled in both the caption and the info label.
        Me.Text = Me.Text.Replace("[APLICACION]", V_Aplicacion)
        lblINFC1.Text = lblINFC1.Text.Replace("[APLICACION]", V_Aplicacion)
    End Sub

    Public Delegate Sub lblEstadoDelegate(Texto As String)
    Private Sub lblEstado(Texto As String)
        ' The worker may raise this event from another thread. Invoke re-enters this method on the
        ' UI thread, which then takes the Else branch, and the caller waits until the label is
        ' set.
        If lbl_EST.InvokeRequired Then
            Dim x As New lblEstadoDelegate(AddressOf lblEstado)
            Me.Invoke(x, New Object() {Texto})
        Else
            lbl_EST.Text = Texto
        End If
    End Sub

    Public Delegate Sub prgEstadoDelegate(Iniciar As Boolean, Total As Integer)
    Private Sub prgEstado(Iniciar As Boolean, Total As Integer)
        If prgEST.InvokeRequired Then
            Dim x As New prgEstadoDelegate(AddressOf prgEstado)
            Me.Invoke(x, New Object() {Iniciar, Total})
        Else
            ' Iniciar=True resets the bar, so Total becomes the maximum and the value returns to
            ' zero.
            If Iniciar Then
                prgEST.Maximum = Total
                prgEST.Value = 0
            Else
                ' Otherwise Total is an absolute position, and the bar moves by the difference.
                ' For example, Value 3 and Total 7 give Increment(4), leaving Value at 7.
                ' ProgressBar.Increment clamps the result to the bar's range.
                prgEST.Increment(Total - prgEST.Value)
                prgEST.Refresh()
            End If
        End If
    End Sub
End Class
