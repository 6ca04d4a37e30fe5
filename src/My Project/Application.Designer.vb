Namespace My
    Partial Friend Class MyApplication
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        ''' <summary>
        ''' More than ten '|'-separated fields start the additional-components window with them;
        ''' otherwise the wizard reads its fields from the command line itself.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Dim Parametros() As String = Command.Split("|"c)
            If Parametros.Count > 10 Then
                Me.MainForm = New Global.Actualizador.Form_ActualizarInterfazMinimo With {.Parametros = Parametros}
            Else
                Me.MainForm = New Global.Actualizador.Form_Actualizar()
            End If
        End Sub
    End Class
End Namespace
