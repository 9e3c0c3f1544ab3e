''' <summary>
''' The studies window's jobs, through the form as the program opens it, on the project's database.
''' Each test makes its own base folder: the shipped DirRemotoSelec.dat names .\ESTUDIOS\, relative to
''' the current directory, which the test sets to a new temporary folder.
''' </summary>
Public Class EstudiosTests
    Implements IDisposable

    ''' <summary>
    ''' Startup must delete this file beside the runner; Aceptar writes the chosen folder to it.
    ''' </summary>
    Private Shared ReadOnly Salida As String = Path.Combine(Application.StartupPath, "DPACIENTE.DAT")
    ''' <summary>
    ''' The process's current directory is changed for each test and restored in Dispose, since
    ''' every test in the process shares it.
    ''' </summary>
    Private ReadOnly anterior As String = Environment.CurrentDirectory
    Private ReadOnly temporal As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ventana As Global.DBESTUDIOS.DBESTUDIOS

    ''' <summary>Three studies, newest first: GOMEZ, PEREZ, then O'NEIL (stored as O NEIL).</summary>
    Public Sub New()
        Directory.CreateDirectory(temporal)
        ' Making the new folder current lets the relative .\ESTUDIOS\ path and Estudio's relative
        ' folders resolve inside it.
        Environment.CurrentDirectory = temporal
        ' Nine fields, with the accession third and the study date last. Sorted newest first, the
        ' dates give GOMEZ (03/12), PEREZ (10/11), then O'NEIL (21/06).
        Estudio("PEREZ JUAN|12345|1001|25/03/1970|ANGIOGRAFIA CORONARIA|LOPEZ MARTA|OSDE|56|10/11/2026")
        Estudio("O'NEIL ROSA|34567|2003|14/01/1962|ANGIOGRAFIA CEREBRAL|RUIZ PABLO|OSDE|64|21/06/2026")
        Estudio("GOMEZ ANA|23456|1002|02/07/1985|RX TORAX|LOPEZ MARTA|PAMI|41|03/12/2026")
    End Sub

    ''' <summary>Writes ESTUDIOS\NAME - ACC\paciente.dat from the nine lines split at "|".</summary>
    Private Shared Sub Estudio(ByVal datos As String)
        Dim lineas() As String = datos.Split("|"c)
        ' Each folder is named "NAME - ACCESSION", for example "PEREZ JUAN - 1001".
        Dim carpeta As String = Path.Combine("ESTUDIOS", lineas(0) & " - " & lineas(2))
        Directory.CreateDirectory(carpeta)
        File.WriteAllLines(Path.Combine(carpeta, "paciente.dat"), lineas)
    End Sub

    Private Function Abrir(ByVal ParamArray respuestas() As Action(Of Form)) As List(Of String)
        ventana = New Global.DBESTUDIOS.DBESTUDIOS
        Return ConVentanas(Sub() ventana.Show(), respuestas)
    End Function

    Private ReadOnly Property Grilla As DataGridView
        Get
            Return Ctl(Of DataGridView)(ventana, "DataGridView1")
        End Get
    End Property

    Private Function Nombres() As String()
        ' Names come in grid order, so tests that don't rely on the date order sort them.
        Return Grilla.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("NOMBRE").Value)).ToArray()
    End Function

    Private Function Texto(ByVal nombre As String) As String
        Return Ctl(Of Control)(ventana, nombre).Text
    End Function

    Private Function Clic(ByVal boton As String, ByVal ParamArray respuestas() As Action(Of Form)) As List(Of String)
        Return ConVentanas(Sub() Ctl(Of Button)(ventana, boton).PerformClick(), respuestas)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The windows are closed and the old directory restored before the temporary folder is
        ' deleted; on Windows the current directory can't be deleted.
        CerrarVentanas()
        Environment.CurrentDirectory = anterior
        Directory.Delete(temporal, True)
    End Sub

    <Fact>
    Public Sub Inicio_BorraDPACIENTEVaciaLaTablaYCargaLasCarpetasConPacienteDatPorFechaDeEstudio()
        ' An old output file, a stale row, a folder without paciente.dat and a loose file: startup
        ' drops the first two and skips the other two, leaving three studies.
        File.WriteAllText(Salida, "anterior")
        Sql("INSERT INTO ESTUDIOS(NOMBRE) VALUES('VIEJO')")
        Directory.CreateDirectory(Path.Combine("ESTUDIOS", "SIN DATOS - 9"))
        File.WriteAllText(Path.Combine("ESTUDIOS", "notas.txt"), "x")

        Assert.Empty(Abrir())

        Assert.False(File.Exists(Salida))
        Assert.Equal({"GOMEZ ANA", "PEREZ JUAN", "O NEIL ROSA"}, Nombres())
        Assert.Equal(3L, CLng(Sql("SELECT COUNT(*) FROM ESTUDIOS")))
        Assert.Equal("3", Texto("Totalfiltrados"))
    End Sub

    <Fact>
    Public Sub Inicio_PacienteDatQueNoSePuedeLeer_NoSeGuardaConLosDatosDeOtraCarpeta()
        Estudio("ROJAS ELSA|45678|1004|10/10/1950|RX TORAX|RUIZ PABLO|PAMI|76|01/12/2026")
        ' FileShare.None keeps the program from reading this paciente.dat while the window opens;
        ' the test expects neither a row with another folder's values nor any message.
        Using New FileStream(Path.Combine("ESTUDIOS", "ROJAS ELSA - 1004", "paciente.dat"), FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Assert.Empty(Abrir())
        End Using

        Assert.Equal({"GOMEZ ANA", "PEREZ JUAN", "O NEIL ROSA"}, Nombres())
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM ESTUDIOS WHERE ALMACEN LIKE '%ROJAS%'")))
    End Sub

    <Fact>
    Public Sub Inicio_FechaQueLaBaseRechaza_SeDescartaYSeCuentaEnElMensaje()
        ' 31/02/2000 is not a real date, and the database refuses it.
        Estudio("ROJAS ELSA|45678|1004|31/02/2000|RX TORAX|RUIZ PABLO|PAMI|26|01/12/2026")

        Assert.Equal({"Falta de datos.: Se han descartado: 1 estudios por un posible error de ingreso."}, Abrir())

        Assert.Equal({"GOMEZ ANA", "PEREZ JUAN", "O NEIL ROSA"}, Nombres())
    End Sub

    <Fact>
    Public Sub Filtros_CadaCajaFiltraPorPrefijoYActualizaLaCuenta()
        Abrir()
        ' Each case gives a box, a prefix and the names expected. The box is cleared after each
        ' case so the cases stay independent. ANGIOGRAFIA C matches both CORONARIA and CEREBRAL;
        ' 100 is a prefix of accessions 1001 and 1002 but not 2003.
        For Each caso As String() In {
                ({"txtFiltroNombre", "PE", "PEREZ JUAN"}),
                ({"txtFiltroNombreMedico", "LOPEZ", "GOMEZ ANA|PEREZ JUAN"}),
                ({"txtFiltroObraSocial", "PAM", "GOMEZ ANA"}),
                ({"txtFiltroTipoEstudio", "ANGIOGRAFIA C", "PEREZ JUAN|O NEIL ROSA"}),
                ({"TextBoxFiltroAccessNumber", "100", "GOMEZ ANA|PEREZ JUAN"}),
                ({"txtFiltroAlmacenamiento", ".\ESTUDIOS\G", "GOMEZ ANA"})}
            Dim caja As TextBox = Ctl(Of TextBox)(ventana, caso(0))
            caja.Text = caso(1)
            Assert.Equal(caso(2).Split("|"c).OrderBy(Function(n) n), Nombres().OrderBy(Function(n) n))
            ' The counter always equals the number of visible rows.
            Assert.Equal(CStr(Nombres().Length), Texto("Totalfiltrados"))
            caja.Text = ""
        Next
    End Sub

    <Fact>
    Public Sub Filtros_ApostrofeEsEspacio_YQuitarFiltrosLosVaciaYMuestraTodo()
        Abrir()
        Ctl(Of TextBox)(ventana, "txtFiltroObraSocial").Text = "OSDE"
        ' Filters combine: OSDE keeps PEREZ and O NEIL, and O'N, typed as O N, keeps only O NEIL.
        Ctl(Of TextBox)(ventana, "txtFiltroNombre").Text = "O'N"

        Assert.Equal("O N", Texto("txtFiltroNombre"))
        Assert.Equal({"O NEIL ROSA"}, Nombres())
        Assert.Equal("1", Texto("Totalfiltrados"))

        Assert.Empty(Clic("ButtonQuitarFiltros"))
        Assert.All({"txtFiltroNombre", "txtFiltroNombreMedico", "txtFiltroObraSocial", "txtFiltroTipoEstudio", "txtFiltroAlmacenamiento", "TextBoxFiltroAccessNumber"}, Sub(c) Assert.Equal("", Texto(c)))
        Assert.Equal(3, Nombres().Length)
        Assert.Equal("3", Texto("Totalfiltrados"))
    End Sub

    <Fact>
    Public Sub Elegir_ClicMuestraElPaciente_AceptarEscribeLaCarpetaSinRaizYCierra()
        Abrir()
        Ctl(Of TextBox)(ventana, "txtFiltroNombre").Text = "ZZZ"
        ' With every row filtered out, Aceptar writes nothing and opens no window.
        Assert.Empty(Clic("Aceptar"))
        Assert.False(File.Exists(Salida))
        Ctl(Of TextBox)(ventana, "txtFiltroNombre").Text = ""

        ' Row 1 is PEREZ JUAN in the date order.
        Grilla.CurrentCell = Grilla.Rows(1).Cells(0)
        Evento(Grilla, "CellClick", New DataGridViewCellEventArgs(0, 1))
        Assert.Equal("PEREZ JUAN", Texto("PacienteSeleccionado"))

        Assert.Empty(Clic("Aceptar"))

        ' The folder name is written without the .\ESTUDIOS\ root, in UTF-8 with the three byte
        ' order mark bytes EF BB BF first.
        Assert.Equal({"PEREZ JUAN - 1001"}, File.ReadAllLines(Salida))
        Assert.Equal({&HEF, &HBB, &HBF}, File.ReadAllBytes(Salida).Take(3).Select(Function(b) CInt(b)))
        Assert.False(ventana.Visible)
    End Sub

    <Fact>
    Public Sub Borrar_PreguntaAntes_NoNoBorra_SiBorraSoloLasTildadasYVuelveALeer()
        Abrir()
        ' Row 0 is GOMEZ ANA, the newest study.
        Grilla.Rows(0).Cells("BORRAR").Value = True
        Const Pregunta As String = "Salir: ¿Está seguro que desea borrar los estudios?"

        Assert.Equal({Pregunta}, Clic("Borra", Responder(DialogResult.No)))
        Assert.True(Directory.Exists(Path.Combine("ESTUDIOS", "GOMEZ ANA - 1002")))

        Assert.Equal({Pregunta}, Clic("Borra", Responder(DialogResult.Yes)))
        Assert.False(Directory.Exists(Path.Combine("ESTUDIOS", "GOMEZ ANA - 1002")))
        Assert.Equal({"O NEIL ROSA", "PEREZ JUAN"}, Nombres().OrderBy(Function(n) n))
        Assert.Equal(2L, CLng(Sql("SELECT COUNT(*) FROM ESTUDIOS")))
        Assert.Equal("2", Texto("Totalfiltrados"))
    End Sub

    <Fact>
    Public Sub Borrar_CarpetaQueYaNoEsta_SeInformaYSeSigue()
        Abrir()
        Grilla.Rows(1).Cells("BORRAR").Value = True
        Grilla.Rows(0).Cells("BORRAR").Value = True
        ' Renaming PEREZ's folder makes its deletion fail. The message names the folder as it was
        ' listed, and a fresh read still shows PEREZ JUAN from the renamed folder's paciente.dat.
        Directory.Move(Path.Combine("ESTUDIOS", "PEREZ JUAN - 1001"), Path.Combine("ESTUDIOS", "PEREZ J - 1001"))

        Assert.Equal({"Salir: ¿Está seguro que desea borrar los estudios?", "Error al borrar estudio.: No se pudo borrar el estudio: 'PEREZ JUAN - 1001'."},
                     Clic("Borra", Responder(DialogResult.Yes), Responder(DialogResult.OK)))
        Assert.Equal({"O NEIL ROSA", "PEREZ JUAN"}, Nombres().OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub RehacerBase_LeeDeNuevoLasCarpetas()
        Abrir()
        ' This folder is made after opening, so only RehacerBase can bring it into the grid.
        Estudio("DIAZ LUIS|56789|1005|10/10/1950|RX TORAX|RUIZ PABLO|IOMA|76|01/12/2026")

        Assert.Empty(Clic("RehacerBase"))

        Assert.Contains("DIAZ LUIS", Nombres())
        Assert.Equal(4, Nombres().Length)
        Assert.Equal("4", Texto("Totalfiltrados"))
    End Sub

    ''' <summary>An image's .dat: the series type at line serie; the name at line nombre, then the clinic,
    ''' physician, study type, age, a skipped line, equipment, a skipped line and the study date.</summary>
    Private Shared Sub Imagen(ByVal archivo As String, ByVal serie As Integer, ByVal nombre As Integer, ByVal fecha As String)
        Dim lineas() As String = Enumerable.Repeat("x", nombre).Concat({"ROJAS ELSA", "SANATORIO", "SOLA ANA", "CATETERISMO", "70", "x", "EQUIPO", "x", fecha}).ToArray()
        lineas(serie) = "SERIE " & nombre
        ' The image file is empty; only the .dat beside it carries the data.
        File.WriteAllText(archivo, "")
        File.WriteAllLines(Path.ChangeExtension(archivo, "dat"), lineas)
    End Sub

    <Fact>
    Public Sub VerificaAVIBMP_LeeElDatDeLaPrimeraImagenQueLoTieneSegunSuTipo()
        ' The form is never shown; VerificaAVIBMP is called on a folder directly.
        Using estudios As New Global.DBESTUDIOS.DBESTUDIOS
            Directory.CreateDirectory("AVI")
            File.WriteAllText(Path.Combine("AVI", "IMG_001.avi"), "")
            ' An image with no .dat beside it gives False.
            Assert.False(estudios.VerificaAVIBMP(".\AVI\"))

            Imagen(Path.Combine("AVI", "IMG_002.avi"), 10, 20, "05/05/2025")
            Assert.True(estudios.VerificaAVIBMP(".\AVI\"))
            Assert.Equal({"SERIE 20", "ROJAS ELSA", "SOLA ANA", "CATETERISMO", "70", "05/05/2025"}, {estudios.Tiposerie, estudios.NombrePaciente, estudios.NombreDelMedico, estudios.TipoDeEstudio, estudios.EdadDelPaciente, estudios.FechaEstudio})

            ' A study date that is not 10 characters long is taken from the .dat file's date.
            Directory.CreateDirectory("BMP")
            Imagen(Path.Combine("BMP", "IMG_001.BMP"), 0, 8, "5/5/2025")
            File.SetLastWriteTime(Path.Combine("BMP", "IMG_001.dat"), New Date(2024, 11, 15, 12, 0, 0))
            Assert.True(estudios.VerificaAVIBMP(".\BMP\"))
            Assert.Equal({"SERIE 8", "ROJAS ELSA", "SOLA ANA", "CATETERISMO", "70", "15/11/2024"}, {estudios.Tiposerie, estudios.NombrePaciente, estudios.NombreDelMedico, estudios.TipoDeEstudio, estudios.EdadDelPaciente, estudios.FechaEstudio})
        End Using
    End Sub
End Class
