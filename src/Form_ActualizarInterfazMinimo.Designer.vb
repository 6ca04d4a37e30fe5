<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_ActualizarInterfazMinimo
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pan_PRO1 = New System.Windows.Forms.Panel()
        Me.lbl_EST = New System.Windows.Forms.Label()
        Me.lbl_PRO_3 = New System.Windows.Forms.Label()
        Me.img_ICO = New System.Windows.Forms.PictureBox()
        Me.prgEST = New System.Windows.Forms.ProgressBar()
        Me.lblINFC1 = New System.Windows.Forms.Label()
        Me.panBOT = New System.Windows.Forms.Panel()
        Me.botSAL = New System.Windows.Forms.Button()
        Me.pan_PRO1.SuspendLayout()
        CType(Me.img_ICO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panBOT.SuspendLayout()
        Me.SuspendLayout()
        '
        'pan_PRO1
        '
        Me.pan_PRO1.BackColor = System.Drawing.SystemColors.MenuBar
        Me.pan_PRO1.Controls.Add(Me.lbl_EST)
        Me.pan_PRO1.Controls.Add(Me.lbl_PRO_3)
        Me.pan_PRO1.Controls.Add(Me.img_ICO)
        Me.pan_PRO1.Controls.Add(Me.prgEST)
        Me.pan_PRO1.Controls.Add(Me.lblINFC1)
        Me.pan_PRO1.Location = New System.Drawing.Point(0, 0)
        Me.pan_PRO1.Name = "pan_PRO1"
        Me.pan_PRO1.Size = New System.Drawing.Size(720, 160)
        Me.pan_PRO1.TabIndex = 12
        '
        'lbl_EST
        '
        Me.lbl_EST.AutoSize = True
        Me.lbl_EST.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_EST.Location = New System.Drawing.Point(188, 76)
        Me.lbl_EST.Name = "lbl_EST"
        Me.lbl_EST.Size = New System.Drawing.Size(0, 13)
        Me.lbl_EST.TabIndex = 14
        '
        'lbl_PRO_3
        '
        Me.lbl_PRO_3.AutoSize = True
        Me.lbl_PRO_3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_PRO_3.Location = New System.Drawing.Point(132, 76)
        Me.lbl_PRO_3.Name = "lbl_PRO_3"
        Me.lbl_PRO_3.Size = New System.Drawing.Size(45, 13)
        Me.lbl_PRO_3.TabIndex = 13
        Me.lbl_PRO_3.Text = "Estado:"
        '
        'img_ICO
        '
        Me.img_ICO.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.img_ICO.Location = New System.Drawing.Point(40, 20)
        Me.img_ICO.Name = "img_ICO"
        Me.img_ICO.Size = New System.Drawing.Size(36, 36)
        Me.img_ICO.TabIndex = 12
        Me.img_ICO.TabStop = False
        '
        'prgEST
        '
        Me.prgEST.Location = New System.Drawing.Point(132, 116)
        Me.prgEST.Name = "prgEST"
        Me.prgEST.Size = New System.Drawing.Size(552, 16)
        Me.prgEST.TabIndex = 11
        '
        'lblINFC1
        '
        Me.lblINFC1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblINFC1.Location = New System.Drawing.Point(132, 20)
        Me.lblINFC1.Name = "lblINFC1"
        Me.lblINFC1.Size = New System.Drawing.Size(388, 32)
        Me.lblINFC1.TabIndex = 2
        Me.lblINFC1.Text = "Por favor, espera mientras el asistente descarga los componentes adicionales para" & _
    " [APLICACION]. Este proceso puede durar varios minutos."
        '
        'panBOT
        '
        Me.panBOT.BackColor = System.Drawing.SystemColors.MenuBar
        Me.panBOT.Controls.Add(Me.botSAL)
        Me.panBOT.Location = New System.Drawing.Point(0, 160)
        Me.panBOT.Name = "panBOT"
        Me.panBOT.Size = New System.Drawing.Size(720, 48)
        Me.panBOT.TabIndex = 13
        '
        'botSAL
        '
        Me.botSAL.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.botSAL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botSAL.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.botSAL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.botSAL.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.botSAL.Location = New System.Drawing.Point(604, 8)
        Me.botSAL.Name = "botSAL"
        Me.botSAL.Size = New System.Drawing.Size(101, 32)
        Me.botSAL.TabIndex = 1
        Me.botSAL.Text = "Cancelar"
        Me.botSAL.UseVisualStyleBackColor = False
        '
        'Form_ActualizarInterfazMinimo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.botSAL
        Me.ClientSize = New System.Drawing.Size(719, 207)
        Me.ControlBox = False
        Me.Controls.Add(Me.panBOT)
        Me.Controls.Add(Me.pan_PRO1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_ActualizarInterfazMinimo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "[APLICACION] - Componentes adicionales"
        Me.pan_PRO1.ResumeLayout(False)
        Me.pan_PRO1.PerformLayout()
        CType(Me.img_ICO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panBOT.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pan_PRO1 As System.Windows.Forms.Panel
    Friend WithEvents lbl_EST As System.Windows.Forms.Label
    Friend WithEvents lbl_PRO_3 As System.Windows.Forms.Label
    Friend WithEvents img_ICO As System.Windows.Forms.PictureBox
    Friend WithEvents prgEST As System.Windows.Forms.ProgressBar
    Friend WithEvents lblINFC1 As System.Windows.Forms.Label
    Friend WithEvents panBOT As System.Windows.Forms.Panel
    Friend WithEvents botSAL As System.Windows.Forms.Button
End Class
