' Edits the worklist connection settings kept in Config.dat and the modality filter kept in
' Filtros.dat, both in the application's startup folder. On load the form fills its controls and
' fields from the two files; on accept it writes them back line by line in the same order they
' were read, so reader and writer line order must stay matched. The IP and port boxes are checked
' when they lose focus, and invalid input is replaced by zeros. Callers read GetFlagOk after the
' form closes to learn whether accept was pressed.
Imports System.IO
Public Class ConfiguracionWL

    ''' <summary>
    ''' Holds the parsed octets filled by VerificarIP in indices 0 to 3.
    ''' </summary>
    Private ip_server() As Integer
    Private puerto_server As Integer
    ''' <summary>
    ''' Filter lines carried over from Filtros.dat and written back unchanged, since this form edits
    ''' only the modality line; any not read stay Nothing and are saved as empty lines.
    ''' </summary>
    Private filtro_nombre As String
    Private filtro_medico As String
    Private filtro_tipo_estudio As String
    Private filtro_tipo_estudio2 As String
    Private filtro_tipo_estudio3 As String
    ''' <summary>
    ''' Reset to False on each load and set to True only by the accept button, even when a file
    ''' write failed.
    ''' </summary>
    Private ok_flag As Boolean


    Sub New()
        ' Gives indices 0 to 4; VerificarIP writes only 0 to 3.
        ReDim ip_server(4)
        InitializeComponent()
    End Sub


    ' Verifica que la IP recibida es válida.
    Private Function VerificarIP(ByVal ip As String, ByVal num_ip() As Integer) As Boolean

        Try
            Dim v_ip As String
            Dim n_pos As Integer = ip.IndexOf(".")
            If n_pos < 0 Then
                Return False
            End If
            For i As Integer = 0 To 3 Step 1
                If i < 3 Then
                    v_ip = ip.Substring(0, n_pos)
                Else
                    v_ip = ip
                End If
                num_ip(i) = Integer.Parse(v_ip)
                ' An out-of-range octet clears all four slots before rejecting.
                If num_ip(i) > 255 Or num_ip(i) < 0 Then
                    num_ip(0) = 0
                    num_ip(1) = 0
                    num_ip(2) = 0
                    num_ip(3) = 0
                    Return False
                End If
                If i < 3 Then
                    ip = ip.Substring(n_pos + 1, ip.Length - (n_pos + 1))
                End If
                ' A dot must still follow before the second and third parts; the fourth needs
                ' none.
                If i < 2 Then
                    n_pos = ip.IndexOf(".")
                    If (n_pos < 0) Then
                        Return False
                    End If
                End If
            Next

        Catch ex As Exception
            ' Parse failures, including empty parts, also zero the four slots.
            num_ip(0) = 0
            num_ip(1) = 0
            num_ip(2) = 0
            num_ip(3) = 0

            Return False

        End Try

        Return True
    End Function

    'Función que acepta los datos de configuración del worklist
    Private Sub buttonAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonAceptar.Click


        ' Both saves run even if the first fails, and the form closes with ok_flag set either way;
        ' the text boxes, not ip_server or puerto_server, are what get saved.
        If Not EscribirDatosWL() Then

            MessageBox.Show("No se pudo guardar el archivo Config.dat.", "Error de escritura.", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End If

        If Not EscribirDatosFiltro() Then

            MessageBox.Show("No se pudo guardar el archivo Filtros.dat.", "Error de escritura.", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End If

        ok_flag = True
        Me.Close()

    End Sub

    ' Si taxtBoxIPServer pierde el foco actualiza el campo ip_server.
    Private Sub textBoxIPServer_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles textBoxIPServer.Leave
        ' On failure the box is reset to a zero address, so a well-formed value is what gets
        ' saved.
        If Not VerificarIP(textBoxIPServer.Text, ip_server) Then
            textBoxIPServer.Text = "0.0.0.0"
            MessageBox.Show("La dirección IP ingresada no es válida.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    ' Si textBoxPuertoServer pierde el foco actualiza el campo puerto_server.
    Private Sub textBoxPuertoServer_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles textBoxPuertoServer.Leave
        Try
            ' Only parsing is checked here; no port range is enforced.
            puerto_server = Integer.Parse(textBoxPuertoServer.Text)
        Catch ex As Exception
            puerto_server = 0
            textBoxPuertoServer.Text = "0"
            MessageBox.Show("El puerto ingresado no es válido.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ' Función que carga cuando se activa la ventana de configuración WorkList.
    Private Sub ConfiguracionWL_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ok_flag = False

        ' Each read failure is reported separately and the form still opens with whatever was
        ' loaded.
        If Not LeerDatosWL() Then

            MessageBox.Show("No se pudo abrir el archivo Config.dat.", "Error de lecutra.", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End If

        If Not LeerModalidad() Then

            MessageBox.Show("No se pudo abrir el archivo Filtros.dat.", "Error de lecutra.", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End If

    End Sub

    ' Función que realiza la lectura del del archivo de configuración (Config.dat).
    Private Function LeerDatosWL() As Boolean

        Try

            Dim lector As StreamReader = New StreamReader(Application.StartupPath & "\Config.dat")
            textBoxIPServer.Text = lector.ReadLine()
            textBoxPuertoServer.Text = lector.ReadLine()
            textBoxAETitleServer.Text = lector.ReadLine()
            TextBoxAETitleLocal.Text = lector.ReadLine()
            ' Fifth line is the connection flag; only the exact text 1 enables it.
            Dim edo_conexion As String = lector.ReadLine()
            ' When the file has fewer than five lines ReadLine returns Nothing, Equals throws, and
            ' this inner handler falls back to disabled without failing the whole read.
            Try
                If edo_conexion.Equals("1") Then

                    CheckBoxHabilitarConexion.Checked = True
                    groupBox1.Enabled = True
                    GroupBox2.Enabled = True

                Else

                    CheckBoxHabilitarConexion.Checked = False
                    groupBox1.Enabled = False
                    GroupBox2.Enabled = False

                End If

            Catch ex As Exception

                CheckBoxHabilitarConexion.Checked = False
                groupBox1.Enabled = False
                GroupBox2.Enabled = False

            End Try

            lector.Close()

        Catch ex As Exception
            Return False

        End Try

        Return True

    End Function

    ' Función que realiza la lectura de los datos del archivo Filtros.dat
    Private Function LeerModalidad() As Boolean

        Try

            Dim lector As StreamReader = New StreamReader(Application.StartupPath & "\Filtros.dat")
            filtro_nombre = lector.ReadLine()
            filtro_medico = lector.ReadLine()
            filtro_tipo_estudio = lector.ReadLine()
            filtro_tipo_estudio2 = lector.ReadLine()
            filtro_tipo_estudio3 = lector.ReadLine()
            ' Sixth line is the only one shown for editing; the first five are kept in fields.
            TextBoxModalidad.Text = lector.ReadLine()
            lector.Close()

        Catch ex As Exception
            Return False

        End Try

        Return True

    End Function

    ' Función que escribe la configuración del WorkList (IP_Server, Puerto_Server, AE_Title_Server y AE_Title_Local) en el archivo Config.dat.
    ' Esta infomración se escribe en modo UTF8.
    Private Function EscribirDatosWL() As Boolean

        Try

            ' False overwrites the file rather than appending.
            Dim escritor As StreamWriter = New StreamWriter(Application.StartupPath & "\Config.dat", False, System.Text.Encoding.UTF8)

            escritor.WriteLine(textBoxIPServer.Text)
            escritor.WriteLine(textBoxPuertoServer.Text)
            escritor.WriteLine(textBoxAETitleServer.Text)
            escritor.WriteLine(TextBoxAETitleLocal.Text)

            ' Written as 1 or 0 to match what LeerDatosWL expects.
            If CheckBoxHabilitarConexion.Checked Then

                escritor.WriteLine("1")

            Else

                escritor.WriteLine("0")

            End If

            escritor.Close()

        Catch ex As Exception
            Return False

        End Try

        Return True

    End Function

    ' Función que escribe la configuración del WorkList (Modal) en el archivo Filtros.dat.
    ' Esta infomración se escribe en modo UTF8.
    Private Function EscribirDatosFiltro() As Boolean

        Try

            Dim escritor As StreamWriter = New StreamWriter(Application.StartupPath & "\Filtros.dat", False, System.Text.Encoding.UTF8)

            ' Lines go out in the order LeerModalidad reads them, so filter values survive a round
            ' trip.
            escritor.WriteLine(filtro_nombre)
            escritor.WriteLine(filtro_medico)
            escritor.WriteLine(filtro_tipo_estudio)
            escritor.WriteLine(filtro_tipo_estudio2)
            escritor.WriteLine(filtro_tipo_estudio3)
            escritor.WriteLine(TextBoxModalidad.Text)
            escritor.Close()

        Catch ex As Exception
            Return False

        End Try

        Return True

    End Function

    ' Función que libera la ventana si no se desea hacer ninguna operación.
    Private Sub buttonCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonCancelar.Click

        ' Closing here leaves ok_flag False, as Load set it.
        Me.Close()

    End Sub

    ' Función que se emplea para saber si el usuario configuró la estación de trabajo o no.
    Public Function GetFlagOk() As Boolean

        ' Reflects only whether accept was pressed, not whether the files were saved.
        Return ok_flag

    End Function


    Private Sub CheckBoxHabilitarConexion_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxHabilitarConexion.Click

        ' Inverts the check state by hand and sets both group boxes to match, the same pairing
        ' LeerDatosWL applies on load.
        If CheckBoxHabilitarConexion.Checked Then

            CheckBoxHabilitarConexion.Checked = False
            groupBox1.Enabled = False
            GroupBox2.Enabled = False

        Else

            CheckBoxHabilitarConexion.Checked = True
            groupBox1.Enabled = True
            GroupBox2.Enabled = True

        End If

    End Sub
End Class
