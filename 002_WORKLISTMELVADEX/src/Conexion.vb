''' <summary>
''' Database connection shared by the worklist and studies programs (the studies project links this
''' file): the project's PostgreSQL database on this machine, through psqlODBC. BoolsAsChar=0
''' brings BORRAR back as a Boolean.
''' </summary>
Public Module Conexion

    Public conn As New OdbcConnection("Driver={PostgreSQL Unicode};Server=localhost;Port=5432;Database=pacientes;Uid=pacientes;Pwd=pacientes;BoolsAsChar=0")
    Public cmd As New OdbcCommand

    Public Sub conectarse()
        If conn.State <> ConnectionState.Open Then conn.Open()
    End Sub

End Module
