' Takes a host, port and request text, connects with a blocking clsTcpClient on the UI thread,
' then hands the request to a background thread that calls SendAndWait. The reply comes back
' through ResponseReceived, which moves onto the UI thread, shows the text returned by
' frmMain.ReadParsedPacket, disposes the client and re-enables the inputs. The tcpClient and
' workerThread fields are shared by the click handler, the worker and FormClosing. The inputs stay
' disabled from send until a reply or a connect failure, so the button cannot start a second
' request while one is pending.
Imports System.Threading

Public Class frmSendRequest
    Private tcpClient As clsTcpClient = Nothing
    Private workerThread As Thread = Nothing
    Private callerHost As String = ""
    Private callerPort As Integer = 0

    ''' <summary>
    ''' Host and port are optional so the form can open blank. The values are held until Load copies
    ''' them into the text boxes.
    ''' </summary>
    Sub New(Optional ByVal host As String = "", Optional ByVal port As Integer = 0)
        MyBase.New()
        InitializeComponent()

        callerHost = host
        callerPort = port
    End Sub

#Region "Form Functions"

    Private Sub _showWaitCursor(ByVal bShow As Boolean)
        If bShow Then
            Me.Cursor = Cursors.WaitCursor
            Me.UseWaitCursor = True
        Else
            Me.UseWaitCursor = False
            Me.Cursor = Cursors.Arrow
        End If
    End Sub

#End Region

#Region "Worker thread to deal with TCP Communication"

    ''' <summary>
    ''' Runs on the worker thread, where obj is the request text passed to Thread.Start. SendAndWait
    ''' blocks until a response arrives, and the result is passed to ResponseReceived, which handles
    ''' the switch back to the UI thread.
    ''' </summary>
    Public Sub SendRequestToClient(ByVal obj As Object)
        Dim dataToSend As String = obj
        Dim responseString As String = tcpClient.SendAndWait(dataToSend)
        Me.ResponseReceived(responseString)
    End Sub

    Delegate Sub ResponseReceivedSub(ByVal responseData As String)
    Public Sub ResponseReceived(ByVal responseData As String)
        If Me.InvokeRequired Then
            ' Re-enters this method on the UI thread, because the controls may only be touched
            ' from the thread that created them.
            Me.Invoke(New ResponseReceivedSub(AddressOf ResponseReceived), responseData)
        Else
            ' Clearing the field here means a later FormClosing finds no thread to abort.
            workerThread = Nothing
            Me.txtResponse.Text = frmMain.ReadParsedPacket(responseData)

            If tcpClient IsNot Nothing Then
                tcpClient.Dispose()
                tcpClient = Nothing
            End If

            _showWaitCursor(False)

            Me.txtHost.Enabled = True
            Me.txtPort.Enabled = True
            Me.btnSend.Enabled = True
            Me.txtRequest.Enabled = True
            Me.txtRequest.SelectAll()
            Me.txtRequest.Focus()

            Me.lblStatus.Text = "Ready"
        End If
    End Sub

#End Region

#Region "Form Events"

    Private Sub frmSendRequest_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stops any send still blocked waiting for a reply, then releases the connection.
        If workerThread IsNot Nothing Then
            workerThread.Abort()
            workerThread = Nothing
        End If

        If tcpClient IsNot Nothing Then
            tcpClient.Dispose()
            tcpClient = Nothing
        End If
    End Sub

    Private Sub frmSendRequest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' An empty host or a port of 0 (the constructor defaults) leaves the designer's values in
        ' place.
        If callerHost <> "" Then
            Me.txtHost.Text = callerHost
        End If

        If callerPort > 0 Then
            Me.txtPort.Text = callerPort.ToString()
        End If
    End Sub

    Private Sub frmSendRequest_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.txtHost.SelectAll()
        Me.txtHost.Focus()
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        If Me.txtHost.Text.Trim() = "" Then
            MessageBox.Show("Please enter the host.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtHost.SelectAll()
            Me.txtHost.Focus()

            Exit Sub
        End If

        ' Numeric text too large for an Integer passes this check but makes CInt throw inside the
        ' Try below, where it is reported as a connect failure.
        If Not IsNumeric(Me.txtPort.Text) Then
            MessageBox.Show("Please enter the port number.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtPort.SelectAll()
            Me.txtPort.Focus()

            Exit Sub
        End If

        ' Drops any client left from an earlier attempt before a new one is made.
        If tcpClient IsNot Nothing Then
            tcpClient.Dispose()
            tcpClient = Nothing
        End If

        'disable controls
        Me.txtHost.Enabled = False
        Me.txtPort.Enabled = False
        Me.btnSend.Enabled = False
        Me.txtRequest.Enabled = False

        'update display
        _showWaitCursor(True)
        Me.lblStatus.Text = "Connecting..."
        ' Lets the disabled controls and status text repaint before the blocking connect holds up
        ' the UI thread.
        Application.DoEvents()

        'Start thread once a connection is established
        Try
            'do a blocking connect
            tcpClient = New clsTcpClient(Me.txtHost.Text.Trim(), CInt(Me.txtPort.Text), Nothing)

            'now start worker thread
            workerThread = New Thread(New ParameterizedThreadStart(AddressOf SendRequestToClient))
            ' A background thread does not keep the process alive if the application exits while
            ' it is still waiting.
            workerThread.IsBackground = True
            workerThread.Start(Me.txtRequest.Text)

            Me.lblStatus.Text = "Sending..."
        Catch ex As Exception
            ' Reached when the connect or the thread start fails, so ResponseReceived never runs
            ' and the inputs have to be restored here.
            _showWaitCursor(False)

            MessageBox.Show("Unable to connect to host." + vbCrLf + vbCrLf + "Reason: " + ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Me.txtHost.Enabled = True
            Me.txtPort.Enabled = True
            Me.btnSend.Enabled = True
            Me.txtRequest.Enabled = True
            Me.txtHost.SelectAll()
            Me.txtHost.Focus()

            Me.lblStatus.Text = "Ready"
        End Try
    End Sub

#End Region
End Class
