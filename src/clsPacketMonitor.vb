Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Captures the IPv4 packets sent to one local address through a raw socket, on a thread of its
''' own, and hands each one to NewPacket.
''' </summary>
Public Class clsPacketMonitor

    Public Delegate Sub NewPacketEventHandler(ByVal pm As clsPacketMonitor, ByVal p As clsPacket)

    ''' <summary>
    ''' Called on the monitor's receiving thread for every packet captured.
    ''' </summary>
    Public NewPacket As NewPacketEventHandler

    Private m_IP As IPAddress
    Private m_Socket As Socket = Nothing

    Public Sub New(ByVal ip As IPAddress)
        m_IP = ip
    End Sub

    Public ReadOnly Property IP() As IPAddress
        Get
            Return m_IP
        End Get
    End Property

    ''' <summary>
    ''' Opens a fresh capture. Windows takes every IP packet through ReceiveAll; elsewhere (Mono on
    ''' Linux) a TCP raw socket receives the TCP packets sent to the address, IP header included.
    ''' </summary>
    Public Sub Start()
        Dim windows As Boolean = Environment.OSVersion.Platform = PlatformID.Win32NT
        Dim s As New Socket(AddressFamily.InterNetwork, SocketType.Raw, If(windows, ProtocolType.IP, ProtocolType.Tcp))
        s.Bind(New IPEndPoint(m_IP, 0))
        If windows Then
            s.IOControl(IOControlCode.ReceiveAll, BitConverter.GetBytes(1), Nothing)
        End If
        m_Socket = s

        Dim receiver As New Thread(AddressOf Receive)
        receiver.IsBackground = True
        receiver.Start(s)
    End Sub

    ''' <summary>
    ''' Closes the socket, which ends the receiving thread; it does not wait for that thread, which
    ''' may be waiting for the UI thread that calls Stop.
    ''' </summary>
    Public Sub [Stop]()
        If m_Socket IsNot Nothing Then
            m_Socket.Close()
            m_Socket = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Under Mono, Windows Forms wakes its X11 message loop through a TCP connection of its own
    ''' over loopback, and every Invoke writes to it: handed on, its packets would cause more of
    ''' them without end. Returns that connection's two ends, or none where there is no such
    ''' connection.
    ''' </summary>
    Private Shared Function WakeConnection() As String()
        Dim x11 As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUIX11")
        If x11 IsNot Nothing Then
            Dim wake As Socket = DirectCast(x11.GetField("wake", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Socket)
            If wake IsNot Nothing Then
                Return New String() {wake.LocalEndPoint.ToString(), wake.RemoteEndPoint.ToString()}
            End If
        End If
        Return New String() {}
    End Function

    Private Sub Receive(ByVal obj As Object)
        Dim s As Socket = DirectCast(obj, Socket)
        Dim wake As String() = WakeConnection()
        Dim buffer(65535) As Byte
        Try
            Do
                Dim count As Integer = s.Receive(buffer)
                Dim raw(count - 1) As Byte
                Array.Copy(buffer, raw, count)
                Dim p As New clsPacket(raw)
                If Array.IndexOf(wake, p.Source) < 0 Then
                    NewPacket(Me, p)
                End If
            Loop
        Catch ex As SocketException
            ' Stop closed the socket.
        Catch ex As ObjectDisposedException
            ' Stop closed the socket, or the window that took the packets is gone.
        End Try
    End Sub

    ''' <summary>
    ''' One captured packet: its IPv4 header, then the ports of a TCP or UDP packet.
    ''' </summary>
    Public Class clsPacket
        Private m_Raw As Byte()
        Private m_Time As DateTime
        Private m_SourcePort As Integer = 0
        Private m_DestinationPort As Integer = 0

        Public Sub New(ByVal raw As Byte())
            m_Raw = raw
            m_Time = DateTime.Now
            If Protocol = ProtocolType.Tcp OrElse Protocol = ProtocolType.Udp Then
                Dim offset As Integer = (raw(0) And &HF) * 4
                m_SourcePort = raw(offset) * 256 + raw(offset + 1)
                m_DestinationPort = raw(offset + 2) * 256 + raw(offset + 3)
            End If
        End Sub

        Public ReadOnly Property Raw() As Byte()
            Get
                Return m_Raw
            End Get
        End Property

        Public ReadOnly Property Time() As DateTime
            Get
                Return m_Time
            End Get
        End Property

        Public ReadOnly Property Protocol() As ProtocolType
            Get
                Return CType(m_Raw(9), ProtocolType)
            End Get
        End Property

        Public ReadOnly Property TotalLength() As Integer
            Get
                Return m_Raw(2) * 256 + m_Raw(3)
            End Get
        End Property

        Private Function AddressAt(ByVal offset As Integer) As IPAddress
            Return New IPAddress(New Byte() {m_Raw(offset), m_Raw(offset + 1), m_Raw(offset + 2), m_Raw(offset + 3)})
        End Function

        Public ReadOnly Property DestinationAddress() As IPAddress
            Get
                Return AddressAt(16)
            End Get
        End Property

        Public ReadOnly Property DestinationPort() As Integer
            Get
                Return m_DestinationPort
            End Get
        End Property

        Public ReadOnly Property Source() As String
            Get
                Return AddressAt(12).ToString() & ":" & m_SourcePort.ToString()
            End Get
        End Property

        Public ReadOnly Property Destination() As String
            Get
                Return DestinationAddress.ToString() & ":" & m_DestinationPort.ToString()
            End Get
        End Property
    End Class

End Class
