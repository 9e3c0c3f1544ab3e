<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WORKLISTCPTC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WORKLISTCPTC))
        Me.Worklist = New System.Windows.Forms.DataGridView()
        Me.Modality = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Mensajes = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CantPacientes = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PacienteSeleccionado = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Aceptar = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LabelNombre = New System.Windows.Forms.TextBox()
        Me.LabelID = New System.Windows.Forms.TextBox()
        Me.LabelAcceso = New System.Windows.Forms.TextBox()
        Me.LabelFechaNacDia = New System.Windows.Forms.TextBox()
        Me.LabelTipoEstudio = New System.Windows.Forms.TextBox()
        Me.IngresoManual = New System.Windows.Forms.Button()
        Me.LabelMedico = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxObraSocial = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LabelFechaNacAnio = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LabelFechaNacMes = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBoxFiltroNombre = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TextBoxFiltroMedico = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TextBoxFiltroTipoEstudio2 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBoxFiltroTipoEstudio = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.ButtonConfig = New System.Windows.Forms.Button()
        Me.TextBoxFiltroTipoEstudio3 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        CType(Me.Worklist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Worklist
        '
        Me.Worklist.AllowUserToAddRows = False
        Me.Worklist.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Worklist.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Worklist.Location = New System.Drawing.Point(16, 85)
        Me.Worklist.Name = "Worklist"
        Me.Worklist.ReadOnly = True
        Me.Worklist.Size = New System.Drawing.Size(802, 410)
        Me.Worklist.TabIndex = 1
        '
        'Modality
        '
        Me.Modality.AcceptsReturn = True
        Me.Modality.BackColor = System.Drawing.SystemColors.Window
        Me.Modality.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Modality.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Modality.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Modality.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Modality.Location = New System.Drawing.Point(610, 16)
        Me.Modality.MaxLength = 2
        Me.Modality.Name = "Modality"
        Me.Modality.ReadOnly = True
        Me.Modality.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Modality.Size = New System.Drawing.Size(33, 22)
        Me.Modality.TabIndex = 19
        Me.Modality.Text = "AP"
        Me.Modality.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(495, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(87, 17)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Modalidad : "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Mensajes
        '
        Me.Mensajes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Mensajes.AutoSize = True
        Me.Mensajes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Mensajes.Location = New System.Drawing.Point(2, 798)
        Me.Mensajes.Name = "Mensajes"
        Me.Mensajes.Size = New System.Drawing.Size(39, 13)
        Me.Mensajes.TabIndex = 23
        Me.Mensajes.Text = "        "
        Me.Mensajes.Visible = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(493, 49)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(108, 17)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Cant. Pacientes:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CantPacientes
        '
        Me.CantPacientes.BackColor = System.Drawing.SystemColors.Control
        Me.CantPacientes.Cursor = System.Windows.Forms.Cursors.Default
        Me.CantPacientes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CantPacientes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CantPacientes.Location = New System.Drawing.Point(607, 48)
        Me.CantPacientes.Name = "CantPacientes"
        Me.CantPacientes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CantPacientes.Size = New System.Drawing.Size(44, 17)
        Me.CantPacientes.TabIndex = 22
        Me.CantPacientes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label5.Location = New System.Drawing.Point(13, 511)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(207, 16)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "PACIENTE SELECCIONADO:"
        '
        'PacienteSeleccionado
        '
        Me.PacienteSeleccionado.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PacienteSeleccionado.AutoSize = True
        Me.PacienteSeleccionado.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PacienteSeleccionado.Location = New System.Drawing.Point(234, 511)
        Me.PacienteSeleccionado.Name = "PacienteSeleccionado"
        Me.PacienteSeleccionado.Size = New System.Drawing.Size(36, 16)
        Me.PacienteSeleccionado.TabIndex = 25
        Me.PacienteSeleccionado.Text = "       "
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(682, 12)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(136, 37)
        Me.Button2.TabIndex = 27
        Me.Button2.Text = "Buscar WL"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Aceptar
        '
        Me.Aceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Aceptar.Enabled = False
        Me.Aceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Aceptar.ForeColor = System.Drawing.Color.Red
        Me.Aceptar.Location = New System.Drawing.Point(723, 753)
        Me.Aceptar.Name = "Aceptar"
        Me.Aceptar.Size = New System.Drawing.Size(95, 39)
        Me.Aceptar.TabIndex = 28
        Me.Aceptar.Text = "&ACEPTAR"
        Me.Aceptar.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(4, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 16)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Nombre (*):"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(4, 62)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(115, 16)
        Me.Label8.TabIndex = 31
        Me.Label8.Text = "ID del Paciente(*):"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(4, 94)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(117, 16)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "Nro. de Acceso(*):"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(252, 32)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(109, 16)
        Me.Label10.TabIndex = 35
        Me.Label10.Text = "Fecha de Nac(*):"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(252, 65)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 16)
        Me.Label12.TabIndex = 37
        Me.Label12.Text = "Médico:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(252, 93)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(106, 16)
        Me.Label14.TabIndex = 39
        Me.Label14.Text = "Tipo de Estudio:"
        '
        'LabelNombre
        '
        Me.LabelNombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelNombre.Location = New System.Drawing.Point(81, 29)
        Me.LabelNombre.MaxLength = 30
        Me.LabelNombre.Name = "LabelNombre"
        Me.LabelNombre.ReadOnly = True
        Me.LabelNombre.Size = New System.Drawing.Size(162, 22)
        Me.LabelNombre.TabIndex = 41
        '
        'LabelID
        '
        Me.LabelID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelID.Location = New System.Drawing.Point(124, 59)
        Me.LabelID.MaxLength = 15
        Me.LabelID.Name = "LabelID"
        Me.LabelID.ReadOnly = True
        Me.LabelID.Size = New System.Drawing.Size(119, 22)
        Me.LabelID.TabIndex = 42
        '
        'LabelAcceso
        '
        Me.LabelAcceso.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAcceso.Location = New System.Drawing.Point(124, 91)
        Me.LabelAcceso.MaxLength = 15
        Me.LabelAcceso.Name = "LabelAcceso"
        Me.LabelAcceso.ReadOnly = True
        Me.LabelAcceso.Size = New System.Drawing.Size(119, 22)
        Me.LabelAcceso.TabIndex = 43
        '
        'LabelFechaNacDia
        '
        Me.LabelFechaNacDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFechaNacDia.Location = New System.Drawing.Point(367, 29)
        Me.LabelFechaNacDia.MaxLength = 2
        Me.LabelFechaNacDia.Name = "LabelFechaNacDia"
        Me.LabelFechaNacDia.ReadOnly = True
        Me.LabelFechaNacDia.Size = New System.Drawing.Size(33, 22)
        Me.LabelFechaNacDia.TabIndex = 44
        Me.LabelFechaNacDia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabelTipoEstudio
        '
        Me.LabelTipoEstudio.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTipoEstudio.Location = New System.Drawing.Point(364, 91)
        Me.LabelTipoEstudio.MaxLength = 20
        Me.LabelTipoEstudio.Name = "LabelTipoEstudio"
        Me.LabelTipoEstudio.ReadOnly = True
        Me.LabelTipoEstudio.Size = New System.Drawing.Size(306, 22)
        Me.LabelTipoEstudio.TabIndex = 45
        '
        'IngresoManual
        '
        Me.IngresoManual.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IngresoManual.Location = New System.Drawing.Point(723, 501)
        Me.IngresoManual.Name = "IngresoManual"
        Me.IngresoManual.Size = New System.Drawing.Size(95, 57)
        Me.IngresoManual.TabIndex = 46
        Me.IngresoManual.Text = "&Editar Datos"
        Me.IngresoManual.UseVisualStyleBackColor = True
        '
        'LabelMedico
        '
        Me.LabelMedico.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMedico.Location = New System.Drawing.Point(314, 63)
        Me.LabelMedico.MaxLength = 20
        Me.LabelMedico.Name = "LabelMedico"
        Me.LabelMedico.ReadOnly = True
        Me.LabelMedico.Size = New System.Drawing.Size(152, 22)
        Me.LabelMedico.TabIndex = 47
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(472, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 16)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "Obra Social:"
        '
        'TextBoxObraSocial
        '
        Me.TextBoxObraSocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxObraSocial.Location = New System.Drawing.Point(560, 63)
        Me.TextBoxObraSocial.MaxLength = 20
        Me.TextBoxObraSocial.Name = "TextBoxObraSocial"
        Me.TextBoxObraSocial.ReadOnly = True
        Me.TextBoxObraSocial.Size = New System.Drawing.Size(110, 22)
        Me.TextBoxObraSocial.TabIndex = 51
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.LabelFechaNacAnio)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.LabelFechaNacMes)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TextBoxObraSocial)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.LabelMedico)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.LabelTipoEstudio)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.LabelFechaNacDia)
        Me.GroupBox1.Controls.Add(Me.LabelNombre)
        Me.GroupBox1.Controls.Add(Me.LabelAcceso)
        Me.GroupBox1.Controls.Add(Me.LabelID)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 539)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(684, 127)
        Me.GroupBox1.TabIndex = 52
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Editar Datos"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(463, 34)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(12, 13)
        Me.Label18.TabIndex = 58
        Me.Label18.Text = "/"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(406, 34)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(12, 13)
        Me.Label17.TabIndex = 57
        Me.Label17.Text = "/"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(492, 13)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(31, 13)
        Me.Label15.TabIndex = 56
        Me.Label15.Text = "aaaa"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelFechaNacAnio
        '
        Me.LabelFechaNacAnio.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFechaNacAnio.Location = New System.Drawing.Point(481, 29)
        Me.LabelFechaNacAnio.MaxLength = 4
        Me.LabelFechaNacAnio.Name = "LabelFechaNacAnio"
        Me.LabelFechaNacAnio.ReadOnly = True
        Me.LabelFechaNacAnio.Size = New System.Drawing.Size(51, 22)
        Me.LabelFechaNacAnio.TabIndex = 55
        Me.LabelFechaNacAnio.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(430, 13)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(23, 13)
        Me.Label13.TabIndex = 54
        Me.Label13.Text = "mm"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelFechaNacMes
        '
        Me.LabelFechaNacMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFechaNacMes.Location = New System.Drawing.Point(424, 29)
        Me.LabelFechaNacMes.MaxLength = 2
        Me.LabelFechaNacMes.Name = "LabelFechaNacMes"
        Me.LabelFechaNacMes.ReadOnly = True
        Me.LabelFechaNacMes.Size = New System.Drawing.Size(33, 22)
        Me.LabelFechaNacMes.TabIndex = 53
        Me.LabelFechaNacMes.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(373, 13)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(19, 13)
        Me.Label11.TabIndex = 52
        Me.Label11.Text = "dd"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(723, 564)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(95, 57)
        Me.Button1.TabIndex = 54
        Me.Button1.Text = "&Quitar Filtros"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBoxFiltroNombre
        '
        Me.TextBoxFiltroNombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxFiltroNombre.Location = New System.Drawing.Point(77, 29)
        Me.TextBoxFiltroNombre.MaxLength = 30
        Me.TextBoxFiltroNombre.Name = "TextBoxFiltroNombre"
        Me.TextBoxFiltroNombre.Size = New System.Drawing.Size(252, 22)
        Me.TextBoxFiltroNombre.TabIndex = 41
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(344, 32)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(56, 16)
        Me.Label16.TabIndex = 37
        Me.Label16.Text = "Médico:"
        '
        'TextBoxFiltroMedico
        '
        Me.TextBoxFiltroMedico.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxFiltroMedico.Location = New System.Drawing.Point(406, 29)
        Me.TextBoxFiltroMedico.MaxLength = 20
        Me.TextBoxFiltroMedico.Name = "TextBoxFiltroMedico"
        Me.TextBoxFiltroMedico.Size = New System.Drawing.Size(264, 22)
        Me.TextBoxFiltroMedico.TabIndex = 47
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 16)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Nombre:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextBoxFiltroTipoEstudio2)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.TextBoxFiltroTipoEstudio)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TextBoxFiltroMedico)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.TextBoxFiltroNombre)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 672)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(684, 139)
        Me.GroupBox2.TabIndex = 53
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Filtrar Lista"
        '
        'TextBoxFiltroTipoEstudio2
        '
        Me.TextBoxFiltroTipoEstudio2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxFiltroTipoEstudio2.Location = New System.Drawing.Point(126, 85)
        Me.TextBoxFiltroTipoEstudio2.MaxLength = 20
        Me.TextBoxFiltroTipoEstudio2.Name = "TextBoxFiltroTipoEstudio2"
        Me.TextBoxFiltroTipoEstudio2.Size = New System.Drawing.Size(544, 22)
        Me.TextBoxFiltroTipoEstudio2.TabIndex = 82
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(14, 88)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(116, 16)
        Me.Label20.TabIndex = 81
        Me.Label20.Text = "Tipo de Estudio 2:"
        '
        'TextBoxFiltroTipoEstudio
        '
        Me.TextBoxFiltroTipoEstudio.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxFiltroTipoEstudio.Location = New System.Drawing.Point(126, 57)
        Me.TextBoxFiltroTipoEstudio.MaxLength = 20
        Me.TextBoxFiltroTipoEstudio.Name = "TextBoxFiltroTipoEstudio"
        Me.TextBoxFiltroTipoEstudio.Size = New System.Drawing.Size(544, 22)
        Me.TextBoxFiltroTipoEstudio.TabIndex = 53
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(14, 60)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(116, 16)
        Me.Label7.TabIndex = 52
        Me.Label7.Text = "Tipo de Estudio 1:"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(168, 19)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(102, 17)
        Me.Label24.TabIndex = 76
        Me.Label24.Text = "Fecha (desde) : "
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(278, 18)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(200, 20)
        Me.DateTimePicker1.TabIndex = 77
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Location = New System.Drawing.Point(278, 48)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(200, 20)
        Me.DateTimePicker2.TabIndex = 78
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(168, 52)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(110, 17)
        Me.Label19.TabIndex = 79
        Me.Label19.Text = "Fecha (hasta) : "
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonConfig
        '
        Me.ButtonConfig.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonConfig.Location = New System.Drawing.Point(723, 690)
        Me.ButtonConfig.Name = "ButtonConfig"
        Me.ButtonConfig.Size = New System.Drawing.Size(95, 57)
        Me.ButtonConfig.TabIndex = 80
        Me.ButtonConfig.Text = "&Config."
        Me.ButtonConfig.UseVisualStyleBackColor = True
        '
        'TextBoxFiltroTipoEstudio3
        '
        Me.TextBoxFiltroTipoEstudio3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxFiltroTipoEstudio3.Location = New System.Drawing.Point(142, 785)
        Me.TextBoxFiltroTipoEstudio3.MaxLength = 20
        Me.TextBoxFiltroTipoEstudio3.Name = "TextBoxFiltroTipoEstudio3"
        Me.TextBoxFiltroTipoEstudio3.Size = New System.Drawing.Size(544, 22)
        Me.TextBoxFiltroTipoEstudio3.TabIndex = 82
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(30, 788)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(116, 16)
        Me.Label21.TabIndex = 81
        Me.Label21.Text = "Tipo de Estudio 3:"
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(723, 627)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(95, 57)
        Me.Button3.TabIndex = 83
        Me.Button3.Text = "&Restaurar Filtros"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'WORKLISTCPTC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.WORKLIST_MELVADEX.My.Resources.Resources.LOGOIASA22
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(830, 811)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.TextBoxFiltroTipoEstudio3)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.ButtonConfig)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.DateTimePicker2)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.IngresoManual)
        Me.Controls.Add(Me.Aceptar)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.PacienteSeleccionado)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Mensajes)
        Me.Controls.Add(Me.CantPacientes)
        Me.Controls.Add(Me.Modality)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Worklist)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WORKLISTCPTC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DIRECTVIEW WORKLIST"
        CType(Me.Worklist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents Worklist As System.Windows.Forms.DataGridView
    Public WithEvents Modality As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Mensajes As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents CantPacientes As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PacienteSeleccionado As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Aceptar As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents LabelNombre As System.Windows.Forms.TextBox
    Friend WithEvents LabelID As System.Windows.Forms.TextBox
    Friend WithEvents LabelAcceso As System.Windows.Forms.TextBox
    Friend WithEvents LabelFechaNacDia As System.Windows.Forms.TextBox
    Friend WithEvents LabelTipoEstudio As System.Windows.Forms.TextBox
    Friend WithEvents IngresoManual As System.Windows.Forms.Button
    Friend WithEvents LabelMedico As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxObraSocial As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBoxFiltroNombre As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextBoxFiltroMedico As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxFiltroTipoEstudio As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents LabelFechaNacAnio As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents LabelFechaNacMes As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Public WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ButtonConfig As System.Windows.Forms.Button
    Friend WithEvents TextBoxFiltroTipoEstudio2 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBoxFiltroTipoEstudio3 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button

End Class
