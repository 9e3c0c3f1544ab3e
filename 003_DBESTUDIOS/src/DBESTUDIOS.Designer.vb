<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DBESTUDIOS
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
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Label1 = New System.Windows.Forms.Label
        Me.PacienteSeleccionado = New System.Windows.Forms.TextBox
        Me.Aceptar = New System.Windows.Forms.Button
        Me.RehacerBase = New System.Windows.Forms.Button
        Me.txtFiltroNombre = New System.Windows.Forms.TextBox
        Me.Borra = New System.Windows.Forms.Button
        Me.txtFiltroAlmacenamiento = New System.Windows.Forms.TextBox
        Me.txtFiltroNombreMedico = New System.Windows.Forms.TextBox
        Me.txtFiltroTipoEstudio = New System.Windows.Forms.TextBox
        Me.txtFiltroObraSocial = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Totalfiltrados = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ButtonQuitarFiltros = New System.Windows.Forms.Button
        Me.TextBoxFiltroAccessNumber = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(2, 38)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(1112, 335)
        Me.DataGridView1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(229, 18)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "PACIENTE SELECCIONADO:"
        '
        'PacienteSeleccionado
        '
        Me.PacienteSeleccionado.Location = New System.Drawing.Point(257, 7)
        Me.PacienteSeleccionado.Name = "PacienteSeleccionado"
        Me.PacienteSeleccionado.Size = New System.Drawing.Size(345, 20)
        Me.PacienteSeleccionado.TabIndex = 2
        '
        'Aceptar
        '
        Me.Aceptar.Location = New System.Drawing.Point(871, 455)
        Me.Aceptar.Name = "Aceptar"
        Me.Aceptar.Size = New System.Drawing.Size(243, 28)
        Me.Aceptar.TabIndex = 3
        Me.Aceptar.Text = "ACEPTAR Y SALIR"
        Me.Aceptar.UseVisualStyleBackColor = True
        '
        'RehacerBase
        '
        Me.RehacerBase.Location = New System.Drawing.Point(871, 489)
        Me.RehacerBase.Name = "RehacerBase"
        Me.RehacerBase.Size = New System.Drawing.Size(243, 27)
        Me.RehacerBase.TabIndex = 4
        Me.RehacerBase.Text = "REHACER BASE DE DATOS"
        Me.RehacerBase.UseVisualStyleBackColor = True
        '
        'txtFiltroNombre
        '
        Me.txtFiltroNombre.AcceptsReturn = True
        Me.txtFiltroNombre.BackColor = System.Drawing.SystemColors.Window
        Me.txtFiltroNombre.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFiltroNombre.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFiltroNombre.Location = New System.Drawing.Point(219, 408)
        Me.txtFiltroNombre.MaxLength = 0
        Me.txtFiltroNombre.Name = "txtFiltroNombre"
        Me.txtFiltroNombre.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFiltroNombre.Size = New System.Drawing.Size(283, 20)
        Me.txtFiltroNombre.TabIndex = 47
        '
        'Borra
        '
        Me.Borra.BackColor = System.Drawing.SystemColors.Control
        Me.Borra.Cursor = System.Windows.Forms.Cursors.Default
        Me.Borra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Borra.Location = New System.Drawing.Point(871, 525)
        Me.Borra.Name = "Borra"
        Me.Borra.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Borra.Size = New System.Drawing.Size(243, 25)
        Me.Borra.TabIndex = 42
        Me.Borra.Text = "BORRAR ESTUDIOS SELECCIONADOS"
        Me.Borra.UseVisualStyleBackColor = True
        '
        'txtFiltroAlmacenamiento
        '
        Me.txtFiltroAlmacenamiento.AcceptsReturn = True
        Me.txtFiltroAlmacenamiento.BackColor = System.Drawing.SystemColors.Window
        Me.txtFiltroAlmacenamiento.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFiltroAlmacenamiento.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFiltroAlmacenamiento.Location = New System.Drawing.Point(219, 528)
        Me.txtFiltroAlmacenamiento.MaxLength = 0
        Me.txtFiltroAlmacenamiento.Name = "txtFiltroAlmacenamiento"
        Me.txtFiltroAlmacenamiento.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFiltroAlmacenamiento.Size = New System.Drawing.Size(283, 20)
        Me.txtFiltroAlmacenamiento.TabIndex = 40
        '
        'txtFiltroNombreMedico
        '
        Me.txtFiltroNombreMedico.AcceptsReturn = True
        Me.txtFiltroNombreMedico.BackColor = System.Drawing.SystemColors.Window
        Me.txtFiltroNombreMedico.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFiltroNombreMedico.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFiltroNombreMedico.Location = New System.Drawing.Point(219, 496)
        Me.txtFiltroNombreMedico.MaxLength = 0
        Me.txtFiltroNombreMedico.Name = "txtFiltroNombreMedico"
        Me.txtFiltroNombreMedico.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFiltroNombreMedico.Size = New System.Drawing.Size(283, 20)
        Me.txtFiltroNombreMedico.TabIndex = 38
        '
        'txtFiltroTipoEstudio
        '
        Me.txtFiltroTipoEstudio.AcceptsReturn = True
        Me.txtFiltroTipoEstudio.BackColor = System.Drawing.SystemColors.Window
        Me.txtFiltroTipoEstudio.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFiltroTipoEstudio.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFiltroTipoEstudio.Location = New System.Drawing.Point(219, 466)
        Me.txtFiltroTipoEstudio.MaxLength = 0
        Me.txtFiltroTipoEstudio.Name = "txtFiltroTipoEstudio"
        Me.txtFiltroTipoEstudio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFiltroTipoEstudio.Size = New System.Drawing.Size(283, 20)
        Me.txtFiltroTipoEstudio.TabIndex = 36
        '
        'txtFiltroObraSocial
        '
        Me.txtFiltroObraSocial.AcceptsReturn = True
        Me.txtFiltroObraSocial.BackColor = System.Drawing.SystemColors.Window
        Me.txtFiltroObraSocial.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFiltroObraSocial.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFiltroObraSocial.Location = New System.Drawing.Point(219, 439)
        Me.txtFiltroObraSocial.MaxLength = 0
        Me.txtFiltroObraSocial.Name = "txtFiltroObraSocial"
        Me.txtFiltroObraSocial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFiltroObraSocial.Size = New System.Drawing.Size(283, 20)
        Me.txtFiltroObraSocial.TabIndex = 32
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(652, 531)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(51, 19)
        Me.Label10.TabIndex = 45
        Me.Label10.Text = "estudios"
        '
        'Totalfiltrados
        '
        Me.Totalfiltrados.BackColor = System.Drawing.Color.Transparent
        Me.Totalfiltrados.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Totalfiltrados.Cursor = System.Windows.Forms.Cursors.Default
        Me.Totalfiltrados.ForeColor = System.Drawing.Color.Black
        Me.Totalfiltrados.Location = New System.Drawing.Point(597, 525)
        Me.Totalfiltrados.Name = "Totalfiltrados"
        Me.Totalfiltrados.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Totalfiltrados.Size = New System.Drawing.Size(49, 25)
        Me.Totalfiltrados.TabIndex = 44
        Me.Totalfiltrados.Text = "0"
        Me.Totalfiltrados.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(519, 497)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(192, 25)
        Me.Label8.TabIndex = 43
        Me.Label8.Text = "Cumplen con el criterio de busqueda: "
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(16, 531)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(203, 17)
        Me.Label7.TabIndex = 41
        Me.Label7.Text = "BUSCAR POR ALMACENAMIENTO"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(16, 499)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(195, 17)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "BUSCAR NOMBRE DEL MEDICO"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(16, 468)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(187, 17)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "BUSCAR TIPO DE ESTUDIO"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(16, 442)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(187, 17)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "BUSCAR POR OBRA SOCIAL"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(16, 411)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(145, 17)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "BUSCAR POR NOMBRE"
        '
        'ButtonQuitarFiltros
        '
        Me.ButtonQuitarFiltros.Location = New System.Drawing.Point(871, 417)
        Me.ButtonQuitarFiltros.Name = "ButtonQuitarFiltros"
        Me.ButtonQuitarFiltros.Size = New System.Drawing.Size(243, 28)
        Me.ButtonQuitarFiltros.TabIndex = 52
        Me.ButtonQuitarFiltros.Text = "QUITAR FILTROS"
        Me.ButtonQuitarFiltros.UseVisualStyleBackColor = True
        '
        'TextBoxFiltroAccessNumber
        '
        Me.TextBoxFiltroAccessNumber.AcceptsReturn = True
        Me.TextBoxFiltroAccessNumber.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxFiltroAccessNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBoxFiltroAccessNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBoxFiltroAccessNumber.Location = New System.Drawing.Point(717, 408)
        Me.TextBoxFiltroAccessNumber.MaxLength = 0
        Me.TextBoxFiltroAccessNumber.Name = "TextBoxFiltroAccessNumber"
        Me.TextBoxFiltroAccessNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxFiltroAccessNumber.Size = New System.Drawing.Size(148, 20)
        Me.TextBoxFiltroAccessNumber.TabIndex = 54
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(519, 411)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(192, 17)
        Me.Label4.TabIndex = 53
        Me.Label4.Text = "BUSCAR POR NUMERO DE ACCESO"
        '
        'DBESTUDIOS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(1124, 569)
        Me.Controls.Add(Me.TextBoxFiltroAccessNumber)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ButtonQuitarFiltros)
        Me.Controls.Add(Me.txtFiltroNombre)
        Me.Controls.Add(Me.Borra)
        Me.Controls.Add(Me.txtFiltroAlmacenamiento)
        Me.Controls.Add(Me.txtFiltroNombreMedico)
        Me.Controls.Add(Me.txtFiltroTipoEstudio)
        Me.Controls.Add(Me.txtFiltroObraSocial)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Totalfiltrados)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.RehacerBase)
        Me.Controls.Add(Me.Aceptar)
        Me.Controls.Add(Me.PacienteSeleccionado)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataGridView1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "DBESTUDIOS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DIRECTVIEW BASE DE DATOS DE PACIENTES"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PacienteSeleccionado As System.Windows.Forms.TextBox
    Friend WithEvents Aceptar As System.Windows.Forms.Button
    Friend WithEvents RehacerBase As System.Windows.Forms.Button
    Public WithEvents txtFiltroNombre As System.Windows.Forms.TextBox
    Public WithEvents Borra As System.Windows.Forms.Button
    Public WithEvents txtFiltroAlmacenamiento As System.Windows.Forms.TextBox
    Public WithEvents txtFiltroNombreMedico As System.Windows.Forms.TextBox
    Public WithEvents txtFiltroTipoEstudio As System.Windows.Forms.TextBox
    Public WithEvents txtFiltroObraSocial As System.Windows.Forms.TextBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Totalfiltrados As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonQuitarFiltros As System.Windows.Forms.Button
    Public WithEvents TextBoxFiltroAccessNumber As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label

End Class
