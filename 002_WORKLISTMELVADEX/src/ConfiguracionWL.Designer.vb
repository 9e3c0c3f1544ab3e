<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfiguracionWL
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
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.textBoxAETitleServer = New System.Windows.Forms.TextBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.textBoxPuertoServer = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.textBoxIPServer = New System.Windows.Forms.TextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.buttonCancelar = New System.Windows.Forms.Button()
        Me.buttonAceptar = New System.Windows.Forms.Button()
        Me.TextBoxModalidad = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBoxAETitleLocal = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CheckBoxHabilitarConexion = New System.Windows.Forms.CheckBox()
        Me.groupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.textBoxAETitleServer)
        Me.groupBox1.Controls.Add(Me.label3)
        Me.groupBox1.Controls.Add(Me.textBoxPuertoServer)
        Me.groupBox1.Controls.Add(Me.label2)
        Me.groupBox1.Controls.Add(Me.textBoxIPServer)
        Me.groupBox1.Controls.Add(Me.label1)
        Me.groupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupBox1.Location = New System.Drawing.Point(12, 12)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(311, 128)
        Me.groupBox1.TabIndex = 2
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = " Datos del Servidor "
        '
        'textBoxAETitleServer
        '
        Me.textBoxAETitleServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textBoxAETitleServer.Location = New System.Drawing.Point(121, 89)
        Me.textBoxAETitleServer.Name = "textBoxAETitleServer"
        Me.textBoxAETitleServer.Size = New System.Drawing.Size(162, 26)
        Me.textBoxAETitleServer.TabIndex = 6
        Me.textBoxAETitleServer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label3.Location = New System.Drawing.Point(47, 92)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(68, 20)
        Me.label3.TabIndex = 5
        Me.label3.Text = "AE Title:"
        '
        'textBoxPuertoServer
        '
        Me.textBoxPuertoServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textBoxPuertoServer.Location = New System.Drawing.Point(121, 57)
        Me.textBoxPuertoServer.Name = "textBoxPuertoServer"
        Me.textBoxPuertoServer.Size = New System.Drawing.Size(162, 26)
        Me.textBoxPuertoServer.TabIndex = 4
        Me.textBoxPuertoServer.Text = "0"
        Me.textBoxPuertoServer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label2.Location = New System.Drawing.Point(55, 60)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(60, 20)
        Me.label2.TabIndex = 3
        Me.label2.Text = "Puerto:"
        '
        'textBoxIPServer
        '
        Me.textBoxIPServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textBoxIPServer.Location = New System.Drawing.Point(121, 25)
        Me.textBoxIPServer.Name = "textBoxIPServer"
        Me.textBoxIPServer.Size = New System.Drawing.Size(162, 26)
        Me.textBoxIPServer.TabIndex = 2
        Me.textBoxIPServer.Text = "0.0.0.0"
        Me.textBoxIPServer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Location = New System.Drawing.Point(17, 28)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(98, 20)
        Me.label1.TabIndex = 1
        Me.label1.Text = "Dirección IP:"
        '
        'buttonCancelar
        '
        Me.buttonCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buttonCancelar.Location = New System.Drawing.Point(12, 181)
        Me.buttonCancelar.Name = "buttonCancelar"
        Me.buttonCancelar.Size = New System.Drawing.Size(103, 33)
        Me.buttonCancelar.TabIndex = 18
        Me.buttonCancelar.Text = "&Cancelar"
        Me.buttonCancelar.UseVisualStyleBackColor = True
        '
        'buttonAceptar
        '
        Me.buttonAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buttonAceptar.Location = New System.Drawing.Point(540, 181)
        Me.buttonAceptar.Name = "buttonAceptar"
        Me.buttonAceptar.Size = New System.Drawing.Size(103, 33)
        Me.buttonAceptar.TabIndex = 17
        Me.buttonAceptar.Text = "&Aceptar"
        Me.buttonAceptar.UseVisualStyleBackColor = True
        '
        'TextBoxModalidad
        '
        Me.TextBoxModalidad.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxModalidad.Location = New System.Drawing.Point(207, 57)
        Me.TextBoxModalidad.Name = "TextBoxModalidad"
        Me.TextBoxModalidad.Size = New System.Drawing.Size(75, 26)
        Me.TextBoxModalidad.TabIndex = 8
        Me.TextBoxModalidad.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextBoxModalidad)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.TextBoxAETitleLocal)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(329, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(311, 128)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " Datos locales "
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(28, 60)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(86, 20)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Modalidad:"
        '
        'TextBoxAETitleLocal
        '
        Me.TextBoxAETitleLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxAETitleLocal.Location = New System.Drawing.Point(120, 25)
        Me.TextBoxAETitleLocal.Name = "TextBoxAETitleLocal"
        Me.TextBoxAETitleLocal.Size = New System.Drawing.Size(162, 26)
        Me.TextBoxAETitleLocal.TabIndex = 6
        Me.TextBoxAETitleLocal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(46, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 20)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "AE Title:"
        '
        'CheckBoxHabilitarConexion
        '
        Me.CheckBoxHabilitarConexion.AutoCheck = False
        Me.CheckBoxHabilitarConexion.AutoSize = True
        Me.CheckBoxHabilitarConexion.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxHabilitarConexion.Location = New System.Drawing.Point(484, 146)
        Me.CheckBoxHabilitarConexion.Name = "CheckBoxHabilitarConexion"
        Me.CheckBoxHabilitarConexion.Size = New System.Drawing.Size(156, 24)
        Me.CheckBoxHabilitarConexion.TabIndex = 20
        Me.CheckBoxHabilitarConexion.Text = "&Habilitar Conexión"
        Me.CheckBoxHabilitarConexion.UseVisualStyleBackColor = True
        '
        'ConfiguracionWL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(655, 226)
        Me.ControlBox = False
        Me.Controls.Add(Me.CheckBoxHabilitarConexion)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.buttonCancelar)
        Me.Controls.Add(Me.buttonAceptar)
        Me.Controls.Add(Me.groupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "ConfiguracionWL"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuración WorkList"
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents TextBoxModalidad As System.Windows.Forms.TextBox
    Private WithEvents textBoxAETitleServer As System.Windows.Forms.TextBox
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents textBoxPuertoServer As System.Windows.Forms.TextBox
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents textBoxIPServer As System.Windows.Forms.TextBox
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents buttonCancelar As System.Windows.Forms.Button
    Private WithEvents buttonAceptar As System.Windows.Forms.Button
    Private WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents TextBoxAETitleLocal As System.Windows.Forms.TextBox
    Private WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxHabilitarConexion As System.Windows.Forms.CheckBox
End Class
