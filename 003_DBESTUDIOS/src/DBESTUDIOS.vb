Imports System.IO
''' <summary>
''' Scans DirBase for study folders holding paciente.dat, loads them into ESTUDIOS, shows them for
''' filtering and deletion, and writes the chosen path to DPACIENTE.DAT.
''' </summary>
Public Class DBESTUDIOS

    ''' <summary>
    ''' Scratch fields filled by the reader methods for one folder at a time and reused by ListarDir
    ''' for each insert.
    ''' </summary>
    Public NombrePaciente As String
    Public FechaEstudio As String
    Public NumeroDeAcceso As String
    Public TipoDeEstudio As String
    Public NombreDelMedico As String
    Public IdPaciente As String
    Public EdadDelPaciente As String
    Public ObraSocial As String
    Public FechaNacimiento As String
    Public Borrarlo As Boolean
    Public Almacen As String
    Public Tiposerie As String
    Public Sanatorio As String
    Public Equipamiento As String
    Public PathElegido As String
    Public Texto1 As String
    Dim DirBase As String

    Private Sub DBESTUDIOS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load


        'SI EXISTE EL ARCHIVO ELIMINALO
        'BORRA EL ARCHIVO DPACIENTE.DAT
        Try
            ' Removing the previous output first means a stale path is not left behind for the
            ' viewer when this run ends without a choice.
            File.Delete(Application.StartupPath & "\DPACIENTE.DAT")
        Catch exc As System.Exception

        End Try


        conectarse()

        ' The table is rebuilt from the folders on every start, so nothing in ESTUDIOS survives
        ' between runs.
        Dim MyCommand As New OdbcCommand("DELETE FROM ESTUDIOS", conn)
        MyCommand.ExecuteNonQuery()
        ' DirBase is set here and must be read before ListarDir. Its first line is used as-is and
        ' must end with "\".
        LeeDirectorioBase(Application.StartupPath & "\DirRemotoSelec.dat")
        ListarDir(DirBase)
        LlenaGrid()
        OrdenarFechaEstudio()

    End Sub


    Private Sub LlenaGrid()
        Dim SGBD_Odbc As OdbcDataAdapter
        Dim DS As New DataSet
        Dim sSQL As String

        '    (1) INGRESAMOS LA CONSULTA...
        'LAS COLUMNAS PARA MOSTRAR SON LAS USADAS. LAS OTRAS SE DEJAN PARA LAS ESTADISTICAS QUE TIENEN QUE SER MAS PRECISAS.
        sSQL = " SELECT NOMBRE,EDAD,IDPACIENTE,NUMEROACCESO,FECHANAC,NOMBREMEDICO,OBRASOCIAL,TIPOESTUDIO,FECHAEST,ALMACEN,BORRAR FROM ESTUDIOS"


        SGBD_Odbc = New OdbcDataAdapter(sSQL, conn)
        DS.Tables.Add("tabla")
        ' (3) EJECUTAMOS LA CONSULTA Y MOSTRAMOS LOS RESULTADOS...
        SGBD_Odbc.Fill(DS.Tables("tabla"))  'El name del Origen de Datos
        ' Grid columns are generated from the bound DataTable, so the width, ReadOnly and header
        ' settings below only work after this assignment. Their names must match the SELECT list.
        DataGridView1.DataSource = DS.Tables("tabla") 'Bind de la tabla con el Origen de Datos

        'EL TEXTO QUE HAY EN LA SEGUNDA LINEA ES EL NOMBRE DEL CAMPO EN LA BASE
        DataGridView1.Columns("NOMBRE").Width = 180

        DataGridView1.Columns("NOMBRE").ReadOnly = True


        DataGridView1.Columns("EDAD").Width = 60
        DataGridView1.Columns("EDAD").ReadOnly = True


        DataGridView1.Columns("IDPACIENTE").Width = 60
        DataGridView1.Columns("IDPACIENTE").ReadOnly = True


        DataGridView1.Columns("NUMEROACCESO").Width = 80
        DataGridView1.Columns("NUMEROACCESO").ReadOnly = True

        DataGridView1.Columns("FECHANAC").Width = 80
        DataGridView1.Columns("FECHANAC").ReadOnly = True


        DataGridView1.Columns("NOMBREMEDICO").Width = 100
        DataGridView1.Columns("NOMBREMEDICO").ReadOnly = True

        DataGridView1.Columns("OBRASOCIAL").Width = 100
        DataGridView1.Columns("OBRASOCIAL").ReadOnly = True

        DataGridView1.Columns("TIPOESTUDIO").Width = 100
        DataGridView1.Columns("TIPOESTUDIO").ReadOnly = True


        DataGridView1.Columns("FECHAEST").Width = 80
        DataGridView1.Columns("FECHAEST").ReadOnly = True


        DataGridView1.Columns("ALMACEN").Width = 150
        DataGridView1.Columns("ALMACEN").ReadOnly = True
        ' BORRAR is deliberately not ReadOnly, so its check box can be ticked for Borra_Click.
        DataGridView1.Columns("BORRAR").Width = 60

        ' pone las caebceras a mano
        DataGridView1.Columns("TIPOESTUDIO").HeaderText = "TIPO DE ESTUDIO"
        DataGridView1.Columns("NOMBREMEDICO").HeaderText = "MEDICO SOLICITANTE"
        DataGridView1.Columns("OBRASOCIAL").HeaderText = "OBRA SOCIAL"
        DataGridView1.Columns("IDPACIENTE").HeaderText = "ID PACIENTE"
        DataGridView1.Columns("FECHANAC").HeaderText = "FECHA DE NACIMIENTO"
        DataGridView1.Columns("FECHAEST").HeaderText = "FECHA DE ESTUDIO"

        Totalfiltrados.Text = CStr(DataGridView1.Rows.Count)

    End Sub
    Private Sub dataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' Verifica si se ha cliqueado sobre una fila
        ' En la columna "RowHeadersVisible" hay un área que contiene un símbolo que
        ' representa la fila que está cliqueada en ese momento.
        ' Para seleccionar solamente esta columna hay que hacer lo siguiente
        DataGridView1.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        'Obtenemos el Row a partir del contexto (sender)
        If e.RowIndex >= 0 Then
            Dim row As DataGridViewRow

            ' Seleccionamos sólo la fila que se ha cliqueado 
            row = Me.DataGridView1.CurrentRow
            ' Método 1
            'Este método ilumina toda la fila donde se ha cliqueado sobre el símbolo
            Me.DataGridView1.Rows(e.RowIndex).Selected = True

            ' Cells(0) is NOMBRE in the SELECT order.
            Me.PacienteSeleccionado.Text = Convert.ToString(row.Cells(0).Value)

        End If
    End Sub
    ''' <summary>
    ''' PostgreSQL names the columns in lower case and Mono finds grid columns by name with case, so
    ''' each generated column takes the upper-case name that the code uses.
    ''' </summary>
    Private Sub DataGridView1_ColumnAdded(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles DataGridView1.ColumnAdded
        e.Column.Name = e.Column.Name.ToUpper
    End Sub
    Private Sub LeeDirectorio()

        Dim MyCommand As New OdbcCommand("DELETE FROM ESTUDIOS", conn)

        LlenaGrid()

    End Sub
    Private Sub RehacerBase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RehacerBase.Click
        Dim MyCommand As New OdbcCommand("DELETE FROM ESTUDIOS", conn)
        MyCommand.ExecuteNonQuery()

        ListarDir(DirBase)

        LlenaGrid()
    End Sub
    'BUSCAR RECURSOS DE UNA CARPETA...
    'BUSCAR SI DENTRO DE LA CARPETA EXISTE EL PACIENTE.DAT
    Private Sub ListarDir(ByVal sDir As String)
        cmd.CommandType = CommandType.Text
        cmd.Connection = conn

        Dim sName As String
        Dim iCont As Integer

        ' No base folder (DirRemotoSelec.dat missing or empty): there is nothing to scan.
        If sDir = "" Then Exit Sub

        ' Llama a la función incorporada Dir para obtener
        ' el primer subdirectorio.
        sName = Dir(sDir, FileAttribute.Directory)
        iCont = 0

        ' Si no quedan archivos devuelve un ""
        Do Until sName = ""
            If (sName <> "." And sName <> "..") Then
                ' Dir with FileAttribute.Directory also returns plain files, so each name is
                ' checked again. sDir must end with "\" because the name is appended directly.
                If (GetAttr(sDir & sName) And FileAttribute.Directory) = FileAttribute.Directory Then
                    ' Fields still hold values from the previous folder until LeeDatosPaciente
                    ' overwrites them.
                    If VerificaPacienteDat(sDir & sName & "\paciente.dat") = True Then
                        Almacen = sDir & sName
                        Borrarlo = False
                        'SE HACE PORQUE PUEDE TENER UN APOSTROFE EL NOMBRE O EL NOMBRE DEL MEDICO O LA OBRA SOCIAL O EL TIPO DE ESTUDIO
                        NombrePaciente = QuitarApostrofe(NombrePaciente)
                        NombreDelMedico = QuitarApostrofe(NombreDelMedico)
                        ObraSocial = QuitarApostrofe(ObraSocial)
                        TipoDeEstudio = QuitarApostrofe(TipoDeEstudio)
                        Almacen = QuitarApostrofe(Almacen)
                        ' Trim of Nothing returns "", so both a blank line and a missing line get
                        ' the fixed birth date.
                        If Trim(FechaNacimiento) = "" Then
                            'lo pongo a mano para por alguna razon
                            FechaNacimiento = "01/01/1800"
                        End If
                        'PUEDE SER QUE FALLE EL INGRESO EN LA BASE DADO QUE ES UNA MIERDA ACCESS POR ENDE LO ENVOLVEMOS EN
                        'UN TRY CATCH QUE NOS INFORMA CUANTOS ESTUDIOS SE HAN DESCARTADO...
                        Dim cadena As String = "INSERT INTO ESTUDIOS(NOMBRE,EDAD,IDPACIENTE,NUMEROACCESO,FECHANAC,NOMBREMEDICO,OBRASOCIAL,TIPOESTUDIO,FECHAEST,ALMACEN,BORRAR)"
                        cadena = cadena & "VALUES(?,?,?,?,?,?,?,?,?,?,?)"

                        cmd.CommandText = cadena
                        ' cmd is shared for every folder and its parameters are positional, so
                        ' they are cleared before each insert.
                        cmd.Parameters.Clear()
                        ' ReadLine returns Nothing when paciente.dat has fewer lines than
                        ' expected. If(x, "") turns each missing value into an empty string.
                        cmd.Parameters.AddWithValue("@NOMBRE", If(NombrePaciente, ""))
                        cmd.Parameters.AddWithValue("@EDAD", If(EdadDelPaciente, ""))
                        cmd.Parameters.AddWithValue("@IDPACIENTE", If(IdPaciente, ""))
                        cmd.Parameters.AddWithValue("@NUMEROACCESO", If(NumeroDeAcceso, ""))
                        cmd.Parameters.AddWithValue("@FECHANAC", If(FechaNacimiento, ""))
                        cmd.Parameters.AddWithValue("@NOMBREMEDICO", If(NombreDelMedico, ""))
                        cmd.Parameters.AddWithValue("@OBRASOCIAL", If(ObraSocial, ""))
                        cmd.Parameters.AddWithValue("@TIPOESTUDIO", If(TipoDeEstudio, ""))
                        cmd.Parameters.AddWithValue("@FECHAEST", If(FechaEstudio, ""))
                        cmd.Parameters.AddWithValue("@ALMACEN", If(Almacen, ""))
                        cmd.Parameters.AddWithValue("@BORRAR", Borrarlo)
                        Try
                            ' A failed insert only increments iCont. The scan continues, and the
                            ' total is reported once after the loop.
                            cmd.ExecuteNonQuery()
                        Catch ex As Exception
                            iCont = iCont + 1
                            'LOS ESTUDIOS DESCARTADOS SON POR LA INTOLERANCIA A LAS FECHAS DE ACCESS
                        End Try
                    End If

                End If
            End If
            ' Llama a la funcion Dir otra vez sin argumentos 
            ' para devolver el siguiente subdirectorio.
            sName = Dir()
        Loop
        cmd.Parameters.Clear()


        If iCont > 0 Then MessageBox.Show("Se han descartado: " & iCont & " estudios por un posible error de ingreso.", "Falta de datos.", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub
    Public Function VerificaAVIBMP(ByVal Directorio As String) As Boolean
        Dim Archivo As String
        Dim ArchivoDat As String
        ' Create a new DirectoryInfo object.
        Dim dirInfo As DirectoryInfo = New DirectoryInfo(Directorio)
        ' Get the FileInfos representing the files in the directory.
        Dim fileInf() As FileInfo = dirInfo.GetFiles()
        Dim fi As FileInfo
        Dim EXTENSIONARCHIVO As String
        Dim encontrado As Boolean = False

        For Each fi In fileInf
            Archivo = fi.Name
            ' The extension is taken from the last three characters and compared only against the
            ' spellings listed in the cases. "aVi" falls to Case Else.
            EXTENSIONARCHIVO = Strings.Right(Archivo, 3)
            ' "IMG_001.avi" gives "IMG_001.dat". The result is appended to Directorio as a bare
            ' file name, so Directorio must end with "\".
            ArchivoDat = Strings.Left(Archivo, Len(Archivo) - 4) & ".dat"
            Select Case EXTENSIONARCHIVO
                Case "avi", "AVI", "Avi"
                    If File.Exists(Directorio & ArchivoDat) Then
                        Call LeeDatosAVI(Directorio & ArchivoDat)
                        encontrado = True
                        ' Only the first image with a matching .dat file is read.
                        Exit For
                    End If
                Case "bmp", "BMP", "Bmp"
                    If File.Exists(Directorio & ArchivoDat) Then
                        Call LeeDatosBMP(Directorio & ArchivoDat)
                        encontrado = True
                        Exit For
                    End If

                Case Else
                    encontrado = False
            End Select
        Next fi
        VerificaAVIBMP = encontrado
    End Function

    ''' <summary>
    ''' Returns True when the file exists and its fields were read.
    ''' </summary>
    Private Function VerificaPacienteDat(ByVal Directorio As String) As Boolean

        Try
            If File.Exists(Directorio) Then
                Call LeeDatosPaciente(Directorio)
                VerificaPacienteDat = True
            Else
                VerificaPacienteDat = False
            End If
        Catch exc As System.Exception
            VerificaPacienteDat = False
        End Try

    End Function

    '****************************************************************
    Private Sub LeeDatosAVI(ByRef FileData As String)
        Dim Numero As Short
        Dim Texto As String
        Dim i As Short


        'EL ARCHIVO DATOS DE LA IMAGEN SIEMPRE TIENE EL MISMO NOMBRE QUE EL ARCHIVO DE LA IMAGEN SOLO QUE SU EXTENSION CAMBIA. ES .DAT
        FileOpen(1, FileData, OpenMode.Input)
        ' A .dat file shorter than expected makes LineInput throw; Finally closes it all the same.
        Try
        For i = 0 To 9
            Texto = LineInput(1)
        Next
        Texto = LineInput(1)
        If Texto = "" Then
            ' Empty lines are stored as a single space instead of "".
            Texto = " "
        End If

        Tiposerie = Texto
        For i = 0 To 8
            Texto = LineInput(1)
        Next
        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        NombrePaciente = Texto
        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        Sanatorio = Texto
        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        NombreDelMedico = Texto
        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        TipoDeEstudio = Texto
        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        EdadDelPaciente = Texto
        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        Equipamiento = Texto
        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        FechaEstudio = Texto
        Numero = Len(FechaEstudio)
        ' A date whose length is not 10 characters is replaced by the first 10 characters of the
        ' .dat file's timestamp. The timestamp is converted with CStr, so the format follows the
        ' current culture, for example "25/03/2014 10:15:00" gives "25/03/2014".
        If Numero <> 10 Then
            FechaEstudio = Strings.Left(CStr(FileDateTime(FileData)), 10)
        End If

        Finally
            FileClose(1)
        End Try

    End Sub
    '****************************************************************
    Private Sub LeeDatosBMP(ByRef FileData As String)
        Dim Numero As Short
        Dim Texto As String
        Dim i As Short


        'EL ARCHIVO DATOS DE LA IMAGEN SIEMPRE TIENE EL MISMO NOMBRE QUE EL ARCHIVO DE LA IMAGEN SOLO QUE SU EXTENSION CAMBIA. ES .DAT
        FileOpen(1, FileData, OpenMode.Input)
        Try

        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        Tiposerie = Texto
        For i = 0 To 6
            Texto = LineInput(1)
        Next
        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        NombrePaciente = Texto
        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        Sanatorio = Texto
        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        NombreDelMedico = Texto
        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        TipoDeEstudio = Texto
        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        EdadDelPaciente = Texto
        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        Equipamiento = Texto
        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        Texto = LineInput(1)
        If Texto = "" Then
            Texto = " "
        End If

        FechaEstudio = Texto
        Numero = Len(FechaEstudio)
        If Numero <> 10 Then
            FechaEstudio = Strings.Left(CStr(FileDateTime(FileData)), 10)
        End If

        Finally
            FileClose(1)
        End Try

    End Sub


    Private Sub dataGridView1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        'Obtenemos el Row a partir del contexto (sender)
        If e.RowIndex >= 0 Then
            Dim row As DataGridViewRow

            ' Seleccionamos sólo la fila que se ha cliqueado 
            row = Me.DataGridView1.CurrentRow
            ' Método 1
            'Este método ilumina toda la fila donde se ha cliqueado sobre el símbolo
            Me.DataGridView1.Rows(e.RowIndex).Selected = True
            Me.PacienteSeleccionado.Text = Convert.ToString(row.Cells(0).Value)
            PathElegido = Convert.ToString(row.Cells(8).Value)

        End If
    End Sub

    Private Sub Form_Unload(ByVal Cancel As Integer)
        'AL CERRAR EL FORMULARIO SE CREA UN ARCHIVO DPACIENTE.DAT CON EL PATH DEL PACIENTE ELEGIDO
        Try
            ' False overwrites any existing file. Encoding.UTF8 writes a byte-order mark before
            ' the path.
            Dim myWriter As New System.IO.StreamWriter(Application.StartupPath & "\DPACIENTE.DAT", False, System.Text.Encoding.UTF8)
            myWriter.WriteLine(PathElegido)
            myWriter.Close()
        Catch exc As System.Exception
            If MsgBox("No se encuentra el directorio \ANGIOPLUS\", MsgBoxStyle.Exclamation, "BASE DE PACIENTES") = MsgBoxResult.Yes Then
                Application.Exit()
            End If

        End Try
        ' Ends this thread's message loop whether or not the write succeeded.
        Application.ExitThread()
    End Sub

    Private Sub Aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aceptar.Click

        Dim Pos As Integer
        'Obtenemos el Row a partir del contexto (sender)
        Dim row As DataGridViewRow
        row = Me.DataGridView1.CurrentRow
        ' With no row (an empty or filtered-out grid) there is no study to choose.
        If row Is Nothing Then Exit Sub
        Me.PacienteSeleccionado.Text = Convert.ToString(row.Cells(0).Value)
        ' Cells(9) is ALMACEN in the SELECT order.
        PathElegido = Convert.ToString(row.Cells(9).Value)
        'LIMPIA LE PATH...
        'PRIMERO ELIMINA LA UNIDAD...

        Pos = PathElegido.IndexOf("\")
        PathElegido = PathElegido.Substring(Pos + 1, PathElegido.Length - (Pos + 1))
        'LUEGO ELIMINA LA CARPETA ROOT...
        Pos = PathElegido.IndexOf("\")
        PathElegido = PathElegido.Substring(Pos + 1, PathElegido.Length - (Pos + 1))

        Form_Unload(0)

    End Sub
    Private Sub Filtro()

    End Sub
    Private Sub txtFiltro_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtFiltroNombre.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter (13) and "*" (42) are ignored by the Texto1 tracking.
        If KeyAscii = 13 Or KeyAscii = 42 Then
            Exit Sub
        End If
        ' An uninitialised Texto1 (Nothing) compares equal to "" here. Clearing the box raises
        ' TextChanged, which reruns the filtered query.
        If KeyAscii = 8 And Texto1 = "" Then
            Me.DataGridView1.Refresh()
            Me.txtFiltroNombre.Text = ""
            Exit Sub
        End If
        If KeyAscii = 8 Then  'Si backspace quito el ultimo caracter del filtro
            Texto1 = Strings.Left(Texto1, Len(Texto1) - 1)
        ElseIf (KeyAscii >= 65 And KeyAscii <= 90) Or (KeyAscii >= 97 And KeyAscii <= 122) Or (KeyAscii >= 48 And KeyAscii <= 57) Or KeyAscii = 47 Or KeyAscii = 32 Or KeyAscii = 46 Then
            'Si es A-Z ó a-z permito el ingreso de la letra
            Texto1 = Texto1 & Chr(KeyAscii)
        End If
        Filtro()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub LeeDatosPaciente(ByRef FileData As String)
        ' The reading order below is the line order of paciente.dat. A read error goes on to
        ' VerificaPacienteDat, so the fields of an earlier folder are not stored for this one.
        Dim myReader As New System.IO.StreamReader(FileData, System.Text.Encoding.UTF8)
        NombrePaciente = myReader.ReadLine()
        IdPaciente = myReader.ReadLine()
        NumeroDeAcceso = myReader.ReadLine()
        FechaNacimiento = myReader.ReadLine()
        TipoDeEstudio = myReader.ReadLine()
        NombreDelMedico = myReader.ReadLine()
        ObraSocial = myReader.ReadLine()
        EdadDelPaciente = myReader.ReadLine()
        FechaEstudio = myReader.ReadLine()
        myReader.Close()
    End Sub
    Private Sub Marcar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub Desmarcar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub Borra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Borra.Click

        Dim i As Integer
        Dim rows As Integer
        Dim Borrado As Boolean
        Dim dirdel As String
        Dim Result As DialogResult
        Dim MyCommand As New OdbcCommand("DELETE FROM ESTUDIOS", conn)

        ' AllowUserToAddRows is False in the designer, so RowCount - 1 is the last real row index.
        rows = DataGridView1.RowCount - 1

        Result = MessageBox.Show("¿Está seguro que desea borrar los estudios?", "Salir", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If Result = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        For i = 0 To rows
            ' Cells(10) is BORRAR, the only column LlenaGrid leaves editable, so this reads the
            ' boxes the user ticked. A NULL in this cell would make CBool throw.
            Borrado = CBool(DataGridView1.Rows(i).Cells(10).Value)
            If Borrado = True Then
                ' The folder is rebuilt as DirBase & NOMBRE & " - " & NUMEROACCESO & "\", so only
                ' study folders named that way directly under DirBase are removed. Cells(0) and
                ' Cells(3) follow the SELECT column order.
                dirdel = DirBase & DataGridView1.Rows(i).Cells(0).Value & " - " & DataGridView1.Rows(i).Cells(3).Value & "\"
                Try
                    Directory.Delete(dirdel, True)
                Catch ex As Exception
                    MessageBox.Show("No se pudo borrar el estudio: '" & DataGridView1.Rows(i).Cells(0).Value & " - " & DataGridView1.Rows(i).Cells(3).Value & "'.", "Error al borrar estudio.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        Next i

        ' The table is emptied and the storage folder rescanned rather than deleting rows one by
        ' one, so the grid only shows folders that still exist after the deletes.
        MyCommand.ExecuteNonQuery()

        ListarDir(DirBase)
        LlenaGrid()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        LlenaGridFiltrado()


    End Sub

    ''' <summary>
    ''' Same columns as LlenaGrid, ordered by FECHAEST with the newest first.
    ''' </summary>
    Private Sub OrdenarFechaEstudio()
        Dim SGBD_Odbc As OdbcDataAdapter
        Dim DS As New DataSet
        Dim sSQL As String

        '    (1) INGRESAMOS LA CONSULTA...
        'LAS COLUMNAS PARA MOSTRAR SON LAS USADAS. LAS OTRAS SE DEJAN PARA LAS ESTADISTICAS QUE TIENEN QUE SER MAS PRECISAS.
        sSQL = " SELECT NOMBRE,EDAD,IDPACIENTE,NUMEROACCESO,FECHANAC,NOMBREMEDICO,OBRASOCIAL,TIPOESTUDIO,FECHAEST,ALMACEN,BORRAR FROM ESTUDIOS ORDER BY FECHAEST DESC"


        SGBD_Odbc = New OdbcDataAdapter(sSQL, conn)
        DS.Tables.Add("tabla")
        ' (3) EJECUTAMOS LA CONSULTA Y MOSTRAMOS LOS RESULTADOS...
        SGBD_Odbc.Fill(DS.Tables("tabla"))  'El name del Origen de Datos
        DataGridView1.DataSource = DS.Tables("tabla") 'Bind de la tabla con el Origen de Datos

        'EL TEXTO QUE HAY EN LA SEGUNDA LINEA ES EL NOMBRE DEL CAMPO EN LA BASE
        DataGridView1.Columns("NOMBRE").Width = 180
        DataGridView1.Columns("EDAD").Width = 60
        DataGridView1.Columns("IDPACIENTE").Width = 60


        DataGridView1.Columns("NUMEROACCESO").Width = 80
        DataGridView1.Columns("FECHANAC").Width = 80
        DataGridView1.Columns("NOMBREMEDICO").Width = 100
        DataGridView1.Columns("OBRASOCIAL").Width = 100
        DataGridView1.Columns("TIPOESTUDIO").Width = 100
        DataGridView1.Columns("FECHAEST").Width = 80
        DataGridView1.Columns("ALMACEN").Width = 150
        DataGridView1.Columns("BORRAR").Width = 60

        ' pone las caebceras a mano
        DataGridView1.Columns("TIPOESTUDIO").HeaderText = "TIPO DE ESTUDIO"
        DataGridView1.Columns("NOMBREMEDICO").HeaderText = "MEDICO SOLICITANTE"
        DataGridView1.Columns("OBRASOCIAL").HeaderText = "OBRA SOCIAL"
        DataGridView1.Columns("IDPACIENTE").HeaderText = "ID PACIENTE"
        DataGridView1.Columns("FECHANAC").HeaderText = "FECHA DE NACIMIENTO"
        DataGridView1.Columns("FECHAEST").HeaderText = "FECHA DE ESTUDIO"

        Totalfiltrados.Text = CStr(DataGridView1.Rows.Count)

    End Sub
    Private Sub LlenaGridFiltrado()
        Dim SGBD_Odbc As OdbcDataAdapter
        Dim DS As New DataSet
        Dim sSQL As String


        '    (1) INGRESAMOS LA CONSULTA...
        ' para filtrar por cadena vacía hay que hacerlo de la siguiente manera:
        'SELECT*FROM tabla WHERE CAMPO LIKE ‘%’
        sSQL = " SELECT NOMBRE,EDAD,IDPACIENTE,NUMEROACCESO,FECHANAC,NOMBREMEDICO,OBRASOCIAL,TIPOESTUDIO,FECHAEST,ALMACEN,BORRAR FROM ESTUDIOS WHERE "
        sSQL = sSQL & "NOMBRE LIKE ? "
        sSQL = sSQL & "AND NOMBREMEDICO LIKE ? "
        sSQL = sSQL & "AND OBRASOCIAL LIKE ? "
        sSQL = sSQL & "AND TIPOESTUDIO LIKE ? "
        sSQL = sSQL & "AND ALMACEN LIKE ? "
        sSQL = sSQL & "AND NUMEROACCESO LIKE ? "
        ' ODBC parameters bind by position, not by name. The AddWithValue calls below must stay
        ' in the same order as the ? marks in sSQL.
        SGBD_Odbc = New OdbcDataAdapter(sSQL, conn)
        ' Each filter is a prefix match: "GAR" becomes "GAR%" and matches "GARCIA". An empty box
        ' gives "%", which matches any non-NULL value. ListarDir never inserts NULL strings, so
        ' empty filters keep every row.
        SGBD_Odbc.SelectCommand.Parameters.AddWithValue("@NOMBRE", Me.txtFiltroNombre.Text & "%")
        SGBD_Odbc.SelectCommand.Parameters.AddWithValue("@NOMBREMEDICO", Me.txtFiltroNombreMedico.Text & "%")
        SGBD_Odbc.SelectCommand.Parameters.AddWithValue("@OBRASOCIAL", Me.txtFiltroObraSocial.Text & "%")
        SGBD_Odbc.SelectCommand.Parameters.AddWithValue("@TIPOESTUDIO", Me.txtFiltroTipoEstudio.Text & "%")
        ' PostgreSQL's LIKE takes the backslash as its escape character, so the path's own are doubled.
        SGBD_Odbc.SelectCommand.Parameters.AddWithValue("@ALMACEN", Me.txtFiltroAlmacenamiento.Text.Replace("\", "\\") & "%")
        SGBD_Odbc.SelectCommand.Parameters.AddWithValue("@NUMEROACCESO", Me.TextBoxFiltroAccessNumber.Text & "%")
        DS.Tables.Add("tabla")
        ' (3) EJECUTAMOS LA CONSULTA Y MOSTRAMOS LOS RESULTADOS...
        SGBD_Odbc.Fill(DS.Tables("tabla"))  'El name del Origen de Datos
        DataGridView1.DataSource = DS.Tables("tabla") 'Bind de la tabla con el Origen de Datos

        'EL TEXTO QUE HAY EN LA SEGUNDA LINEA ES EL NOMBRE DEL CAMPO EN LA BASE
        DataGridView1.Columns("NOMBRE").Width = 180
        DataGridView1.Columns("EDAD").Width = 60
        DataGridView1.Columns("IDPACIENTE").Width = 60


        DataGridView1.Columns("NUMEROACCESO").Width = 80
        DataGridView1.Columns("FECHANAC").Width = 80
        DataGridView1.Columns("NOMBREMEDICO").Width = 100
        DataGridView1.Columns("OBRASOCIAL").Width = 100
        DataGridView1.Columns("TIPOESTUDIO").Width = 100
        DataGridView1.Columns("FECHAEST").Width = 80
        DataGridView1.Columns("ALMACEN").Width = 150
        DataGridView1.Columns("BORRAR").Width = 60

        ' pone las caebceras a mano
        DataGridView1.Columns("TIPOESTUDIO").HeaderText = "TIPO DE ESTUDIO"
        DataGridView1.Columns("NOMBREMEDICO").HeaderText = "MEDICO SOLICITANTE"
        DataGridView1.Columns("OBRASOCIAL").HeaderText = "OBRA SOCIAL"
        DataGridView1.Columns("IDPACIENTE").HeaderText = "ID PACIENTE"
        DataGridView1.Columns("FECHANAC").HeaderText = "FECHA DE NACIMIENTO"
        DataGridView1.Columns("FECHAEST").HeaderText = "FECHA DE ESTUDIO"

        Totalfiltrados.Text = CStr(DataGridView1.Rows.Count)


    End Sub

    Private Sub txtFiltroNombre_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFiltroNombre.TextChanged
        'NO LE PONE NI APOSTROFES UY

        txtFiltroNombre.Text = QuitarApostrofe(txtFiltroNombre.Text)
        LlenaGridFiltrado()
    End Sub

    Private Sub txtFiltroObraSocial_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFiltroObraSocial.TextChanged

        txtFiltroObraSocial.Text = QuitarApostrofe(txtFiltroObraSocial.Text)
        LlenaGridFiltrado()
    End Sub

    Private Sub txtFiltroTipoEstudio_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFiltroTipoEstudio.TextChanged

        txtFiltroTipoEstudio.Text = QuitarApostrofe(txtFiltroTipoEstudio.Text)
        LlenaGridFiltrado()
    End Sub

    Private Sub txtFiltroNombreMedico_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFiltroNombreMedico.TextChanged

        txtFiltroNombreMedico.Text = QuitarApostrofe(txtFiltroNombreMedico.Text)
        LlenaGridFiltrado()

    End Sub

    Private Sub txtFiltroAlmacenamiento_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFiltroAlmacenamiento.TextChanged

        txtFiltroAlmacenamiento.Text = QuitarApostrofe(txtFiltroAlmacenamiento.Text)
        LlenaGridFiltrado()

    End Sub

    Private Sub ButtonQuitarFiltros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonQuitarFiltros.Click
        txtFiltroNombre.Text = ""
        txtFiltroNombreMedico.Text = ""
        txtFiltroObraSocial.Text = ""
        txtFiltroTipoEstudio.Text = ""
        txtFiltroAlmacenamiento.Text = ""
        TextBoxFiltroAccessNumber.Text = ""

        LlenaGrid()

    End Sub
    'SE HACE PORQUE PUEDE TENER UN APOSTROFE EL NOMBRE O EL NOMBRE DEL MEDICO O LA OBRA SOCIAL O EL TIPO DE ESTUDIO
    Private Function QuitarApostrofe(ByVal cadena As String) As String
        Dim i As Integer

        'si es nula o vacía se sale
        If String.IsNullOrEmpty(cadena) Then
            ' Nothing and "" are returned unchanged.
            Return cadena
        End If

        i = cadena.IndexOf("'")
        Do While i >= 0

            ' Each apostrophe becomes a space, so the length stays the same: "O'Neil" becomes "O
            ' Neil". The loop ends when IndexOf returns -1.
            cadena = cadena.Substring(0, i) & " " & cadena.Substring(i + 1, cadena.Length - (i + 1))

            i = cadena.IndexOf("'")
        Loop

        ' retorna el resultado
        Return cadena

    End Function

    Private Sub TextBoxFiltroAccessNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFiltroAccessNumber.TextChanged
        TextBoxFiltroAccessNumber.Text = QuitarApostrofe(TextBoxFiltroAccessNumber.Text)
        LlenaGridFiltrado()
    End Sub

    Private Sub LeeDirectorioBase(ByRef FileData As String)
        Try
            Dim myReader As New System.IO.StreamReader(FileData, System.Text.Encoding.UTF8)
            DirBase = myReader.ReadLine()
            myReader.Close()
        Catch exc As System.Exception
            MsgBox("No se encuentra el archivo \DirRemotoSelec.dat", MsgBoxStyle.Exclamation, "BASE DE PACIENTES")
        End Try

    End Sub

End Class
