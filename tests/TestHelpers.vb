Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module TestHelpers

    ''' <summary>
    ''' Runs the window messages until done() holds or the time is up, and returns done().
    ''' </summary>
    Friend Function PumpUntil(ByVal done As Func(Of Boolean), Optional ByVal milliseconds As Integer = 5000) As Boolean
        Dim until As DateTime = DateTime.Now.AddMilliseconds(milliseconds)
        Do Until done() OrElse DateTime.Now > until
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return done()
    End Function

    ''' <summary>
    ''' Sends text over a new TCP connection to a listener on 127.0.0.1 and returns the listener's
    ''' port once the listener has read it all.
    ''' </summary>
    Friend Function SendOverLoopback(ByVal text As String) As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = DirectCast(listener.LocalEndpoint, IPEndPoint).Port
        Using client As New TcpClient("127.0.0.1", port), server As TcpClient = listener.AcceptTcpClient()
            Dim data As Byte() = System.Text.Encoding.ASCII.GetBytes(text)
            client.GetStream().Write(data, 0, data.Length)
            Dim buffer(data.Length - 1) As Byte
            Dim read As Integer = 0
            Do While read < data.Length
                read += server.GetStream().Read(buffer, read, data.Length - read)
            Loop
        End Using
        listener.Stop()
        Return port
    End Function

End Module
