Imports System.Diagnostics
Imports System.Net.Sockets

''' <summary>
''' Worklist server for the tests: dcmtk's wlmscpfs on a loopback port, serving entries made with
''' dump2dcm and scheduled for today.
''' </summary>
Public Class Servidor
    Implements IDisposable

    ''' <summary>
    ''' Fixed loopback port that Config.dat receives through WorklistTests.Archivos; a test that
    ''' needs a dead server points Config.dat at Puerto + 1, where this class never listens.
    ''' </summary>
    Public Const Puerto As Integer = 11170
    ''' <summary>
    ''' Each instance gets its own temporary folder, named from a new GUID in "N" form (32 hex
    ''' digits, no dashes), so no two servers share files; Dispose deletes the whole folder.
    ''' </summary>
    Private ReadOnly carpeta As String = Path.Combine(Path.GetTempPath(), "wl-pruebas-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly proceso As Process

    ''' <summary>
    ''' Builds one worklist item as the text that dump2dcm reads: patient, accession and study
    ''' attributes, then a Scheduled Procedure Step sequence (0040,0100) with one item, opened by
    ''' (fffe,e000) and closed by the item end and sequence end tags. The accession number is reused
    ''' in the study UID suffix and in both procedure IDs. The step date is always the day the test
    ''' runs.
    ''' </summary>
    Public Shared Function Entrada(ByVal nombre As String, ByVal id As String, ByVal acceso As String, ByVal nacimiento As String, ByVal medico As String, ByVal descripcion As String, ByVal modalidad As String) As String
        Return String.Join(vbLf, {"(0008,0050) SH [" & acceso & "]", "(0008,0090) PN [" & medico & "]",
            "(0010,0010) PN [" & nombre & "]", "(0010,0020) LO [" & id & "]", "(0010,0030) DA [" & nacimiento & "]",
            "(0010,0040) CS [O]", "(0020,000d) UI [1.2.826.0.1.3680043.2." & acceso & "]", "(0032,1060) LO [" & descripcion & "]",
            "(0040,0100) SQ", "(fffe,e000) -", "(0008,0060) CS [" & modalidad & "]", "(0040,0001) AE [WLCLIENT]",
            "(0040,0002) DA [" & Date.Today.ToString("yyyyMMdd") & "]", "(0040,0003) TM [0900]", "(0040,0006) PN []",
            "(0040,0007) LO [" & descripcion & "]", "(0040,0009) SH [" & acceso & "]", "(0040,0010) SH []", "(fffe,e00d) -", "(fffe,e0dd) -",
            "(0040,1001) SH [" & acceso & "]", "(0040,1003) SH []"})
    End Function

    Public Sub New(ByVal ParamArray entradas() As String)
        ' wlmscpfs with -dfp serves each subfolder of the data folder under the AE title of that
        ' folder's name, so WLSERVER must match the called AE title in Config.dat.
        Dim ae As String = Path.Combine(carpeta, "WLSERVER")
        Directory.CreateDirectory(ae)
        ' wlmscpfs only serves an AE title folder that holds a lockfile, which can be empty.
        File.WriteAllText(Path.Combine(ae, "lockfile"), "")
        For i As Integer = 0 To entradas.Length - 1
            Dim dump As String = Path.Combine(carpeta, i & ".dump")
            File.WriteAllText(dump, entradas(i))
            ' Waiting for each conversion makes every .wl file exist before the server starts
            ' reading the folder.
            Process.Start("dump2dcm", "-q -g """ & dump & """ """ & Path.Combine(ae, i & ".wl") & """").WaitForExit()
        Next
        ' Without the shell, the executable is started directly; the data folder and the port are
        ' its last arguments.
        proceso = Process.Start(New ProcessStartInfo("wlmscpfs", "-q -dfp """ & carpeta & """ " & Puerto) With {.UseShellExecute = False})
        ' Polls for up to 50 tries of 100 ms, about 5 seconds. If the port never opens, the
        ' constructor still returns, and the test's query fails later.
        For intento As Integer = 1 To 50
            Try
                ' Opening and closing a connection only proves that something listens on the port.
                Using New TcpClient("127.0.0.1", Puerto)
                End Using
                Exit For
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Killing the process and waiting for it to end releases its files before the folder is
        ' deleted.
        proceso.Kill()
        proceso.WaitForExit()
        Directory.Delete(carpeta, True)
    End Sub

End Class
