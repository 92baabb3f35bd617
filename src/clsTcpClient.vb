Imports System.IO
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' A blocking TCP connection that sends a request and reads the whole reply.
''' </summary>
Public Class clsTcpClient
    Implements IDisposable

    ''' <summary>
    ''' How long the peer may stay silent, once it has started to reply, before the reply is taken
    ''' as whole.
    ''' </summary>
    Private Const REPLY_TIMEOUT As Integer = 3000

    Private m_Client As TcpClient
    Private m_Encoding As Encoding

    ''' <summary>
    ''' Connects at once and throws when it can't. textEncoding turns the request and the reply
    ''' into bytes and back; Nothing takes ASCII, as the main window reads packets.
    ''' </summary>
    Public Sub New(ByVal host As String, ByVal port As Integer, ByVal textEncoding As Encoding)
        m_Encoding = If(textEncoding, Encoding.ASCII)
        m_Client = New TcpClient(host, port)
    End Sub

    ''' <summary>
    ''' Returns everything the peer sends until it closes the connection, or until it stays silent
    ''' for REPLY_TIMEOUT after replying.
    ''' </summary>
    Public Function SendAndWait(ByVal text As String) As String
        Dim stream As NetworkStream = m_Client.GetStream()
        Dim request As Byte() = m_Encoding.GetBytes(text)
        stream.Write(request, 0, request.Length)

        Dim reply As New MemoryStream()
        Dim buffer(8191) As Byte
        Do
            Dim count As Integer
            Try
                count = stream.Read(buffer, 0, buffer.Length)
            Catch ex As IOException
                ' Silent for REPLY_TIMEOUT, or the connection was reset.
                Exit Do
            End Try
            If count = 0 Then Exit Do
            reply.Write(buffer, 0, count)
            m_Client.ReceiveTimeout = REPLY_TIMEOUT
        Loop
        Return m_Encoding.GetString(reply.ToArray())
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Client.Close()
    End Sub

End Class
