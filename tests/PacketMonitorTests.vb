Imports System.Collections.Concurrent
Imports System.Net
Imports System.Net.Sockets
Imports SOAPSpy

Public Class PacketMonitorTests

    <Fact>
    Public Sub CapturesATcpMessageSentToTheAddress()
        ' A concurrent queue, as NewPacket runs on the monitor's receiving thread.
        Dim packets As New ConcurrentQueue(Of clsPacketMonitor.clsPacket)
        Dim pm As New clsPacketMonitor(IPAddress.Loopback)
        pm.NewPacket = Sub(m, captured) packets.Enqueue(captured)
        ' The Monitor menu stops and starts a monitor again and again.
        pm.Start()
        pm.Stop()
        ' Restarting checks that Start opens a fresh socket after Stop closed the last one.
        pm.Start()
        Dim port As Integer
        Try
            port = SendOverLoopback("<?xml version=""1.0""?><ping/>")
            Threading.Thread.Sleep(500)
        Finally
            pm.Stop()
        End Try

        ' Loopback capture also sees the connection's other packets, so the test picks the single
        ' one ending in the payload.
        Dim p As clsPacketMonitor.clsPacket = packets.Single(Function(x) System.Text.Encoding.ASCII.GetString(x.Raw).EndsWith("<ping/>"))
        Assert.Equal("Tcp", p.Protocol.ToString())
        ' The whole packet arrives, IP header included, so its stated length matches the bytes
        ' captured.
        Assert.Equal(p.Raw.Length, p.TotalLength)
        Assert.Equal(IPAddress.Loopback, p.DestinationAddress)
        Assert.Equal(port, p.DestinationPort)
        Assert.Equal("127.0.0.1:" & port, p.Destination)
        Assert.Matches("^127\.0\.0\.1:\d+$", p.Source)
        Assert.NotEqual(p.Destination, p.Source)
        Assert.InRange(p.Time, DateTime.Now.AddSeconds(-10), DateTime.Now)
    End Sub

End Class
