' Stand-in for the DicomObjects toolkit (a COM product that can't be had here), written for this
' project from what the worklist program calls: only those members. DoRawQuery hands the query
' on to dcmtk's findscu and builds the result data sets from the responses that it writes as XML.

''' <summary>One element of a data set; an element that was not returned reads as empty.</summary>
Public Class DicomAttribute
    Public ReadOnly Group As Integer
    Public ReadOnly Element As Integer
    ''' <summary>Text of the element, or a DicomDataSets for a sequence.</summary>
    Public Value As Object

    Public Sub New(ByVal group As Integer, ByVal element As Integer, ByVal value As Object)
        Me.Group = group
        Me.Element = element
        Me.Value = value
    End Sub

    Public ReadOnly Property _Value() As Object
        Get
            Return Value
        End Get
    End Property
End Class

Public Class DicomAttributes
    Private ReadOnly lista As New List(Of DicomAttribute)

    ''' <summary>Adds the element, or replaces its value when the data set already holds it.</summary>
    Public Sub Add(ByVal group As Integer, ByVal element As Integer, ByVal value As Object)
        lista.RemoveAll(Function(a) a.Group = group And a.Element = element)
        lista.Add(New DicomAttribute(group, element, value))
    End Sub

    Default Public ReadOnly Property Item(ByVal group As Integer, ByVal element As Integer) As DicomAttribute
        Get
            Dim encontrado As DicomAttribute = lista.Find(Function(a) a.Group = group And a.Element = element)
            If encontrado Is Nothing Then Return New DicomAttribute(group, element, "")
            Return encontrado
        End Get
    End Property

    Friend ReadOnly Property Todos() As List(Of DicomAttribute)
        Get
            Return lista
        End Get
    End Property
End Class

Public Class DicomDataSet
    Public ReadOnly Attributes As New DicomAttributes

    Public Property Name() As String
        Get
            Return Attributes(&H10, &H10).Value.ToString
        End Get
        Set(ByVal value As String)
            Attributes.Add(&H10, &H10, value)
        End Set
    End Property

    Public Property PatientID() As String
        Get
            Return Attributes(&H10, &H20).Value.ToString
        End Get
        Set(ByVal value As String)
            Attributes.Add(&H10, &H20, value)
        End Set
    End Property

    ''' <summary>The patient's birth date (0010,0030) as a Date; its text when it is empty or not a date.</summary>
    Public ReadOnly Property DateOfBirth() As Object
        Get
            Dim fecha As Date
            Dim texto As String = Attributes(&H10, &H30).Value.ToString
            If Date.TryParseExact(texto, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, fecha) Then Return fecha
            Return texto
        End Get
    End Property
End Class

''' <summary>A list of data sets, counted from 1.</summary>
Public Class DicomDataSets
    Private ReadOnly lista As New List(Of DicomDataSet)

    Public Sub Add(ByVal ds As DicomDataSet)
        lista.Add(ds)
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return lista.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As DicomDataSet
        Get
            Return lista(index - 1)
        End Get
    End Property
End Class

Public Class DicomQuery
    Public Node As String
    Public Port As Integer
    Public CalledAE As String
    Public CallingAE As String
    Public Root As String

    ''' <summary>
    ''' Sends the data set as the query's keys (each empty value asks for that element, and the birth
    ''' date is always asked for, since DateOfBirth reads it) and returns one data set per response.
    ''' A failed association or query raises an exception.
    ''' </summary>
    Public Function DoRawQuery(ByVal query As DicomDataSet) As DicomDataSets
        If Root <> "WORKLIST" Then Throw New NotSupportedException("Only the WORKLIST root is served: " & Root)
        Dim salida As String = Path.GetTempFileName()
        Dim argumentos As New List(Of String) From {"-W", "-aet", CallingAE, "-aec", CalledAE, Node, Port.ToString, "-Xs", salida}
        If query.Attributes.Todos.Find(Function(a) a.Group = &H10 And a.Element = &H30) Is Nothing Then
            argumentos.AddRange({"-k", "0010,0030="})
        End If
        For Each a As DicomAttribute In query.Attributes.Todos
            Dim tag As String = String.Format("({0:X4},{1:X4})", a.Group, a.Element)
            Dim secuencia As DicomDataSets = TryCast(a.Value, DicomDataSets)
            If secuencia Is Nothing Then
                argumentos.AddRange({"-k", tag & "=" & a.Value.ToString})
            Else
                For i As Integer = 1 To secuencia.Count
                    For Each b As DicomAttribute In secuencia(i).Attributes.Todos
                        argumentos.AddRange({"-k", String.Format("{0}[{1}].({2:X4},{3:X4})={4}", tag, i - 1, b.Group, b.Element, b.Value)})
                    Next
                Next
            End If
        Next

        Try
            Dim inicio As New ProcessStartInfo("findscu", String.Join(" ", argumentos.ConvertAll(Function(s) """" & s.Replace("""", "\""") & """")))
            inicio.UseShellExecute = False
            inicio.RedirectStandardError = True
            Using proceso As Process = Process.Start(inicio)
                Dim errores As String = proceso.StandardError.ReadToEnd()
                proceso.WaitForExit()
                If proceso.ExitCode <> 0 Then
                    Throw New Exception("findscu " & Node & ":" & Port & " (" & CalledAE & "): " & errores)
                End If
            End Using
            Dim xml As New XmlDocument
            xml.Load(salida)
            Return LeerDataSets(xml.DocumentElement, "data-set")
        Finally
            File.Delete(salida)
        End Try
    End Function

    Private Shared Function LeerDataSets(ByVal padre As XmlElement, ByVal nombre As String) As DicomDataSets
        Dim lista As New DicomDataSets
        For Each nodo As XmlElement In padre.SelectNodes(nombre)
            Dim ds As New DicomDataSet
            For Each hijo As XmlElement In nodo.SelectNodes("element|sequence")
                Dim partes() As String = hijo.GetAttribute("tag").Split(","c)
                Dim valor As Object = hijo.InnerText
                If hijo.Name = "sequence" Then valor = LeerDataSets(hijo, "item")
                ds.Attributes.Add(Convert.ToInt32(partes(0), 16), Convert.ToInt32(partes(1), 16), valor)
            Next
            lista.Add(ds)
        Next
        Return lista
    End Function
End Class
