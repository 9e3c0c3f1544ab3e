<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClaveDeServicioTecnico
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
        Me.maskedTextBox1 = New System.Windows.Forms.MaskedTextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.buttonCancelar = New System.Windows.Forms.Button()
        Me.buttonAceptar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'maskedTextBox1
        '
        Me.maskedTextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.maskedTextBox1.Location = New System.Drawing.Point(170, 8)
        Me.maskedTextBox1.Name = "maskedTextBox1"
        Me.maskedTextBox1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.maskedTextBox1.Size = New System.Drawing.Size(198, 26)
        Me.maskedTextBox1.TabIndex = 3
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Location = New System.Drawing.Point(9, 11)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(155, 20)
        Me.label1.TabIndex = 2
        Me.label1.Text = "Ingrese el password:"
        '
        'buttonCancelar
        '
        Me.buttonCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buttonCancelar.Location = New System.Drawing.Point(13, 49)
        Me.buttonCancelar.Name = "buttonCancelar"
        Me.buttonCancelar.Size = New System.Drawing.Size(94, 28)
        Me.buttonCancelar.TabIndex = 5
        Me.buttonCancelar.Text = "&Cancelar"
        Me.buttonCancelar.UseVisualStyleBackColor = True
        '
        'buttonAceptar
        '
        Me.buttonAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buttonAceptar.Location = New System.Drawing.Point(274, 49)
        Me.buttonAceptar.Name = "buttonAceptar"
        Me.buttonAceptar.Size = New System.Drawing.Size(94, 28)
        Me.buttonAceptar.TabIndex = 4
        Me.buttonAceptar.Text = "&Aceptar"
        Me.buttonAceptar.UseVisualStyleBackColor = True
        '
        'ClaveDeServicioTecnico
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(380, 92)
        Me.ControlBox = False
        Me.Controls.Add(Me.buttonCancelar)
        Me.Controls.Add(Me.buttonAceptar)
        Me.Controls.Add(Me.maskedTextBox1)
        Me.Controls.Add(Me.label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "ClaveDeServicioTecnico"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ingreso de password (Acceso solo para personal técnico calificado)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Private WithEvents maskedTextBox1 As System.Windows.Forms.MaskedTextBox
	Private WithEvents label1 As System.Windows.Forms.Label
	Private WithEvents buttonCancelar As System.Windows.Forms.Button
	Private WithEvents buttonAceptar As System.Windows.Forms.Button
End Class
