<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Actualizar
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
        Me.panCON = New System.Windows.Forms.Panel()
        Me.smtASI = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.lblINF_EYG_TIT = New System.Windows.Forms.Label()
        Me.lblWEB = New System.Windows.Forms.Label()
        Me.lblINF_EYG = New System.Windows.Forms.Label()
        Me.picEYG = New System.Windows.Forms.PictureBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.pan_INI = New System.Windows.Forms.Panel()
        Me.lblINFI2 = New System.Windows.Forms.Label()
        Me.lblINFI1 = New System.Windows.Forms.Label()
        Me.picINI = New System.Windows.Forms.PictureBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.pan_PRO0 = New System.Windows.Forms.Panel()
        Me.lbl_PRO0_1 = New System.Windows.Forms.Label()
        Me.lbl_PRO0_0 = New System.Windows.Forms.Label()
        Me.picPRO = New System.Windows.Forms.PictureBox()
        Me.pan_PRO1 = New System.Windows.Forms.Panel()
        Me.lbl_EST = New System.Windows.Forms.Label()
        Me.lbl_PRO_3 = New System.Windows.Forms.Label()
        Me.img_ICO = New System.Windows.Forms.PictureBox()
        Me.prgEST = New System.Windows.Forms.ProgressBar()
        Me.lblINFC1 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.pan_FIN = New System.Windows.Forms.Panel()
        Me.chkEJE = New System.Windows.Forms.CheckBox()
        Me.lbl_FIN_1 = New System.Windows.Forms.Label()
        Me.lbl_FIN_0 = New System.Windows.Forms.Label()
        Me.picFIN = New System.Windows.Forms.PictureBox()
        Me.imgLOG = New System.Windows.Forms.PictureBox()
        Me.imgLOG1 = New System.Windows.Forms.PictureBox()
        Me.imgLOG2 = New System.Windows.Forms.PictureBox()
        Me.panBOT = New System.Windows.Forms.Panel()
        Me.botOK = New System.Windows.Forms.Button()
        Me.botSAL = New System.Windows.Forms.Button()
        Me.panCON.SuspendLayout()
        Me.smtASI.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.picEYG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.pan_INI.SuspendLayout()
        CType(Me.picINI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.pan_PRO0.SuspendLayout()
        CType(Me.picPRO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pan_PRO1.SuspendLayout()
        CType(Me.img_ICO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.pan_FIN.SuspendLayout()
        CType(Me.picFIN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgLOG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgLOG1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgLOG2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panBOT.SuspendLayout()
        Me.SuspendLayout()
        '
        'panCON
        '
        Me.panCON.BackColor = System.Drawing.Color.Transparent
        Me.panCON.Controls.Add(Me.smtASI)
        Me.panCON.Location = New System.Drawing.Point(0, 0)
        Me.panCON.Name = "panCON"
        Me.panCON.Size = New System.Drawing.Size(720, 462)
        Me.panCON.TabIndex = 0
        '
        'smtASI
        '
        Me.smtASI.Controls.Add(Me.TabPage4)
        Me.smtASI.Controls.Add(Me.TabPage1)
        Me.smtASI.Controls.Add(Me.TabPage2)
        Me.smtASI.Controls.Add(Me.TabPage3)
        Me.smtASI.Location = New System.Drawing.Point(-4, 0)
        Me.smtASI.Name = "smtASI"
        Me.smtASI.SelectedIndex = 0
        Me.smtASI.Size = New System.Drawing.Size(726, 462)
        Me.smtASI.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.lblINF_EYG_TIT)
        Me.TabPage4.Controls.Add(Me.lblWEB)
        Me.TabPage4.Controls.Add(Me.lblINF_EYG)
        Me.TabPage4.Controls.Add(Me.picEYG)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(718, 436)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "ESyGS"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'lblINF_EYG_TIT
        '
        Me.lblINF_EYG_TIT.BackColor = System.Drawing.Color.White
        Me.lblINF_EYG_TIT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblINF_EYG_TIT.ForeColor = System.Drawing.Color.Black
        Me.lblINF_EYG_TIT.Location = New System.Drawing.Point(366, 50)
        Me.lblINF_EYG_TIT.Name = "lblINF_EYG_TIT"
        Me.lblINF_EYG_TIT.Size = New System.Drawing.Size(312, 18)
        Me.lblINF_EYG_TIT.TabIndex = 15
        Me.lblINF_EYG_TIT.Text = "CONTASOL AHORA ES ESTIMASOL"
        '
        'lblWEB
        '
        Me.lblWEB.AutoSize = True
        Me.lblWEB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblWEB.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblWEB.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblWEB.Location = New System.Drawing.Point(366, 396)
        Me.lblWEB.Name = "lblWEB"
        Me.lblWEB.Size = New System.Drawing.Size(146, 15)
        Me.lblWEB.TabIndex = 14
        Me.lblWEB.Text = "Necesito más información"
        Me.lblWEB.Visible = False
        '
        'lblINF_EYG
        '
        Me.lblINF_EYG.BackColor = System.Drawing.Color.White
        Me.lblINF_EYG.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblINF_EYG.Location = New System.Drawing.Point(366, 77)
        Me.lblINF_EYG.Name = "lblINF_EYG"
        Me.lblINF_EYG.Size = New System.Drawing.Size(312, 317)
        Me.lblINF_EYG.TabIndex = 5
        Me.lblINF_EYG.Text = "Asistente de instalación instalará la [TIPO] de [APLICACION] en el ordenador. Par" & _
    "a continuar, haz clic en Actualizar."
        '
        'picEYG
        '
        Me.picEYG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picEYG.Image = My.Resources.Resources.welcome_estimasol
        Me.picEYG.Location = New System.Drawing.Point(0, 0)
        Me.picEYG.Name = "picEYG"
        Me.picEYG.Size = New System.Drawing.Size(718, 436)
        Me.picEYG.TabIndex = 6
        Me.picEYG.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.pan_INI)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(718, 436)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Inicio"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'pan_INI
        '
        Me.pan_INI.BackColor = System.Drawing.Color.Transparent
        Me.pan_INI.Controls.Add(Me.lblINFI2)
        Me.pan_INI.Controls.Add(Me.lblINFI1)
        Me.pan_INI.Controls.Add(Me.picINI)
        Me.pan_INI.Location = New System.Drawing.Point(0, 0)
        Me.pan_INI.Name = "pan_INI"
        Me.pan_INI.Size = New System.Drawing.Size(720, 440)
        Me.pan_INI.TabIndex = 10
        '
        'lblINFI2
        '
        Me.lblINFI2.BackColor = System.Drawing.Color.Transparent
        Me.lblINFI2.Location = New System.Drawing.Point(380, 308)
        Me.lblINFI2.Name = "lblINFI2"
        Me.lblINFI2.Size = New System.Drawing.Size(312, 60)
        Me.lblINFI2.TabIndex = 3
        Me.lblINFI2.Text = "Asistente de instalación instalará la [TIPO] de [APLICACION] en el ordenador. Par" & _
    "a continuar, haz clic en Actualizar."
        '
        'lblINFI1
        '
        Me.lblINFI1.AutoSize = True
        Me.lblINFI1.BackColor = System.Drawing.Color.Transparent
        Me.lblINFI1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblINFI1.Location = New System.Drawing.Point(380, 228)
        Me.lblINFI1.Name = "lblINFI1"
        Me.lblINFI1.Size = New System.Drawing.Size(257, 17)
        Me.lblINFI1.TabIndex = 2
        Me.lblINFI1.Text = "Bienvenido a la [TIPO] de [APLICACION]"
        '
        'picINI
        '
        Me.picINI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picINI.Image = My.Resources.Resources.welcome_contasol1
        Me.picINI.Location = New System.Drawing.Point(0, 0)
        Me.picINI.Name = "picINI"
        Me.picINI.Size = New System.Drawing.Size(720, 440)
        Me.picINI.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picINI.TabIndex = 4
        Me.picINI.TabStop = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.pan_PRO1)
        Me.TabPage2.Controls.Add(Me.pan_PRO0)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(718, 436)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Proceso"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'pan_PRO0
        '
        Me.pan_PRO0.BackColor = System.Drawing.Color.Transparent
        Me.pan_PRO0.Controls.Add(Me.lbl_PRO0_1)
        Me.pan_PRO0.Controls.Add(Me.lbl_PRO0_0)
        Me.pan_PRO0.Controls.Add(Me.picPRO)
        Me.pan_PRO0.Location = New System.Drawing.Point(0, 0)
        Me.pan_PRO0.Name = "pan_PRO0"
        Me.pan_PRO0.Size = New System.Drawing.Size(720, 59)
        Me.pan_PRO0.TabIndex = 7
        '
        'lbl_PRO0_1
        '
        Me.lbl_PRO0_1.AutoSize = True
        Me.lbl_PRO0_1.BackColor = System.Drawing.Color.Transparent
        Me.lbl_PRO0_1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_PRO0_1.Location = New System.Drawing.Point(40, 34)
        Me.lbl_PRO0_1.Name = "lbl_PRO0_1"
        Me.lbl_PRO0_1.Size = New System.Drawing.Size(350, 13)
        Me.lbl_PRO0_1.TabIndex = 12
        Me.lbl_PRO0_1.Text = "Los componentes del programa seleccionados se están instalando."
        Me.lbl_PRO0_1.Visible = False
        '
        'lbl_PRO0_0
        '
        Me.lbl_PRO0_0.AutoSize = True
        Me.lbl_PRO0_0.BackColor = System.Drawing.Color.Transparent
        Me.lbl_PRO0_0.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_PRO0_0.Location = New System.Drawing.Point(16, 12)
        Me.lbl_PRO0_0.Name = "lbl_PRO0_0"
        Me.lbl_PRO0_0.Size = New System.Drawing.Size(139, 13)
        Me.lbl_PRO0_0.TabIndex = 13
        Me.lbl_PRO0_0.Text = "Instalando [APLICACION]"
        Me.lbl_PRO0_0.Visible = False
        '
        'picPRO
        '
        Me.picPRO.Image = My.Resources.Resources.banner_superior_factusol
        Me.picPRO.Location = New System.Drawing.Point(0, 0)
        Me.picPRO.Name = "picPRO"
        Me.picPRO.Size = New System.Drawing.Size(720, 58)
        Me.picPRO.TabIndex = 14
        Me.picPRO.TabStop = False
        '
        'pan_PRO1
        '
        Me.pan_PRO1.BackColor = System.Drawing.SystemColors.MenuBar
        Me.pan_PRO1.Controls.Add(Me.lbl_EST)
        Me.pan_PRO1.Controls.Add(Me.lbl_PRO_3)
        Me.pan_PRO1.Controls.Add(Me.img_ICO)
        Me.pan_PRO1.Controls.Add(Me.prgEST)
        Me.pan_PRO1.Controls.Add(Me.lblINFC1)
        Me.pan_PRO1.Location = New System.Drawing.Point(0, 57)
        Me.pan_PRO1.Name = "pan_PRO1"
        Me.pan_PRO1.Size = New System.Drawing.Size(720, 403)
        Me.pan_PRO1.TabIndex = 11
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
        Me.lblINFC1.Text = "Por favor, espera mientras el asistente instala [APLICACION]. Este proceso puede " & _
    "durar varios minutos."
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.pan_FIN)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(718, 417)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Fin"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'pan_FIN
        '
        Me.pan_FIN.Controls.Add(Me.chkEJE)
        Me.pan_FIN.Controls.Add(Me.lbl_FIN_1)
        Me.pan_FIN.Controls.Add(Me.lbl_FIN_0)
        Me.pan_FIN.Controls.Add(Me.picFIN)
        Me.pan_FIN.Location = New System.Drawing.Point(0, 0)
        Me.pan_FIN.Name = "pan_FIN"
        Me.pan_FIN.Size = New System.Drawing.Size(720, 440)
        Me.pan_FIN.TabIndex = 12
        '
        'chkEJE
        '
        Me.chkEJE.AutoSize = True
        Me.chkEJE.Location = New System.Drawing.Point(404, 360)
        Me.chkEJE.Name = "chkEJE"
        Me.chkEJE.Size = New System.Drawing.Size(137, 17)
        Me.chkEJE.TabIndex = 7
        Me.chkEJE.Text = "Ejecutar [APLICACION]"
        Me.chkEJE.UseVisualStyleBackColor = True
        '
        'lbl_FIN_1
        '
        Me.lbl_FIN_1.BackColor = System.Drawing.Color.Transparent
        Me.lbl_FIN_1.Location = New System.Drawing.Point(380, 308)
        Me.lbl_FIN_1.Name = "lbl_FIN_1"
        Me.lbl_FIN_1.Size = New System.Drawing.Size(312, 49)
        Me.lbl_FIN_1.TabIndex = 5
        Me.lbl_FIN_1.Text = "El asistente ha instalado [APLICACION] correctamente. Haz clic en Finalizar para s" & _
    "alir del asistente."
        '
        'lbl_FIN_0
        '
        Me.lbl_FIN_0.BackColor = System.Drawing.Color.Transparent
        Me.lbl_FIN_0.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_FIN_0.Location = New System.Drawing.Point(380, 228)
        Me.lbl_FIN_0.Name = "lbl_FIN_0"
        Me.lbl_FIN_0.Size = New System.Drawing.Size(266, 40)
        Me.lbl_FIN_0.TabIndex = 4
        Me.lbl_FIN_0.Text = "[APLICACION] Finalizado - Asistente de instalación"
        '
        'picFIN
        '
        Me.picFIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picFIN.Image = My.Resources.Resources.welcome_contasol1
        Me.picFIN.Location = New System.Drawing.Point(0, 0)
        Me.picFIN.Name = "picFIN"
        Me.picFIN.Size = New System.Drawing.Size(720, 440)
        Me.picFIN.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picFIN.TabIndex = 6
        Me.picFIN.TabStop = False
        '
        'imgLOG
        '
        Me.imgLOG.Location = New System.Drawing.Point(0, 0)
        Me.imgLOG.Name = "imgLOG"
        Me.imgLOG.Size = New System.Drawing.Size(100, 50)
        Me.imgLOG.TabIndex = 0
        Me.imgLOG.TabStop = False
        '
        'imgLOG1
        '
        Me.imgLOG1.Location = New System.Drawing.Point(0, 0)
        Me.imgLOG1.Name = "imgLOG1"
        Me.imgLOG1.Size = New System.Drawing.Size(100, 50)
        Me.imgLOG1.TabIndex = 0
        Me.imgLOG1.TabStop = False
        '
        'imgLOG2
        '
        Me.imgLOG2.Location = New System.Drawing.Point(0, 0)
        Me.imgLOG2.Name = "imgLOG2"
        Me.imgLOG2.Size = New System.Drawing.Size(100, 50)
        Me.imgLOG2.TabIndex = 0
        Me.imgLOG2.TabStop = False
        '
        'panBOT
        '
        Me.panBOT.BackColor = System.Drawing.SystemColors.MenuBar
        Me.panBOT.Controls.Add(Me.botOK)
        Me.panBOT.Controls.Add(Me.botSAL)
        Me.panBOT.Location = New System.Drawing.Point(0, 440)
        Me.panBOT.Name = "panBOT"
        Me.panBOT.Size = New System.Drawing.Size(720, 57)
        Me.panBOT.TabIndex = 1
        '
        'botOK
        '
        Me.botOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.botOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botOK.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.botOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.botOK.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.botOK.Location = New System.Drawing.Point(488, 11)
        Me.botOK.Name = "botOK"
        Me.botOK.Size = New System.Drawing.Size(101, 32)
        Me.botOK.TabIndex = 0
        Me.botOK.Text = "Actualizar >"
        Me.botOK.UseVisualStyleBackColor = False
        '
        'botSAL
        '
        Me.botSAL.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.botSAL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botSAL.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.botSAL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.botSAL.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.botSAL.Location = New System.Drawing.Point(604, 11)
        Me.botSAL.Name = "botSAL"
        Me.botSAL.Size = New System.Drawing.Size(101, 32)
        Me.botSAL.TabIndex = 1
        Me.botSAL.Text = "Cancelar"
        Me.botSAL.UseVisualStyleBackColor = False
        '
        'Form_Actualizar
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.botSAL
        Me.ClientSize = New System.Drawing.Size(719, 498)
        Me.ControlBox = False
        Me.Controls.Add(Me.panBOT)
        Me.Controls.Add(Me.panCON)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Actualizar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "[APLICACION] [TIPO] - Asistente de actualización"
        Me.panCON.ResumeLayout(False)
        Me.smtASI.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.picEYG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.pan_INI.ResumeLayout(False)
        Me.pan_INI.PerformLayout()
        CType(Me.picINI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.pan_PRO0.ResumeLayout(False)
        Me.pan_PRO0.PerformLayout()
        CType(Me.picPRO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pan_PRO1.ResumeLayout(False)
        Me.pan_PRO1.PerformLayout()
        CType(Me.img_ICO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.pan_FIN.ResumeLayout(False)
        Me.pan_FIN.PerformLayout()
        CType(Me.picFIN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgLOG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgLOG1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgLOG2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panBOT.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panCON As System.Windows.Forms.Panel
    Friend WithEvents panBOT As System.Windows.Forms.Panel
    Friend WithEvents smtASI As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents botOK As System.Windows.Forms.Button
    Friend WithEvents botSAL As System.Windows.Forms.Button
    Friend WithEvents pan_INI As System.Windows.Forms.Panel
    Friend WithEvents lblINFI2 As System.Windows.Forms.Label
    Friend WithEvents lblINFI1 As System.Windows.Forms.Label
    Friend WithEvents imgLOG As System.Windows.Forms.PictureBox
    Friend WithEvents pan_PRO1 As System.Windows.Forms.Panel
    Friend WithEvents lblINFC1 As System.Windows.Forms.Label
    Friend WithEvents imgLOG1 As System.Windows.Forms.PictureBox
    Friend WithEvents prgEST As System.Windows.Forms.ProgressBar
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents pan_FIN As System.Windows.Forms.Panel
    Friend WithEvents imgLOG2 As System.Windows.Forms.PictureBox
    Friend WithEvents pan_PRO0 As System.Windows.Forms.Panel
    Friend WithEvents lbl_PRO0_1 As System.Windows.Forms.Label
    Friend WithEvents lbl_PRO0_0 As System.Windows.Forms.Label
    Friend WithEvents img_ICO As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_PRO_3 As System.Windows.Forms.Label
    Friend WithEvents lbl_FIN_1 As System.Windows.Forms.Label
    Friend WithEvents lbl_FIN_0 As System.Windows.Forms.Label
    Friend WithEvents lbl_EST As System.Windows.Forms.Label
    Friend WithEvents picINI As System.Windows.Forms.PictureBox
    Friend WithEvents picPRO As System.Windows.Forms.PictureBox
    Friend WithEvents picFIN As System.Windows.Forms.PictureBox
    Friend WithEvents chkEJE As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents lblINF_EYG As System.Windows.Forms.Label
    Friend WithEvents picEYG As System.Windows.Forms.PictureBox
    Friend WithEvents lblWEB As System.Windows.Forms.Label
    Friend WithEvents lblINF_EYG_TIT As System.Windows.Forms.Label

End Class
