' Lets the user pick a patient from a DICOM modality worklist, or type one in by hand, and writes
' the chosen patient's details to a text file before closing. On load the form empties the local
' WORKLIST table, reads filters from Filtros.dat and server settings from Config.dat, then either
' queries the worklist server or opens in manual entry. LeerWorklist copies each kept response
' into WORKLIST over the shared ODBC connection conn and command cmd, and LlenaGridFiltrado shows
' that table through the name, physician and study-type filters, which refill the grid on every
' edit. Clicking a row fills the detail boxes, and Aceptar validates them, writes
' Datos_pacientes_WL.txt and ends the application thread.
Imports System
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.Odbc
Imports System.Data.DataTable
Imports System.ComponentModel


Partial Public Class WORKLISTCPTC
    ''' <summary>
    ''' Server address, port, called AE title and calling AE title, read in that order from the
    ''' first four lines of Config.dat and handed to the DICOM query. They are declared without a
    ''' type, so they hold Object.
    ''' </summary>
    Public xPort_WL
    Public xAECalling_WL
    Public xAETitle_WL
    Public xIP_WL
    ''' <summary>
    ''' True only when the fifth Config.dat line is exactly "1". WORKLISTCPTC_Load uses it to decide
    ''' whether the server is queried at start.
    ''' </summary>
    Dim conexion_inicial As Boolean
    Private Sub WORKLISTCPTC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Removes a patient file left by an earlier run. A missing file or folder is ignored, so
        ' loading goes on.
        Try
            My.Computer.FileSystem.DeleteFile(Application.StartupPath & "\TempDCM\Datos_pacientes_WL.txt")
        Catch
        End Try

        conectarse()
        ' WORKLIST serves as a cache for this session. It is emptied before any query, because
        ' LeerWorklist only adds rows.
        Dim comm2 As New OdbcCommand("DELETE FROM WORKLIST")
        comm2.Connection = conn

        comm2.ExecuteNonQuery()
        ' Filters are read before the query because LeerWorklist reads the modality box and the
        ' study-type boxes that this call fills.
        LeerFiltroInicial()
        LeerConfiguracion()
        ' Only a fifth Config.dat line equal to "1" queries the server on start; otherwise the
        ' form opens straight in manual entry. PerformClick would do nothing here, since the form is
        ' not visible yet.
        If conexion_inicial = True Then
            LeerWorklist()
        Else
            IngresoManual_Click(IngresoManual, EventArgs.Empty)
        End If

    End Sub




    ''' <summary>
    ''' Only letters, control keys such as Backspace, and spaces reach the modality box; digits and
    ''' punctuation are swallowed. Enter passes the first test as a control character and is then
    ''' taken by the block below.
    ''' </summary>
    Private Sub Modality_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Modality.KeyPress

        If Char.IsLetter(e.KeyChar) Then
            e.Handled = False
        ElseIf Char.IsControl(e.KeyChar) Then
            e.Handled = False
        ElseIf Char.IsSeparator(e.KeyChar) Then
            e.Handled = False
        Else
            e.Handled = True
        End If

        ' Enter runs a new server query with the typed modality and then clears the detail boxes.
        ' Handled keeps the key out of the box.
        If e.KeyChar = ChrW(13) Then
            e.Handled = True
            LeerWorklist()
            BorrarCarteles()

        End If
    End Sub

    ''' <summary>
    ''' Sends one worklist query to the server, logs each response to log.dat, inserts the kept ones
    ''' into WORKLIST and ends by refilling the grid. It does not empty the table itself, so callers
    ''' that want a fresh list delete the rows first, as WORKLISTCPTC_Load and Button2_Click do.
    ''' </summary>
    Private Sub LeerWorklist()

        cmd.CommandType = CommandType.Text
        cmd.Connection = conn

        Dim IdPaciente As Object
        Dim i As Integer

        Dim ModalidadItem As Object
        Dim Fecha As Object
        Dim NombreMedico As Object
        Dim DescripcionEstudio As Object


        Dim numero_pacientes_descartados As Integer = 0

        Dim f As New DicomObjects.DicomQuery
        Dim ds As New DicomObjects.DicomDataSet
        Dim rs As DicomObjects.DicomDataSets
        Dim rsitem As DicomObjects.DicomDataSet
        Dim DS_QUERY_SPQ As New DicomObjects.DicomDataSet
        Dim DS_QUERY_SPQ_mac As New DicomObjects.DicomDataSets
        Dim DS_RESP_SPQ_mac As DicomObjects.DicomDataSets
        Dim DS_RESP_SPQ_Item As DicomObjects.DicomDataSet


        Dim fechadicomdesde As String
        Dim fechadicomhasta As String

        Dim TextoFiltro2 As String
        Dim TextoFiltro3 As String
        Dim DiferenciaFiltro As String
        Dim TextoFiltro As String
        Dim indice As Integer
        Dim write As System.IO.StreamWriter
        Dim NombrePaciente As Object
        Dim Acceso As Object
        Dim contador_pacientes As Integer

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' Append is False, so each search overwrites the log of the previous one.
        write = New System.IO.StreamWriter(Application.StartupPath & "\log.dat", False, System.Text.Encoding.UTF8)

        ' The two pickers give the scheduled date range; see ObtenerFechaDicom for how each
        ' becomes YYYYMMDD.
        fechadicomdesde = ObtenerFechaDicom(DateTimePicker1.Value.Date)
        fechadicomhasta = ObtenerFechaDicom(DateTimePicker2.Value.Date)

        f.Node = xIP_WL 'IP del server
        f.Port = xPort_WL 'Puerto del server
        f.CalledAE = xAETitle_WL 'AE a Consultar
        f.CallingAE = xAECalling_WL 'Nuestro AE

        ' The name and ID in the detail boxes are sent as matching keys. When the boxes are empty,
        ' the query is not narrowed by patient.
        ds.Name = LabelNombre.Text
        ds.PatientID = LabelID.Text

        write.WriteLine("------------ Nueva busqueda -------------")
        write.WriteLine("Fecha Inicio: " & fechadicomdesde)
        write.WriteLine("Fecha final: " & fechadicomhasta)
        write.WriteLine("------------ Nueva busqueda -------------")
        write.WriteLine(" ")

        ' Scheduled Procedure Step item: the start date as a DICOM range, an empty start time so
        ' the server returns it, and the modality box as a matching key. For 05/03/2024 to
        ' 07/03/2024 the range is "20240305-20240307".
        DS_QUERY_SPQ.Attributes.Add(&H40, &H2, fechadicomdesde & "-" & fechadicomhasta)
        DS_QUERY_SPQ.Attributes.Add(&H40, &H3, "")
        DS_QUERY_SPQ.Attributes.Add(&H8, &H60, Modality.Text)
        DS_QUERY_SPQ_mac.Add(DS_QUERY_SPQ)

        ' The step item is nested as the Scheduled Procedure Step Sequence (0040,0100). The empty
        ' top-level attributes ask the server to return accession number, birth date, referring
        ' physician, study description and requested procedure description.
        ds.Attributes.Add(&H40, &H100, DS_QUERY_SPQ_mac)
        ds.Attributes.Add(&H8, &H50, "")
        ds.Attributes.Add(&H10, &H30, "")
        ds.Attributes.Add(&H8, &H90, "")
        ds.Attributes.Add(&H8, &H1030, "") 'Identificacion extra en la consulta 
        ds.Attributes.Add(&H32, &H1060, "") 'Tipo de Procedimiento = Type of Study or Treatment


        f.Root = "WORKLIST"

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' wrn.Update paints the wait window before the blocking query starts. The window stays up
        ' until the end of the method.
        Dim wrn As New MensajeEspera
        wrn.Show()
        wrn.Update()
        Try
            ' Any failure inside this Try, from the network query or from reading one response,
            ' jumps to the Catch below and stops the loop at that response. Rows already inserted
            ' stay in WORKLIST.
            rs = f.DoRawQuery(ds) 'Hacer la consulta enviando ALGUNOS PARAMETROS

            contador_pacientes = 0

            ' The response collection is indexed from 1 to Count.
            For i = 1 To rs.Count 'contar hasta la cantidad de pacientes ENCONTRADOS
                rsitem = rs.Item(i)

                'Recapturar los DATA SET
                DS_RESP_SPQ_mac = rsitem.Attributes(&H40, &H100).Value

                ' Only the first item of each response's step sequence is read. Its modality
                ' decides whether the response is kept.
                DS_RESP_SPQ_Item = DS_RESP_SPQ_mac.Item(1) 'este remplaza a DS_PARAM_SPS

                'Obtiene los valores de las variables de los atributos de la respuesta
                NombrePaciente = rsitem.Attributes(&H10, &H10).Value
                IdPaciente = rsitem.PatientID
                Acceso = rsitem.Attributes(&H8, &H50)._Value
                Fecha = rsitem.DateOfBirth.ToString
                ' DateOfBirth.ToString carries a time after the first space; LSet keeps only the
                ' characters before it. A blank date has no space and is kept as it is.
                indice = Fecha.IndexOf(" ")
                If indice >= 0 Then Fecha = LSet(Fecha, indice) 'quitar horario

                ' A birth date the server left blank becomes 01/01/1800. VerificarFechaAnio
                ' refuses any year below 1900, so such a patient cannot be accepted until the year
                ' is entered again.
                If Trim(Fecha) = "" Then
                    Fecha = "01/01/1800"
                End If
                ModalidadItem = DS_RESP_SPQ_Item.Attributes(&H8, &H60)._Value
                NombreMedico = rsitem.Attributes(&H8, &H90)._Value

                DescripcionEstudio = rsitem.Attributes(&H32, &H1060).Value


                ' The modality box "TT" keeps every response. Any other text keeps only responses
                ' whose step modality equals it exactly.
                If ModalidadItem = Me.Modality.Text Or Me.Modality.Text = "TT" Then


                    ' Apostrophes are replaced here as well as in the filter boxes, so stored text
                    ' and filter text stay comparable.
                    NombrePaciente = QuitarApostrofe(NombrePaciente.ToString) 'reemplaza el ' por un espacio
                    NombreMedico = QuitarApostrofe(NombreMedico.ToString)
                    DescripcionEstudio = QuitarApostrofe(DescripcionEstudio.ToString)

                    Dim consulta As String
                    consulta = "INSERT INTO WORKLIST(NOMBRE,IDPACIENTE,NUMEROACCESO,FECHANAC,NOMBREMEDICO,TIPOESTUDIO)"
                    consulta += " VALUES(?,?,?,?,?,?)"

                    write.WriteLine("------------ Nuevo Paciente -------------")
                    write.WriteLine("Nombre Paciente: " & NombrePaciente)
                    write.WriteLine("ID Paciente: " & IdPaciente)
                    write.WriteLine("Acc Paciente: " & Acceso)
                    write.WriteLine("Fecha Nac: " & Fecha)
                    write.WriteLine("Medico: " & NombreMedico)
                    write.WriteLine("Tipo de Estudio: " & DescripcionEstudio)

                    ' ODBC binds "?" markers by position, not by name, so the AddWithValue calls
                    ' must stay in the column order of the INSERT; the "@" names are ignored.
                    ' Prefixing "" turns a Nothing value into an empty string.
                    cmd.CommandText = consulta
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@NOMBRE", "" & NombrePaciente)
                    cmd.Parameters.AddWithValue("@IDPACIENTE", "" & IdPaciente)
                    cmd.Parameters.AddWithValue("@NUMEROACCESO", "" & Acceso)
                    cmd.Parameters.AddWithValue("@FECHANAC", "" & Fecha)
                    cmd.Parameters.AddWithValue("@NOMBREMEDICO", "" & NombreMedico)
                    cmd.Parameters.AddWithValue("@TIPOESTUDIO", "" & DescripcionEstudio)
                    Try
                        ' A failed insert is logged and counted as discarded, and the loop goes on
                        ' with the next response.
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        write.WriteLine("Error paciente: " & ex.Message)
                        numero_pacientes_descartados = numero_pacientes_descartados + 1
                    End Try
                    cmd.Parameters.Clear()

                    ' The prefix length for all three comparisons comes from filter 1. With filter
                    ' 1 "RX", the first 2 characters of the description are compared with "RX" and
                    ' with the first 2 characters of filters 2 and 3; a shorter text is taken whole.
                    ' An empty filter 1 gives length 0, so every inserted row is counted.
                    DiferenciaFiltro = Strings.Left(DescripcionEstudio, Len(TextBoxFiltroTipoEstudio.Text))
                    TextoFiltro = TextBoxFiltroTipoEstudio.Text

                    TextoFiltro2 = TextBoxFiltroTipoEstudio2.Text
                    TextoFiltro3 = TextBoxFiltroTipoEstudio3.Text


                    TextoFiltro2 = Strings.Left(TextoFiltro2, Len(TextBoxFiltroTipoEstudio.Text))
                    TextoFiltro3 = Strings.Left(TextoFiltro3, Len(TextBoxFiltroTipoEstudio.Text))


                    If DiferenciaFiltro = TextoFiltro Or DiferenciaFiltro = TextoFiltro2 Or DiferenciaFiltro = TextoFiltro3 Then
                        ' The count feeds Mensajes and CantPacientes. It is taken after the insert
                        ' attempt, so a matching response whose insert failed is still counted.
                        contador_pacientes = contador_pacientes + 1

                    End If

                    write.WriteLine("------------ Fin Paciente -------------")
                    write.WriteLine(Environment.NewLine)

                End If

            Next

        Catch
            ' Answering No calls Application.Exit, which returns to this method. The rest still
            ' runs and reports whatever was counted before the failure.
            If MessageBox.Show("No pudo conectarse a la red. Desea continuar?", "WORKLIST", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then

                Application.Exit()
            End If
        End Try
        ' The notice about discarded patients is shown only when at least one patient was counted.
        If contador_pacientes = 0 Then
            Mensajes.Text = "No hay pacientes en espera -> " & Today & " / " & TimeOfDay
            CantPacientes.Text = contador_pacientes

        Else
            Mensajes.Text = "Hay " & contador_pacientes & " pacientes en espera ->" & Today & " / " & TimeOfDay
            CantPacientes.Text = contador_pacientes
            If numero_pacientes_descartados > 0 Then
                MessageBox.Show("Se han descartado: " & numero_pacientes_descartados & " pacientes por un posible error de ingreso en la WorkList.", "Falta de datos en la WorkList", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        End If
        write.Close()

        ' Row colours are reset, then the grid is refilled from WORKLIST through the current
        ' filter boxes.
        BorrarFondo()
        wrn.Hide()
        Cursor.Current = Cursors.Default

        'Aqui se llama al filtrado
        LlenaGridFiltrado()
    End Sub

    ''' <summary>
    ''' Fills the detail boxes from the clicked row. Cells 0 to 5 follow the SELECT order: NOMBRE,
    ''' IDPACIENTE, NUMEROACCESO, FECHANAC, NOMBREMEDICO, TIPOESTUDIO.
    ''' </summary>
    Private Sub Worklist_RowHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles Worklist.RowHeaderMouseClick
        Dim i As Integer
        Dim Fecha As String

        Worklist.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect

        Worklist.Rows(e.RowIndex).Selected = True

        If (e.RowIndex >= 0) Then
            Dim row As DataGridViewRow = Me.Worklist.CurrentRow
            PacienteSeleccionado.Text = Convert.ToString(row.Cells(0).Value)
            LabelNombre.Text = Convert.ToString(row.Cells(0).Value)
            LabelID.Text = Convert.ToString(row.Cells(1).Value)
            LabelAcceso.Text = Convert.ToString(row.Cells(2).Value)
            Fecha = Convert.ToString(row.Cells(3).Value)
            ' The birth-date cell text is cut at its first space and split on "/". For "05/03/1980
            ' 0:00:00" the boxes get "05", "03" and "1980".
            i = Fecha.IndexOf(" ")
            Fecha = LSet(Fecha, i)
            LabelFechaNacDia.Text = ObtenerFechaDia(Fecha)
            LabelFechaNacMes.Text = ObtenerFechaMes(Fecha)
            LabelFechaNacAnio.Text = ObtenerFechaAnio(Fecha)
            LabelMedico.Text = Convert.ToString(row.Cells(4).Value)
            LabelTipoEstudio.Text = Convert.ToString(row.Cells(5).Value)
            ' A selected row enables Aceptar and locks the boxes, so a listed patient is sent as
            ' the server gave it unless manual entry unlocks them.
            Aceptar.Enabled = True

            DeshabilitaEdicion()

        End If
    End Sub

    ''' <summary>
    ''' PostgreSQL names the columns in lower case and Mono finds grid columns by name with case, so
    ''' each generated column takes the upper-case name that the code uses.
    ''' </summary>
    Private Sub Worklist_ColumnAdded(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles Worklist.ColumnAdded
        e.Column.Name = e.Column.Name.ToUpper
    End Sub

    Private Sub BorrarFondo()

        With Worklist
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
        End With

    End Sub

    ''' <summary>
    ''' Reloads from the server from scratch: the table is emptied, filters go back to Filtros.dat,
    ''' a new query runs and the details are cleared. Each filter assignment fires its TextChanged
    ''' handler, so the grid is refilled several times along the way.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim comm2 As New OdbcCommand("DELETE FROM WORKLIST")
        comm2.Connection = conn
        comm2.ExecuteNonQuery()

        'Poner a cero el filtrado
        TextBoxFiltroMedico.Text = ""
        TextBoxFiltroNombre.Text = ""
        TextBoxFiltroTipoEstudio.Text = ""
        TextBoxFiltroTipoEstudio2.Text = ""
        TextBoxFiltroTipoEstudio3.Text = ""


        LeerFiltroInicial()
        LeerWorklist()
        BorrarCarteles()

    End Sub

    ''' <summary>
    ''' Checks run in this order: name, ID, the three date boxes, then an accession number that must
    ''' be numeric, then a year of at least 1900. An empty accession number fails IsNumeric. Day and
    ''' month ranges are checked only by their Leave handlers.
    ''' </summary>
    Private Sub Aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aceptar.Click

        If Trim(LabelNombre.Text) = "" Or Trim(LabelID.Text) = "" Or Trim(LabelFechaNacDia.Text) = "" Or Trim(LabelFechaNacMes.Text) = "" Or Trim(LabelFechaNacAnio.Text) = "" Then
            If Trim(LabelNombre.Text) = "" Then

                MessageBox.Show("Debe ingresar un nombre del paciente válido.", "Error de ingreso de datos", MessageBoxButtons.OK, MessageBoxIcon.Information)
                LabelNombre.Text = ""
                LabelNombre.Focus()

            ElseIf Trim(LabelID.Text) = "" Then
                MessageBox.Show("Debe ingresar un ID del paciente válido.", "Error de ingreso de datos", MessageBoxButtons.OK, MessageBoxIcon.Information)
                LabelID.Text = ""
                LabelID.Focus()
            Else

                MessageBox.Show("Debe ingresar una fecha de nacimiento del paciente válida.", "Error de ingreso de datos", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' A blank date is replaced by 01/01/2000, which the user can then correct.
                LabelFechaNacDia.Text = "01"
                LabelFechaNacMes.Text = "01"
                LabelFechaNacAnio.Text = "2000"
                LabelFechaNacDia.Focus()

            End If
        ElseIf Not IsNumeric(LabelAcceso.Text) Then
            LabelAcceso.Text = ""
            LabelAcceso.Focus()
            MessageBox.Show("Debe ingresar un dato numérico.", "Error de ingreso de datos", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ElseIf Not VerificarFechaAnio(LabelFechaNacAnio.Text) Then
            MessageBox.Show("La fecha ingresada no es válida.", "Error de ingreso de datos", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Try
                Dim write As System.IO.StreamWriter
                ' The file gets seven lines: name, ID, accession, birth date as day/month/year,
                ' study type, physician, then TextBoxObraSocial. Study type comes before physician
                ' here, unlike the grid. The file is overwritten each time.
                write = New System.IO.StreamWriter(Application.StartupPath & "\TempDCM\Datos_pacientes_WL.txt", False, System.Text.Encoding.UTF8)

                write.WriteLine(LabelNombre.Text)
                write.WriteLine(LabelID.Text)
                write.WriteLine(LabelAcceso.Text)
                write.WriteLine(LabelFechaNacDia.Text & "/" & LabelFechaNacMes.Text & "/" & LabelFechaNacAnio.Text)
                write.WriteLine(LabelTipoEstudio.Text)
                write.WriteLine(LabelMedico.Text)
                write.WriteLine(TextBoxObraSocial.Text)
                write.Close()
            Catch
                If MsgBox("No se encuentra el directorio \TempDCM\ ", MsgBoxStyle.Exclamation, "WORKLIST") = vbYes Then

                    Application.Exit()
                End If
            End Try
            ' ExitThread ends the message loop on this thread and so closes the form, whether or
            ' not the file was written.
            Application.ExitThread()
        End If
    End Sub

    Private Sub LeerFile()
        Dim sr As New System.IO.StreamReader("C:\Temp\Test.txt")
        Dim txtread As String
        txtread = sr.ReadToEnd
        Do While sr.Peek <> -1
            txtread = sr.ReadLine()
        Loop

        sr.Close()

    End Sub

    ''' <summary>
    ''' Works like the row-header handler, but splits the date first inside a Try. A date without
    ''' two "/" makes it return before the name, ID and other boxes change, so they keep the
    ''' previous patient's values.
    ''' </summary>
    Private Sub Worklist_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Worklist.CellClick


        Dim i As Integer
        Dim Fecha As String

        Worklist.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect

        If (e.RowIndex >= 0) Then
            Dim row As DataGridViewRow = Me.Worklist.CurrentRow
            Worklist.Rows(e.RowIndex).Selected = True

            Fecha = Convert.ToString(row.Cells(3).Value)
            i = Fecha.IndexOf(" ")
            Fecha = LSet(Fecha, i)
            Try
                LabelFechaNacDia.Text = ObtenerFechaDia(Fecha)
                LabelFechaNacMes.Text = ObtenerFechaMes(Fecha)
                LabelFechaNacAnio.Text = ObtenerFechaAnio(Fecha)
            Catch ex As Exception
                Exit Sub

            End Try
            PacienteSeleccionado.Text = Convert.ToString(row.Cells(0).Value)
            LabelNombre.Text = Convert.ToString(row.Cells(0).Value)
            LabelID.Text = Convert.ToString(row.Cells(1).Value)
            LabelAcceso.Text = Convert.ToString(row.Cells(2).Value)
            LabelMedico.Text = Convert.ToString(row.Cells(4).Value)
            LabelTipoEstudio.Text = Convert.ToString(row.Cells(5).Value)
            Aceptar.Enabled = True

            DeshabilitaEdicion()

        End If

    End Sub

    ''' <summary>
    ''' Clears the patient details and disables Aceptar. Of the date, only the day box is cleared;
    ''' the month, year and TextBoxObraSocial keep their text.
    ''' </summary>
    Private Sub BorrarCarteles()
        LabelNombre.Text = ""
        LabelID.Text = ""
        LabelAcceso.Text = ""
        LabelFechaNacDia.Text = ""
        LabelMedico.Text = ""
        LabelTipoEstudio.Text = ""
        Aceptar.Enabled = False
        PacienteSeleccionado.Text = ""
    End Sub

    ''' <summary>
    ''' Manual entry unlocks every detail box, TextBoxObraSocial included, and enables Aceptar,
    ''' whose checks then cover what was typed.
    ''' </summary>
    Private Sub IngresoManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IngresoManual.Click
        HabilitaEdicion()
        Aceptar.Enabled = True
    End Sub

    Private Sub HabilitaEdicion()
        LabelNombre.ReadOnly = False
        LabelID.ReadOnly = False
        LabelAcceso.ReadOnly = False
        LabelFechaNacDia.ReadOnly = False
        LabelFechaNacMes.ReadOnly = False
        LabelFechaNacAnio.ReadOnly = False
        LabelTipoEstudio.ReadOnly = False
        LabelMedico.ReadOnly = False
        TextBoxObraSocial.ReadOnly = False

    End Sub

    ''' <summary>
    ''' Counterpart of HabilitaEdicion over the same nine boxes; the two lists must be changed
    ''' together.
    ''' </summary>
    Private Sub DeshabilitaEdicion()
        LabelNombre.ReadOnly = True
        LabelID.ReadOnly = True
        LabelAcceso.ReadOnly = True
        LabelFechaNacDia.ReadOnly = True
        LabelFechaNacMes.ReadOnly = True
        LabelFechaNacAnio.ReadOnly = True
        LabelTipoEstudio.ReadOnly = True
        LabelMedico.ReadOnly = True
        TextBoxObraSocial.ReadOnly = True

    End Sub


    ''' <summary>
    ''' Config.dat holds one value per line: server IP, port, called AE title, calling AE title, and
    ''' an optional fifth line that turns on the startup query.
    ''' </summary>
    Private Sub LeerConfiguracion()

        Try
            Dim sr As New System.IO.StreamReader(Application.StartupPath & "\Config.dat")
            xIP_WL = sr.ReadLine
            xPort_WL = sr.ReadLine
            xAETitle_WL = sr.ReadLine
            xAECalling_WL = sr.ReadLine
            Dim aux As String = sr.ReadLine
            Try
                ' A missing fifth line makes ReadLine return Nothing, so Equals throws and the
                ' inner Catch sets False.
                If aux.Equals("1") Then
                    conexion_inicial = True
                Else
                    conexion_inicial = False
                End If
            Catch ex As Exception
                conexion_inicial = False
            End Try

            sr.Close()
        Catch
            If MsgBox("No se encuentra el archivo \Config.dat ", MsgBoxStyle.Exclamation, "WORKLIST") = vbYes Then

                Application.Exit()

            End If
            ' Application.Exit returns to its caller, so WORKLISTCPTC_Load goes on after this method.
            Application.Exit()
        End Try

    End Sub

    ''' <summary>
    ''' Filtros.dat gives six lines in order: name filter, physician filter, three study-type
    ''' filters, then modality. Each Text assignment raises TextChanged, so the grid is refiltered
    ''' after every line. A missing line sets its box to an empty string.
    ''' </summary>
    Private Sub LeerFiltroInicial()

        Try
            Dim sr As New System.IO.StreamReader(Application.StartupPath & "\Filtros.dat")
            TextBoxFiltroNombre.Text = sr.ReadLine
            TextBoxFiltroMedico.Text = sr.ReadLine
            TextBoxFiltroTipoEstudio.Text = sr.ReadLine
            TextBoxFiltroTipoEstudio2.Text = sr.ReadLine
            TextBoxFiltroTipoEstudio3.Text = sr.ReadLine
            Modality.Text = sr.ReadLine

            sr.Close()
        Catch
            If MsgBox("No se encuentra el archivo \Filtros.dat ", MsgBoxStyle.Exclamation, "WORKLIST") = vbYes Then

                Application.Exit()
            End If
            Application.Exit()
        End Try

    End Sub


    ''' <summary>
    ''' Shows every row of WORKLIST with no filter. The Columns lookups by upper-case name depend on
    ''' Worklist_ColumnAdded.
    ''' </summary>
    Private Sub LlenaGrid()

        Dim ds As DataSet
        Dim da As OdbcDataAdapter
        ds = New DataSet


        Dim str As String = " SELECT NOMBRE,IDPACIENTE,NUMEROACCESO,FECHANAC,NOMBREMEDICO,TIPOESTUDIO FROM WORKLIST"
        da = New OdbcDataAdapter(str, conn)

        ds.Tables.Add("tabla")

        da.Fill(ds.Tables("tabla"))

        Worklist.DataSource = ds.Tables("tabla")

        Worklist.Columns("NOMBRE").Width = 150
        Worklist.Columns("IDPACIENTE").Width = 80
        Worklist.Columns("NUMEROACCESO").Width = 80
        Worklist.Columns("FECHANAC").Width = 80
        Worklist.Columns("NOMBREMEDICO").Width = 150
        Worklist.Columns("TIPOESTUDIO").Width = 200
        Worklist.Columns("TIPOESTUDIO").HeaderText = "TIPO DE ESTUDIO"
        Worklist.Columns("NOMBREMEDICO").HeaderText = "MEDICO SOLICITANTE"
        Worklist.Columns("IDPACIENTE").HeaderText = "ID PACIENTE"
        Worklist.Columns("FECHANAC").HeaderText = "FECHA DE NACIMIENTO"
        Worklist.Columns("NUMEROACCESO").HeaderText = "NÚMERO DE ACCESSO"
    End Sub


    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LlenaGrid()
    End Sub

    ''' <summary>
    ''' Clearing each filter box fires LlenaGridFiltrado once per box. LlenaGrid then shows the
    ''' whole table.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        TextBoxFiltroMedico.Text = ""
        TextBoxFiltroNombre.Text = ""
        TextBoxFiltroTipoEstudio.Text = ""
        TextBoxFiltroTipoEstudio2.Text = ""
        TextBoxFiltroTipoEstudio3.Text = ""

        LlenaGrid()

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from WORKLIST with prefix filters. Name and physician must start with
    ''' their boxes, and the study type with any one of the three study-type boxes. Each filter gets
    ''' "%" appended, so an empty box becomes "%" and matches any text. With boxes "RX", "TC" and
    ''' "", the third alternative matches every row.
    ''' </summary>
    Private Sub LlenaGridFiltrado()

        Dim ds As DataSet
        Dim da As OdbcDataAdapter
        ds = New DataSet


        Dim str As String = " SELECT NOMBRE,IDPACIENTE,NUMEROACCESO,FECHANAC,NOMBREMEDICO,TIPOESTUDIO FROM WORKLIST WHERE "
        str = str + "NOMBRE LIKE ? "
        str = str + "AND NOMBREMEDICO LIKE ? "
        str = str + "AND (TIPOESTUDIO LIKE ? "
        str = str + "OR TIPOESTUDIO LIKE ? "
        str = str + "OR TIPOESTUDIO LIKE ? )"

        da = New OdbcDataAdapter(str, conn)
        ' These bind to the markers in order: name, physician, then the three study types.
        da.SelectCommand.Parameters.AddWithValue("@NOMBRE", TextBoxFiltroNombre.Text & "%")
        da.SelectCommand.Parameters.AddWithValue("@NOMBREMEDICO", TextBoxFiltroMedico.Text & "%")
        da.SelectCommand.Parameters.AddWithValue("@TIPOESTUDIO1", TextBoxFiltroTipoEstudio.Text & "%")
        da.SelectCommand.Parameters.AddWithValue("@TIPOESTUDIO2", TextBoxFiltroTipoEstudio2.Text & "%")
        da.SelectCommand.Parameters.AddWithValue("@TIPOESTUDIO3", TextBoxFiltroTipoEstudio3.Text & "%")

        ds.Tables.Add("tabla")

        da.Fill(ds.Tables("tabla"))

        Worklist.DataSource = ds.Tables("tabla")

        Worklist.Columns("NOMBRE").Width = 150
        Worklist.Columns("IDPACIENTE").Width = 80
        Worklist.Columns("NUMEROACCESO").Width = 80
        Worklist.Columns("FECHANAC").Width = 80
        Worklist.Columns("NOMBREMEDICO").Width = 150
        Worklist.Columns("TIPOESTUDIO").Width = 200
        Worklist.Columns("TIPOESTUDIO").HeaderText = "TIPO DE ESTUDIO"
        Worklist.Columns("NOMBREMEDICO").HeaderText = "MEDICO SOLICITANTE"
        Worklist.Columns("IDPACIENTE").HeaderText = "ID PACIENTE"
        Worklist.Columns("FECHANAC").HeaderText = "FECHA DE NACIMIENTO"
        Worklist.Columns("NUMEROACCESO").HeaderText = "NÚMERO DE ACCESSO"
    End Sub


    ''' <summary>
    ''' An apostrophe is replaced by a space before filtering. That change fires this handler again,
    ''' and the second pass finds none and only refilters. The other four filter handlers work the
    ''' same way.
    ''' </summary>
    Private Sub TextBoxFiltroNombre_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFiltroNombre.TextChanged
        TextBoxFiltroNombre.Text = QuitarApostrofe(TextBoxFiltroNombre.Text)

        LlenaGridFiltrado()
    End Sub

    Private Sub TextBoxFiltroMedico_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFiltroMedico.TextChanged
        TextBoxFiltroMedico.Text = QuitarApostrofe(TextBoxFiltroMedico.Text)

        LlenaGridFiltrado()

    End Sub

    Private Sub TextBoxFiltroTipoEstudio_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFiltroTipoEstudio.TextChanged
        TextBoxFiltroTipoEstudio.Text = QuitarApostrofe(TextBoxFiltroTipoEstudio.Text)

        LlenaGridFiltrado()
    End Sub

    Private Sub TextBoxFiltroTipoEstudio2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFiltroTipoEstudio2.TextChanged
        TextBoxFiltroTipoEstudio2.Text = QuitarApostrofe(TextBoxFiltroTipoEstudio2.Text)

        LlenaGridFiltrado()
    End Sub

    Private Sub TextBoxFiltroTipoEstudio3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFiltroTipoEstudio3.TextChanged
        TextBoxFiltroTipoEstudio3.Text = QuitarApostrofe(TextBoxFiltroTipoEstudio3.Text)

        LlenaGridFiltrado()
    End Sub

    ''' <summary>
    ''' Replaces each apostrophe with a space, one at a time from the left, so "O'Neil's" becomes "O
    ''' Neil s". Nothing or an empty string is returned unchanged.
    ''' </summary>
    Private Function QuitarApostrofe(ByVal cadena As String) As String

        If String.IsNullOrEmpty(cadena) Then 'Devuelvo la cadena vacía
            Return cadena
        End If

        Dim posicion As Integer = cadena.IndexOf("'")

        While posicion >= 0
            cadena = cadena.Substring(0, posicion) + " " + cadena.Substring(posicion + 1, cadena.Length - (posicion + 1))
            posicion = cadena.IndexOf("'")
        End While

        Return cadena
    End Function

    ''' <summary>
    ''' Splitting helpers for day/month/year text: for "05/03/1980" they return "05", "03" and
    ''' "1980". Text that lacks a needed "/" makes Substring throw, which CellClick catches.
    ''' </summary>
    Private Function ObtenerFechaDia(ByVal cadena As String) As String

        If String.IsNullOrEmpty(cadena) Then 'Devuelvo la cadena vacía
            Return ""
        End If

        Dim posicion As Integer = cadena.IndexOf("/")
        Return cadena.Substring(0, posicion)
    End Function

    Private Function ObtenerFechaMes(ByVal cadena As String) As String

        If String.IsNullOrEmpty(cadena) Then 'Devuelvo la cadena vacía
            Return ""
        End If

        Dim posicion As Integer = cadena.IndexOf("/")
        cadena = cadena.Substring(posicion + 1, cadena.Length - (posicion + 1))
        posicion = cadena.IndexOf("/")
        Return cadena.Substring(0, posicion)
    End Function

    Private Function ObtenerFechaAnio(ByVal cadena As String) As String

        If String.IsNullOrEmpty(cadena) Then 'Devuelvo la cadena vacía
            Return ""
        End If

        Dim posicion As Integer = cadena.IndexOf("/")
        cadena = cadena.Substring(posicion + 1, cadena.Length - (posicion + 1))
        posicion = cadena.IndexOf("/")
        Return cadena.Substring(posicion + 1, cadena.Length - (posicion + 1))
    End Function

    ''' <summary>
    ''' The day box is converted to Integer implicitly, and text that does not convert throws and
    ''' yields False. Only the range 1 to 31 is checked, not against the month.
    ''' </summary>
    Private Function VerificarFechaDia(ByVal cadena As String) As Boolean
        Dim dia As Integer
        Try
            dia = LabelFechaNacDia.Text
            If dia > 31 Or dia < 1 Then Return False
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Private Function VerificarFechaMes(ByVal cadena As String) As Boolean
        Dim mes As Integer
        Try
            mes = LabelFechaNacMes.Text
            If mes > 12 Or mes < 1 Then Return False
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Any whole year from 1900 up passes; there is no upper bound.
    ''' </summary>
    Private Function VerificarFechaAnio(ByVal cadena As String) As Boolean
        Dim ano As Integer
        Try
            ano = LabelFechaNacAnio.Text
            If ano < 1900 Then Return False
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Leaving an invalid box shows a warning and resets the value to "01", or to "1900" for the
    ''' year, so Aceptar later finds a value in range.
    ''' </summary>
    Private Sub LabelFechaNacDia_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelFechaNacDia.Leave
        If Not VerificarFechaDia(LabelFechaNacDia.Text) Then
            MessageBox.Show("El valor ingresado debe ser un número entre 1 y 31.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            LabelFechaNacDia.Text = "01"
        End If
    End Sub

    Private Sub LabelFechaNacMes_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelFechaNacMes.Leave
        If Not VerificarFechaMes(LabelFechaNacMes.Text) Then
            MessageBox.Show("El valor ingresado debe ser un número entre 1 y 12.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            LabelFechaNacMes.Text = "01"
        End If
    End Sub

    Private Sub LabelFechaNacAnio_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelFechaNacAnio.Leave
        If Not VerificarFechaAnio(LabelFechaNacAnio.Text) Then
            MessageBox.Show("El valor ingresado debe ser un número mayor a 1900.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            LabelFechaNacAnio.Text = "1900"
        End If
    End Sub

    ''' <summary>
    ''' Turns day/month/year text into DICOM YYYYMMDD, padding a one-digit day or month: "5/3/2024"
    ''' becomes "20240305". Callers pass Date values that are turned into text implicitly, so the
    ''' day/month/year order comes from the current culture. The year is everything after the second
    ''' "/".
    ''' </summary>
    Private Function ObtenerFechaDicom(ByVal cadena As String) As String
        Dim fecha As String
        Dim mes As String
        Dim dia As String

        Dim posicion As Integer = cadena.IndexOf("/")
        dia = cadena.Substring(0, posicion)
        cadena = cadena.Substring(posicion + 1, cadena.Length - posicion - 1)
        posicion = cadena.IndexOf("/")
        mes = cadena.Substring(0, posicion)
        fecha = cadena.Substring(posicion + 1, cadena.Length - posicion - 1)

        If mes.Length = 1 Then
            mes = "0" & mes
        End If

        If dia.Length = 1 Then
            dia = "0" & dia
        End If

        Return fecha & mes & dia

    End Function

    ''' <summary>
    ''' Settings are read only in WORKLISTCPTC_Load, hence the restart message below.
    ''' </summary>
    Private Sub ButtonConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfig.Click
        ' The configuration form opens only after the service-key dialog reports GetPassOk as
        ' True.
        Dim cs As New ClaveDeServicioTecnico
        cs.ShowDialog()
        If cs.GetPassOk() Then
            Dim cn As New ConfiguracionWL
            cn.ShowDialog()
            If cn.GetFlagOk() Then
                MessageBox.Show("La nueva configuración fué almacenada correctamente" & Environment.NewLine & Environment.NewLine & "Para que los cambios se apliquen, deberá cerrar la aplicación y volver abrirla.", "Configuración almacenada.", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores the filter boxes and modality from Filtros.dat. The grid refilters through the
    ''' TextChanged handlers, but the server is not queried again.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        LeerFiltroInicial()
    End Sub
End Class
