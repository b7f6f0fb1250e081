<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VentanaDivUSBReload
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VentanaDivUSBReload))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TimerTomaImagen = New System.Windows.Forms.Timer(Me.components)
        Me.ButtonSalir = New System.Windows.Forms.Button()
        Me.ButtonGuardarImagen = New System.Windows.Forms.Button()
        Me.ButtonGrabarVideo = New System.Windows.Forms.Button()
        Me.RadioButtonCCIR = New System.Windows.Forms.RadioButton()
        Me.RadioButtonVGA = New System.Windows.Forms.RadioButton()
        Me.groupBox2 = New System.Windows.Forms.GroupBox()
        Me.label15 = New System.Windows.Forms.Label()
        Me.label14 = New System.Windows.Forms.Label()
        Me.textBoxTiempoVertical = New System.Windows.Forms.TextBox()
        Me.textBoxTiempoHorizontal = New System.Windows.Forms.TextBox()
        Me.label13 = New System.Windows.Forms.Label()
        Me.label12 = New System.Windows.Forms.Label()
        Me.checkBoxEntrelazada = New System.Windows.Forms.CheckBox()
        Me.checkBoxPresenciaSenial = New System.Windows.Forms.CheckBox()
        Me.TimerObtieneSenial = New System.Windows.Forms.Timer(Me.components)
        Me.checkBoxHabilitarSeniales = New System.Windows.Forms.CheckBox()
        Me.groupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(960, 960)
        Me.Panel1.TabIndex = 0
        '
        'TimerTomaImagen
        '
        '
        'ButtonSalir
        '
        Me.ButtonSalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSalir.Location = New System.Drawing.Point(1224, 943)
        Me.ButtonSalir.Name = "ButtonSalir"
        Me.ButtonSalir.Size = New System.Drawing.Size(136, 29)
        Me.ButtonSalir.TabIndex = 1
        Me.ButtonSalir.Text = "&Salir"
        Me.ButtonSalir.UseVisualStyleBackColor = True
        '
        'ButtonGuardarImagen
        '
        Me.ButtonGuardarImagen.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonGuardarImagen.Location = New System.Drawing.Point(1224, 908)
        Me.ButtonGuardarImagen.Name = "ButtonGuardarImagen"
        Me.ButtonGuardarImagen.Size = New System.Drawing.Size(136, 29)
        Me.ButtonGuardarImagen.TabIndex = 2
        Me.ButtonGuardarImagen.Text = "&Guardar Imagen"
        Me.ButtonGuardarImagen.UseVisualStyleBackColor = True
        '
        'ButtonGrabarVideo
        '
        Me.ButtonGrabarVideo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonGrabarVideo.Location = New System.Drawing.Point(1225, 873)
        Me.ButtonGrabarVideo.Name = "ButtonGrabarVideo"
        Me.ButtonGrabarVideo.Size = New System.Drawing.Size(136, 29)
        Me.ButtonGrabarVideo.TabIndex = 3
        Me.ButtonGrabarVideo.Text = "Grabar &Video"
        Me.ButtonGrabarVideo.UseVisualStyleBackColor = True
        '
        'RadioButtonCCIR
        '
        Me.RadioButtonCCIR.AutoSize = True
        Me.RadioButtonCCIR.Checked = True
        Me.RadioButtonCCIR.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButtonCCIR.Location = New System.Drawing.Point(993, 66)
        Me.RadioButtonCCIR.Name = "RadioButtonCCIR"
        Me.RadioButtonCCIR.Size = New System.Drawing.Size(66, 24)
        Me.RadioButtonCCIR.TabIndex = 4
        Me.RadioButtonCCIR.TabStop = True
        Me.RadioButtonCCIR.Text = "CCIR"
        Me.RadioButtonCCIR.UseVisualStyleBackColor = True
        '
        'RadioButtonVGA
        '
        Me.RadioButtonVGA.AutoSize = True
        Me.RadioButtonVGA.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButtonVGA.Location = New System.Drawing.Point(993, 96)
        Me.RadioButtonVGA.Name = "RadioButtonVGA"
        Me.RadioButtonVGA.Size = New System.Drawing.Size(190, 24)
        Me.RadioButtonVGA.TabIndex = 5
        Me.RadioButtonVGA.Text = "VGA 1280x720@60Hz"
        Me.RadioButtonVGA.UseVisualStyleBackColor = True
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.label15)
        Me.groupBox2.Controls.Add(Me.label14)
        Me.groupBox2.Controls.Add(Me.textBoxTiempoVertical)
        Me.groupBox2.Controls.Add(Me.textBoxTiempoHorizontal)
        Me.groupBox2.Controls.Add(Me.label13)
        Me.groupBox2.Controls.Add(Me.label12)
        Me.groupBox2.Controls.Add(Me.checkBoxEntrelazada)
        Me.groupBox2.Controls.Add(Me.checkBoxPresenciaSenial)
        Me.groupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupBox2.Location = New System.Drawing.Point(993, 137)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(367, 161)
        Me.groupBox2.TabIndex = 23
        Me.groupBox2.TabStop = False
        Me.groupBox2.Text = "Señal de video detectada"
        '
        'label15
        '
        Me.label15.AutoSize = True
        Me.label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label15.Location = New System.Drawing.Point(314, 118)
        Me.label15.Name = "label15"
        Me.label15.Size = New System.Drawing.Size(33, 20)
        Me.label15.TabIndex = 29
        Me.label15.Text = "mS"
        '
        'label14
        '
        Me.label14.AutoSize = True
        Me.label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label14.Location = New System.Drawing.Point(314, 73)
        Me.label14.Name = "label14"
        Me.label14.Size = New System.Drawing.Size(29, 20)
        Me.label14.TabIndex = 28
        Me.label14.Text = "uS"
        '
        'textBoxTiempoVertical
        '
        Me.textBoxTiempoVertical.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textBoxTiempoVertical.Location = New System.Drawing.Point(197, 115)
        Me.textBoxTiempoVertical.Name = "textBoxTiempoVertical"
        Me.textBoxTiempoVertical.ReadOnly = True
        Me.textBoxTiempoVertical.Size = New System.Drawing.Size(108, 26)
        Me.textBoxTiempoVertical.TabIndex = 27
        Me.textBoxTiempoVertical.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textBoxTiempoHorizontal
        '
        Me.textBoxTiempoHorizontal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textBoxTiempoHorizontal.Location = New System.Drawing.Point(197, 70)
        Me.textBoxTiempoHorizontal.Name = "textBoxTiempoHorizontal"
        Me.textBoxTiempoHorizontal.ReadOnly = True
        Me.textBoxTiempoHorizontal.Size = New System.Drawing.Size(108, 26)
        Me.textBoxTiempoHorizontal.TabIndex = 26
        Me.textBoxTiempoHorizontal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'label13
        '
        Me.label13.AutoSize = True
        Me.label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label13.Location = New System.Drawing.Point(22, 118)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(122, 20)
        Me.label13.TabIndex = 25
        Me.label13.Text = "Tiempo Vertical:"
        '
        'label12
        '
        Me.label12.AutoSize = True
        Me.label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label12.Location = New System.Drawing.Point(3, 73)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(141, 20)
        Me.label12.TabIndex = 24
        Me.label12.Text = "Tiempo Horizontal:"
        '
        'checkBoxEntrelazada
        '
        Me.checkBoxEntrelazada.AutoCheck = False
        Me.checkBoxEntrelazada.AutoSize = True
        Me.checkBoxEntrelazada.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.checkBoxEntrelazada.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkBoxEntrelazada.Location = New System.Drawing.Point(233, 35)
        Me.checkBoxEntrelazada.Name = "checkBoxEntrelazada"
        Me.checkBoxEntrelazada.Size = New System.Drawing.Size(114, 24)
        Me.checkBoxEntrelazada.TabIndex = 23
        Me.checkBoxEntrelazada.Text = "Entrelazada"
        Me.checkBoxEntrelazada.UseVisualStyleBackColor = True
        '
        'checkBoxPresenciaSenial
        '
        Me.checkBoxPresenciaSenial.AutoCheck = False
        Me.checkBoxPresenciaSenial.AutoSize = True
        Me.checkBoxPresenciaSenial.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.checkBoxPresenciaSenial.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkBoxPresenciaSenial.Location = New System.Drawing.Point(15, 35)
        Me.checkBoxPresenciaSenial.Name = "checkBoxPresenciaSenial"
        Me.checkBoxPresenciaSenial.Size = New System.Drawing.Size(162, 24)
        Me.checkBoxPresenciaSenial.TabIndex = 22
        Me.checkBoxPresenciaSenial.Text = "Presencia de señal"
        Me.checkBoxPresenciaSenial.UseVisualStyleBackColor = True
        '
        'TimerObtieneSenial
        '
        '
        'checkBoxHabilitarSeniales
        '
        Me.checkBoxHabilitarSeniales.AutoSize = True
        Me.checkBoxHabilitarSeniales.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.checkBoxHabilitarSeniales.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkBoxHabilitarSeniales.Location = New System.Drawing.Point(1138, 304)
        Me.checkBoxHabilitarSeniales.Name = "checkBoxHabilitarSeniales"
        Me.checkBoxHabilitarSeniales.Size = New System.Drawing.Size(222, 24)
        Me.checkBoxHabilitarSeniales.TabIndex = 24
        Me.checkBoxHabilitarSeniales.Text = "&Habilitar Señales de control"
        Me.checkBoxHabilitarSeniales.UseVisualStyleBackColor = True
        '
        'VentanaDivUSBReload
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1376, 992)
        Me.Controls.Add(Me.checkBoxHabilitarSeniales)
        Me.Controls.Add(Me.groupBox2)
        Me.Controls.Add(Me.RadioButtonVGA)
        Me.Controls.Add(Me.RadioButtonCCIR)
        Me.Controls.Add(Me.ButtonGrabarVideo)
        Me.Controls.Add(Me.ButtonGuardarImagen)
        Me.Controls.Add(Me.ButtonSalir)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "VentanaDivUSBReload"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DivUSBReloadVBB"
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TimerTomaImagen As System.Windows.Forms.Timer
    Friend WithEvents ButtonSalir As System.Windows.Forms.Button
    Friend WithEvents ButtonGuardarImagen As System.Windows.Forms.Button
    Friend WithEvents ButtonGrabarVideo As System.Windows.Forms.Button
    Friend WithEvents RadioButtonCCIR As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonVGA As System.Windows.Forms.RadioButton
    Private WithEvents groupBox2 As System.Windows.Forms.GroupBox
    Private WithEvents label15 As System.Windows.Forms.Label
    Private WithEvents label14 As System.Windows.Forms.Label
    Private WithEvents textBoxTiempoVertical As System.Windows.Forms.TextBox
    Private WithEvents textBoxTiempoHorizontal As System.Windows.Forms.TextBox
    Private WithEvents label13 As System.Windows.Forms.Label
    Private WithEvents label12 As System.Windows.Forms.Label
    Private WithEvents checkBoxEntrelazada As System.Windows.Forms.CheckBox
    Private WithEvents checkBoxPresenciaSenial As System.Windows.Forms.CheckBox
    Friend WithEvents TimerObtieneSenial As System.Windows.Forms.Timer
    Private WithEvents checkBoxHabilitarSeniales As System.Windows.Forms.CheckBox
End Class
