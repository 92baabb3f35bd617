Imports System.Net
Imports System.Net.Sockets
Imports System.Threading.Tasks
Imports SOAPSpy

Public Class SendRequestTests

    ''' <summary>
    ''' Accepts one connection on 127.0.0.1, reads the request up to its end marker, writes the
    ''' reply in the given parts, a moment apart, then closes. Returns the port and the request.
    ''' </summary>
    Private Function Peer(ByVal ParamArray replyParts As String()) As Tuple(Of Integer, Task(Of String))
        ' Port 0 lets the system pick a free port, read back from LocalEndpoint for the caller.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        ' The peer runs on a pool thread, leaving the test thread free to drive the form or the
        ' client.
        Dim request As Task(Of String) = Task.Run(Function()
                Using client As TcpClient = listener.AcceptTcpClient()
                    Dim stream As NetworkStream = client.GetStream()
                    Dim text As String = ""
                    Dim buffer(8191) As Byte
                    ' The request is read up to its closing Envelope tag, since the client keeps
                    ' its side open while it waits for the reply.
                    Do Until text.Contains("</soap:Envelope>")
                        text &= System.Text.Encoding.ASCII.GetString(buffer, 0, stream.Read(buffer, 0, buffer.Length))
                    Loop
                    For Each part In replyParts
                        Dim data As Byte() = System.Text.Encoding.ASCII.GetBytes(part)
                        stream.Write(data, 0, data.Length)
                        ' 200 ms between parts is well under the client's 3000 ms REPLY_TIMEOUT,
                        ' so its reads go on and join the parts.
                        Threading.Thread.Sleep(200)
                    Next
                    ' Closing the connection as the Using block ends makes the client's read
                    ' return zero, ending its reply.
                    listener.Stop()
                    Return text
                End Using
            End Function)
        Return Tuple.Create(DirectCast(listener.LocalEndpoint, IPEndPoint).Port, request)
    End Function

    Private Const REQUEST As String = "<?xml version=""1.0""?><soap:Envelope><soap:Body><Ping/></soap:Body></soap:Envelope>"

    <Fact>
    Public Sub SendShowsTheReplyCutToItsXml()
        Dim reply As String = "<?xml version=""1.0""?><soap:Envelope><soap:Body><PingResponse/></soap:Body></soap:Envelope>"
        Dim server = Peer("HTTP/1.1 200 OK" & vbCrLf & "Content-Type: text/xml" & vbCrLf & vbCrLf & reply)
        Dim frm As New frmSendRequest("127.0.0.1", server.Item1)
        frm.Show()
        Application.DoEvents()
        Assert.Equal("127.0.0.1", frm.txtHost.Text)
        Assert.Equal(server.Item1.ToString(), frm.txtPort.Text)
        frm.txtRequest.Text = REQUEST
        frm.btnSend.PerformClick()
        Assert.True(PumpUntil(Function() frm.txtResponse.Text <> ""))
        ' The HTTP status line and headers are dropped; only the XML part of the reply is shown.
        Assert.Equal(reply, frm.txtResponse.Text)
        ' Result waits for the peer, which returns only once it has read the whole request.
        Assert.Equal(REQUEST, server.Item2.Result)
        Assert.Equal("Ready", frm.lblStatus.Text)
        Assert.True(frm.btnSend.Enabled)
        frm.Close()
    End Sub

    <Fact>
    Public Sub SendAndWaitReturnsAReplySplitOverSeveralWrites()
        Dim server = Peer("<a>", "one", "</a>")
        Using client As New clsTcpClient("127.0.0.1", server.Item1, Nothing)
            ' Three writes of "<a>", "one" and "</a>" come back as one string.
            Assert.Equal("<a>one</a>", client.SendAndWait(REQUEST))
        End Using
    End Sub

End Class
