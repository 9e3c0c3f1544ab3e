''' <summary>
''' The worklist window's jobs, through the form as the program opens it, on the project's database
''' and, for the query, on a dcmtk worklist server. The program's files are the ones beside it.
''' </summary>
Public Class WorklistTests
    Implements IDisposable

    ''' <summary>
    ''' The runner's folder, where the program's own files lie; every Config.dat and Filtros.dat
    ''' that a test writes goes here.
    ''' </summary>
    Private Shared ReadOnly Carpeta As String = Application.StartupPath
    ''' <summary>
    ''' Startup must delete this file; Aceptar writes the chosen patient to it as seven lines.
    ''' </summary>
    Private Shared ReadOnly Salida As String = Path.Combine(Carpeta, "TempDCM", "Datos_pacientes_WL.txt")
    ''' <summary>
    ''' Four separators split into five empty lines, so every filter box starts blank.
    ''' </summary>
    Private Const SinFiltros As String = "||||"
    ''' <summary>
    ''' The window that the current test opened; the helpers below read its controls by name.
    ''' </summary>
    Private ventana As WORKLISTCPTC

    ''' <summary>
    ''' Four AP entries and one CT entry (SOSA). With modality AP and type filters RX, EC and TC,
    ''' only GARCIA, O'BRIEN and PEREZ reach the grid: DIAZ's MAMOGRAFIA starts with none of those
    ''' prefixes.
    ''' </summary>
    Private Shared ReadOnly Entradas() As String = {
        Servidor.Entrada("PEREZ^JUAN", "1001", "5001", "19700325", "GOMEZ^ANA", "RX TORAX", "AP"),
        Servidor.Entrada("GARCIA^MARIA", "1002", "5002", "19851107", "LOPEZ^JOSE", "ECO ABDOMINAL", "AP"),
        Servidor.Entrada("O'BRIEN^KEVIN", "1003", "5003", "19600101", "GOMEZ^ANA", "RX COLUMNA", "AP"),
        Servidor.Entrada("DIAZ^LUIS", "1004", "5004", "19451231", "RUIZ^PABLO", "MAMOGRAFIA", "AP"),
        Servidor.Entrada("SOSA^EVA", "1005", "5005", "19990909", "RUIZ^PABLO", "TC CEREBRO", "CT")}

    ''' <summary>Writes Config.dat (flag: query on start) and Filtros.dat (lines split at "|").</summary>
    Private Shared Sub Archivos(ByVal consultarAlIniciar As Boolean, ByVal filtros As String, ByVal modalidad As String, Optional ByVal puerto As Integer = Servidor.Puerto)
        ' Five lines: server IP, port, called AE title, calling AE title, and "1" or "0" for
        ' querying on start. The optional port lets a test aim at a port where no server runs.
        File.WriteAllLines(Path.Combine(Carpeta, "Config.dat"), {"127.0.0.1", CStr(puerto), "WLSERVER", "WLCLIENT", If(consultarAlIniciar, "1", "0")})
        ' For example, "PER|GOM|RX|EC|TC" with "AP" gives six lines: PER, GOM, RX, EC, TC, AP. The
        ' test at 217 checks that these fill the name, physician, three study type and modality
        ' boxes, in that order.
        File.WriteAllLines(Path.Combine(Carpeta, "Filtros.dat"), filtros.Split("|"c).Concat({modalidad}))
    End Sub

    Private Function Abrir(ByVal ParamArray respuestas() As Action(Of Form)) As List(Of String)
        ventana = New WORKLISTCPTC
        ' Show runs inside ConVentanas, so any message box raised while the form loads is answered
        ' rather than blocking the test.
        Return ConVentanas(Sub() ventana.Show(), respuestas)
    End Function

    Private Shared Sub Insertar(ByVal nombre As String, ByVal nacimiento As String, ByVal medico As String, ByVal tipo As String)
        ' Columns in table order: name, an ID made of "ID" plus the name's length, accession 77,
        ' birth date, physician, study type. For example, GARCIA^MARIA has 12 characters and gets
        ' ID12, as checked at 337. Values go straight into the statement, so callers write O BRIEN
        ' with a space.
        Sql("INSERT INTO WORKLIST VALUES('" & nombre & "','ID" & nombre.Length & "','77','" & nacimiento & "','" & medico & "','" & tipo & "')")
    End Sub

    Private Function Celdas(ByVal columna As String) As List(Of String)
        ' Values come in grid order, so tests that don't depend on that order sort them before
        ' comparing.
        Return Ctl(Of DataGridView)(ventana, "Worklist").Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(columna).Value)).ToList()
    End Function

    Private Function Texto(ByVal nombre As String) As String
        Return Ctl(Of Control)(ventana, nombre).Text
    End Function

    Private Sub Escribir(ByVal nombre As String, ByVal valor As String)
        Ctl(Of Control)(ventana, nombre).Text = valor
    End Sub

    Private Function Clic(ByVal boton As String, ByVal ParamArray respuestas() As Action(Of Form)) As List(Of String)
        ' The click runs inside ConVentanas so that every window it opens gets the next answer.
        Return ConVentanas(Sub() Ctl(Of Button)(ventana, boton).PerformClick(), respuestas)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit makes a new instance for each test and disposes it afterwards, so every test's
        ' windows are disposed before the next test starts.
        CerrarVentanas()
    End Sub

    <Fact>
    Public Sub Inicio_SinConsulta_LeeLosArchivosVaciaLaTablaYAbreElIngresoManual()
        Archivos(False, "PER|GOM|RX|EC|TC", "AP")
        ' An old row and an old output file give startup something to clear.
        Sql("DELETE FROM WORKLIST")
        Insertar("VIEJO^PACIENTE", "01/01/1950", "X", "RX")
        File.WriteAllText(Salida, "anterior")

        ' An empty list means that loading the form opened no window at all.
        Assert.Empty(Abrir())

        Assert.Equal({"PER", "GOM", "RX", "EC", "TC", "AP"}, {"TextBoxFiltroNombre", "TextBoxFiltroMedico", "TextBoxFiltroTipoEstudio", "TextBoxFiltroTipoEstudio2", "TextBoxFiltroTipoEstudio3", "Modality"}.Select(AddressOf Texto))
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM WORKLIST")))
        Assert.False(File.Exists(Salida))
        Assert.False(Ctl(Of TextBox)(ventana, "LabelNombre").ReadOnly)
        Assert.True(Ctl(Of Button)(ventana, "Aceptar").Enabled)
    End Sub

    <Fact>
    Public Sub Consulta_AlIniciar_GuardaLaModalidadYCuentaLosTiposDeEstudioDelFiltro()
        ' Query on start: name and physician filters empty, study types RX, EC and TC, modality
        ' AP.
        Archivos(True, "||RX|EC|TC", "AP")
        ' The server only runs while the window opens, because the query happens as the form
        ' loads.
        Using New Servidor(Entradas)
            Assert.Empty(Abrir())
        End Using

        ' Four rows are stored, one for each AP entry; the grid shows only the three whose
        ' description starts with RX, EC or TC.
        Assert.Equal(4L, CLng(Sql("SELECT COUNT(*) FROM WORKLIST")))
        Assert.Equal({"GARCIA^MARIA", "O BRIEN^KEVIN", "PEREZ^JUAN"}, Celdas("NOMBRE").OrderBy(Function(n) n))
        Assert.Equal("3", Texto("CantPacientes"))
        ' The DA value 19700325 is stored as the date 25 March 1970.
        Assert.Equal(New Date(1970, 3, 25), CDate(Sql("SELECT FECHANAC FROM WORKLIST WHERE IDPACIENTE = '1001'")))
        Dim log As String = File.ReadAllText(Path.Combine(Carpeta, "log.dat"))
        Assert.Contains("Nombre Paciente: O BRIEN^KEVIN", log)
        ' The log writes dates without leading zeros, d/M/yyyy, and shows the apostrophe already
        ' replaced by a space.
        Assert.Contains("Fecha Nac: 25/3/1970", log)
        ' The CT entry, outside modality AP, leaves nothing in the log.
        Assert.DoesNotContain("SOSA", log)
    End Sub

    <Fact>
    Public Sub BuscarWL_VaciaLaTablaRecargaLosFiltrosYEnterEnModalidadSumaSusFilas()
        Archivos(False, SinFiltros, "AP")
        Abrir()
        ' Inserted after opening: Button2 must drop this row, so the count at 250 is 4, not 5.
        Insertar("VIEJO^PACIENTE", "01/01/1950", "X", "RX")
        Escribir("TextBoxFiltroNombre", "ZZZ")
        Using New Servidor(Entradas)
            ' Button2 queries again and reloads the filters from Filtros.dat, whose name line is
            ' empty, replacing the typed ZZZ.
            Assert.Empty(Clic("Button2"))
            Assert.Equal("", Texto("TextBoxFiltroNombre"))
            Assert.Equal(4L, CLng(Sql("SELECT COUNT(*) FROM WORKLIST")))

            Escribir("Modality", "CT")
            ' Enter, char 13, in the Modality box queries for CT and adds to the rows already
            ' stored: 4 AP rows plus SOSA make 5.
            Assert.Empty(ConVentanas(Sub() Evento(Ctl(Of TextBox)(ventana, "Modality"), "KeyPress", New KeyPressEventArgs(ChrW(13)))))
        End Using
        Assert.Equal(5L, CLng(Sql("SELECT COUNT(*) FROM WORKLIST")))
        Assert.Contains("SOSA^EVA", Celdas("NOMBRE"))
    End Sub

    <Fact>
    Public Sub Consulta_FechaQueLaBaseRechaza_SeCuentaComoDescartada()
        Archivos(False, SinFiltros, "AP")
        Abrir()
        ' A rule of this test's own: the database refuses birth dates before 1900.
        Sql("ALTER TABLE WORKLIST ADD CONSTRAINT prueba_nacimiento CHECK (FECHANAC >= '01/01/1900')")
        Try
            ' Entry 0 plus a patient born 31/12/1899, whose row the constraint makes the database
            ' refuse.
            Using New Servidor(Entradas(0), Servidor.Entrada("ANTIGUO^PACIENTE", "1009", "5009", "18991231", "RUIZ^PABLO", "RX MANO", "AP"))
                Assert.Equal({"Falta de datos en la WorkList: Se han descartado: 1 pacientes por un posible error de ingreso en la WorkList."}, Clic("Button2", Responder(DialogResult.OK)))
            End Using
        Finally
            ' Dropped in Finally so that a failed assertion doesn't leave the constraint on the
            ' shared table for later tests.
            Sql("ALTER TABLE WORKLIST DROP CONSTRAINT prueba_nacimiento")
        End Try
        Assert.Equal({"PEREZ^JUAN"}, Celdas("NOMBRE"))
        ' The counter shows 2 although the grid holds one row; the test pins the value the program
        ' shows.
        Assert.Equal("2", Texto("CantPacientes"))
    End Sub

    <Fact>
    Public Sub Consulta_FiltroODescripcionMasCortosYNacimientoEnBlanco_GuardaTodasLasFilas()
        ' Types RX, the one letter E, and an empty third filter. LUNA's description "R" is shorter
        ' than the RX filter, and her birth date is blank.
        Archivos(False, "||RX|E|", "AP")
        Abrir()
        Using New Servidor(Entradas(0), Entradas(1), Servidor.Entrada("LUNA^ANA", "1006", "5006", "", "RUIZ^PABLO", "R", "AP"))
            Assert.Empty(Clic("Button2"))
        End Using
        Assert.Equal({"GARCIA^MARIA", "LUNA^ANA", "PEREZ^JUAN"}, Celdas("NOMBRE").OrderBy(Function(n) n))
        Assert.Equal("1", Texto("CantPacientes"))
        ' A blank birth date is stored as 1 January 1800.
        Assert.Equal(New Date(1800, 1, 1), CDate(Sql("SELECT FECHANAC FROM WORKLIST WHERE IDPACIENTE = '1006'")))
    End Sub

    <Fact>
    Public Sub Consulta_ServidorCaido_PreguntaSiSigueYNoTerminaElPrograma()
        ' No Servidor is started, and Config.dat points one port past the test port, so the
        ' connection fails.
        Archivos(False, SinFiltros, "AP", Servidor.Puerto + 1)
        Abrir()
        Const Pregunta As String = "WORKLIST: No pudo conectarse a la red. Desea continuar?"
        ' Answering Yes keeps the program running; answering No at 295 ends it and disposes the
        ' window.
        Assert.Equal({Pregunta}, Clic("Button2", Responder(DialogResult.Yes)))
        Assert.False(ventana.IsDisposed)
        Assert.Equal({Pregunta}, Clic("Button2", Responder(DialogResult.No)))
        Assert.True(ventana.IsDisposed)
    End Sub

    <Fact>
    Public Sub Filtros_PorPrefijoSinApostrofes_QuitarYRestaurar()
        ' Filtros.dat sets the name filter to OL, which Button3 must bring back at 321.
        Archivos(False, "OL||||", "AP")
        Abrir()
        ' Stored with a space in place of the apostrophe, the way the query stores O'BRIEN.
        Insertar("O BRIEN^KEVIN", "01/01/1960", "GOMEZ^ANA", "RX COLUMNA")
        Insertar("OLMOS^RITA", "02/02/1962", "GOMEZ^ANA", "ECO ABDOMINAL")
        Insertar("PEREZ^JUAN", "25/03/1970", "LOPEZ^JOSE", "TC CEREBRO")

        ' The box turns the apostrophe into a space as it is typed, and the prefix O B then
        ' matches only O BRIEN.
        Escribir("TextBoxFiltroNombre", "O'B")
        Assert.Equal("O B", Texto("TextBoxFiltroNombre"))
        Assert.Equal({"O BRIEN^KEVIN"}, Celdas("NOMBRE"))
        Escribir("TextBoxFiltroNombre", "")
        Escribir("TextBoxFiltroMedico", "GOM")
        Escribir("TextBoxFiltroTipoEstudio", "EC")
        Escribir("TextBoxFiltroTipoEstudio2", "RX")
        Escribir("TextBoxFiltroTipoEstudio3", "XX")
        ' A row must match the physician prefix GOM and any one of the three type prefixes EC, RX
        ' and XX: O BRIEN (RX COLUMNA) and OLMOS (ECO ABDOMINAL) pass, and PEREZ fails on the
        ' physician.
        Assert.Equal({"O BRIEN^KEVIN", "OLMOS^RITA"}, Celdas("NOMBRE").OrderBy(Function(n) n))

        ' Button1 clears every filter box and shows all three rows.
        Clic("Button1")
        Assert.Equal(3, Celdas("NOMBRE").Count)
        Assert.Equal("", Texto("TextBoxFiltroTipoEstudio2"))
        ' Button3 reloads the filters from Filtros.dat, so only OLMOS matches OL again.
        Clic("Button3")
        Assert.Equal("OL", Texto("TextBoxFiltroNombre"))
        Assert.Equal({"OLMOS^RITA"}, Celdas("NOMBRE"))
    End Sub

    <Fact>
    Public Sub ElegirPaciente_PorCeldaOCabecera_LlenaLosCamposSoloLectura()
        Archivos(False, SinFiltros, "AP")
        Abrir()
        Insertar("PEREZ^JUAN", "25/03/1970", "GOMEZ^ANA", "RX TORAX")
        Insertar("GARCIA^MARIA", "07/11/1985", "LOPEZ^JOSE", "ECO")
        ' Button1 brings the rows inserted after opening into the grid.
        Clic("Button1")
        Dim grilla As DataGridView = Ctl(Of DataGridView)(ventana, "Worklist")
        ' The row is found by name, because the grid's order is not the insertion order.
        Dim fila As Integer = Celdas("NOMBRE").IndexOf("GARCIA^MARIA")

        ' The current cell is set to the clicked cell first, as a real click would leave it,
        ' before the event is raised.
        grilla.CurrentCell = grilla.Rows(fila).Cells(1)
        Evento(grilla, "CellClick", New DataGridViewCellEventArgs(1, fila))
        ' The birth date 07/11/1985 is split into day 7, month 11 and year 1985, without leading
        ' zeros; ID12 comes from Insertar.
        Assert.Equal({"GARCIA^MARIA", "ID12", "77", "7", "11", "1985", "LOPEZ^JOSE", "ECO", "GARCIA^MARIA"},
                     {"LabelNombre", "LabelID", "LabelAcceso", "LabelFechaNacDia", "LabelFechaNacMes", "LabelFechaNacAnio", "LabelMedico", "LabelTipoEstudio", "PacienteSeleccionado"}.Select(AddressOf Texto))
        Assert.True(Ctl(Of TextBox)(ventana, "LabelNombre").ReadOnly)
        Assert.True(Ctl(Of Button)(ventana, "Aceptar").Enabled)

        Clic("IngresoManual")
        grilla.CurrentCell = grilla.Rows(1 - fila).Cells(0)
        ' A row header click carries column -1; picking the other row after IngresoManual fills
        ' the fields again and makes them read-only.
        Evento(grilla, "RowHeaderMouseClick", New DataGridViewCellMouseEventArgs(-1, 1 - fila, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
        Assert.Equal({"PEREZ^JUAN", "25", "3", "1970"}, {"LabelNombre", "LabelFechaNacDia", "LabelFechaNacMes", "LabelFechaNacAnio"}.Select(AddressOf Texto))
        Assert.True(Ctl(Of TextBox)(ventana, "LabelFechaNacAnio").ReadOnly)
    End Sub

    <Fact>
    Public Sub IngresoManual_CadaParteDeLaFechaSeVerificaAlSalir()
        Archivos(False, SinFiltros, "AP")
        Abrir()
        ' Each case gives the box, a value out of range, the value the box is reset to, the range
        ' named in the message, and a boundary value that is accepted. For example, day 32 gives
        ' "entre 1 y 31" and resets the day to 01; day 31 passes with no window.
        Dim casos = {({"LabelFechaNacDia", "32", "01", "entre 1 y 31", "31"}), ({"LabelFechaNacMes", "0", "01", "entre 1 y 12", "12"}), ({"LabelFechaNacAnio", "1899", "1900", "mayor a 1900", "1900"})}
        For Each caso In casos
            Escribir(caso(0), caso(1))
            ' Leave is raised directly because focus doesn't move in the test.
            Dim vistas As List(Of String) = ConVentanas(Sub() Evento(Ctl(Of TextBox)(ventana, caso(0)), "Leave", EventArgs.Empty), Responder(DialogResult.OK))
            Assert.Equal({"Error de ingreso.: El valor ingresado debe ser un número " & caso(3) & "."}, vistas)
            Assert.Equal(caso(2), Texto(caso(0)))
            Escribir(caso(0), caso(4))
            Assert.Empty(ConVentanas(Sub() Evento(Ctl(Of TextBox)(ventana, caso(0)), "Leave", EventArgs.Empty)))
        Next
    End Sub

    <Fact>
    Public Sub Aceptar_VerificaLosDatosYEscribeLasSieteLineas()
        Archivos(False, SinFiltros, "AP")
        Abrir()
        Dim ok As Action(Of Form) = Responder(DialogResult.OK)
        Assert.Equal({"Error de ingreso de datos: Debe ingresar un nombre del paciente válido."}, Clic("Aceptar", ok))
        Escribir("LabelNombre", "PEREZ^JUAN")
        Assert.Equal({"Error de ingreso de datos: Debe ingresar un ID del paciente válido."}, Clic("Aceptar", ok))
        Escribir("LabelID", "1001")
        Escribir("LabelFechaNacMes", "3")
        ' With only the month set, the date fails, and at 375 all three parts are reset to
        ' 01/01/2000.
        Assert.Equal({"Error de ingreso de datos: Debe ingresar una fecha de nacimiento del paciente válida."}, Clic("Aceptar", ok))
        Assert.Equal({"01", "01", "2000"}, {"LabelFechaNacDia", "LabelFechaNacMes", "LabelFechaNacAnio"}.Select(AddressOf Texto))
        Escribir("LabelAcceso", "12A")
        ' A non-numeric accession is refused and its box is emptied, as 378 checks.
        Assert.Equal({"Error de ingreso de datos: Debe ingresar un dato numérico."}, Clic("Aceptar", ok))
        Assert.Equal("", Texto("LabelAcceso"))
        Escribir("LabelAcceso", "5001")
        Escribir("LabelFechaNacAnio", "1850")
        ' 01/01/1850, with the month left at 01 by the reset, is refused as a date.
        Assert.Equal({"Error de ingreso de datos: La fecha ingresada no es válida."}, Clic("Aceptar", ok))
        ' None of the refused attempts wrote the output file.
        Assert.False(File.Exists(Salida))

        Escribir("LabelFechaNacDia", "25")
        Escribir("LabelFechaNacAnio", "1970")
        Escribir("LabelTipoEstudio", "RX TORAX")
        Escribir("LabelMedico", "GOMEZ^ANA")
        Escribir("TextBoxObraSocial", "OSDE")
        Assert.Empty(Clic("Aceptar"))
        ' Seven lines: name, ID, accession, date, study type, physician and obra social. The month
        ' stays 01 from the reset at 375, so the date is 25/01/1970. The window then closes.
        Assert.Equal({"PEREZ^JUAN", "1001", "5001", "25/01/1970", "RX TORAX", "GOMEZ^ANA", "OSDE"}, File.ReadAllLines(Salida))
        Assert.True(ventana.IsDisposed)
    End Sub

    ''' <summary>Sets the service password of the program's settings: the test runner's .config has none.</summary>
    Private Shared Sub ClaveDeServicio(ByVal clave As String)
        ' My.MySettings is Friend in the program's assembly, so its shared Default instance is
        ' reached by reflection; setting the value changes it only in memory.
        Dim ajustes As Global.System.Configuration.SettingsBase = GetType(WORKLISTCPTC).Assembly.GetType("WORKLIST_MELVADEX.My.MySettings").GetProperty("Default").GetValue(Nothing)
        ajustes("ClaveServicio") = clave
    End Sub

    ''' <summary>Answers the service password dialog with the given password.</summary>
    Private Shared Function Clave(ByVal texto As String, ByVal boton As String) As Action(Of Form)
        Return Sub(f)
                   ' The password goes into the dialog's mask box before the given button is
                   ' clicked.
                   Ctl(Of MaskedTextBox)(f, "maskedTextBox1").Text = texto
                   Ctl(Of Button)(f, boton).PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub Configuracion_ClaveIncorrectaSeRechazaYCancelarNoEscribeNada()
        Archivos(False, SinFiltros, "AP")
        ClaveDeServicio("clave-local")
        Abrir()
        Dim antes As String = File.ReadAllText(Path.Combine(Carpeta, "Config.dat"))
        Dim equivocada As Action(Of Form) = Sub(f)
                                                ' "Clave-local" differs from the set password only
                                                ' in its first letter's case and is refused. The
                                                ' error box, nested inside this answer, gets the
                                                ' next response, OK, and then the dialog is
                                                ' cancelled.
                                                Clave("Clave-local", "buttonAceptar")(f)
                                                Ctl(Of Button)(f, "buttonCancelar").PerformClick()
                                            End Sub
        Assert.Equal({"Ingreso de password (Acceso solo para personal técnico calificado)", "Error de verificación.: El password ingresado es incorrecto."},
                     Clic("ButtonConfig", equivocada, Responder(DialogResult.OK)))
        ' With the right password, the second window is the configuration one. The IP change is
        ' cancelled, so Config.dat stays byte for byte the same.
        Dim vistas As List(Of String) = Clic("ButtonConfig", Clave("clave-local", "buttonAceptar"), Sub(f)
                                                                                                     Ctl(Of TextBox)(f, "textBoxIPServer").Text = "10.0.0.9"
                                                                                                     Ctl(Of Button)(f, "buttonCancelar").PerformClick()
                                                                                                 End Sub)
        Assert.Equal("Configuración WorkList", vistas(1))
        Assert.Equal(antes, File.ReadAllText(Path.Combine(Carpeta, "Config.dat")))
    End Sub

    <Fact>
    Public Sub Configuracion_VerificaIPYPuertoYGuardaConfigYModalidad()
        Archivos(False, "PER|GOM|RX|EC|TC", "AP")
        ClaveDeServicio("servicio")
        Abrir()
        Dim leidos As New List(Of String)
        Dim configurar As Action(Of Form) =
            Sub(f)
                ' The five boxes as loaded: four values from Config.dat and the modality from
                ' Filtros.dat's last line.
                leidos.AddRange({"textBoxIPServer", "textBoxPuertoServer", "textBoxAETitleServer", "TextBoxAETitleLocal", "TextBoxModalidad"}.Select(Function(n) Ctl(Of TextBox)(f, n).Text))
                Ctl(Of TextBox)(f, "textBoxIPServer").Text = "300.1.2.3"
                Evento(Ctl(Of TextBox)(f, "textBoxIPServer"), "Leave", EventArgs.Empty)
                Ctl(Of TextBox)(f, "textBoxPuertoServer").Text = "1O4"
                Evento(Ctl(Of TextBox)(f, "textBoxPuertoServer"), "Leave", EventArgs.Empty)
                leidos.AddRange({Ctl(Of TextBox)(f, "textBoxIPServer").Text, Ctl(Of TextBox)(f, "textBoxPuertoServer").Text})
                Ctl(Of TextBox)(f, "textBoxIPServer").Text = "192.168.0.10"
                Ctl(Of TextBox)(f, "textBoxPuertoServer").Text = "104"
                Ctl(Of TextBox)(f, "TextBoxModalidad").Text = "CT"
                Dim habilitar As CheckBox = Ctl(Of CheckBox)(f, "CheckBoxHabilitarConexion")
                ' Each click toggles the box: the first leaves it checked with GroupBox2 enabled,
                ' the second unchecked and disabled, so the saved flag is "0".
                Evento(habilitar, "Click", EventArgs.Empty)
                leidos.Add(habilitar.Checked & " " & Ctl(Of GroupBox)(f, "GroupBox2").Enabled)
                Evento(habilitar, "Click", EventArgs.Empty)
                leidos.Add(habilitar.Checked & " " & Ctl(Of GroupBox)(f, "GroupBox2").Enabled)
                Ctl(Of Button)(f, "buttonAceptar").PerformClick()
            End Sub
        ' The answers go, in order, to the password dialog, the configuration window, the IP
        ' error, the port error and the confirmation box.
        Dim vistas As List(Of String) = Clic("ButtonConfig", Clave("servicio", "buttonAceptar"), configurar, Responder(DialogResult.OK), Responder(DialogResult.OK), Responder(DialogResult.OK))

        Assert.Equal({"127.0.0.1", CStr(Servidor.Puerto), "WLSERVER", "WLCLIENT", "AP", "0.0.0.0", "0", "True True", "False False"}, leidos)
        Assert.Equal({"Error de ingreso.: La dirección IP ingresada no es válida.", "Error de ingreso.: El puerto ingresado no es válido."}, vistas.Skip(2).Take(2))
        Assert.StartsWith("Configuración almacenada.: La nueva configuración fué almacenada correctamente", vistas(4))
        Assert.Equal({"192.168.0.10", "104", "WLSERVER", "WLCLIENT", "0"}, File.ReadAllLines(Path.Combine(Carpeta, "Config.dat")))
        ' Only the modality line changes to CT; the five filter lines stay as they were.
        Assert.Equal({"PER", "GOM", "RX", "EC", "TC", "CT"}, File.ReadAllLines(Path.Combine(Carpeta, "Filtros.dat")))
        Assert.True(Ctl(Of Button)(ventana, "Button2").CanSelect)
    End Sub
End Class
