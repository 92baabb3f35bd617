Imports System.Net
Imports System.Net.Sockets
Imports SOAPSpy

''' <summary>
''' The main window as the program starts it: the default instance, shown, monitoring each local
''' IPv4 address (run as root, in a network namespace of its own, where that is 127.0.0.1).
''' </summary>
Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' Its 64 ASCII bytes make each packet built from it 104 bytes long: 40 header bytes plus 64 of
    ''' payload.
    ''' </summary>
    Private Const MESSAGE As String = "<?xml version=""1.0""?><soap:Envelope><soap:Body/></soap:Envelope>"

    ''' <summary>
    ''' My.Forms gives a new form once the last one is disposed, and xUnit builds a new instance for
    ''' each test, so each test starts with a fresh window.
    ''' </summary>
    Private ReadOnly main As frmMain = SOAPSpy.My.MyProject.Forms.frmMain

    Public Sub New()
        main.Show()
        ' Every test begins with the monitors already running, since this waits, pumping messages,
        ' until the window reports Monitoring.
        Assert.True(PumpUntil(Function() main.lblStatus.Text = "Monitoring"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ExitStopsEveryMonitor has already disposed the window, and closing a disposed form would
        ' throw.
        If Not main.IsDisposed Then main.Close()
    End Sub

    Private Function MonitorItems() As List(Of ToolStripMenuItem)
        ' Only items whose Tag holds a monitor count, which leaves out separators and any item
        ' tagged otherwise.
        Return main.mnuMonitor.DropDown.Items.OfType(Of ToolStripMenuItem)().Where(Function(m) TypeOf m.Tag Is clsPacketMonitor).ToList()
    End Function

    ''' <summary>
    ''' A TCP packet from 10.1.1.source:50001 to 10.1.1.9:8080. Its type of service is not zero, so
    ''' that its only double null is the TCP urgent pointer, where the window's message text begins.
    ''' </summary>
    Private Function Packet(ByVal source As Byte, ByVal payload As String) As clsPacketMonitor.clsPacket
        Dim data As Byte() = System.Text.Encoding.ASCII.GetBytes(payload)
        ' 20 bytes of IPv4 header plus 20 of TCP header, stored high byte first as TotalLength
        ' reads it.
        Dim length As Integer = 40 + data.Length
        ' &H45 gives version 4 and a 20-byte IPv4 header, so clsPacket finds the ports at byte 20;
        ' byte 9 is 6, TCP; &HC351 and &H1F90 read big-endian as 50001 and 8080.
        Dim raw As Byte() = New Byte() {&H45, &H10, CByte(length \ 256), CByte(length Mod 256), &H12, &H34, &H40, 0, &H40, 6, &HAB, &HCD, _
            10, 1, 1, source, 10, 1, 1, 9, _
            &HC3, &H51, &H1F, &H90, 1, 2, 3, 4, 5, 6, 7, 8, &H50, &H18, &HFF, &HFF, &H12, &H34, 0, 0}
        Return New clsPacketMonitor.clsPacket(raw.Concat(data).ToArray())
    End Function

    ''' <summary>
    ''' Stops the capture, then hands the packets to the window through the NewPacket delegate
    ''' that its Load handler set on the first monitor.
    ''' </summary>
    Private Sub Feed(ByVal ParamArray packets As clsPacketMonitor.clsPacket())
        ' Stopping first keeps real traffic from adding rows to the counts the tests check.
        main.mnuStopMonitoring.PerformClick()
        Dim pm As clsPacketMonitor = DirectCast(MonitorItems()(0).Tag, clsPacketMonitor)
        For Each p In packets
            ' The assertions right after Feed rely on the window having added the rows by the time
            ' this call returns.
            pm.NewPacket(pm, p)
        Next
    End Sub

    <Fact>
    Public Sub StartMonitorsEachLocalIPv4Address()
        ' The menu must list these IPv4 addresses, in this order.
        Dim expected = Dns.GetHostEntry(Dns.GetHostName()).AddressList.Where(Function(a) a.AddressFamily = AddressFamily.InterNetwork).Select(Function(a) a.ToString()).ToList()
        Dim items = MonitorItems()
        Assert.Equal(expected, items.Select(Function(m) m.Text).ToList())
        Assert.All(items, Sub(m) Assert.True(m.Checked))
        Assert.True(main.mnuStopMonitoring.Enabled)
        Assert.StartsWith("SOAP Spy - Monitoring ", main.Text)
    End Sub

    <Fact>
    Public Sub ListsThePacketsOfEachSoapMessage()
        Feed(Packet(2, "POST / HTTP/1.1" & vbCrLf & vbCrLf & "<?xml version=""1.0""?><soap:Envelope>"), _
             Packet(3, "<b>no start marker</b>"), _
             Packet(2, "<Item>Apple</Item>"), _
             Packet(2, "</soap:Envelope>"), _
             Packet(2, "<after>end</after>"))

        Dim rows = main.lvPacketSpy.Items.Cast(Of ListViewItem)().ToList()
        ' Only the source-2 packets from the XML declaration to the closing Envelope tag are
        ' listed: 95 is 40 header bytes plus 55 of payload, and 58 and 56 add 18 and 16.
        Assert.Equal(New String() {"95", "58", "56"}, rows.Select(Function(r) r.SubItems(3).Text).ToArray())
        Assert.All(rows, Sub(r) Assert.Equal("10.1.1.2:50001", r.SubItems(1).Text))
        Assert.All(rows, Sub(r) Assert.Equal("10.1.1.9:8080", r.SubItems(2).Text))
        ' 95 + 58 + 56 gives the 209 bytes.
        Assert.Equal("Intercepted 3 packet(s) [209 byte(s)]", main.lblStatus.Text)
        rows(0).Selected = True
        ' The pane shows the packet from its XML declaration on, without the HTTP request line and
        ' blank line.
        Assert.Equal("<?xml version=""1.0""?><soap:Envelope>", main.txtPacket.Text)
    End Sub

    <Fact>
    Public Sub CopyPacketPutsTheSelectedMessageOnTheClipboard()
        ' Swapping Body for Header gives the two rows different text, so each copy shows which row
        ' was read.
        Feed(Packet(2, MESSAGE), Packet(3, MESSAGE.Replace("Body", "Header")))
        main.lvPacketSpy.Items(1).Selected = True
        main.mnuCopyPacket.PerformClick()
        Assert.Equal(MESSAGE.Replace("Body", "Header"), Clipboard.GetText())
        main.lvPacketSpy.Items(0).Selected = True
        main.mnuPopupCopyPacket.PerformClick()
        Assert.Equal(MESSAGE, Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub CopyItemPutsTheRowOnTheClipboard()
        Feed(Packet(2, MESSAGE))
        Dim row As ListViewItem = main.lvPacketSpy.Items(0)
        row.Selected = True
        main.mnuPopupCopyItem.PerformClick()
        ' The first column is read from the row itself; 104 is 40 + 64.
        Assert.Equal(row.Text & vbTab & "10.1.1.2:50001" & vbTab & "10.1.1.9:8080" & vbTab & "104", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub ClearPacketsResetsTheListThePaneAndTheCounts()
        Feed(Packet(2, MESSAGE), Packet(3, MESSAGE))
        main.lvPacketSpy.Items(0).Selected = True
        main.mnuClearPackets.PerformClick()
        Assert.Equal(0, main.lvPacketSpy.Items.Count)
        Assert.Equal("", main.txtPacket.Text)
        Assert.Equal("Ready", main.lblStatus.Text)
        Feed(Packet(2, MESSAGE))
        ' One packet and 104 bytes, not three, shows the counts restarted at zero.
        Assert.Equal("Intercepted 1 packet(s) [104 byte(s)]", main.lblStatus.Text)
    End Sub

    <Fact>
    Public Sub StopMonitoringStopsEveryMonitor()
        ' This message is captured on a monitor's own thread, so the test pumps messages until its
        ' row appears.
        SendOverLoopback(MESSAGE)
        Assert.True(PumpUntil(Function() main.lvPacketSpy.Items.Count = 1))
        Assert.Equal(MESSAGE, main.ReadParsedPacket(DirectCast(main.lvPacketSpy.Items(0).Tag, clsPacketMonitor.clsPacket)))

        main.mnuStopMonitoring.PerformClick()
        Assert.All(MonitorItems(), Sub(m) Assert.False(m.Checked))
        Assert.Equal("SOAP Spy", main.Text)
        SendOverLoopback(MESSAGE)
        ' PumpUntil returns False when no second row has appeared within a second.
        Assert.False(PumpUntil(Function() main.lvPacketSpy.Items.Count > 1, 1000))
    End Sub

    <Fact>
    Public Sub ExitStopsEveryMonitor()
        ' The monitors are taken before Exit, while the menu holding them still exists.
        Dim monitors = MonitorItems().Select(Function(m) DirectCast(m.Tag, clsPacketMonitor)).ToList()
        main.mnuExit.PerformClick()
        Assert.True(main.IsDisposed)

        Dim captured As Integer = 0
        For Each pm In monitors
            ' Any packet still captured after the window is gone is counted here; Interlocked, as
            ' receiving threads call it.
            pm.NewPacket = Sub(m, p) Threading.Interlocked.Increment(captured)
        Next
        SendOverLoopback(MESSAGE)
        Threading.Thread.Sleep(500)
        Assert.Equal(0, captured)
    End Sub

End Class
