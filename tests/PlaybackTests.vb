Imports System.Net
Imports System.Net.Sockets
Imports NAudio.Wave
Imports RemotePlayClient
Imports RemotePlayClient.RemotePlaySpace

''' <summary>
''' Connect, play, stop and the options that reach the server, through the main form against a
''' loopback listener of the tests' own.
''' </summary>
Public Class PlaybackTests

    ''' <summary>
    ''' Binding to port 0 lets the system choose a free port. The probe is closed on return, so the
    ''' client can bind that port afterwards.
    ''' </summary>
    Private Shared Function FreeUdpPort() As Integer
        Using probe As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            Return CType(probe.Client.LocalEndPoint, IPEndPoint).Port
        End Using
    End Function

    ''' <summary>Points the client at the listener through Options > Audio Receive.</summary>
    Private Shared Function UseServer(server As FakeServer) As Integer
        ' The settings dialog is driven as a user would drive it: shown, filled, then saved. The
        ' returned UDP port is the one the ENCODER line must carry at the next connect.
        Dim udpPort = FreeUdpPort()
        Dim dialog As New settings()
        dialog.Show()
        dialog.controlport.Value = server.Port
        dialog.udpport.Value = udpPort
        dialog.requireminbuffer.Checked = False
        dialog.savebtn.PerformClick()
        Return udpPort
    End Function

    ''' <summary>Types a server and a source number and presses the button beside the number.</summary>
    Private Shared Sub Play(form As RemotePlay, server As FakeServer, source As Integer)
        ' PresetButton1 is the button beside the number box; one press connects to the typed
        ' server and asks for the number's source.
        form.server_ip.Text = "127.0.0.1"
        form.livewiresourcenumber.Value = source
        form.PresetButton1.PerformClick()
        ' The LW line is the last step of a connect. On timeout the failure message lists every
        ' line the listener received.
        Assert.True(Pump(Function() server.Lines.Any(Function(l) l.Contains("<LW>")), 5000), String.Join("|", server.Lines))
    End Sub

    <Fact>
    Public Sub ConnectSendsTheSetupLinesThenTheSource()
        Using server As New FakeServer()
            Dim udpPort = UseServer(server)
            Dim form = OpenMainForm()
            Try
                Play(form, server, 101)
                Dim lines = server.Lines
                ' The setup order is fixed: ENCODER with mode 1 and the UDP port from UseServer,
                ' then BITRATE, FEC and USER. The LW switch comes somewhere after them, where
                ' source 101 becomes 239.192.0.101.
                Assert.Equal("<CMD><ENCODER><MODE>1</MODE><PORT>" & udpPort & "</PORT></ENCODER></CMD>", lines(0))
                Assert.StartsWith("<CMD><BITRATE>", lines(1))
                Assert.StartsWith("<CMD><FEC>", lines(2))
                Assert.StartsWith("<CMD><USER>", lines(3))
                Assert.Contains("<CMD><LW>239.192.0.101</LW></CMD>", lines)
                Assert.True(Pump(Function() form.connect_status.Text = "Connected"))
                ' After a successful connect, the first recent-server slot holds that server.
                Assert.Equal("127.0.0.1", form.serverlist1.Text)
                ' A connection reset by the server is a disconnect too.
                server.Reset()
                ' The reset must bring back both the disconnected status and the PLAY label, as a
                ' normal stop does.
                Assert.True(Pump(Function() form.connect_status.Text = "Not Connected"))
                Assert.Equal("PLAY", form.playlabelbutton.Text)
            Finally
                CloseMainForm(form)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ServerStateLinesFillTheServerTree()
        Using server As New FakeServer()
            UseServer(server)
            Dim form = OpenMainForm()
            Try
                Play(form, server, 1)
                ' A click on showsourcelabel opens the server tree beside the player and widens
                ' the form to 715. Opening the tree also asks the server for an ADVDUPDATE.
                Raise(form.showsourcelabel, "OnClick", EventArgs.Empty)
                Assert.Equal(715, form.Width)
                Assert.True(Pump(Function() server.Lines.Contains("<CMD><ADVDUPDATE></ADVDUPDATE></CMD>")))
                server.Send("<STATE><CREATE><TERMID>1001</TERMID><TERMNAME>Studio A</TERMNAME><TERMADDR>localhost</TERMADDR><SRCNAME>PGM</SRCNAME><SRCADDR>239.192.0.101</SRCADDR><RTPP>1</RTPP></CREATE></STATE>")
                server.Send("<STATE><CREATE><TERMID>1001</TERMID><TERMNAME>Studio A</TERMNAME><TERMADDR>localhost</TERMADDR><SRCNAME>Mic</SRCNAME><SRCADDR>239.192.0.102</SRCADDR><RTPP>0</RTPP></CREATE></STATE>")
                server.Send("<STATE><LW><NAME>PGM</NAME></LW></STATE>")
                ' Both CREATE lines name terminal 1001, so they yield one device node with two
                ' channel nodes rather than two devices.
                Assert.True(Pump(Function() form.TreeView1.Nodes.Count = 1 AndAlso form.TreeView1.Nodes(0).Nodes.Count = 2))
                Dim device = CType(form.TreeView1.Nodes(0), DeviceNode)
                Assert.Equal("Studio A", device.Text)
                Assert.Equal("1001", device.termid)
                ' A channel keeps the connected server as its siteaddress, not the TERMADDR from
                ' the line, and carries Source and Stream children.
                Dim channel = CType(device.Nodes(1), DeviceNode)
                Assert.Equal("Mic", channel.Text)
                Assert.Equal({"Source", "Stream"}, channel.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
                Assert.Equal("Standard", channel.Nodes(1).Nodes(0).Text)
                Assert.Equal("239.192.0.102", channel.mcast)
                Assert.Equal("127.0.0.1", channel.siteaddress)
                ' The NAME line puts the current source's name on the form and makes that label
                ' visible.
                Assert.True(Pump(Function() form.source_name.Text = "PGM" AndAlso form.source_name.Visible))
                ' A device line read as the connection closes has no server address for its sources;
                ' once the message for the device and the one for its source are answered, the tree
                ' still draws.
                Dim client = form.tcp_client
                Raise(form.stopbuttonlabel, "OnClick", EventArgs.Empty)
                Assert.True(Pump(Function() server.Closed))
                ' The answerer is armed before the call, because the modal boxes hold
                ' parseMessages until they close. Its timer keeps ticking inside their message
                ' loop.
                AnswerDialog("RemotePlayClient", "OK", times:=2)
                client.parseMessages("<STATE><CREATE><TERMID>1002</TERMID><TERMNAME>News</TERMNAME><TERMADDR>localhost</TERMADDR><SRCNAME>Booth</SRCNAME><SRCADDR>239.192.7.209</SRCADDR><RTPP>1</RTPP></CREATE></STATE>", New Xml.XmlDocument)
                Assert.True(form.TreeView1.Nodes(0).IsVisible)
                Raise(form.showsourcelabel, "OnClick", EventArgs.Empty)
                ' A second click hides the server tree and narrows the form back to 485.
                Assert.Equal(485, form.Width)
            Finally
                CloseMainForm(form)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AFailedConnectIsToldAndLeavesTheWindowUsable()
        Using server As New FakeServer()
            UseServer(server)
            Dim form = OpenMainForm()
            Try
                ' Nothing listens on 127.0.0.2; the message box comes from the socket thread.
                Dim told = False
                ' The fill callback reads the box's private msgbox_text field before OK closes it.
                ' told becomes True only if that text matches exactly.
                AnswerDialog("Connect Failed!", "OK", Sub(box) told = CStr(GetField(box, "msgbox_text")) = "Unable to connect to remote machine")
                form.server_ip.Text = "127.0.0.2"
                form.PresetButton1.PerformClick()
                Assert.True(Pump(Function() form.connect_status.Text = "Connection Failed"))
                ' The test waits both for the text check and for the box to be gone, so the next
                ' assertion runs with no modal box open.
                Assert.True(Pump(Function() told AndAlso Not Application.OpenForms.Cast(Of Form).Any(Function(f) f.Text = "Connect Failed!")))
                Assert.True(form.Enabled)
            Finally
                CloseMainForm(form)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub EachNumberTypedAndEnteredIsPlayed()
        Using server As New FakeServer()
            UseServer(server)
            Dim form = OpenMainForm()
            Try
                form.server_ip.Text = "127.0.0.1"
                ' Typing changes the text of the box's own text box; a one-key change follows a play.
                Dim box = form.livewiresourcenumber.Controls.OfType(Of TextBox)().First()
                For Each typed In {({"602", "239.192.2.90"}), ({"7", "239.192.0.7"})}
                    box.Text = typed(0)
                    ' Enter is raised on the number box itself, not on its inner text box where
                    ' the text was typed.
                    Raise(form.livewiresourcenumber, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                    Assert.True(Pump(Function() server.Lines.Contains("<CMD><LW>" & typed(1) & "</LW></CMD>")), String.Join("|", server.Lines))
                Next
            Finally
                CloseMainForm(form)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub EnterInTheConnectBoxConnectsOnceOnEitherKeyEvent()
        Using server As New FakeServer()
            UseServer(server)
            Dim form = OpenMainForm()
            Try
                ' The server box sits in the File > Connect to Server drop-down, so both menus are
                ' opened as a user would open them.
                form.FileToolStripMenuItem.ShowDropDown()
                form.ConnectToServerToolStripMenuItem.ShowDropDown()
                form.server_ip.Text = "127.0.0.1"
                ' Counts LW lines, which is the number of connects that reached the source step.
                Dim switches = Function() server.Lines.Where(Function(l) l.Contains("<LW>")).Count()
                ' Under Mono, Enter over an unselected box raises KeyDown; its KeyUp comes once the menu is closed.
                Raise(form.server_ip.TextBox, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                ' KeyDown alone connects and also closes the drop-down.
                Assert.True(Pump(Function() switches() > 0), String.Join("|", server.Lines))
                Assert.False(form.ConnectToServerToolStripMenuItem.DropDown.Visible)
                ' Half a second of pumping lets any late lines arrive before the count is taken.
                Pump(Function() False, 500)
                Dim once = server.Lines.Count
                Raise(form.server_ip.TextBox, "OnKeyUp", New KeyEventArgs(Keys.Enter))
                Pump(Function() False, 500)
                ' The KeyUp that follows the same key press must not connect a second time.
                Assert.Equal(once, server.Lines.Count)
                ' Over a selected box the drop-down clicks the item and closes; only the KeyUp comes.
                Dim before = switches()
                Raise(form.server_ip.TextBox, "OnKeyUp", New KeyEventArgs(Keys.Enter))
                Assert.True(Pump(Function() switches() > before))
            Finally
                CloseMainForm(form)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub OpusPacketsPlayPauseResumeAndStopDisconnects()
        Using server As New FakeServer()
            Dim udpPort = UseServer(server)
            Dim form = OpenMainForm()
            Try
                Play(form, server, 101)
                ' Each poll sends one tone packet and checks the form's private play buffer for
                ' bytes. TryCast is needed because the buffer is Nothing until the output has been
                ' built.
                Dim buffered = Function()
                                   FakeServer.SendTone(udpPort)
                                   Dim buffer = TryCast(GetField(form, "_playBuffer"), BufferedWaveProvider)
                                   Return buffer IsNot Nothing AndAlso buffer.BufferedBytes > 0
                               End Function
                Assert.True(Pump(buffered, 5000))
                Assert.True(Pump(Function() form.ToolStripStatusLabel1.Text = "Playing"))
                ' playlabelbutton toggles between the two states. The first click pauses and shows
                ' PLAY; the second resumes, shows PAUSE, and the status returns to Playing.
                Raise(form.playlabelbutton, "OnClick", EventArgs.Empty)
                Assert.Equal("Paused", form.ToolStripStatusLabel1.Text)
                Assert.Equal("PLAY", form.playlabelbutton.Text)
                Raise(form.playlabelbutton, "OnClick", EventArgs.Empty)
                Assert.Equal("PAUSE", form.playlabelbutton.Text)
                Assert.True(Pump(Function() form.ToolStripStatusLabel1.Text = "Playing"))
                ' Each packet's samples reach the meters once: a notification every 4800 stereo
                ' frames is one every five 20 ms packets.
                Dim notifications = 0
                ' Interlocked keeps the count right even if PreVolumeMeter fires away from the
                ' test thread.
                AddHandler CType(GetField(form, "sampleChannel"), SampleProviders.SampleChannel).PreVolumeMeter, Sub() Threading.Interlocked.Increment(notifications)
                Dim metered = Function() CInt(GetField(form, "packetcount"))
                Dim first = metered()
                ' A tone packet is sent on each poll until the form has counted at least 40 more
                ' packets than at the start.
                Assert.True(Pump(Function()
                                     FakeServer.SendTone(udpPort)
                                     Return metered() >= first + 40
                                 End Function))
                ' At one notification per five packets, 40 packets give about 8. The bound of 7
                ' allows for an unfinished block, and the upper bound is one per five packets
                ' counted plus one, which samples metered twice would exceed.
                Assert.InRange(notifications, 7, (metered() - first) \ 5 + 1)
                ' The slider is decibels below its top: 20 steps down is a tenth of the amplitude.
                form.TrackBar1.Value = form.TrackBar1.MaxValue - 20
                ' 20 dB down is 10^(-20/20) = 0.1, compared to three decimal places.
                Assert.Equal(0.1F, CType(GetField(form, "volumeProvider"), VolumeWaveProvider16).Volume, 3)

                Raise(form.stopbuttonlabel, "OnClick", EventArgs.Empty)
                Assert.True(Pump(Function() server.Closed))
                ' Stop sends ENCODER mode 0 as the final line before the socket closes.
                Assert.Equal("<CMD><ENCODER><MODE>0</MODE></ENCODER></CMD>", server.Lines.Last())
                Assert.True(Pump(Function() form.connect_status.Text = "Not Connected"))
                ' Disconnecting also empties the server tree.
                Assert.Empty(form.TreeView1.Nodes)
            Finally
                CloseMainForm(form)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub StopWhenStoppedStartsNothingAndPauseComesBeforeTheOutput()
        Using server As New FakeServer()
            UseServer(server)
            Dim form = OpenMainForm()
            Try
                form.server_ip.Text = "127.0.0.1"
                ' A click on the stop button, where no label or icon covers it.
                Raise(form.ShapeContainer1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 382, 10, 0))
                Raise(form.ShapeContainer1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 382, 10, 0))
                Pump(Function() False, 500)
                ' With nothing connected, stop sends no line and opens no connection; the play
                ' button keeps showing PLAY.
                Assert.Empty(server.Lines)
                Assert.Equal("PLAY", form.playlabelbutton.Text)
                ' PLAY then PAUSE before the first timer tick builds the output.
                form.PresetButton1.PerformClick()
                ' This pause click comes right after the connect, while the output is still
                ' missing. It must still report Paused, and the next click must resume to Playing
                ' once the output exists.
                Raise(form.playlabelbutton, "OnClick", EventArgs.Empty)
                Assert.Equal("Paused", form.ToolStripStatusLabel1.Text)
                Raise(form.playlabelbutton, "OnClick", EventArgs.Empty)
                Assert.True(Pump(Function() form.ToolStripStatusLabel1.Text = "Playing"))
            Finally
                CloseMainForm(form)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DecodingSettingsReachTheNextConnect()
        ' The decoder settings are saved before the form opens and are read at the next connect.
        Dim dialog As New decodersettings()
        dialog.Show()
        dialog.bitrate.Value = 32
        dialog.fec.Checked = False
        dialog.savebtn.PerformClick()
        Using server As New FakeServer()
            UseServer(server)
            Dim form = OpenMainForm()
            Try
                Play(form, server, 5)
                ' The dialog's 32 is sent in bits per second as 32000, and the cleared FEC box is
                ' sent as 0.
                Assert.Equal("<CMD><BITRATE>32000</BITRATE></CMD>", server.Lines(1))
                Assert.Equal("<CMD><FEC>0</FEC></CMD>", server.Lines(2))
            Finally
                CloseMainForm(form)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ClosingTellsTheServerToStopAndExit()
        Using server As New FakeServer()
            UseServer(server)
            Dim form = OpenMainForm()
            Play(form, server, 7)
            ' Closing the form is the step under test, so it runs outside Try.
            CloseMainForm(form)
            Assert.True(Pump(Function() server.Lines.Contains("<EXIT></EXIT>")))
            Dim lines = server.Lines
            ' ENCODER mode 0 is the line just before EXIT, so the stop command reaches the server
            ' before the exit.
            Assert.Equal("<CMD><ENCODER><MODE>0</MODE></ENCODER></CMD>", lines(lines.Count - 2))
        End Using
    End Sub

    <Fact>
    Public Sub ANodeDroppedOnAWaveformPlays()
        Using server As New FakeServer()
            UseServer(server)
            Dim form = OpenMainForm()
            Try
                ' The node's number 2001 matches its address, since 2001 = 7×256 + 209 gives
                ' 239.192.7.209.
                Dim node As New DeviceNode("News") With {.sourcename = "News", .sourceaddress = "2001", .mcast = "239.192.7.209", .siteaddress = "127.0.0.1"}
                ' The data is a List(Of DeviceNode), the same format a drag from a tree carries.
                Raise(form.WaveformPainter2, "OnDragDrop", New DragEventArgs(New DataObject(New List(Of DeviceNode) From {node}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                Assert.True(Pump(Function() server.Lines.Contains("<CMD><LW>239.192.7.209</LW></CMD>")), String.Join("|", server.Lines))
                ' Dropping the node both plays its address and puts its number in the number box.
                Assert.Equal(2001D, form.livewiresourcenumber.Value)
                ' So does a preset dropped on the number box.
                Dim preset = CType(form.ClientPanel.Controls("Button2"), PresetButton)
                preset.mcast = "239.192.0.102"
                preset.SiteAddress = "127.0.0.1"
                Raise(form.livewiresourcenumber, "OnDragDrop", New DragEventArgs(New DataObject(preset), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                Assert.True(Pump(Function() server.Lines.Contains("<CMD><LW>239.192.0.102</LW></CMD>")), String.Join("|", server.Lines))
                Assert.Equal(102D, form.livewiresourcenumber.Value)
            Finally
                CloseMainForm(form)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ClickingAFilledPresetPlaysIt()
        Using server As New FakeServer()
            UseServer(server)
            Dim form = OpenMainForm()
            Try
                Dim preset = CType(form.ClientPanel.Controls("Button5"), PresetButton)
                ' 300 = 1×256 + 44 gives 239.193.1.44. The click plays that address and leaves the
                ' To Source button checked.
                preset.ButtonText = "Talkback"
                preset.sourceaddress = "300"
                preset.mcast = "239.193.1.44"
                preset.SiteAddress = "127.0.0.1"
                preset.PerformClick()
                Assert.True(Pump(Function() server.Lines.Contains("<CMD><LW>239.193.1.44</LW></CMD>")), String.Join("|", server.Lines))
                Assert.True(form.tosource.Checked)

                ' Renamed to another number, it plays that number in its own direction, whatever
                ' the From/To Source buttons show.
                form.fromsource.Checked = True
                ' The context menu's Tag names the preset the menu items act on, as a right-click
                ' on that preset would.
                form.ContextMenuStrip1.Tag = preset.Name
                AnswerDialog("Preset", "OK", Sub(dialog) CType(dialog, rename).sourcebox.Value = 301)
                form.RenamePresetToolStripMenuItem.PerformClick()
                preset.PerformClick()
                Assert.True(Pump(Function() server.Lines.Contains("<CMD><LW>239.193.1.45</LW></CMD>")), String.Join("|", server.Lines))

                ' Cleared, it holds no source: a click while playing does nothing.
                Assert.True(Pump(Function() GetField(form, "_waveOut") IsNot Nothing))
                form.ClearPresetToolStripMenuItem.PerformClick()
                Dim sent = server.Lines.Count
                preset.PerformClick()
                ' The click on the cleared preset leaves the play label as it was and sends no
                ' further line.
                Assert.Equal("PAUSE", form.playlabelbutton.Text)
                Pump(Function() False, 300)
                Assert.Equal(sent, server.Lines.Count)
            Finally
                CloseMainForm(form)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheStartVolumeFollowsTheSlider()
        Using server As New FakeServer()
            UseServer(server)
            Dim form = OpenMainForm()
            Try
                ' The slider is set before connecting, so the volume provider built at play start
                ' must take its value: -40 dB is 10^(-2) = 0.01.
                form.TrackBar1.Value = form.TrackBar1.MaxValue - 40
                Play(form, server, 101)
                Assert.True(Pump(Function() GetField(form, "volumeProvider") IsNot Nothing))
                ' 40 steps under the top are -40 dB, a hundredth of the amplitude.
                Assert.Equal(0.01F, CType(GetField(form, "volumeProvider"), VolumeWaveProvider16).Volume, 4)
            Finally
                CloseMainForm(form)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub EachNewServerShiftsIntoTheRecentSlots()
        ' One form serves both servers, so the recent-server slots carry over from the first to
        ' the second.
        Dim form = OpenMainForm()
        Try
            Using first As New FakeServer()
                UseServer(first)
                Play(form, first, 1)
                Raise(form.stopbuttonlabel, "OnClick", EventArgs.Empty)
                Assert.True(Pump(Function() first.Closed))
                Using second As New FakeServer("127.0.0.2", first.Port)
                    form.server_ip.Text = "127.0.0.2"
                    form.PresetButton1.PerformClick()
                    Assert.True(Pump(Function() form.serverlist1.Text = "127.0.0.2"))
                End Using
            End Using
            ' Connecting to a new server moves the previous one down to slot 2, makes that slot
            ' visible and saves it as server2.
            Assert.Equal("127.0.0.1", form.serverlist2.Text)
            Assert.True(form.serverlist2.Available)
            Assert.Equal("127.0.0.1", RemotePlayClient.My.MySettings.Default.server2)
        Finally
            CloseMainForm(form)
        End Try
    End Sub

    <Fact>
    Public Sub HidingUserSourcesShrinksTheWindowAndShowingRestoresIt()
        Dim form = OpenMainForm()
        Try
            Dim height = form.Height
            ' Hiding the user sources sets the height to 380, and a second click restores the
            ' height measured before.
            Raise(form.showuserlabel, "OnClick", EventArgs.Empty)
            Assert.Equal(380, form.Height)
            Assert.Equal("Show User Sources", form.showuserlabel.Text)
            Raise(form.showuserlabel, "OnClick", EventArgs.Empty)
            Assert.Equal(height, form.Height)
        Finally
            CloseMainForm(form)
        End Try
    End Sub

End Class
