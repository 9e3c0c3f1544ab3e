Public Class ClaveDeServicioTecnico

	''' <summary>
	''' Never reset to False, so once set it stays True for the life of this instance.
	''' </summary>
	Private pass_ok As Boolean

    ''' <summary>
    ''' Al hacer clic en el botón cancelar ocultamos la clave de servicio
    ''' </summary>
    Private Sub buttonCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancelar.Click
        ' Closing a modal dialog keeps the instance for GetPassOk (Mono leaves the other windows
        ' disabled when it is hidden); pass_ok is left unchanged.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Establecemos si el código de seguridad es el adecuado
    ''' </summary>
	Public Function GetPassOk() As Boolean
		Return pass_ok
    End Function

    ''' <summary>
    ''' Cuando clicamos en aceptar verificamos si la clave ha sido ingresada
    ''' correctamente y vemos si proseguimos o no.
    ''' </summary>
    Private Sub buttonAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonAceptar.Click
        ' Exact, case-sensitive comparison with the service password of the program's settings.
        If (maskedTextBox1.Text.Equals(My.Settings.ClaveServicio)) Then
            pass_ok = True
            Me.Close()
        Else
            MessageBox.Show("El password ingresado es incorrecto.", "Error de verificación.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
    End Sub

End Class
