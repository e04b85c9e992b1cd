' Drives playback and connection handling for the main form. Play, pause and stop requests pass
' through pressPlayButton into pressPlay, which starts or reuses a TCP client and sets the
' Livewire source address. Timer_Tick builds the NAudio output on its first tick, then moves
' PlayBackState between Buffering and Playing according to the buffered duration. Connection
' events from the client thread are marshalled to the UI thread by the SetState methods, which
' start or stop decoding and reset the play caption; the caption and PlayBackState.State together
' decide what a press does. Other handlers resize the borderless form for the source panels, drag
' and resize it, recolor buttons and edit the user source tree.
Imports System.IO
Imports System.Threading
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Timers
Imports System.Text.RegularExpressions


Namespace RemotePlaySpace
Partial Public Class RemotePlay
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills menu entries 6 down to 1 from the server6..server1 settings and passes isMenuEmpty's
    ''' result straight to UpdateMenuVisibility, so each entry with non-empty text is shown.
    ''' </summary>
    Private Sub LoadServer()
        UpdateMenuText(MenuStrip1, My.Settings.server6, 6)
        If isMenuEmpty(MenuStrip1, 6) = True Then
            UpdateMenuVisibility(MenuStrip1, True, 6)
        Else
            UpdateMenuVisibility(MenuStrip1, False, 6)
        End If

        UpdateMenuText(MenuStrip1, My.Settings.server5, 5)
        If isMenuEmpty(MenuStrip1, 5) = True Then
            UpdateMenuVisibility(MenuStrip1, True, 5)
        Else
            UpdateMenuVisibility(MenuStrip1, False, 5)
        End If
        UpdateMenuText(MenuStrip1, My.Settings.server4, 4)
        If isMenuEmpty(MenuStrip1, 4) = True Then
            UpdateMenuVisibility(MenuStrip1, True, 4)
        Else
            UpdateMenuVisibility(MenuStrip1, False, 4)
        End If
        UpdateMenuText(MenuStrip1, My.Settings.server3, 3)
        If isMenuEmpty(MenuStrip1, 3) = True Then
            UpdateMenuVisibility(MenuStrip1, True, 3)
        Else
            UpdateMenuVisibility(MenuStrip1, False, 3)
        End If
        UpdateMenuText(MenuStrip1, My.Settings.server2, 2)
        If isMenuEmpty(MenuStrip1, 2) = True Then
            UpdateMenuVisibility(MenuStrip1, True, 2)
        Else
            UpdateMenuVisibility(MenuStrip1, False, 2)
        End If
        UpdateMenuText(MenuStrip1, My.Settings.server1, 1)
        If isMenuEmpty(MenuStrip1, 1) = True Then
            UpdateMenuVisibility(MenuStrip1, True, 1)
        Else
            UpdateMenuVisibility(MenuStrip1, False, 1)
        End If
    End Sub

    ''' <summary>
    ''' Reads the first top-level item, then its first submenu entry, then the entry at index + 1
    ''' within that, so index 1 reads entry 2 and entry 0 is never read. Returns True when the text
    ''' is non-empty and False when it is empty.
    ''' </summary>
    Private Function isMenuEmpty(ByVal menu As MenuStrip, ByVal index As Integer) As Boolean
        If TryCast(TryCast(menu.Items.Item(0), ToolStripDropDownItem).DropDownItems(0), ToolStripDropDownItem).DropDownItems(index + 1).Text = "" Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub SetStateConnected()
        ' TcpAsyncvb raises its connection events on socket threads; these three run on the UI
        ' thread, since they set controls and start or stop decoding.
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf SetStateConnected))
            Exit Sub
        End If
        UpdateServerList()
        UpdateStatusText(StatusStrip1, "Connected", "connect_status")
        UpdateStatusIcon(StatusStrip1, My.Resources.connected, "connect_status")
        StartDecoding()
        ' Pushes the address built from the spinner and the tosource box to the new connection, so
        ' a connect started elsewhere streams what the controls show.
        tcp_client.LivewireSource = Common.ToLivewireAddress(Convert.ToInt32(livewiresourcenumber.Value), tosource.Checked).ToString
        ' A width above 500 means the source panel is open (showsourcebutton_Click sets 715 open,
        ' 485 closed), so the source list is requested at once; with the panel closed, the request
        ' waits until it is opened.
        If Me.Width > 500 Then

            If tcp_client IsNot Nothing AndAlso tcp_client.clientSocket.Connected Then
                ' The menu caption picks the request: the full update while it reads Get Server
                ' Sources, otherwise an update limited to the termid of the node held by
                ' UpdateDevice.
                If GetServerSourcesToolStripMenuItem.Text = "Get Server Sources" Then
                    tcp_client.SendMessage("<CMD><ADVDUPDATE></ADVDUPDATE></CMD>" & vbCrLf)
                Else
                    tcp_client.SendMessage("<CMD><ADVDUPDATETERM>" & TryCast(UpdateDevice.Devicenode, DeviceNode).termid & "</ADVDUPDATETERM></CMD>" & vbCrLf)
                End If
            End If


        End If

        Console.WriteLine("SetStateConnected" & Date.Now.ToLongTimeString)
    End Sub

    Private Sub SetStateDisconnected()
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf SetStateDisconnected))
            Exit Sub
        End If

        ' Resetting the caption to PLAY sends the next press down the start path of pressPlayButton.
        UpdateText(playlabelbutton, "PLAY")
        UpdateIcon(playicon, My.Resources.glyphicons_174_play_white)
        UpdateStatusText(StatusStrip1, "Not Connected", "connect_status")
        UpdateStatusIcon(StatusStrip1, My.Resources.idle, "connect_status")
        ChangeVisibility(source_name, False)
        ' Neither this method nor SetStateFailed changes PlayBackState or the NAudio output; only
        ' the caption, icon, status and decoding are reset.
        StopDecoding()
        Console.WriteLine("SetStateDisconnected" & Date.Now.ToLongTimeString)
    End Sub

    Private Sub SetStateFailed()
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf SetStateFailed))
            Exit Sub
        End If
        ' Same reset as a disconnect, but with the failure text and icon in the status strip.
        UpdateStatusText(StatusStrip1, "Connection Failed", "connect_status")
        UpdateStatusIcon(StatusStrip1, My.Resources.failed, "connect_status")

        UpdateText(playlabelbutton, "PLAY")
        UpdateIcon(playicon, My.Resources.glyphicons_174_play_white)
        ChangeVisibility(source_name, False)

        StopDecoding()
    End Sub

    Private Sub AudioReceiveToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AudioReceiveToolStripMenuItem.Click
        ' Reuses the form's settings instance, while the about and decoder windows below are
        ' created anew on each click.
        settings.StartPosition = FormStartPosition.CenterParent
        settings.Show()
    End Sub

    Private Sub RemotePlay_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Saves the user source tree before shutdown whether or not a server is connected.
        config.ExportNodes(Me.TreeView2, Me, "")


        ' Sends encoder mode 0 and then EXIT over the still-open socket, before decoding is
        ' stopped locally.
        If tcp_client IsNot Nothing AndAlso tcp_client.clientSocket.Connected Then
            tcp_client.SendMessage("<CMD><ENCODER><MODE>0</MODE></ENCODER></CMD>" & vbCrLf)
            tcp_client.SendMessage("<EXIT></EXIT>" & vbCrLf)

        End If

        StopDecoding()

    End Sub

    Private Sub AboutRemotePlayToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AboutRemotePlayToolStripMenuItem.Click
        Dim bout As AboutBox1 = New AboutBox1
        bout.StartPosition = FormStartPosition.CenterParent
        bout.Show()
    End Sub

    Private Sub DecodingToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DecodingToolStripMenuItem.Click
        Dim dec As decodersettings = New decodersettings
        dec.StartPosition = FormStartPosition.CenterParent
        dec.Show()
    End Sub

    Private Sub TreeView1_NodeMouseDoubleClick(sender As Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        ' Nothing happens while the socket is down, and level-0 nodes are skipped; only child
        ' nodes start playback, in mode 0.
        If tcp_client.clientSocket.Connected = True Then
            If e.Node.Level > 0 Then
                pressPlayButton(TryCast(e.Node, DeviceNode).mcast, TryCast(e.Node, DeviceNode).siteaddress, 0)
            End If
        End If

    End Sub
    ''' <summary>
    ''' The stop button is not handled here: stopbuttonlabel_Click alone stops.
    ''' </summary>
    Private Sub playbutton_Click(sender As System.Object, e As System.EventArgs) Handles playlabelbutton.Click, playbutton.Click
        ' Empty source and server make pressPlay fall back to the spinner, the tosource box and
        ' server_ip.
        pressPlayButton("", "", 0)
    End Sub

    ''' <summary>
    ''' Acts on the caption and PlayBackState.State together. Caption PLAY: Stopped starts a fresh
    ''' play; Paused resumes and calls pressPlay only when a new source is given; Playing or
    ''' Buffering does nothing. Caption PAUSE: Playing or Buffering with no source pauses the
    ''' output, and with a source switches streams; any other state starts over as from Stopped.
    ''' </summary>
    Private Sub pressPlayButton(Optional ByVal source As String = "", Optional ByVal site As String = "", Optional ByVal mode As Integer = 0)
        ' ToLower lets the PLAY set by UpdateText and the Pause set directly in pressPlay compare
        ' alike.
        If playlabelbutton.Text.ToLower = "play" Then
            If PlayBackState.State = StreamingPlayBackState.PlayState.Stopped Then

                ' State goes to Buffering before pressPlay, so once the timer runs it builds the
                ' output and waits for enough buffered audio before playing.
                PlayBackState.State = StreamingPlayBackState.PlayState.Buffering
                pressPlay(source, site, mode)
                UpdateText(playlabelbutton, "PAUSE")
                UpdateIcon(playicon, My.Resources.glyphicons_175_pause_white)
                Timer1.Enabled = True

            ElseIf PlayBackState.State = StreamingPlayBackState.PlayState.Paused Then
                ' The timer stays enabled while paused, so the next tick sees Buffering and calls
                ' Play once the buffer passes minbuffer.
                PlayBackState.State = StreamingPlayBackState.PlayState.Buffering
                If source <> "" Then
                    pressPlay(source, site, mode)
                End If
                UpdateText(playlabelbutton, "PAUSE")
                UpdateIcon(playicon, My.Resources.glyphicons_175_pause_white)
            End If
        Else
            If PlayBackState.State = StreamingPlayBackState.PlayState.Playing OrElse PlayBackState.State = StreamingPlayBackState.PlayState.Buffering Then
                If source = "" Then
                    UpdateText(playlabelbutton, "PLAY")
                    UpdateIcon(playicon, My.Resources.glyphicons_174_play_white)
                    ' Before the first timer tick the output is not built yet, and there is nothing
                    ' to pause.
                    If _waveOut IsNot Nothing Then _waveOut.Pause()
                    ' While Paused, Timer_Tick updates the display but leaves the output alone
                    ' until a later press sets Buffering.
                    PlayBackState.State = StreamingPlayBackState.PlayState.Paused
                Else
                    ' A new source while playing keeps the caption and the state; pressPlay clears
                    ' the buffer so audio from the old source is dropped.
                    pressPlay(source, site, mode)
                End If
            Else
                PlayBackState.State = StreamingPlayBackState.PlayState.Buffering
                pressPlay(source, site, mode)
                UpdateText(playlabelbutton, "PAUSE")
                UpdateIcon(playicon, My.Resources.glyphicons_175_pause_white)
                Timer1.Enabled = True
            End If


        End If

    End Sub


    ''' <summary>
    ''' Does nothing when already Stopped. Otherwise the output is stopped, disposed and dropped
    ''' together with the buffer, so the first tick after the next play builds a fresh chain.
    ''' </summary>
    Private Sub StopPlayback()
        If Not PlayBackState.State = StreamingPlayBackState.PlayState.Stopped Then
            UpdateText(playlabelbutton, "PLAY")
            UpdateIcon(playicon, My.Resources.glyphicons_174_play_white)
            ChangeVisibility(source_name, False)
            PlayBackState.State = StreamingPlayBackState.PlayState.Stopped
            If _waveOut IsNot Nothing Then
                _waveOut.Stop()
                _waveOut.Dispose()
                _waveOut = Nothing
                _playBuffer = Nothing
            End If
            ' The timer is disabled before the display is zeroed, so no tick writes over the
            ' cleared values.
            Timer1.Enabled = False
            Thread.Sleep(500)
            buffersize.Text = "0.0 s"
            progressBarBuffer.Value = 0
        End If


    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        ' Stopping the timer for the body and restarting it at the end makes each interval count
        ' from the end of the previous tick.
        Timer1.Stop()
        If Not PlayBackState.State = StreamingPlayBackState.PlayState.Stopped Then

            ' The first tick after a play finds neither output nor buffer and builds the chain: a
            ' 20 s buffer of 48 kHz, 16-bit stereo samples, a 16-bit volume stage, then WaveOut on
            ' the device from settings. The output is only initialised here; later ticks decide
            ' when to call Play.
            If _waveOut Is Nothing AndAlso _playBuffer Is Nothing Then
                ' DiscardOnBufferOverflow drops incoming audio once 20 s are queued, instead of
                ' raising an error from AddSamples.
                _playBuffer = New NAudio.Wave.BufferedWaveProvider(New NAudio.Wave.WaveFormat(48000, 16, 2)) With {.BufferDuration = TimeSpan.FromSeconds(20), .DiscardOnBufferOverflow = True}
                volumeProvider = New NAudio.Wave.VolumeWaveProvider16(_playBuffer)
                ' The slider's decibel mapping, as in pressPlay and TrackBar1_ValueChanged.
                volumeProvider.Volume = CSng(10 ^ ((TrackBar1.Value - TrackBar1.MaxValue) / 20))
                _waveOut = New NAudio.Wave.WaveOut() With {.DeviceNumber = My.Settings.waveoutdevice}
                _waveOut.Init(volumeProvider)
                ' The bar counts milliseconds, so its maximum is 20000 and each later tick sets it
                ' to the buffered milliseconds.
                progressBarBuffer.Maximum = _playBuffer.BufferDuration.TotalMilliseconds
            ElseIf _playBuffer IsNot Nothing Then
                ' bufferedMs is in milliseconds. A Playing stream whose buffer falls below 0.4
                ' pauses output and returns to Buffering, but only when requireminbuffer is set.
                Dim bufferedMs As Double = _playBuffer.BufferedDuration.TotalMilliseconds
                progressBarBuffer.Value = bufferedMs
                buffersize.Text = _playBuffer.BufferedDuration.TotalSeconds & " s"
                If (bufferedMs < 0.4 AndAlso PlayBackState.State = StreamingPlayBackState.PlayState.Playing) And My.Settings.requireminbuffer = True Then
                    PlayBackState.State = StreamingPlayBackState.PlayState.Buffering
                    _waveOut.Pause()
                ElseIf (bufferedMs > My.Settings.minbuffer Or My.Settings.requireminbuffer = False) AndAlso PlayBackState.State = StreamingPlayBackState.PlayState.Buffering Then
                    _waveOut.Play()
                    PlayBackState.State = StreamingPlayBackState.PlayState.Playing

                End If
            End If
        End If

        Timer1.Start()
    End Sub

    Private Sub clearBuffer()

    End Sub


    ''' <summary>
    ''' Resolves the source and server and mirrors them into the controls and settings. It then
    ''' takes one of four paths: no client, or a client with a dead socket, starts ClientBegin on a
    ''' new thread; a different server disconnects, waits 1.5 s and replays through pressPlayButton;
    ''' the same live server only changes LivewireSource.
    ''' </summary>
    Private Sub pressPlay(source As String, ByVal server As String, Optional ByVal mode As Integer = 0)
        If source = "" Then
            source = Common.ToLivewireAddress(livewiresourcenumber.Value.ToString, tosource.Checked).ToString
        End If
        If server = "" Then
            server = server_ip.Text
        End If
        ' lastserver is saved before hostname resolution, so the stored value is the name as typed
        ' or picked.
        My.Settings.lastserver = server
        My.Settings.Save()
        server_ip.Text = server


        ' The spinner and the radio boxes are set from the source, so the address recomputed from
        ' the controls after connecting matches the chosen source.
        livewiresourcenumber.Value = CInt(Common.get_livewirenumber(source))
        ' An address containing 239.192 checks fromsource; any other address checks tosource.
        If source.Contains("239.192") = True Then
            fromsource.Checked = True
        Else
            tosource.Checked = True
        End If



        ' A server that is not a valid IP is resolved through Utils.GetIp before it is compared
        ' with clientobject.ip or handed to the client.
        If Utils.isValidIP(server) = False Then
            server = Utils.GetIp(server)
        End If


        If tcp_client Is Nothing Then

            ' mode 1 comes from showsourcebutton_Click and 0 from playback clicks; it reaches the
            ' client only on the two new-connection paths.
            clientobject = New ClientServerObject(server, Me) With {.mode = mode}
            tcpThread = New Thread(AddressOf ClientBegin)
            tcpThread.Start(clientobject)

        ElseIf Not tcp_client.clientSocket.Connected Then

            clientobject = New ClientServerObject(server, Me) With {.mode = mode}
            tcpThread = New Thread(AddressOf ClientBegin)
            tcpThread.Start(clientobject)
            ' The source is also set on the existing client object here, before the new thread has
            ' connected.
            tcp_client.LivewireSource = source

        ElseIf clientobject.ip <> server Then

            ' The old connection is closed without StopPlayback, so the current PlayBackState
            ' carries into the nested pressPlayButton call; the state is then set to Playing.
            disconnectlabel_Click(Me, New EventArgs)
            Thread.Sleep(1500)
            pressPlayButton(source, server, mode)


            PlayBackState.State = StreamingPlayBackState.PlayState.Playing
        Else
            tcp_client.LivewireSource = source

            ' On the same server, a caption still reading play moves the state to Buffering and
            ' re-enables the timer, so output starts once enough audio arrives.
            If playlabelbutton.Text.ToLower = "play" AndAlso Not PlayBackState.State = StreamingPlayBackState.PlayState.Playing Then
                PlayBackState.State = StreamingPlayBackState.PlayState.Buffering
                playlabelbutton.Text = "Pause"
                playicon.Image = My.Resources.glyphicons_175_pause_white
                Timer1.Enabled = True

            End If
        End If

        ' Whenever the socket is live, re-sends the source built from the controls, which were set
        ' from source above.
        If tcp_client IsNot Nothing AndAlso tcp_client.clientSocket.Connected Then

            tcp_client.LivewireSource = Common.ToLivewireAddress(Convert.ToInt32(livewiresourcenumber.Value), tosource.Checked).ToString

        End If


        ' Emptying the buffer discards audio from the previous source, so a switch is heard at
        ' once.
        If _playBuffer IsNot Nothing Then
            _playBuffer.ClearBuffer()
        End If
        If volumeProvider IsNot Nothing Then
            ' Maps the slider to a gain in decibels below the maximum: with MaxValue 100, a value
            ' of 80 gives 10^(-20/20) = 0.1, and a value of 100 gives 1.0.
            volumeProvider.Volume = 10 ^ ((TrackBar1.Value - TrackBar1.MaxValue) / 20)
        End If
    End Sub


    Private Sub Button18_Click(sender As System.Object, e As System.EventArgs)

        _waveOut.Stop()
    End Sub

    Private Sub Button15_Click(sender As System.Object, e As System.EventArgs)
        If tcp_client.clientSocket.Connected = True Then
            tcp_client.SendMessage("<CMD><ENCODER><MODE>0</MODE></ENCODER></CMD>" & vbCrLf)
            StopDecoding()
            tcp_client.disconnect()
            TreeView1.Nodes.Clear()
        End If

    End Sub

    Private Sub playbutton_MouseHover(sender As System.Object, e As System.EventArgs) Handles playbutton.MouseHover, playicon.MouseHover, playlabelbutton.MouseHover
        ' Hover and mouse-up use the mid green, mouse-down the darkest and mouse-leave the base
        ' shade, each applied to all three controls so they look like one button.
        playbutton.BackColor = Color.FromArgb(68, 157, 68)
        playlabelbutton.BackColor = Color.FromArgb(68, 157, 68)
        playicon.BackColor = Color.FromArgb(68, 157, 68)
    End Sub

    Private Sub playbutton_MouseLeave(sender As System.Object, e As System.EventArgs) Handles playbutton.MouseLeave, playicon.MouseLeave, playlabelbutton.MouseLeave
        playbutton.BackColor = Color.FromArgb(92, 184, 92)
        playlabelbutton.BackColor = Color.FromArgb(92, 184, 92)
        playicon.BackColor = Color.FromArgb(92, 184, 92)
    End Sub

    Private Sub playbutton_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles playbutton.MouseDown, playicon.MouseDown, playlabelbutton.MouseDown
        playbutton.BackColor = Color.FromArgb(54, 125, 54)
        playlabelbutton.BackColor = Color.FromArgb(54, 125, 54)
        playicon.BackColor = Color.FromArgb(54, 125, 54)
    End Sub

    Private Sub playbutton_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles playbutton.MouseUp, playicon.MouseUp, playlabelbutton.MouseUp
        playbutton.BackColor = Color.FromArgb(68, 157, 68)
        playlabelbutton.BackColor = Color.FromArgb(68, 157, 68)
        playicon.BackColor = Color.FromArgb(68, 157, 68)
    End Sub

    Private Sub stopbutton_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles stopbutton.MouseDown, stopicon.MouseDown, stopbuttonlabel.MouseDown
        ' The stop button follows the same scheme in reds.
        stopbutton.BackColor = Color.FromArgb(170, 40, 37)
        stopbuttonlabel.BackColor = Color.FromArgb(170, 40, 37)
        stopicon.BackColor = Color.FromArgb(170, 40, 37)
    End Sub

    Private Sub stopbutton_MouseHover(sender As Object, e As System.EventArgs) Handles stopbutton.MouseHover, stopicon.MouseHover, stopbuttonlabel.MouseHover
        stopbutton.BackColor = Color.FromArgb(208, 48, 44)
        stopbuttonlabel.BackColor = Color.FromArgb(208, 48, 44)
        stopicon.BackColor = Color.FromArgb(208, 48, 44)
    End Sub

    Private Sub stopbutton_MouseLeave(sender As Object, e As System.EventArgs) Handles stopbutton.MouseLeave, stopicon.MouseLeave, stopbuttonlabel.MouseLeave
        stopbutton.BackColor = Color.FromArgb(217, 83, 79)
        stopbuttonlabel.BackColor = Color.FromArgb(217, 83, 79)
        stopicon.BackColor = Color.FromArgb(217, 83, 79)
    End Sub

    Private Sub stopbutton_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles stopbutton.MouseUp
        stopbutton.BackColor = Color.FromArgb(208, 48, 44)
        stopbuttonlabel.BackColor = Color.FromArgb(208, 48, 44)
        stopicon.BackColor = Color.FromArgb(208, 48, 44)
    End Sub

    ''' <summary>
    ''' The form is widened or narrowed, and the minimize and close boxes are moved back to the
    ''' right edge. With no client or no live socket, opening the panel connects through pressPlayButton
    ''' with mode 1, unlike the mode 0 used for playback clicks.
    ''' </summary>
    Private Sub showsourcebutton_Click(sender As System.Object, e As System.EventArgs) Handles showsourcebutton.Click, showsourcelabel.Click
        ' The caption serves as the open or closed flag for the panel.
        If showsourcelabel.Text = "Show Server Sources" Then
            Me.Width = 715
            ' The boxes are placed ICON_CHANGE_MINIMIZE and ICON_CHANGE_CLOSE pixels in from the
            ' new width.
            minimizebox1.Location = New System.Drawing.Point((Me.Width - ICON_CHANGE_MINIMIZE), 4)
            closebox.Location = New System.Drawing.Point((Me.Width - ICON_CHANGE_CLOSE), 4)
            showsourcelabel.Text = "Hide Server Sources"

            If tcp_client IsNot Nothing Then
                ' The source list is requested only while TreeView1 is empty, so reopening the
                ' panel keeps a list already loaded.
                If TreeView1.Nodes.Count = 0 Then
                    If tcp_client.clientSocket.Connected Then
                        If GetServerSourcesToolStripMenuItem.Text = "Get Server Sources" Then
                            tcp_client.SendMessage("<CMD><ADVDUPDATE></ADVDUPDATE></CMD>" & vbCrLf)
                        Else
                            tcp_client.SendMessage("<CMD><ADVDUPDATETERM>" & TryCast(UpdateDevice.Devicenode, DeviceNode).termid & "</ADVDUPDATETERM></CMD>" & vbCrLf)
                        End If
                    Else
                        ' Connecting through pressPlayButton lets SetStateConnected send the
                        ' source request, since the form is now wider than 500.
                        pressPlayButton(Common.ToLivewireAddress(Convert.ToInt32(livewiresourcenumber.Value), tosource.Checked).ToString, server_ip.Text, 1)

                    End If
                End If
            Else
                pressPlayButton(Common.ToLivewireAddress(Convert.ToInt32(livewiresourcenumber.Value), tosource.Checked).ToString, server_ip.Text, 1)
            End If

        Else
            Me.Width = 485

            minimizebox1.Location = New System.Drawing.Point((Me.Width - ICON_CHANGE_MINIMIZE), 4)
            closebox.Location = New System.Drawing.Point((Me.Width - ICON_CHANGE_CLOSE), 4)

            showsourcelabel.Text = "Show Server Sources"
        End If
    End Sub


    Private Sub Showsource_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles showsourcebutton.MouseDown, showsourcelabel.MouseDown
        ' The show-source and show-user buttons share one blue scheme: darkest on press, mid on
        ' hover and release, base on leave.
        showsourcebutton.BackColor = Color.FromArgb(38, 154, 188)
        showsourcelabel.BackColor = Color.FromArgb(38, 154, 188)
    End Sub

    Private Sub Showsource_MouseHover(sender As Object, e As EventArgs) Handles showsourcebutton.MouseHover, showsourcelabel.MouseHover
        showsourcebutton.BackColor = Color.FromArgb(49, 176, 213)
        showsourcelabel.BackColor = Color.FromArgb(49, 176, 213)
    End Sub

    Private Sub showsource_MouseLeave(sender As Object, e As EventArgs) Handles showsourcebutton.MouseLeave, showsourcelabel.MouseLeave
        showsourcebutton.BackColor = Color.FromArgb(91, 192, 222)
        showsourcelabel.BackColor = Color.FromArgb(91, 192, 222)
    End Sub

    Private Sub showsource_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles showsourcebutton.MouseUp, showsourcelabel.MouseUp
        showsourcebutton.BackColor = Color.FromArgb(49, 176, 213)
        showsourcelabel.BackColor = Color.FromArgb(49, 176, 213)
    End Sub

    Private Sub ClientPanel_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MenuStrip1.MouseDown, ClientPanel.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Releasing capture and sending a non-client left press with hit-test code 2
            ' (HTCAPTION) lets the menu strip and the client panel drag the borderless window.
            ReleaseCapture()
            SendMessage(Me.Handle, WM_NCLBUTTONDOWN, 2, 0)
        End If
    End Sub


    Private Sub minimizebox_Click(sender As System.Object, e As System.EventArgs) Handles minimizebox1.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub closebox_Click(sender As System.Object, e As System.EventArgs) Handles closebox.Click
        ' Exports the tree, then calls Application.Exit, which raises FormClosing, so
        ' RemotePlay_FormClosing exports again and sends the shutdown commands.
        config.ExportNodes(Me.TreeView2, Me, "")
        Application.Exit()
    End Sub


    Private Sub showuser_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles showuserbutton.MouseDown, showuserlabel.MouseDown
        showuserbutton.BackColor = Color.FromArgb(38, 154, 188)
        showuserlabel.BackColor = Color.FromArgb(38, 154, 188)
    End Sub

    Private Sub showuser_MouseHover(sender As Object, e As EventArgs) Handles showuserbutton.MouseHover, showuserlabel.MouseHover
        showuserbutton.BackColor = Color.FromArgb(49, 176, 213)
        showuserlabel.BackColor = Color.FromArgb(49, 176, 213)
    End Sub

    Private Sub showuser_MouseLeave(sender As Object, e As EventArgs) Handles showuserbutton.MouseLeave, showuserlabel.MouseLeave
        showuserbutton.BackColor = Color.FromArgb(91, 192, 222)
        showuserlabel.BackColor = Color.FromArgb(91, 192, 222)
    End Sub

    Private Sub showuser_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles showuserbutton.MouseUp, showuserlabel.MouseUp
        showuserbutton.BackColor = Color.FromArgb(49, 176, 213)
        showuserlabel.BackColor = Color.FromArgb(49, 176, 213)
    End Sub

    Private Sub stopbuttonlabel_Click(sender As System.Object, e As System.EventArgs) Handles stopbutton.Click, stopbuttonlabel.Click, stopicon.Click
        If tcp_client IsNot Nothing Then
            If tcp_client.clientSocket.Connected Then
                ' Stops local output first, then sends encoder mode 0 over the socket before
                ' disconnecting. Clearing the client's terminals and TreeView1 means the next
                ' opening of the source panel requests a fresh list.
                StopPlayback()
                tcp_client.SendMessage("<CMD><ENCODER><MODE>0</MODE></ENCODER></CMD>" & vbCrLf)
                StopDecoding()
                tcp_client.disconnect()
                tcp_client.ClearTerminals()
                TreeView1.Nodes.Clear()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same teardown as the stop button but without StopPlayback, so PlayBackState and the NAudio
    ''' output survive; pressPlay relies on this when it changes servers.
    ''' </summary>
    Private Sub disconnectlabel_Click(sender As System.Object, e As System.EventArgs)
        If tcp_client IsNot Nothing Then
            If tcp_client.clientSocket.Connected = True Then


                tcp_client.SendMessage("<CMD><ENCODER><MODE>0</MODE></ENCODER></CMD>" & vbCrLf)
                StopDecoding()
                tcp_client.disconnect()
                tcp_client.ClearTerminals()
                TreeView1.Nodes.Clear()
            End If
        End If
    End Sub

    Private Sub connected_status_TextChanged(sender As System.Object, e As System.EventArgs)

        If connect_status.Text = "Connected" Then
            UpdateStatusIcon(StatusStrip1, My.Resources.connected, "connected_status")
        ElseIf connect_status.Text = "Not Connected" Then
            UpdateStatusIcon(StatusStrip1, My.Resources.idle, "connected_status")
        Else
            UpdateStatusIcon(StatusStrip1, My.Resources.failed, "connected_status")
        End If
    End Sub

    Private Sub showuserbutton_Click(sender As System.Object, e As System.EventArgs) Handles showuserlabel.Click, showuserbutton.Click
        If showuserlabel.Text = "Show User Sources" Then
            ' Restores the height saved in formheight by the last hide; hiding collapses the form
            ' to 380 px.
            Me.Height = formheight


            showuserlabel.Text = "Hide User Sources"
        Else
            formheight = Me.Height
            Me.Height = 380
            showuserlabel.Text = "Show User Sources"
        End If



    End Sub

    Private Sub TreeView2_NodeMouseClick(sender As System.Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView2.NodeMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A right-click hands the node under the pointer to the CCMulti menu, which opens at
            ' the same point in TreeView2's coordinates.
            CCMulti.Devicenode = TreeView2.GetNodeAt(New Point(e.X, e.Y))

            CCMulti.Show(TreeView2, New Point(e.X, e.Y))


        End If
    End Sub

    Private Sub TreeView2_NodeMouseDoubleClick(sender As Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView2.NodeMouseDoubleClick

        ' And evaluates both TryCast results; only nodes with a non-null siteaddress and a
        ' non-empty mcast start playback, in mode 0.
        If TryCast(e.Node, DeviceNode).mcast IsNot Nothing And TryCast(e.Node, DeviceNode).siteaddress IsNot Nothing Then


            If TryCast(e.Node, DeviceNode).mcast <> "" Then
                pressPlayButton(TryCast(e.Node, DeviceNode).mcast, TryCast(e.Node, DeviceNode).siteaddress, 0)
            End If

        End If
    End Sub

    Private Sub TreeView1_BeforeCollapse(sender As Object, e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeCollapse, TreeView2.BeforeCollapse
        If (Not allowNodeToExpandOrCollapse) Then
        End If

    End Sub

    Private Sub TreeView1_BeforeExpand(sender As Object, e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand, TreeView2.BeforeExpand
        If (Not allowNodeToExpandOrCollapse) Then
        End If

    End Sub


    ''' <summary>
    ''' A left press within 5 px of the right or bottom edge of the status strip starts a native
    ''' resize. The bottom-right corner uses HTBOTTOMRIGHT, the rest of the right edge HTRIGHT and of
    ''' the bottom edge HTBOTTOM.
    ''' </summary>
    Private Sub StatusStrip1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles StatusStrip1.MouseDown
        If WindowState <> FormWindowState.Maximized Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' Capture is released so the window receives the non-client press that DefWndProc
                ' turns into a native resize.
                Me.Capture = False : Dim s As Cursor = Cursors.Arrow
                ' With a 400 x 22 strip, a press at (397, 10) gives HTRIGHT and a press at (100,
                ' 19) gives HTBOTTOM. A press at (397, 19) takes the corner case below, and a
                ' press at (100, 10) lies outside both bands and does nothing.
                Dim funct As New IntPtr(If(e.X >= StatusStrip1.Width - 5, HTRIGHT, HTBOTTOM))
                If e.X = StatusStrip1.Width - 1 Or e.X = StatusStrip1.Width - 2 Or e.X = StatusStrip1.Width - 3 Or e.X = StatusStrip1.Width - 4 Or e.X = StatusStrip1.Width - 5 Or e.Y = StatusStrip1.Height - 1 Or e.Y = StatusStrip1.Height - 2 Or e.Y = StatusStrip1.Height - 3 Or e.Y = StatusStrip1.Height - 4 Or e.Y = StatusStrip1.Height - 5 Then
                    Select Case e.X
                        Case StatusStrip1.Width - 5 To StatusStrip1.Width - 1
                            Select Case e.Y
                                Case StatusStrip1.Height - 5 To StatusStrip1.Height - 1
                                    funct = HTBOTTOMRIGHT : s = Cursors.PanNW
                            End Select
                    End Select
                    Me.Cursor = s : Dim m As Message = Message.Create(Me.Handle, WM_NCLBUTTONDOWN, funct, IntPtr.Zero) : DefWndProc(m)
                End If
            End If
        End If
    End Sub

    Private Sub StatusStrip1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles StatusStrip1.MouseMove
        If WindowState <> FormWindowState.Maximized Then
            ' The cursor band is 7 px, wider than the 5 px band that MouseDown accepts. Only the
            ' corner sets PanNW, and edges keep the arrow: on a 400 x 22 strip the corner spans x
            ' 393..399 and y 15..21.
            If e.X = StatusStrip1.Width - 1 Or e.X = StatusStrip1.Width - 2 Or e.X = StatusStrip1.Width - 3 Or e.X = StatusStrip1.Width - 4 Or e.X = StatusStrip1.Width - 5 Or e.X = StatusStrip1.Width - 6 Or e.X = StatusStrip1.Width - 7 Or e.Y = StatusStrip1.Height - 1 Or e.Y = StatusStrip1.Height - 2 Or e.Y = StatusStrip1.Height - 3 Or e.Y = StatusStrip1.Height - 4 Or e.Y = StatusStrip1.Height - 5 Or e.Y = StatusStrip1.Height - 6 Or e.Y = StatusStrip1.Height - 7 Then
                Dim s As Cursor = Cursors.Arrow
                Select Case e.X
                    Case StatusStrip1.Width - 7 To StatusStrip1.Width - 1
                        Select Case e.Y
                            Case StatusStrip1.Height - 7 To StatusStrip1.Height - 1
                                s = Cursors.PanNW
                                Select Case e.Button
                                    Case Windows.Forms.MouseButtons.Left
                                End Select
                        End Select
                End Select
                Me.Cursor = s
            End If
        End If
    End Sub

    Private Sub StatusStrip1_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles StatusStrip1.MouseUp
        ' Resets the cursor set during MouseDown or MouseMove.
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub treeView2_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TreeView2.MouseDown
        Try
            'Get node at the position where the mouse is pointing
            mySelectedNode = CType(TreeView2.GetNodeAt(e.X, e.Y), DeviceNode)
            ' The same node goes to CCMulti, so the context menu acts on the pressed node even
            ' before NodeMouseClick runs.
            CCMulti.Devicenode = TreeView2.GetNodeAt(e.X, e.Y)
            'is the click on the +/- area ?
            Dim hti As TreeViewHitTestInfo = TreeView2.HitTest(e.X, e.Y)

            ' The flag is true only when the press hits the plus/minus glyph, and false for any
            ' other spot, including empty space.
            If (hti IsNot Nothing) AndAlso (hti.Location = TreeViewHitTestLocations.PlusMinus) Then
                'yes
                allowNodeToExpandOrCollapse = True
            Else
                'no
                allowNodeToExpandOrCollapse = False
            End If
        Catch ex As Exception
        End Try

    End Sub


    Private Sub TreeView2_AfterLabelEdit(sender As Object, e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView2.AfterLabelEdit

        ' A Nothing label means the edit ended without a change, and the node keeps its text.
        If e.Label IsNot Nothing Then
            If e.Label.Length > 0 Then
                ' Labels containing @, a period, a comma or an exclamation mark are rejected, as
                ' are empty ones; a rejected edit is cancelled and the node reopened for editing.
                If e.Label.IndexOfAny(New Char() {"@"c, "."c, ","c, "!"c}) = -1 Then
                    'Stop editing without canceling the label change.
                    e.Node.EndEdit(False)
                Else
                    'Cancel the label edit action, inform the user, and 
                    '   place the node in edit mode again.
                    e.CancelEdit = True
                    MessageBox.Show("Invalid tree node label." & ChrW(13) _
                       & "The invalid characters are: '@','.', ',', '!'", _
                       "Node Label Edit")
                    e.Node.BeginEdit()
                End If
            Else
                'Cancel the label edit action, inform the user, and 
                '   place the node in edit mode again. 
                e.CancelEdit = True
                MessageBox.Show("Invalid tree node label." & ChrW(13) _
                   & "The label cannot be blank", _
                   "Node Label Edit")
                e.Node.BeginEdit()
            End If
        End If

    End Sub

End Class
End Namespace
