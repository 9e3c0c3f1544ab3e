Imports System.Reflection

''' <summary>
''' Test helpers: the program's controls by name, its protected events, and the modal windows that an
''' action opens (message boxes and dialogs), answered from a timer that their modal loop runs.
''' </summary>
Public Module Ventanas

    ''' <summary>Modal windows seen, closed but not disposed by the program.</summary>
    Private ReadOnly vistasSinCerrar As New List(Of Form)

    Public Function Ctl(Of T As Control)(ByVal padre As Control, ByVal nombre As String) As T
        Return CType(padre.Controls.Find(nombre, True)(0), T)
    End Function

    ''' <summary>Raises a control's event as the user's action would, through its On... method.</summary>
    Public Sub Evento(ByVal control As Control, ByVal nombre As String, ByVal args As EventArgs)
        control.GetType().GetMethod("On" & nombre, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(control, {args})
    End Sub

    ''' <summary>Caption and text of a message box, or the caption of another window.</summary>
    Public Function Texto(ByVal f As Form) As String
        Dim campo As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If campo Is Nothing Then Return f.Text
        Return f.Text & ": " & CStr(campo.GetValue(f))
    End Function

    ''' <summary>Runs SQL on the program's own connection and returns the first value.</summary>
    Public Function Sql(ByVal texto As String) As Object
        conectarse()
        Using orden As New OdbcCommand(texto, conn)
            Return orden.ExecuteScalar()
        End Using
    End Function

    Public Function Responder(ByVal resultado As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = resultado
    End Function

    ''' <summary>
    ''' Runs accion and hands each modal window that it opens, in order, to the next respuesta; a window
    ''' beyond them, and any still open after 20 seconds, is cancelled, so no run hangs. Returns the texts
    ''' of the windows seen.
    ''' </summary>
    Public Function ConVentanas(ByVal accion As Action, ByVal ParamArray respuestas() As Action(Of Form)) As List(Of String)
        Dim vistas As New List(Of String)
        Dim atendidas As New HashSet(Of Form)
        Dim pendientes As New Queue(Of Action(Of Form))(respuestas)
        Dim limite As Date = Date.Now.AddSeconds(20)
        Using reloj As New Timer With {.Interval = 50}
            AddHandler reloj.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If f.Modal AndAlso f.Visible AndAlso Date.Now > limite Then f.DialogResult = DialogResult.Cancel
                                           If f.Modal AndAlso f.Visible AndAlso atendidas.Add(f) Then
                                               vistas.Add(Texto(f))
                                               vistasSinCerrar.Add(f)
                                               Dim respuesta As Action(Of Form) = If(pendientes.Count > 0, pendientes.Dequeue(), Responder(DialogResult.Cancel))
                                               f.BeginInvoke(Sub() respuesta(f))
                                           End If
                                       Next
                                   End Sub
            reloj.Start()
            accion()
        End Using
        ' Application.Exit and ExitThread leave a quit message that would end the next modal loop.
        Application.DoEvents()
        Return vistas
    End Function

    ''' <summary>
    ''' Disposes the windows that a test left open or closed, dialogs before their owner, so that no
    ''' finalizer does it later (Mono's fails once the owner is gone).
    ''' </summary>
    Public Sub CerrarVentanas()
        For Each f As Form In vistasSinCerrar.Concat(Application.OpenForms.Cast(Of Form)).ToList()
            f.Dispose()
        Next
        vistasSinCerrar.Clear()
        Application.DoEvents()
    End Sub

End Module
