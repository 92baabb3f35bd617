' Stand-in for a SOAP web service, to send requests to and watch on this machine. It listens on
' 127.0.0.1 at the port given on its command line, reads each HTTP POST (headers up to a blank
' line, then Content-Length bytes of body) and answers with a SOAP envelope holding the request's
' operation as <operation>Response with the same content, or a SOAP Fault when the body is no
' SOAP envelope. Each connection is closed once answered.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml

Module SoapService

    Private Const SOAP_NS As String = "http://schemas.xmlsoap.org/soap/envelope/"

    Sub Main(ByVal args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("SOAP service listening on " & listener.LocalEndpoint.ToString())
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Try
                    Answer(client.GetStream())
                Catch ex As IOException
                    Console.WriteLine("Error: " & ex.Message)
                End Try
            End Using
        Loop
    End Sub

    Private Sub Answer(ByVal stream As NetworkStream)
        Dim headers As New StringBuilder()
        Do Until Regex.IsMatch(headers.ToString(), "\r?\n\r?\n$")
            Dim b As Integer = stream.ReadByte()
            If b < 0 Then Exit Sub
            headers.Append(ChrW(b))
        Loop
        Dim length As Match = Regex.Match(headers.ToString(), "^Content-Length:\s*(\d+)", RegexOptions.IgnoreCase Or RegexOptions.Multiline)
        Dim body(If(length.Success, CInt(length.Groups(1).Value), 0) - 1) As Byte
        Dim read As Integer = 0
        Do While read < body.Length
            Dim count As Integer = stream.Read(body, read, body.Length - read)
            If count = 0 Then Exit Do
            read += count
        Loop

        Dim status As String = "200 OK"
        Dim result As String
        Try
            Dim doc As New XmlDocument()
            doc.LoadXml(Encoding.UTF8.GetString(body, 0, read))
            Dim ns As New XmlNamespaceManager(doc.NameTable)
            ns.AddNamespace("soap", SOAP_NS)
            Dim operation As XmlNode = doc.SelectSingleNode("/soap:Envelope/soap:Body/*", ns)
            If operation Is Nothing Then Throw New XmlException("The request holds no SOAP Body element.")
            result = "<" & operation.LocalName & "Response xmlns=""" & operation.NamespaceURI & """>" & _
                     operation.InnerXml & "</" & operation.LocalName & "Response>"
        Catch ex As XmlException
            status = "500 Internal Server Error"
            result = "<soap:Fault><faultcode>soap:Client</faultcode><faultstring>" & _
                     SecurityElement.Escape(ex.Message) & "</faultstring></soap:Fault>"
        End Try
        Console.WriteLine(status & ": " & result)

        Dim content As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf & _
            "<soap:Envelope xmlns:soap=""" & SOAP_NS & """><soap:Body>" & result & "</soap:Body></soap:Envelope>")
        Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & _
            "Content-Type: text/xml; charset=utf-8" & vbCrLf & _
            "Content-Length: " & content.Length & vbCrLf & _
            "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(head, 0, head.Length)
        stream.Write(content, 0, content.Length)
    End Sub

End Module
