' Runs the player window. It listens for Opus packets on a UDP port and decodes each one on a
' dedicated thread into 48 kHz 16-bit stereo PCM. That PCM goes to the play buffer when one is
' set, and to a metering chain whose peak events drive the level bars and waveform painters.
' Events raised by the TCP client on socket threads fill a tree of terminals and their sources; a
' tree node, another preset button or a number can be dragged onto a preset button, whose click
' then plays its stored stream and site. The listener thread and the UI thread share connected,
' udpListener, _decoder, _playBuffer and _waveOut. StartDecoding creates the decoder and binds the
' socket before it starts the thread, and StopDecoding clears connected, closes the socket and
' joins the thread before it releases the output and the decoder.
Imports NAudio.Wave
Imports NAudio
Imports System.Xml
Imports System.Net.Sockets
Imports System.Threading
Imports System.IO
Imports FragLabs.Audio.Codecs
Imports System.Net
Imports RemotePlayClient.RemotePlaySpace.StreamingPlayBackState
Imports NAudio.Wave.SampleProviders

Namespace RemotePlaySpace
Partial Public Class RemotePlay
Inherits Form

    ''' <summary>
    ''' StartDecoding sets its State to Buffering and StopDecoding sets it to Stopped; its
    ''' playStateChanged event is handled by playstateChanged.
    ''' </summary>
    Public WithEvents PlayBackState As New StreamingPlayBackState

    Private Sub RemotePlay_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The UI helpers below marshal through Invoke or BeginInvoke when called from the network
        ' or audio threads. TcpAsyncvb still shows its MessageBox and calls Application.DoEvents on
        ' socket threads; Mono's MessageBox disables the forms and its DoEvents touches them from
        ' there, which throws while this is True.
        CheckForIllegalCrossThreadCalls = False

        ' The width is fixed while the height is restored from settings; the minimize and close
        ' boxes below are placed from this width, so they must be positioned after it is set.
        Me.Width = 485
        Me.Height = My.Settings.formheight

        minimizebox1.Location = New System.Drawing.Point(Me.Width - ICON_CHANGE_MINIMIZE, 4)
        closebox.Location = New System.Drawing.Point(Me.Width - ICON_CHANGE_CLOSE, 4)

        AddHandler StreamingPlayBackState.playStateChanged, AddressOf Me.playstateChanged

        Try

            Dim waveformat1 As WaveFormat = New WaveFormat(48000, 16, 2)
            ' 48 kHz, 16-bit stereo is 192,000 bytes per second, so 20 seconds holds 3,840,000
            ' bytes. Once the buffer is full, further samples are dropped rather than raising an
            ' error. A read gives only the samples buffered, with no silence padded after them.
            rawSrc1 = New BufferedWaveProvider(waveformat1) With {.BufferDuration = TimeSpan.FromSeconds(20), .DiscardOnBufferOverflow = True, .ReadFully = False}
            ' SampleChannel turns the 16-bit PCM from rawSrc1 into float samples and raises
            ' PreVolumeMeter with per-channel peaks before its volume is applied.
            sampleChannel = New SampleProviders.SampleChannel(rawSrc1)
            AddHandler sampleChannel.PreVolumeMeter, AddressOf Me.OnPreVolumeMeter
            ' Wrapping the channel means StreamVolume reports peaks after the volume, while
            ' PreVolumeMeter reports them before it.
            postVolumeMeter = New SampleProviders.MeteringSampleProvider(sampleChannel)

            AddHandler postVolumeMeter.StreamVolume, AddressOf Me.OnPostVolumeMeter

            ' These are raised through the TcpAsyncvb type from its socket threads, so each
            ' handler either marshals to the UI thread or, like UpdateSourceCount, touches no
            ' control.
            AddHandler TcpAsyncvb.UpdateTermList, AddressOf Me.ListUpdateTerm
            AddHandler TcpAsyncvb.UpdateSourceList, AddressOf Me.ListUpdateSource
            AddHandler TcpAsyncvb.SourceCount, AddressOf UpdateSourceCount
            AddHandler TcpAsyncvb.UpdateCurrentSource, AddressOf Me.Update_Current_Source

            ' Images are indexed in the order they are added, and the NodeImg values 0, 3, 4 and 5
            ' set in this file pick the first, fourth, fifth and sixth images, so inserting an
            ' image earlier in the list shifts them.
            TreeView2.ImageList = New ImageList 'custom images for site level folders
            TreeView2.ImageList.Images.Add(My.Resources.glyphicons_620_industrial_zone)
            TreeView2.ImageList.Images.Add(My.Resources.glyphicons_90_building)
            TreeView2.ImageList.Images.Add(My.Resources.glyphicons_145_folder_open)
            TreeView2.ImageList.Images.Add(My.Resources.glyphicons_343_hdd)

            TreeView2.ImageList.Images.Add(My.Resources.glyphicons_309_share_alt)
            TreeView2.ImageList.Images.Add(My.Resources.glyphicons_84_random) '5
            TreeView2.ImageList.Images.Add(My.Resources.glyphicons_691_laptop)
            TreeView2.ImageList.Images.Add(My.Resources.glyphicons_18_music)
            TreeView2.ImageList.Images.Add(My.Resources.glyphicons_301_microphone)
            TreeView2.ImageList.Images.Add(My.Resources.glyphicons_327_mixer)
            TreeView2.ImageList.Images.Add(My.Resources.glyphicons_327_piano)
            TreeView2.ImageList.Images.Add(My.Resources.glyphicons_33_wifi_alt)
            TreeView2.ImageList.Images.Add(My.Resources.glyphicons_443_earphone)
            TreeView2.ImageList.Images.Add(My.Resources.glyphicons_50_star)
            TreeView2.ImageList.Images.Add(My.Resources.glyphicons_586_equalizer)
            TreeView2.ImageList.Images.Add(My.Resources.glyphicons_594_voice)
            ' Both trees share one list, so a NodeImg index shows the same image in either tree.
            TreeView1.ImageList = TreeView2.ImageList

            config.ImportNodes(TreeView2, Me, "") 'import preset nodes from xml config file

            If TreeView2.Nodes.Count = 0 Then 'this will probably never be needed but is here just in case someone deletes the source node on accident
                Dim devicelist As DeviceNode = New DeviceNode("Sites") With {.NodeImg = 0}
                TreeView2.Nodes.Add(devicelist)
            End If

            ' The last server used is put back in the address box before LoadServer runs.
            server_ip.Text = My.Settings.lastserver
            LoadServer()

            ' Only one of the two mode items is checked, chosen by the saved basicmode flag.
            If My.Settings.basicmode Then
                BasicToolStripMenuItem.Checked = True
            Else
                AdvancedToolStripMenuItem.Checked = True
            End If

        Catch ex As Exception
            ' A failure stops setup at the step where it happens; the form still opens and only
            ' this message is shown.
            MessageBox.Show(ex.Message, "Failed to initialize", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Maps each playback state to a word in the status strip item named playing_status; any other
    ''' value leaves the text as it was.
    ''' </summary>
    Private Sub playstateChanged(ByVal state As StreamingPlayBackState.PlayState) Handles PlayBackState.playStateChanged 'on status Change events

        Select Case state

            Case PlayState.Buffering
                UpdateStatusText(StatusStrip1, "Buffering", "playing_status")

            Case PlayState.Paused
                UpdateStatusText(StatusStrip1, "Paused", "playing_status")

            Case PlayState.Playing
                UpdateStatusText(StatusStrip1, "Playing", "playing_status")

            Case PlayState.Stopped
                UpdateStatusText(StatusStrip1, "Stopped", "playing_status")

        End Select

    End Sub
    ''' <summary>
    ''' type 0 hides the source label, 1 shows it with value as its text, and 2 or any other number
    ''' changes nothing, so value is read only for 1.
    ''' </summary>
    Private Sub Update_Current_Source(ByVal value As String, ByVal type As Integer) 'Update GUI on source loaded by mixer

        Select Case type
            Case 0
                ChangeVisibility(source_name, False)

            Case 1
                UpdateText(source_name, value)
                ChangeVisibility(source_name, True)

            Case 2

        End Select

    End Sub
    ''' <summary>
    ''' Each helper below follows one pattern: off the UI thread it calls itself again through
    ''' Me.Invoke, which blocks until the UI thread has run it, and then returns. Because of that
    ''' wait, a thread that the UI thread is joining must not call these helpers.
    ''' </summary>
    Private Sub UpdateText(ByVal ctrl As Control, ByVal text As String) 'update text of lists
        If ctrl.InvokeRequired Then
            Dim L As New UpdateTextDelegate(AddressOf UpdateText)
            Me.Invoke(L, New Object() {ctrl, text})
            Exit Sub
        End If
        ctrl.Text = text
    End Sub
    ''' <summary>
    ''' label is the Name of a status strip item; with a name that is not present, Items returns
    ''' Nothing and the assignment throws.
    ''' </summary>
    Private Sub UpdateStatusText(ByVal ctrl As StatusStrip, ByVal text As String, ByVal label As String) 'update text of lists
        If ctrl.InvokeRequired Then
            Dim L1 As New UpdateStatusTextDelegate(AddressOf UpdateStatusText)
            Me.Invoke(L1, New Object() {ctrl, text, label})
            Exit Sub
        End If
        ctrl.Items(label).Text = text
    End Sub
    ''' <summary>
    ''' label picks a slot in the submenu of the first dropdown item under the first top menu,
    ''' offset by one: slot 6 writes DropDownItems(7), so index 0 of that submenu is never changed
    ''' here.
    ''' </summary>
    Private Sub UpdateMenuText(ByVal ctrl As MenuStrip, ByVal text As String, ByVal label As Integer) 'update text of lists
        If ctrl.InvokeRequired Then
            Dim L1 As New UpdateMenuTextDelegate(AddressOf UpdateMenuText)
            Me.Invoke(L1, New Object() {ctrl, text, label})
            Exit Sub
        End If

        TryCast(TryCast(ctrl.Items(0), ToolStripDropDownItem).DropDownItems(0), System.Windows.Forms.ToolStripDropDownItem).DropDownItems(label + 1).Text = text

    End Sub
    ''' <summary>
    ''' Uses the same path and the same plus-one offset as UpdateMenuText, so slot N means the same
    ''' item in both.
    ''' </summary>
    Private Sub UpdateMenuVisibility(ByVal ctrl As MenuStrip, ByVal bool As Boolean, ByVal index As Integer) 'change visibility in menu for history
        If ctrl.InvokeRequired Then
            Dim L1 As New UpdateMenuVisibilityDelegate(AddressOf UpdateMenuVisibility)
            Me.Invoke(L1, New Object() {ctrl, bool, index})
            Exit Sub
        End If

        TryCast(TryCast(ctrl.Items(0), ToolStripDropDownItem).DropDownItems(0), System.Windows.Forms.ToolStripDropDownItem).DropDownItems(index + 1).Visible = bool

    End Sub
    ''' <summary>
    ''' label names the status strip item, as in UpdateStatusText.
    ''' </summary>
    Private Sub UpdateStatusIcon(ByVal ctrl As StatusStrip, ByVal icon As Image, ByVal label As String) 'updating link status
        If ctrl.InvokeRequired Then
            Dim L1 As New UpdateStatusIconDelegate(AddressOf UpdateStatusIcon)
            Me.Invoke(L1, New Object() {ctrl, icon, label})
            Exit Sub
        End If
        ctrl.Items(label).Image = icon
    End Sub
    Private Sub UpdateIcon(ByVal ctrl As PictureBox, ByVal icon As Image) 'change icon

        If ctrl.InvokeRequired Then
            Dim L1 As New UpdateIconDelegate(AddressOf UpdateIcon)
            Me.Invoke(L1, New Object() {ctrl, icon})
            Exit Sub
        End If
        ctrl.Image = icon


    End Sub
    Private Sub ChangeVisibility(ByVal ctrl As Control, ByVal bool As Boolean) 'visibility
        If ctrl.InvokeRequired Then
            Dim L1 As New ChangeVisibilityDelegate(AddressOf ChangeVisibility)
            Me.Invoke(L1, New Object() {ctrl, bool})
            Exit Sub
        End If
        ctrl.Visible = bool
    End Sub
    ''' <summary>
    ''' Stores the count string as received; it touches no control, so it runs on the TCP thread
    ''' without marshalling.
    ''' </summary>
    Private Sub UpdateSourceCount(ByVal count As String)

        ServerSourceCount = count

    End Sub
    ''' <summary>
    ''' Merges one terminal into TreeView1. A terminal not yet at root level gets a whole subtree,
    ''' and an existing one gets only the sources it does not yet show. The tree argument only
    ''' decides whether to marshal; the nodes always go into TreeView1. After marshalling this runs
    ''' on the UI thread, so the MsgBox in the catch is shown there.
    ''' </summary>
    Private Sub UpdateTreeView(ByVal tree As TreeView, ByVal term As LWTerminal)
        If tree.InvokeRequired Then

            Dim L1 As New DUpdateTreeView(AddressOf UpdateTreeView)

            Me.Invoke(L1, New Object() {tree, term})
            Exit Sub

        End If
        Try
            ' Terminal nodes are keyed by HardwareID in Name, and Find with False searches only
            ' the root level, so a second call for the same terminal takes the update branch.
            If TreeView1.Nodes.Find(term.HardwareID, False).Length = 0 Then
                TreeView1.BeginUpdate()

                ' Each source becomes five nodes that all carry the same device, source and site
                ' fields, so the drop handlers read the same data whichever node is dragged.
                Dim topleveldevice As DeviceNode = New DeviceNode With {
                    .Name = term.HardwareID,
                    .Text = term.Name,
                    .deviceaddress = term.Address,
                    .termid = term.HardwareID
                }
                TreeView1.Nodes.Add(topleveldevice)
                ' For each source the subtree is a channel node (Name is get_livewirenumber of the
                ' address, Text is the source name, image 4) holding a Source container with the
                ' number node and a Stream container with the stream type node; both containers
                ' use image 5.
                For i = 0 To term.sources.Count - 1

                    ' The site address comes from the TCP client's remote endpoint; without a
                    ' connected IP socket this throws, and the catch reports it.
                    Dim source As DeviceNode = New DeviceNode With {
                        .Name = Utils.get_livewirenumber(term.sources(i).Address),
                        .Text = Utils.get_livewirenumber(term.sources(i).Address),
                        .deviceaddress = term.Address,
                        .devicename = term.Name,
                        .sourceaddress = Utils.get_livewirenumber(term.sources(i).Address),
                        .mcast = term.sources(i).Address,
                        .sourcename = term.sources(i).Name,
                        .siteaddress = TryCast(tcp_client.clientSocket.RemoteEndPoint, IPEndPoint).Address.ToString,
                        .termid = term.HardwareID
                    } 'io node

                    Dim srctype As DeviceNode = New DeviceNode With {
                        .Name = term.sources(i).StreamType,
                        .Text = Utils.getStreamType(term.sources(i).StreamType),
                        .deviceaddress = term.Address,
                        .devicename = term.Name,
                        .sourceaddress = Utils.get_livewirenumber(term.sources(i).Address),
                        .mcast = term.sources(i).Address,
                        .sourcename = term.sources(i).Name,
                        .siteaddress = TryCast(tcp_client.clientSocket.RemoteEndPoint, IPEndPoint).Address.ToString,
                        .termid = term.HardwareID
                    }

                    Dim channel As DeviceNode = New DeviceNode With {
                        .Name = Utils.get_livewirenumber(term.sources(i).Address),
                        .Text = term.sources(i).Name,
                        .deviceaddress = term.Address,
                        .devicename = term.Name,
                        .sourceaddress = Utils.get_livewirenumber(term.sources(i).Address),
                        .mcast = term.sources(i).Address,
                        .sourcename = term.sources(i).Name,
                        .siteaddress = TryCast(tcp_client.clientSocket.RemoteEndPoint, IPEndPoint).Address.ToString,
                        .termid = term.HardwareID
                    } 'site node

                    'Adding stype node

                    Dim containertype As DeviceNode = New DeviceNode With {
                        .Name = term.sources(i).StreamType,
                        .Text = "Source",
                        .deviceaddress = term.Address,
                        .devicename = term.Name,
                        .sourceaddress = Utils.get_livewirenumber(term.sources(i).Address),
                        .mcast = term.sources(i).Address,
                        .sourcename = term.sources(i).Name,
                        .siteaddress = TryCast(tcp_client.clientSocket.RemoteEndPoint, IPEndPoint).Address.ToString,
                        .termid = term.HardwareID
                    }

                    Dim containerfinal As DeviceNode = New DeviceNode With {
                        .Name = term.sources(i).StreamType,
                        .Text = "Stream",
                        .deviceaddress = term.Address,
                        .devicename = term.Name,
                        .sourceaddress = Utils.get_livewirenumber(term.sources(i).Address),
                        .mcast = term.sources(i).Address,
                        .sourcename = term.sources(i).Name,
                        .siteaddress = TryCast(tcp_client.clientSocket.RemoteEndPoint, IPEndPoint).Address.ToString,
                        .termid = term.HardwareID
                    }


                    containertype.Nodes.Add(source)
                    containertype.NodeImg = 5


                    containerfinal.Nodes.Add(srctype)
                    containerfinal.NodeImg = 5

                    channel.Nodes.Add(containertype)
                    channel.NodeImg = 4
                    channel.Nodes.Add(containerfinal)
                    topleveldevice.NodeImg = 3
                    topleveldevice.Nodes.Add(channel)


                Next

                ' EndUpdate pairs with the BeginUpdate of this branch; the update branch below
                ' adds nodes without suspending drawing.
                TreeView1.EndUpdate()
            Else 'updating exisiting node
                For i = 0 To term.sources.Count - 1
                    ' A source counts as new when no direct child of the terminal has its number
                    ' as Name. Matching is by that number only, so a source with the same address
                    ' but a new name or stream type is skipped, and sources no longer listed are
                    ' never removed.
                    If TreeView1.Nodes(term.HardwareID).Nodes.Find(Utils.get_livewirenumber(term.sources(i).Address), False).Length = 0 Then

                        ' The lookup above already found this terminal, so the array holds at
                        ' least one node.
                        Dim foundNode As TreeNode() = TreeView1.Nodes.Find(term.HardwareID, False)

                        Dim source As DeviceNode = New DeviceNode With {
                            .Name = Utils.get_livewirenumber(term.sources(i).Address),
                            .Text = Utils.get_livewirenumber(term.sources(i).Address),
                            .deviceaddress = term.Address,
                            .devicename = term.Name,
                            .sourceaddress = Utils.get_livewirenumber(term.sources(i).Address),
                            .mcast = term.sources(i).Address,
                            .sourcename = term.sources(i).Name,
                            .siteaddress = TryCast(tcp_client.clientSocket.RemoteEndPoint, IPEndPoint).Address.ToString,
                            .termid = term.HardwareID
                        } 'io node

                        Dim srctype As DeviceNode = New DeviceNode With {
                            .Name = term.sources(i).StreamType,
                            .Text = Utils.getStreamType(term.sources(i).StreamType),
                            .deviceaddress = term.Address,
                            .devicename = term.Name,
                            .sourceaddress = Utils.get_livewirenumber(term.sources(i).Address),
                            .mcast = term.sources(i).Address,
                            .sourcename = term.sources(i).Name,
                            .siteaddress = TryCast(tcp_client.clientSocket.RemoteEndPoint, IPEndPoint).Address.ToString,
                            .termid = term.HardwareID
                        }

                        Dim channel As DeviceNode = New DeviceNode With {
                            .Name = Utils.get_livewirenumber(term.sources(i).Address),
                            .Text = term.sources(i).Name,
                            .deviceaddress = term.Address,
                            .devicename = term.Name,
                            .sourceaddress = Utils.get_livewirenumber(term.sources(i).Address),
                            .mcast = term.sources(i).Address,
                            .sourcename = term.sources(i).Name,
                            .siteaddress = TryCast(tcp_client.clientSocket.RemoteEndPoint, IPEndPoint).Address.ToString,
                            .termid = term.HardwareID
                        } 'site node

                        'Adding stype node

                        Dim containertype As DeviceNode = New DeviceNode With {
                            .Name = term.sources(i).StreamType,
                            .Text = "Source",
                            .deviceaddress = term.Address,
                            .devicename = term.Name,
                            .sourceaddress = Utils.get_livewirenumber(term.sources(i).Address),
                            .mcast = term.sources(i).Address,
                            .sourcename = term.sources(i).Name,
                            .siteaddress = TryCast(tcp_client.clientSocket.RemoteEndPoint, IPEndPoint).Address.ToString,
                            .termid = term.HardwareID
                        }

                        Dim containerfinal As DeviceNode = New DeviceNode With {
                            .Name = term.sources(i).StreamType,
                            .Text = "Stream",
                            .deviceaddress = term.Address,
                            .devicename = term.Name,
                            .sourceaddress = Utils.get_livewirenumber(term.sources(i).Address),
                            .mcast = term.sources(i).Address,
                            .sourcename = term.sources(i).Name,
                            .siteaddress = TryCast(tcp_client.clientSocket.RemoteEndPoint, IPEndPoint).Address.ToString,
                            .termid = term.HardwareID
                        }


                        containertype.Nodes.Add(source)
                        containertype.NodeImg = 5


                        containerfinal.Nodes.Add(srctype)
                        containerfinal.NodeImg = 5


                        channel.Nodes.Add(containertype)
                        channel.Nodes.Add(containerfinal)
                        channel.NodeImg = 4
                        foundNode(0).Nodes.Add(channel)
                        TryCast(foundNode(0), DeviceNode).NodeImg = 3


                    End If

                Next
            End If
        Catch ex As Exception
            ' A subtree that failed part way is still drawn, and the user is told why.
            TreeView1.EndUpdate()
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub ListUpdateTerm(ByVal term As LWTerminal)
        UpdateTreeView(TreeView1, term)

    End Sub

    ''' <summary>
    ''' Only the terminal is used: the merge pass of UpdateTreeView picks up the new source, and src
    ''' itself is not read.
    ''' </summary>
    Private Sub ListUpdateSource(ByVal src As LWSource, term As LWTerminal)
        UpdateTreeView(TreeView1, term)

    End Sub
    Private Sub StartDecoding()

        _decoder = OpusDecoder.Create(48000, 2) 'stereo, as the buffers it fills are; a mono stream is decoded to both channels
        ' Listens on every local address, on the port saved in udpportrx; if that value is not a
        ' whole number, Integer.Parse throws before any socket is created.
        endPoint = New IPEndPoint(IPAddress.Any, Integer.Parse(My.Settings.udpportrx))

        udpListener = New UdpClient()
        ' ReuseAddress must be set before Bind to take effect; it allows the bind even when
        ' another socket already holds the port.
        udpListener.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        udpListener.Client.Bind(endPoint)

        ' This must be set before the thread starts, because ListenerThread's loop tests it first
        ' and would exit at once if it were still False.
        connected = True

        Dim state As ListenerThreadState = New ListenerThreadState(endPoint)
        udpThread = New Thread(New ParameterizedThreadStart(AddressOf ListenerThread))
        ' Highest priority lets the receive and decode loop run ahead of normal-priority threads.
        udpThread.Priority = ThreadPriority.Highest
        udpThread.Start(state)

        ' Playback starts in Buffering, and the play button switches to its pause label and icon.
        PlayBackState.State = PlayState.Buffering
        UpdateText(playlabelbutton, "PAUSE")
        UpdateIcon(playicon, My.Resources.glyphicons_175_pause_white)

    End Sub
    ''' <summary>
    ''' Only writes "stopped" to the console.
    ''' </summary>
    Private Sub OnPlaybackStopped()
        Console.WriteLine("stopped")
    End Sub

    ''' <summary>
    ''' Fills a preset button from what is dropped on it: a list of tree nodes, another preset
    ''' button or a NumericUpDown. Every exception is swallowed, so a failed drop shows no error.
    ''' </summary>
    Private Sub Button_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Button2.DragDrop, Button3.DragDrop, Button4.DragDrop, Button5.DragDrop, Button6.DragDrop, Button7.DragDrop, Button8.DragDrop, Button9.DragDrop, Button10.DragDrop, Button1.DragDrop

        Try
            Dim button As PresetButton = DirectCast(sender, PresetButton)

            If e.Data.GetDataPresent(GetType(List(Of DeviceNode))) Then

                Dim droplist As List(Of DeviceNode) = TryCast(e.Data.GetData(GetType(List(Of DeviceNode))), List(Of DeviceNode))
                ' Only the first node is used. And evaluates every operand, and VB treats a
                ' Nothing string as equal to an empty one, so the <> test is False for both.
                ' sourcename is checked here but is not copied to the button.
                If droplist(0).sourcename IsNot Nothing And droplist(0).sourceaddress IsNot Nothing And droplist(0).sourceaddress <> "" And droplist(0).siteaddress IsNot Nothing Then
                    button.ButtonText = droplist(0).Text
                    button.sourceaddress = droplist(0).sourceaddress
                    button.SiteAddress = droplist(0).siteaddress
                    button.mcast = droplist(0).mcast
                End If

            ElseIf e.Data.GetDataPresent(GetType(PresetButton)) Then

                ' Copies the four fields from the dragged button; its sourcename is not carried
                ' over.
                Dim dropbutton As PresetButton = TryCast(e.Data.GetData(GetType(PresetButton)), PresetButton)
                button.ButtonText = dropbutton.ButtonText
                button.sourceaddress = dropbutton.sourceaddress
                button.SiteAddress = dropbutton.SiteAddress
                button.mcast = dropbutton.mcast
            ElseIf e.Data.GetDataPresent(GetType(NumericUpDown)) Then

                Dim dropbutton As NumericUpDown = TryCast(e.Data.GetData(GetType(NumericUpDown)), NumericUpDown)
                ' The dialog is seeded with the number and with the address that
                ' Common.ToLivewireAddress builds from it, where tosource.Checked is passed as the
                ' second argument.
                Dim input As rename = New rename("", dropbutton.Value.ToString, Common.ToLivewireAddress(CInt(dropbutton.Value), tosource.Checked).ToString)
                If input.ShowDialog = DialogResult.OK Then
                    button.sourceaddress = input.PresetSource
                    button.sourcename = input.PresetName
                    ' This branch sets Text and sourcename, while the other two set ButtonText and
                    ' leave sourcename as it was.
                    button.Text = input.PresetName
                    ' A preset made from a number takes its site from the server address box
                    ' rather than from a tree node.
                    button.SiteAddress = server_ip.Text
                    button.mcast = Common.ToLivewireAddress(CInt(input.PresetSource), tosource.Checked).ToString
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Plays a preset only when it has a non-empty source address and a site; it passes mcast, not
    ''' sourceaddress, with 0 as the last argument.
    ''' </summary>
    Private Sub presetpush(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click, Button3.Click, Button4.Click, Button5.Click, Button6.Click, Button7.Click, Button8.Click, Button9.Click, Button10.Click, Button1.Click
        Dim button As PresetButton = DirectCast(sender, PresetButton)
        If Not String.IsNullOrEmpty(button.sourceaddress) And button.SiteAddress IsNot Nothing Then
            pressPlayButton(button.mcast, button.SiteAddress, 0)
        End If
    End Sub
    ''' <summary>
    ''' Allows a copy for the same three payloads the drop handler reads. A node list must be
    ''' non-empty, and its first node must have sourcename, sourceaddress and siteaddress; otherwise
    ''' Effect is left unchanged. An empty sourceaddress passes this check but is refused on drop.
    ''' </summary>
    Private Sub Button_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Button2.DragOver, Button3.DragOver, Button4.DragOver, Button5.DragOver, Button6.DragOver, Button7.DragOver, Button8.DragOver, Button9.DragOver, Button10.DragOver, Button1.DragOver
        Try
            If e.Data.GetDataPresent(GetType(List(Of DeviceNode))) Then

                Dim droplist As List(Of DeviceNode) = TryCast(e.Data.GetData(GetType(List(Of DeviceNode))), List(Of DeviceNode))
                If droplist.Count > 0 Then
                    If droplist(0).sourcename IsNot Nothing And droplist(0).sourceaddress IsNot Nothing And droplist(0).siteaddress IsNot Nothing Then
                        e.Effect = DragDropEffects.Copy
                    End If
                End If
            ElseIf e.Data.GetDataPresent(GetType(PresetButton)) Then
                e.Effect = DragDropEffects.Copy
            ElseIf e.Data.GetDataPresent(GetType(NumericUpDown)) Then
                e.Effect = DragDropEffects.Copy
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Peaks arrive as one value per channel; index 0 is left and 1 is right because the chain is
    ''' built on a stereo format.
    ''' </summary>
    Private Sub OnPostVolumeMeter(ByVal sender As Object, ByVal e As StreamVolumeEventArgs)
        If InvokeRequired Then
            BeginInvoke(New EventHandler(Of StreamVolumeEventArgs)(AddressOf OnPostVolumeMeter), sender, CopyOf(e))
            Exit Sub
        End If

        update_meters(e.MaxSampleValues(0), ProgressBarGradient1, leftdbmeter, "L")
        update_meters(e.MaxSampleValues(1), ProgressBarGradient2, rightdbmeter, "R")

    End Sub


    ''' <summary>
    ''' Pushes a zero peak to both waveform painters and sets both meters as for silence;
    ''' update_meters clamps the resulting negative infinity to the bottom of the scale.
    ''' </summary>
    Public Sub resetmeters()

        WaveformPainter2.AddMax(0.0)
        WaveformPainter3.AddMax(0.0)
        update_meters(0.0, ProgressBarGradient1, leftdbmeter, "L")
        update_meters(0.0, ProgressBarGradient2, rightdbmeter, "R")

    End Sub

    ''' <summary>
    ''' Converts a linear peak to decibels, shows it as text and maps it onto a 0 to 100 bar
    ''' covering -50 to 0 dB. For amplitude 0.1, db is -20, the text reads "L: -20.00 dB", percent
    ''' is (-20 + 50) / 50 = 0.6 and the bar gets 60. bar and text_ are late-bound, so they need a
    ''' Value property, and ForeColor and Text properties.
    ''' </summary>
    Private Sub update_meters(amplitude As Double, bar As Object, text_ As Object, ch As String)

        Dim db_low As Double = -50
        Dim db_high As Double = 0.0
        Dim db As Double = 20 * Math.Log10(amplitude)

        ' The text turns red above -1 dB, which is a peak above about 0.891 of full scale.
        If (db > -1) Then

            UpdateColor(text_, Color.Red, ch & ": " & String.Format("{00:00.00}", db) & " dB")

        Else

            UpdateColor(text_, Color.Black, ch & ": " & String.Format("{00:00.00}", db) & " dB")

        End If

        ' Clamping keeps the bar in range: amplitude 0 gives negative infinity and shows 0, and a
        ' peak above 1.0 gives a positive value and shows 100.
        If db < db_low Then

            db = db_low

        End If

        If db > db_high Then

            db = db_high

        End If

        Dim percent As Double = ((db - db_low) / (db_high - db_low))

        bar.Value = 100.0 * percent

    End Sub

    ''' <summary>
    ''' Feeds the per-channel peaks, measured before the volume is applied, to the two waveform
    ''' painters; it marshals the same way OnPostVolumeMeter does.
    ''' </summary>
    Private Sub OnPreVolumeMeter(ByVal sender As Object, ByVal e As StreamVolumeEventArgs)
        If InvokeRequired Then
            BeginInvoke(New EventHandler(Of StreamVolumeEventArgs)(AddressOf OnPreVolumeMeter), sender, CopyOf(e))
            Exit Sub
        End If

        WaveformPainter2.AddMax(e.MaxSampleValues(0))
        WaveformPainter3.AddMax(e.MaxSampleValues(1))

    End Sub


    ''' <summary>
    ''' The meter events come on the UDP thread, which BeginInvoke does not hold up; NAudio reuses
    ''' its peak array for the next event, so the UI thread is handed a copy.
    ''' </summary>
    Private Shared Function CopyOf(ByVal e As StreamVolumeEventArgs) As StreamVolumeEventArgs
        Return New StreamVolumeEventArgs With {.MaxSampleValues = CType(e.MaxSampleValues.Clone(), Single())}
    End Function

    ''' <summary>
    ''' Checks the status strip's thread rather than the control's, and BeginInvoke returns without
    ''' waiting. control is late-bound and needs ForeColor and Text.
    ''' </summary>
    Public Sub UpdateColor(control As Object, color As Color, text_ As String)

        If StatusStrip1.InvokeRequired Then
            Dim d As New UpdateColor_delegate(AddressOf UpdateColor) ' we want to update the color of our own form and in GUI thread
            StatusStrip1.BeginInvoke(d, New Object() {control, color, text_})
        Else
            control.Forecolor = color
            control.text = text_
        End If
    End Sub
    ''' <summary>
    ''' Must run on the UI thread, since it sets the buffer label and bar directly. If decoding
    ''' never started, it skips the close and join and still resets the state, output and labels.
    ''' </summary>
    Private Sub StopDecoding()

        ' Cleared first so that, if Receive returns a packet just before the socket closes, the
        ' loop ends after that packet.
        connected = False
        If udpListener IsNot Nothing Then
            ' Closing the socket ends a Receive that is still blocked in ListenerThread with a
            ' SocketException, which that thread catches to finish. A packet taken just before is
            ' still decoded, so the output and the decoder are released once the thread has ended.
            udpListener.Close()
            udpListener = Nothing
            ' Join waits for ListenerThread, which only posts to the UI thread with BeginInvoke
            ' and never waits on it.
            udpThread.Join()
        End If
        ' Stopped is set before the output is stopped and released.
        PlayBackState.State = PlayState.Stopped
        If _waveOut IsNot Nothing Then
            _waveOut.Stop()
            _waveOut.Dispose()
            _waveOut = Nothing
            _playBuffer = Nothing
        End If

        buffersize.Text = "0.0 S"
        progressBarBuffer.Value = 0


        If _decoder IsNot Nothing Then
            _decoder.Dispose()
            _decoder = Nothing
        End If

        endPoint = Nothing

    End Sub
    ''' <summary>
    ''' Runs until connected is False after a packet, or until closing the socket raises
    ''' SocketException. Each datagram is decoded as one Opus packet into outLength bytes of 16-bit
    ''' stereo PCM.
    ''' </summary>
    Private Sub ListenerThread(ByVal state As Object)

        ' The state object carries the endpoint built in StartDecoding.
        Dim listenEndPoint As IPEndPoint = (DirectCast(state, ListenerThreadState)).EndPoint
        Dim gotPacket As Boolean = False

        Try
            Do While (connected = True)
                Dim outLength As Integer
                ' Receive blocks and writes the sender's endpoint into listenEndPoint; it does not
                ' filter which host may send.
                Dim encodedBytes As Byte() = udpListener.Receive(listenEndPoint) 'receive UDP packets

                Dim raw As Byte() = _decoder.Decode(encodedBytes, encodedBytes.Length, outLength)

                ' Holds the size of the latest packet only, not a running total.
                _bytesReceived = CULng(encodedBytes.Length)
                If Not gotPacket Then
                    ' _startTime marks the first packet of this run; gotPacket is local, so each
                    ' thread that StartDecoding starts begins its timing again.
                    _startTime = DateTime.Now
                    gotPacket = True
                End If

                ' StopPlayback may release the output meanwhile on the UI thread, so each is read
                ' once here.
                Dim playBuffer As BufferedWaveProvider = _playBuffer
                If playBuffer IsNot Nothing Then
                    playBuffer.AddSamples(raw, 0, outLength) 'most likely source of latency
                End If

                Dim waveOut As WaveOut = _waveOut
                If waveOut IsNot Nothing Then
                    ' The metering chain is fed only while the output is playing, so paused or
                    ' buffering output leaves the meters still and packetcount unchanged.
                    If waveOut.PlaybackState = NAudio.Wave.PlaybackState.Playing Then
                        rawSrc1.AddSamples(raw, 0, outLength)
                        ' Sized to outLength + 1 floats, more than the outLength / 2 samples one
                        ' packet yields.
                        Dim meteringbuffer(0 To outLength) As Single
                        ' These reads pull samples through the chain so the meter events fire, and
                        ' those events run on this thread. The first takes all the packet's samples
                        ' (outLength bytes hold outLength / 2 of them); the second finds none left.
                        postVolumeMeter.Read(meteringbuffer, 0, outLength)
                        sampleChannel.Read(meteringbuffer, 0, outLength)
                        ' Counts metered packets only.
                        packetcount += 1
                    End If
                End If

            Loop
        Catch e As SocketException

        End Try

    End Sub

    Sub ClientBegin(ByVal client As ClientServerObject)

        tcp_client = New TcpAsyncvb(client.ip, client.form)
        'attach handlers to events
        AddHandler tcp_client.Connected, AddressOf SetStateConnected
        AddHandler tcp_client.Disconnected, AddressOf SetStateDisconnected
        AddHandler tcp_client.FailedConnect, AddressOf SetStateFailed
        ' Handlers are attached before connect, so a connection that succeeds or fails at once
        ' still reaches the state handlers.
        tcp_client.connect(client.mode)

    End Sub
    ''' <summary>
    ''' Pushes the current server onto the six-entry history kept in the menu and in settings. Slot
    ''' 6 takes serverlist5's text, each lower slot takes the next newer one, and slot 1 takes
    ''' server_ip, so each entry moves down one place and whatever slot 6 held is overwritten. Only
    ''' the newest entry is compared, so a server already listed lower down is added again at the
    ''' top.
    ''' </summary>
    Private Sub UpdateServerList()
        If server_ip.Text <> serverlist1.Text Then
            UpdateMenuText(MenuStrip1, serverlist5.Text, 6) 'change item in menu
            My.Settings.server6 = serverlist5.Text
            ' Each slot's visibility is set from isMenuEmpty for that slot, after its text has
            ' been written.
            If isMenuEmpty(MenuStrip1, 6) Then
                UpdateMenuVisibility(MenuStrip1, True, 6)
            Else
                UpdateMenuVisibility(MenuStrip1, False, 6)
            End If
            UpdateMenuText(MenuStrip1, serverlist4.Text, 5) 'change item in menu
            My.Settings.server5 = serverlist4.Text
            If isMenuEmpty(MenuStrip1, 5) Then
                UpdateMenuVisibility(MenuStrip1, True, 5)
            Else
                UpdateMenuVisibility(MenuStrip1, False, 5)
            End If
            UpdateMenuText(MenuStrip1, serverlist3.Text, 4) 'change item in menu
            My.Settings.server4 = serverlist3.Text
            If isMenuEmpty(MenuStrip1, 4) Then
                UpdateMenuVisibility(MenuStrip1, True, 4)
            Else
                UpdateMenuVisibility(MenuStrip1, False, 4)
            End If
            UpdateMenuText(MenuStrip1, serverlist2.Text, 3) 'change item in menu
            My.Settings.server3 = serverlist2.Text
            If isMenuEmpty(MenuStrip1, 3) Then
                UpdateMenuVisibility(MenuStrip1, True, 3)
            Else
                UpdateMenuVisibility(MenuStrip1, False, 3)
            End If
            UpdateMenuText(MenuStrip1, serverlist1.Text, 2) 'change item in menu
            My.Settings.server2 = serverlist1.Text
            If isMenuEmpty(MenuStrip1, 2) Then
                UpdateMenuVisibility(MenuStrip1, True, 2)
            Else

                UpdateMenuVisibility(MenuStrip1, False, 2)
            End If
            UpdateMenuText(MenuStrip1, server_ip.Text, 1) 'change item in menu
            My.Settings.server1 = server_ip.Text
            If isMenuEmpty(MenuStrip1, 1) Then
                UpdateMenuVisibility(MenuStrip1, True, 1)
            Else
                UpdateMenuVisibility(MenuStrip1, False, 1)
            End If
            ' Saved once, after all six settings have changed.
            My.Settings.Save()
        End If

    End Sub

End Class
End Namespace
