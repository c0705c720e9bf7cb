' Stand-in for the DTE capture web service (ICapturaDteExterno), which can't be had here.
' It listens with HttpListener on the address given as its first argument (the client endpoint
' of src/App.config) and answers the SOAP call CapturarDte with a RespuestaCaptura, serialized
' from the program's own data contract (src/ServiceReference1). It works from its input:
' base64File is the base64 of a UTF-8 text whose first line reads "type;folio;..." (further
' fields are ignored), and extensionArchivo must be TXT.
'   type 39 or 41 (boleta):       TerminadoOk, TrackId "ES BOLETA", FolioDte the folio.
'   type 61 (nota de credito):    TerminadoOk, TrackId a number assigned here, FolioDte the folio.
'   anything else, an empty or undecodable file or no folio: TerminadoOk false, with
'   Error.Codigo and Error.Descripcion.
Imports System.Net
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Xml
Imports CapturaDte.ServiceReference1

Module Program
    Const Soap As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Const Tempuri As String = "http://tempuri.org/"
    Private ultimoTrackId As Integer = 1000

    Sub Main(args As String())
        Dim oyente As New HttpListener
        oyente.Prefixes.Add(args(0))
        oyente.Start()
        Console.WriteLine("CapturaDte escuchando en " & args(0))
        Do
            Dim contexto = oyente.GetContext()
            Try
                Responder(contexto)
            Catch ex As Exception
                Console.WriteLine(ex)
                contexto.Response.StatusCode = 500
            End Try
            contexto.Response.Close()
        Loop
    End Sub

    ' Replies under the request's own element name, so CapturarDteAsync is answered too.
    Private Sub Responder(contexto As HttpListenerContext)
        Dim pedido As New XmlDocument
        pedido.Load(contexto.Request.InputStream)
        Dim operacion = pedido.GetElementsByTagName("Body", Soap)(0).SelectSingleNode("*")
        Dim respuesta = Capturar(Parametro(operacion, "base64File"), Parametro(operacion, "extensionArchivo"))
        Dim cuerpo As New IO.MemoryStream
        Using escritor = XmlWriter.Create(cuerpo, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
            escritor.WriteStartElement("s", "Envelope", Soap)
            escritor.WriteStartElement("s", "Body", Soap)
            escritor.WriteStartElement(operacion.LocalName & "Response", Tempuri)
            Dim serializador As New DataContractSerializer(GetType(RespuestaCaptura), operacion.LocalName & "Result", Tempuri)
            serializador.WriteObject(escritor, respuesta)
            escritor.WriteEndDocument()
        End Using
        ' A whole reply with its length, on a connection closed after it.
        contexto.Response.ContentType = "text/xml; charset=utf-8"
        contexto.Response.ContentLength64 = cuerpo.Length
        contexto.Response.KeepAlive = False
        cuerpo.WriteTo(contexto.Response.OutputStream)
    End Sub

    Private Function Parametro(operacion As XmlNode, nombre As String) As String
        Dim nodo = operacion(nombre, Tempuri)
        Return If(nodo Is Nothing, "", nodo.InnerText)
    End Function

    Private Function Capturar(base64File As String, extensionArchivo As String) As RespuestaCaptura
        If extensionArchivo <> "TXT" Then Return Rechazo("1", "Extension no soportada: " & extensionArchivo)
        Dim texto As String
        Try
            texto = Encoding.UTF8.GetString(Convert.FromBase64String(base64File))
        Catch ex As FormatException
            Return Rechazo("2", "El archivo no esta en Base64")
        End Try
        If texto.Trim() = "" Then Return Rechazo("3", "El archivo esta vacio")
        Dim campos = texto.Split({vbCr, vbLf}, StringSplitOptions.None)(0).Split(";"c)
        If campos.Length < 2 OrElse campos(1).Trim() = "" Then Return Rechazo("4", "Falta el folio")
        Dim respuesta As New RespuestaCaptura With {.TerminadoOk = True, .FolioDte = campos(1).Trim()}
        Select Case campos(0).Trim()
            Case "39", "41"
                respuesta.TrackId = "ES BOLETA"
            Case "61"
                ultimoTrackId += 1
                respuesta.TrackId = CStr(ultimoTrackId)
            Case Else
                Return Rechazo("5", "Tipo de documento no soportado: " & campos(0))
        End Select
        Return respuesta
    End Function

    Private Function Rechazo(codigo As String, descripcion As String) As RespuestaCaptura
        Return New RespuestaCaptura With {.Error = New [Error] With {.Codigo = codigo, .Descripcion = descripcion}}
    End Function
End Module
