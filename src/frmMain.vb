' Lets the user pick local IPv4 interfaces to capture on, then lists captured TCP packets whose
' text looks like SOAP or XML. Load builds one menu item per IPv4 address and stores a
' clsPacketMonitor in its Tag. Shown clicks every such item, so OnHostsClick starts each monitor.
' Monitors report packets through OnNewPacket, which moves the call onto the UI thread, filters
' the packet, adds a row, and updates allowedList so later packets of the same message are kept.
' Viewing, finding, copying, saving and sending requests all work from the selected row's Tag,
' which holds its packet.
Imports System.Windows.Forms
Imports System.Threading
Imports System.Net
Imports System.Net.Sockets

Public Class frmMain

#Region " Form Code "

#Region " Declarations"

    Private Delegate Sub UpdatePacketList(ByVal p As clsPacketMonitor.clsPacket)

    ''' <summary>
    ''' Compared with p.Protocol.ToString(), so only packets whose protocol name renders exactly as
    ''' "Tcp" are considered.
    ''' </summary>
    Private Const FILTER_PROTOCOL As String = "Tcp"

    ''' <summary>
    ''' Running count and byte total for the status bar; OnNewPacket adds to them and
    ''' mnuClearPackets resets them, both under the lvPacketSpy lock.
    ''' </summary>
    Private packetsTotal As Integer = 0
    Private packetsSize As Double = 0

    ''' <summary>
    ''' Holds the p.Source strings that sent a SOAP start marker without an end marker yet. Their
    ''' next packets are accepted even without a start marker, so a message split over several
    ''' packets is listed whole.
    ''' </summary>
    Private allowedList As ArrayList = New ArrayList()
#End Region

    ''' <summary>
    ''' Sets Cursor and UseWaitCursor together; callers wrap a long loop with True and then False.
    ''' </summary>
    Private Sub _showWaitCursor(ByVal bShow As Boolean)
        If bShow Then
            Me.Cursor = Cursors.WaitCursor
            Me.UseWaitCursor = True
        Else
            Me.UseWaitCursor = False
            Me.Cursor = Cursors.Arrow
        End If
    End Sub

    ''' <summary>
    ''' Decodes the packet's raw bytes as ASCII, where any byte above 127 becomes '?', and trims the
    ''' text with the string overload.
    ''' </summary>
    Public Function ReadParsedPacket(ByVal p As clsPacketMonitor.clsPacket) As String
        Return ReadParsedPacket(System.Text.Encoding.ASCII.GetString(p.Raw))
    End Function

    ''' <summary>
    ''' Drops everything up to the first pair of nulls, then everything before the first SOAP_BEGIN
    ''' marker found. E.g. "ab\0\0POST /x &lt;?xml v" gives "POST /x &lt;?xml v" and then "&lt;?xml
    ''' v". If no marker is found, the text after the nulls is returned as is.
    ''' </summary>
    Public Function ReadParsedPacket(ByVal data As String) As String
        Dim str As String
        str = data
        ' Only the first double null is cut; any later null stays in the text, and OnNewPacket
        ' rejects text that still has one.
        If (str.Contains(vbNullChar & vbNullChar)) Then
            str = str.Substring(str.IndexOf(vbNullChar & vbNullChar) + 2)
        End If
        ' Markers are tried in array order, not by position, so "<?xml" wins even when "<soap:"
        ' appears earlier in the text.
        For Each s In SOAP_BEGIN
            If (str.Contains(s)) Then
                str = str.Substring(str.IndexOf(s))
                Exit For
            End If
        Next
        Return str
    End Function

    ''' <summary>
    ''' Start markers; OnNewPacket also uses them to decide whether a packet from an unlisted source
    ''' counts as SOAP data.
    ''' </summary>
    Private SOAP_BEGIN() As String = New String() _
                                {"<?xml", "<soap:"}

    ''' <summary>
    ''' End markers; a packet containing one ends its source's message and removes the source from
    ''' allowedList.
    ''' </summary>
    Private SOAP_END() As String = New String() _
                                {"</soap:Envelope>"}


#End Region

    Private Sub frmMain_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Change the color of the split control to highlight the active window
        splitMain.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlDark)
    End Sub

    Private Sub frmMain_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' Change the color of the split control to highlight the active window
        splitMain.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.InactiveBorder)
    End Sub

    ''' <summary>
    ''' Stops any running monitors before the form closes by reusing the Stop menu handler, which is
    ''' enabled only while a monitor runs.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If mnuStopMonitoring.Enabled Then
            '  stop monitoring
            mnuStopMonitoring.PerformClick()
        End If
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Addresses come from the DNS entry for this host name, and only IPv4 ones get a
            ' monitor and a menu item.
            Dim ipAddresses As IPAddress() = Dns.GetHostEntry(Dns.GetHostName()).AddressList

            If (ipAddresses.Length = 0) Then
                Throw New System.NotSupportedException("This computer does not have non-loopback interfaces installed!")
            End If
            For i As Integer = 0 To ipAddresses.Length - 1

                If (ipAddresses(i).AddressFamily = AddressFamily.InterNetwork) Then

                    Dim pm As New clsPacketMonitor(ipAddresses(i))
                    pm.NewPacket = New clsPacketMonitor.NewPacketEventHandler(AddressOf OnNewPacket)


                    ' The item text is the address and its Tag is the monitor; the Shown, Stop and
                    ' OnHostsClick handlers find monitors through these Tags.
                    Dim mnu As New ToolStripMenuItem(ipAddresses(i).ToString(), Nothing, New System.EventHandler(AddressOf OnHostsClick))
                    mnu.Tag = pm
                    mnuMonitor.DropDown.Items.Add(mnu)
                End If
            Next
        Catch ex As Exception
            ' Any failure, including an empty address list, leaves capture unavailable and puts
            ' the message in the status bar.
            mnuMonitor.Enabled = False
            lblStatus.Text = "Error: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Clicking each monitor item runs OnHostsClick, which flips Checked, so every interface starts
    ''' being monitored; items begin unchecked.
    ''' </summary>
    Private Sub frmMain_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Toggle all menu options
        For Each m In mnuMonitor.DropDown.Items
            If (TypeOf m Is ToolStripMenuItem) AndAlso Not m.Tag Is Nothing AndAlso TypeOf m.Tag Is clsPacketMonitor Then
                ' Monitor all available interfaces
                m.PerformClick()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stops only checked monitors and unchecks them, so a later click on an item starts it again.
    ''' </summary>
    Private Sub mnuStopMonitoring_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStopMonitoring.Click
        mnuStopMonitoring.Enabled = False

        Me.Text = "SOAP Spy"

        For Each m In mnuMonitor.DropDown.Items
            If (TypeOf m Is ToolStripMenuItem) AndAlso Not m.Tag Is Nothing _
            AndAlso TypeOf m.Tag Is clsPacketMonitor AndAlso m.Checked Then
                Dim pm As clsPacketMonitor = m.Tag
                pm.Stop()
                m.Checked = False
            End If
        Next

        ' Forgetting partial messages means packets after a restart must show a start marker again
        ' to be listed.
        allowedList.Clear()

        ' Only the plain "Monitoring" text is replaced; a packet count or error message stays
        ' visible.
        If lblStatus.Text = "Monitoring" Then
            lblStatus.Text = "Ready"
        End If
    End Sub

    Private Sub mnuClearPackets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClearPackets.Click
        ' Clear all listed packets
        SyncLock lvPacketSpy
            lvPacketSpy.Items.Clear()
            packetsTotal = 0
            packetsSize = 0
            txtPacket.Text = ""
            lblStatus.Text = "Ready"
        End SyncLock
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the parsed text shown in txtPacket, not the raw packet bytes.
    ''' </summary>
    Private Sub mnuCopyPacket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopyPacket.Click
        If lvPacketSpy.SelectedItems.Count > 0 Then
            ' Place the packet into the clipboard
            Clipboard.SetText(txtPacket.Text)
        End If
    End Sub

    Private Sub mnuSavePacket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSavePacket.Click
        If lvPacketSpy.SelectedItems.Count > 0 Then
            ' Save the packet to disk
            If fileSavePacket.ShowDialog() = DialogResult.OK Then
                Try
                    System.IO.File.WriteAllText(fileSavePacket.FileName, txtPacket.Text)
                Catch ex As Exception
                    MessageBox.Show("Unable to save the packet to file." & vbNewLine & vbNewLine & _
                                    "Reason: " & ex.Message, _
                                    Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End If
    End Sub

    Private Sub mnuSendRequest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSendRequest.Click
        ' Passes an empty address and port 0, while the popup version passes the selected packet's
        ' destination.
        Dim frm As New frmSendRequest("", 0)
        frm.Show(Me)
        frm = Nothing
    End Sub

    Private Sub lvPacketSpy_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvPacketSpy.DoubleClick
        mnuPopupSendRequest.PerformClick()
    End Sub

    Private Sub lvPacketSpy_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvPacketSpy.SelectedIndexChanged
        If lvPacketSpy.SelectedItems.Count > 0 Then
            ' The Tag is the clsPacket stored by OnNewPacket; only the first selected row is
            ' shown.
            txtPacket.Text = ReadParsedPacket(DirectCast(lvPacketSpy.SelectedItems(0).Tag, clsPacketMonitor.clsPacket))
        Else
            txtPacket.Text = ""
        End If
    End Sub

    Private Sub mnuPopupSendRequest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPopupSendRequest.Click
        If lvPacketSpy.SelectedItems.Count > 0 Then
            Dim p As clsPacketMonitor.clsPacket
            p = DirectCast(lvPacketSpy.SelectedItems(0).Tag, clsPacketMonitor.clsPacket)
            Dim frm As New frmSendRequest(p.DestinationAddress.ToString, p.DestinationPort)
            frm.Show(Me)
            frm = Nothing
        End If
    End Sub

    Private Sub mnuPopupCopyItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPopupCopyItem.Click
        If lvPacketSpy.SelectedItems.Count > 0 Then
            Try
                ' Builds one tab-separated line such as "time<TAB>source<TAB>dest<TAB>length" with
                ' no trailing tab; SubItems(0) is the item text itself, so the loop starts at 1.
                Dim str As String = lvPacketSpy.SelectedItems(0).Text & vbTab

                For col As Integer = 1 To lvPacketSpy.SelectedItems(0).SubItems.Count - 1

                    str = str & lvPacketSpy.SelectedItems(0).SubItems(col).Text
                    If (col < lvPacketSpy.SelectedItems(0).SubItems.Count - 1) Then
                        str = str & vbTab
                    End If
                Next
                Clipboard.SetText(str, TextDataFormat.Text)
            Catch
            End Try
        End If
    End Sub

    Private Sub mnuPopupCopyPacket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPopupCopyPacket.Click
        mnuCopyPacket.PerformClick()
    End Sub

    ''' <summary>
    ''' Flips the clicked item, counts checked monitor items after the flip, then starts or stops
    ''' that item's monitor and sets the caption from the count.
    ''' </summary>
    Private Sub OnHostsClick(ByVal sender As Object, ByVal e As EventArgs)

        Dim mnu As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim mon As clsPacketMonitor = DirectCast(mnu.Tag, clsPacketMonitor)

        Dim count As Integer = 0

        mnu.Checked = Not mnu.Checked

        For Each m In mnuMonitor.DropDown.Items
            If (TypeOf m Is ToolStripMenuItem) AndAlso Not m.Tag Is Nothing _
            AndAlso TypeOf m.Tag Is clsPacketMonitor AndAlso m.Checked Then
                count = count + 1
            End If
        Next

        If (mnu.Checked) Then
            Try
                mon.Start()
                mnuStopMonitoring.Enabled = True

                ' The count includes the item just checked, so 1 means it is the only one running
                ' and the caption can name its IP.
                If (count = 1) Then
                    ' Update forms caption
                    Me.Text = "SOAP Spy - Monitoring " & mon.IP.ToString
                Else
                    Me.Text = "SOAP Spy - Monitoring multiple interfaces"
                End If
                lblStatus.Text = "Monitoring"
            Catch ex As Exception
                ' If Start throws, the check is undone so the menu matches the monitor's state.
                mnu.Checked = False
                MessageBox.Show("Error: " & ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            End Try
        Else
            mon.Stop()
            ' With no monitors left, monitoring is switched off in the menu, the caption and the
            ' status bar.
            If (count = 0) Then
                mnuStopMonitoring.Enabled = False
                Me.Text = "SOAP Spy"
                If lblStatus.Text = "Monitoring" Then
                    lblStatus.Text = "Ready"
                End If
            ElseIf (count = 1) Then

                Dim hostString As String = ""
                ' With exactly one item still checked, the first checked item is the one left, and
                ' its IP goes in the caption.
                For Each m In mnuMonitor.DropDown.Items
                    If (TypeOf m Is ToolStripMenuItem) AndAlso m.Checked Then
                        Dim mon2 As clsPacketMonitor = m.Tag
                        hostString = mon2.IP.ToString
                        Exit For
                    End If
                Next

                ' Update forms caption
                Me.Text = "SOAP Spy - Monitoring " & hostString
            Else
                ' Update forms caption
                Me.Text = "SOAP Spy - Monitoring multiple interfaces"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Called from a monitor's thread. Invoke runs this method again on the UI thread and waits, so
    ''' list, counter and allowedList changes all happen on the UI thread.
    ''' </summary>
    Private Sub OnNewPacket(ByVal pm As clsPacketMonitor, ByVal p As clsPacketMonitor.clsPacket)
        ' Do work
        If Me.InvokeRequired Then
            ' It's on a different thread, so use Invoke
            Me.Invoke(New clsPacketMonitor.NewPacketEventHandler(AddressOf OnNewPacket), pm, p)
        Else
            ' It's on the same thread, no need for Invoke
            If p.Protocol.ToString() = FILTER_PROTOCOL Then

                Dim data As String = ReadParsedPacket(p)
                Dim source As String = p.Source
                Dim isData = False
                ' Text that still holds a null is taken as binary and is never listed. Otherwise a
                ' listed source is accepted outright, and any other source needs a start marker.
                If Not data.Contains(vbNullChar) Then
                    If Not allowedList.Contains(source) Then
                        For Each s In SOAP_BEGIN
                            If (data.Contains(s)) Then
                                isData = True
                                Exit For
                            End If
                        Next
                    Else
                        isData = True
                    End If
                End If
                If (isData) Then
                    SyncLock lvPacketSpy
                        packetsTotal += 1
                        ' TotalLength is summed into a Double, which formatting below shows as
                        ' e.g. 1234567 -> "1,234,567" using the current culture's group separator.
                        packetsSize += p.TotalLength
                        With lvPacketSpy.Items.Add(New ListViewItem(New String() { _
                            p.Time.ToString(), _
                            p.Source, p.Destination, _
                            p.TotalLength.ToString() _
                            }))
                            .Tag = p
                        End With

                        lblStatus.Text = String.Format("Intercepted {0} packet(s) [{1} byte(s)]", packetsTotal.ToString("###,##0"), packetsSize.ToString("###,##0"))
                        ' Lets the form repaint and handle input between packets during a burst.
                        Application.DoEvents()
                    End SyncLock

                    ' Tracks message progress per source. E.g. source A sends "<?xml…" with no end
                    ' and is added; its next plain packet is accepted because A is listed; a
                    ' packet with "</soap:Envelope>" is listed and A is removed.
                    For Each s In SOAP_END
                        If (data.Contains(s)) Then
                            isData = False
                            Exit For
                        End If
                    Next
                    If (isData AndAlso Not allowedList.Contains(source)) Then
                        allowedList.Add(source)
                    ElseIf (Not isData AndAlso allowedList.Contains(source)) Then
                        allowedList.Remove(source)
                    End If
                End If
            End If
        End If
    End Sub

#Region " Find Subroutine"

    ''' <summary>
    ''' Prompts for text, or, when called with e as Nothing, repeats the last search. Searches
    ''' parsed packet text, case-sensitively, in rows after the selected one, with no wrap to the
    ''' top.
    ''' </summary>
    Private Sub lblFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFind.Click
        ' Static, so the last search text is kept between calls and is the InputBox default.
        Static strFindText As String = ""
        Dim strInput As String = ""
        If e Is Nothing And strFindText <> "" Then
            ' Find again
            strInput = strFindText
        Else
            strInput = InputBox("Enter the text to find:", Application.ProductName, strFindText)
        End If

        ' Cancelling or entering nothing skips the search and, through the assignment at the end,
        ' clears the stored text.
        If strInput <> "" Then
            ' Find item
            _showWaitCursor(True)

            Dim liHighlightItem As ListViewItem = Nothing
            Dim liFoundItem As ListViewItem = Nothing

            If lvPacketSpy.SelectedItems.Count > 0 Then
                liHighlightItem = lvPacketSpy.SelectedItems(0)
            End If

            For Each li As ListViewItem In lvPacketSpy.Items
                If liHighlightItem Is Nothing Then
                    ' See if it matches the search
                    If ReadParsedPacket(CType(li.Tag, clsPacketMonitor.clsPacket)).Contains(strInput) Then
                        ' We've found a match
                        liFoundItem = li
                        Exit For
                    End If
                Else
                    ' Rows up to and including the selected one are skipped. E.g. with row 3
                    ' selected, matching starts at row 4; with nothing selected it starts at row
                    ' 0.
                    If li.Equals(liHighlightItem) Then
                        ' Okay, from now on we will start searching for a match
                        liHighlightItem = Nothing
                    End If
                End If
            Next

            _showWaitCursor(False)

            If Not liFoundItem Is Nothing Then
                ' Select it
                liFoundItem.EnsureVisible()
                liFoundItem.Selected = True
                liFoundItem.Focused = True
            Else
                MessageBox.Show("Cannot find """ & strInput & """", Application.ProductName, _
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Reset the search
                strInput = ""
            End If
        End If

        strFindText = strInput
    End Sub

#End Region

End Class
