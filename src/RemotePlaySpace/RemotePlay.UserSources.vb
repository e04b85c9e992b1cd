Imports System.IO
Imports System.IO.Compression
Imports System.Net.Sockets
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms
Imports NAudio.Dsp
Imports NAudio.Wave
Imports RemotePlayClient.RemotePlaySpace
Imports System.IO.Ports

Namespace RemotePlaySpace
Partial Public Class RemotePlay
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True only when the last non-right mouse press on TreeView1 landed on a plus/minus glyph;
    ''' TreeView1_MouseDown sets it on every such press.
    ''' </summary>
    Private allowNodeToExpandOrCollapse As Boolean
    ''' <summary>
    ''' Clones gathered by Copy and Cut wait here until Paste adds them under a node and clears the
    ''' list; several copies before one paste accumulate and are all pasted together.
    ''' </summary>
    Private copycut As New List(Of DeviceNode)
    Public clientSocket As Socket
    ''' <summary>
    ''' May be Nothing; GetServerSourcesMenuItem_Click tests it before touching its socket and falls
    ''' back to pressPlayButton when it is missing or disconnected.
    ''' </summary>
    Public tcp_client As TcpAsyncvb
    ''' <summary>
    ''' Nothing until playback assigns it; TrackBar1_ValueChanged changes the gain only while it
    ''' exists.
    ''' </summary>
    Private volumeProvider As VolumeWaveProvider16
    ''' <summary>
    ''' Offsets from the form's right edge used by RemotePlay_Resize: with a width of 400 the close
    ''' box sits at x 352 and the minimize box (80) at x 320.
    ''' </summary>
    Public Const ICON_CHANGE_CLOSE As Integer = 48
    Public Const ICON_CHANGE_MINIMIZE As Integer = 80
    ''' <summary>
    ''' The node RenameNameToolStripMenuItem_Click starts label editing on; a Nothing value or a
    ''' root node is refused there.
    ''' </summary>
    Private mySelectedNode As DeviceNode
    Private components As System.ComponentModel.IContainer

    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SendMessage")>
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Public Shared Function ReleaseCapture() As Boolean
    End Function

    ''' <summary>
    ''' Win32 values: the non-client left-button-down message and the hit-test codes for the right,
    ''' bottom and bottom-right borders, in the form SendMessage takes after ReleaseCapture.
    ''' </summary>
    Public Const WM_NCLBUTTONDOWN As Integer = &HA1
    Public Const HTBOTTOMRIGHT As Integer = 17
    Public Const HTRIGHT As Integer = 11
    Public Const HTBOTTOM As Integer = 15
    Private _waveOut As WaveOut
    Private _playBuffer As BufferedWaveProvider
    Private rawSrc1 As BufferedWaveProvider
    Private sampleChannel As SampleProviders.SampleChannel
    Private postVolumeMeter As SampleProviders.MeteringSampleProvider
    Private udpListener As UdpClient
    Private endPoint As System.Net.IPEndPoint
    Private _decoder As FragLabs.Audio.Codecs.OpusDecoder
    Private connected As Boolean
    Private udpThread As Threading.Thread
    Private tcpThread As Threading.Thread
    Private clientobject As ClientServerObject
    Private _bytesReceived As ULong
    Private _startTime As DateTime
    Private packetcount As Integer
    Private ServerSourceCount As String
    Private formheight As Integer

    Friend WithEvents minimizebox1 As System.Windows.Forms.PictureBox
    Friend WithEvents closebox As System.Windows.Forms.PictureBox
    Friend WithEvents TreeView2 As DragAndDropTreeView
    Friend WithEvents TreeView1 As DragAndDropTreeView
    Friend WithEvents CCMulti As CCContextMenu
    Friend WithEvents AddNewGroupToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CollapseAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExpandAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The menu TreeView1_MouseDown shows; its Devicenode is the node the update and browser items
    ''' act on, and it keeps the previous node when the press falls on empty space.
    ''' </summary>
    Friend WithEvents UpdateDevice As CCContextMenu
    Friend WithEvents GetServerSourcesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents progressBarBuffer As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents buffersize As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ShowBufferToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowDBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LauchBrowserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LaunchBrowserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents saveuserconfig As System.Windows.Forms.SaveFileDialog
    Friend WithEvents loaduserconfig As System.Windows.Forms.OpenFileDialog
    Friend WithEvents BasicToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdvancedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tosource As System.Windows.Forms.RadioButton
    Friend WithEvents TrackBar1 As gTrackBar.gTrackBar

    ''' <summary>
    ''' Keeps the two caption boxes pinned near the top-right corner as the width changes; both sit
    ''' 4 pixels from the top.
    ''' </summary>
    Private Sub RemotePlay_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        minimizebox1.Location = New System.Drawing.Point(Me.Width - ICON_CHANGE_MINIMIZE, 4)

        closebox.Location = New System.Drawing.Point(Me.Width - ICON_CHANGE_CLOSE, 4)
    End Sub
    ''' <summary>
    ''' Adds a group named "New Node" with image index 2 under the node recorded on the owning
    ''' context menu. Ctrl+N reaches here through TreeView2_KeyDown with the same menu item as
    ''' sender, so the owner lookup works the same. Any exception, such as when the menu holds no
    ''' node, is swallowed and nothing is added.
    ''' </summary>
    Private Sub AddNewGroupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddNewGroupToolStripMenuItem3.Click
        Try
            Dim newNode As New DeviceNode("New Node") With {.NodeImg = 2}
            CType(TryCast(TryCast(sender, ToolStripMenuItem).Owner, CCContextMenu).Devicenode, DeviceNode).Nodes.Add(newNode)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub EditNodeIconToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles EditNodeIconToolStripMenuItem2.Click
        ' The dialog offers the images of TreeView2's ImageList; only an OK result changes the
        ' image index of the node recorded on the owning menu.
        Dim iconed As New EditNodeIcon("Edit Node Icon", TreeView2.ImageList, Nothing)
        If iconed.ShowDialog(TreeView2) = Windows.Forms.DialogResult.OK Then
            CType(TryCast(TryCast(sender, ToolStripMenuItem).Owner, CCContextMenu).Devicenode, DeviceNode).NodeImg = iconed.node
        End If
    End Sub

    ''' <summary>
    ''' Each selected node with a parent is cloned into copycut and then removed, so root nodes can
    ''' never be cut. The clone is taken before removal so the stored copy keeps the node's whole
    ''' subtree.
    ''' </summary>
    Private Sub CutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CutToolStripMenuItem.Click
        For i As Integer = 0 To TreeView2.SelectedNodes.Count - 1
            If TreeView2.SelectedNodes(i).Parent IsNot Nothing Then
                copycut.Add(TreeView2.SelectedNodes(i).Clone)
                ' Mono's TreeView2.Nodes.Remove drops only top-level nodes, so the node removes itself.
                TreeView2.SelectedNodes(i).Remove()
            End If
        Next

    End Sub
    ''' <summary>
    ''' Tries a BinaryFormatter serialization into a memory stream: True on success, otherwise the
    ''' exception text is shown in a message box and False is returned.
    ''' </summary>
    Private Function isSerializable(ByVal obj As Object) As Boolean
        Dim f As New System.IO.MemoryStream
        Dim b As New BinaryFormatter
        Try
            b.Serialize(f, obj)
            Return True
        Catch ex As Exception
            MessageBox.Show("Your object cannot be serialized. The reason is: " + ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Paste adds the stored clones themselves rather than fresh copies, then empties the list, so
    ''' each clone is placed once and a second paste adds nothing until the next Copy or Cut.
    ''' </summary>
    Private Sub PasteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PasteToolStripMenuItem.Click
        Dim aNewParentNode As DeviceNode = CType(TryCast(TryCast(sender, ToolStripMenuItem).Owner, CCContextMenu).Devicenode, DeviceNode)
        ' Nodes are added under the node the context menu was opened on. After a press on empty
        ' space there is none, and the stored nodes wait for the next paste.
        If aNewParentNode Is Nothing Then Exit Sub
        For Each nodeMoved As DeviceNode In copycut
            aNewParentNode.Nodes.Add(nodeMoved)
        Next
        copycut.Clear()
    End Sub
    ''' <summary>
    ''' Unlike Cut, every selected node is cloned, roots included, and nothing is removed from the
    ''' tree.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyToolStripMenuItem.Click
        For Each aSelected As DeviceNode In TreeView2.SelectedNodes
            copycut.Add(CType(aSelected.Clone, DeviceNode))
        Next
    End Sub
    ''' <summary>
    ''' The prompt's wording follows the selection count, but both branches run the same loop. Only
    ''' Yes deletes; No and Cancel leave the tree as it was, and root nodes are always kept.
    ''' </summary>
    Private Sub DeleteNode(sender As System.Object, e As System.EventArgs) Handles DeleteNodeToolStripMenuItem1.Click
        If TreeView2.SelectedNodes.Count > 1 Then
            If MessageBox.Show("Are you sure you want to delete selected nodes?", "Are You Sure?", MessageBoxButtons.YesNoCancel) = Windows.Forms.DialogResult.Yes Then
                For i As Integer = 0 To TreeView2.SelectedNodes.Count - 1
                    If TreeView2.SelectedNodes(i).Parent IsNot Nothing Then
                        TreeView2.SelectedNodes(i).Remove()
                    End If
                Next
            End If
        Else
            If MessageBox.Show("Are you sure you want to delete selected node?", "Are You Sure?", MessageBoxButtons.YesNoCancel) = Windows.Forms.DialogResult.Yes Then
                For i As Integer = 0 To TreeView2.SelectedNodes.Count - 1
                    If TreeView2.SelectedNodes(i).Parent IsNot Nothing Then
                        TreeView2.SelectedNodes(i).Remove()
                    End If
                Next
            End If
        End If
    End Sub
    Private Sub RenameNameToolStripMenuItem_Click(ByVal sender As Object, _
      ByVal e As System.EventArgs) Handles RenameNameToolStripMenuItem.Click

        ' Editing is allowed only on a recorded node that has a parent; a root node or no node at
        ' all gets the message box instead.
        If Not mySelectedNode Is Nothing AndAlso mySelectedNode.Parent IsNot Nothing Then

            ' Start the editing of the node.
            ' To do this, you need to set the TreeView LabelEdit property to True.
            TreeView1.SelectedNode = mySelectedNode
            TreeView1.LabelEdit = True
            ' BeginEdit is skipped while the label is already being edited, so an edit in progress
            ' is not restarted.
            If Not mySelectedNode.IsEditing Then
                mySelectedNode.BeginEdit()
            End If
        Else
            MessageBox.Show("No tree node selected or selected node is a root node." + vbCr + "Editing of root nodes is not allowed.", "Invalid selection")
        End If
    End Sub


    ''' <summary>
    ''' Mono's NumericUpDown keeps its "changing text" mark on when its own formatting leaves the
    ''' text as it was, and then takes the next typed change for that formatting, so Value would
    ''' keep the old number. The typed number is taken here, within the box's range.
    ''' </summary>
    Private Sub livewiresourcenumber_TextChanged(sender As Object, e As EventArgs) Handles livewiresourcenumber.TextChanged
        Dim typed As Decimal
        ' Text that does not parse, such as an empty box or a lone minus sign, leaves Value as it
        ' was. A parsed number is clamped: if Maximum were 65535, typing 70000 would set 65535.
        If Decimal.TryParse(livewiresourcenumber.Text, typed) Then
            livewiresourcenumber.Value = Math.Min(Math.Max(typed, livewiresourcenumber.Minimum), livewiresourcenumber.Maximum)
        End If
    End Sub

    Private Sub livewiresourcenumber_KeyDown(sender As Object, e As KeyEventArgs) Handles livewiresourcenumber.KeyDown
        If e.KeyCode = Keys.Enter Then 'if you press enter
            ' Enter plays the box's number in the direction chosen by tosource on the server named
            ' in server_ip.
            pressPlayButton(Common.ToLivewireAddress(CInt(livewiresourcenumber.Value), tosource.Checked).ToString, server_ip.Text, 0)
        End If
    End Sub

    ''' <summary>
    ''' Shortcuts reuse the menu handlers, passing each one its menu item as sender so handlers that
    ''' read the item's Owner find the same context menu. New, Paste, Collapse and Expand therefore
    ''' act on the node last recorded on that menu, not on the keyboard selection.
    ''' </summary>
    Private Sub TreeView2_KeyDown(sender As Object, e As KeyEventArgs) Handles TreeView2.KeyDown
        If e.Control = True Then
            If e.KeyCode = Keys.N Then
                AddNewGroupToolStripMenuItem_Click(AddNewGroupToolStripMenuItem3, New EventArgs)
            End If
        End If
        If e.Control = True Then
            If e.KeyCode = Keys.C Then
                CopyToolStripMenuItem_Click(CopyToolStripMenuItem, New EventArgs)
            End If
        End If
        If e.Control = True Then
            If e.KeyCode = Keys.X Then
                CutToolStripMenuItem_Click(CutToolStripMenuItem, New EventArgs)
            End If
        End If
        If e.Control = True Then
            If e.KeyCode = Keys.V Then
                PasteToolStripMenuItem_Click(PasteToolStripMenuItem, New EventArgs)
            End If
        End If
        If e.KeyCode = Keys.Delete Then
            DeleteNode(Me, New EventArgs)
        End If
        ' OemMinus and Oemplus are the main-keyboard minus and plus/equals keys; the keypad keys
        ' do not match.
        If e.KeyCode = Keys.OemMinus Then
            CollapseAllToolStripMenuItem_Click(CollapseAllToolStripMenuItem, New EventArgs)
        End If
        If e.KeyCode = Keys.Oemplus Then
            ExpandAllToolStripMenuItem_Click(ExpandAllToolStripMenuItem, New EventArgs)
        End If

    End Sub

    Private Sub SaveUserSourcesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveUserSourcesToolStripMenuItem.Click
        ' An empty file name is passed here, as in AutoSave_Tick; Export passes the name chosen in
        ' its dialog.
        config.ExportNodes(TreeView2, Me, "")
    End Sub

    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TreeView1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then ' Right Click
            ' Puts node right on where mouse is
            If TreeView1.GetNodeAt(e.X, e.Y) Is Nothing Then
                LauchBrowserToolStripMenuItem.Visible = False
                GetServerSourcesToolStripMenuItem.Text = "Get Server Sources"
                UpdateDevice.Show(TreeView1, New Point(e.X, e.Y))
            Else
                ' The clicked node is recorded and named in the item text, which makes the handler
                ' send a per-terminal update for it.
                UpdateDevice.Devicenode = TreeView1.GetNodeAt(e.X, e.Y)
                LauchBrowserToolStripMenuItem.Visible = True
                GetServerSourcesToolStripMenuItem.Text = "Update " & TryCast(TreeView1.GetNodeAt(e.X, e.Y), DeviceNode).Text
                UpdateDevice.Show(TreeView1, New Point(e.X, e.Y))
            End If
        Else
            Dim info As TreeViewHitTestInfo = TreeView1.HitTest(e.X, e.Y)
            ' Any press other than a right press records whether it hit the expand/collapse glyph.
            If (Not info Is Nothing) AndAlso (info.Location = TreeViewHitTestLocations.PlusMinus) Then
                allowNodeToExpandOrCollapse = True
            Else
                allowNodeToExpandOrCollapse = False
            End If
        End If
    End Sub
    Private Sub LauchBrowserToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LauchBrowserToolStripMenuItem.Click
        Try
            If TryCast(UpdateDevice.Devicenode, DeviceNode).deviceaddress <> "" Then
                System.Diagnostics.Process.Start("http://" & TryCast(UpdateDevice.Devicenode, DeviceNode).deviceaddress)
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' While connected, each request goes out as one CRLF-terminated line: the full list when the
    ''' item shows its default text, otherwise an update for the recorded node's termid. With no
    ''' client object or a disconnected socket, pressPlayButton is called instead with 1 as its last
    ''' argument rather than the 0 used elsewhere.
    ''' </summary>
    Private Sub GetServerSourcesMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GetServerSourcesToolStripMenuItem.Click
        If Not tcp_client Is Nothing Then
            If tcp_client.clientSocket.Connected Then
                If GetServerSourcesToolStripMenuItem.Text = "Get Server Sources" Then
                    tcp_client.SendMessage("<CMD><ADVDUPDATE></ADVDUPDATE></CMD>" & vbCrLf)
                Else
                    tcp_client.SendMessage("<CMD><ADVDUPDATETERM>" & TryCast(UpdateDevice.Devicenode, DeviceNode).termid & "</ADVDUPDATETERM></CMD>" & vbCrLf)
                End If
            Else
                pressPlayButton(Common.ToLivewireAddress(CInt(livewiresourcenumber.Value), tosource.Checked).ToString, server_ip.Text, 1)
            End If

        Else
            pressPlayButton(Common.ToLivewireAddress(CInt(livewiresourcenumber.Value), tosource.Checked).ToString, server_ip.Text, 1)
        End If
    End Sub
    ''' <summary>
    ''' showBuffer and hideBuffer keep the menu check mark in step with the visibility of the
    ''' progress bar and its label.
    ''' </summary>
    Private Sub showBuffer()
        progressBarBuffer.Visible = True
        buffersize.Visible = True
        ShowBufferToolStripMenuItem.Checked = True
    End Sub

    Private Sub hideBuffer()
        progressBarBuffer.Visible = False
        buffersize.Visible = False
        ShowBufferToolStripMenuItem.Checked = False
    End Sub
    Private Sub ShowBufferToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShowBufferToolStripMenuItem.Click
        ' The check mark is the current state, so a click flips it: checked hides, unchecked
        ' shows.
        If ShowBufferToolStripMenuItem.Checked = True Then
            hideBuffer()
        Else
            showBuffer()
        End If
    End Sub
    ''' <summary>
    ''' Toggles both dB meters together; the check mark records whether they are shown.
    ''' </summary>
    Private Sub ShowDBToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShowDBToolStripMenuItem.Click
        If ShowDBToolStripMenuItem.Checked = True Then
            leftdbmeter.Visible = False
            rightdbmeter.Visible = False
            ShowDBToolStripMenuItem.Checked = False
        Else
            leftdbmeter.Visible = True
            rightdbmeter.Visible = True
            ShowDBToolStripMenuItem.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Loads with an empty file name into TreeView2 without clearing the tree here, unlike
    ''' ImportToolStripMenuItem_Click.
    ''' </summary>
    Private Sub ImportUserConfigToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        config.ImportNodes(TreeView2, Me, "")
    End Sub
    Private Sub AutoSave_Tick(sender As Object, e As EventArgs) Handles AutoSave.Tick
        config.ExportNodes(TreeView2, Me, "")
    End Sub
    Private Sub CollapseAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CollapseAllToolStripMenuItem.Click

        ' Only the node and its direct children are collapsed. Deeper levels keep their state. A
        ' key pressed after a press on empty space has no node to act on.
        If CCMulti.Devicenode Is Nothing Then Exit Sub
        For Each node As DeviceNode In TryCast(CCMulti.Devicenode, DeviceNode).Nodes
            node.Collapse()
        Next
        ' The node collapses after its children, so when it is expanded again those children
        ' appear folded.
        TryCast(CCMulti.Devicenode, DeviceNode).Collapse()

    End Sub

    Private Sub ExpandAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExpandAllToolStripMenuItem.Click

        ' As with collapse, only the recorded node and its direct children are expanded; deeper
        ' levels keep their state.
        If CCMulti.Devicenode Is Nothing Then Exit Sub
        For Each node As DeviceNode In TryCast(CCMulti.Devicenode, DeviceNode).Nodes
            node.Expand()
        Next
        TryCast(CCMulti.Devicenode, DeviceNode).Expand()
    End Sub

    ''' <summary>
    ''' Same call as PresetButton1_Click and the Enter key in the number box: the box's number, the
    ''' tosource direction and the address in server_ip.
    ''' </summary>
    Private Sub updatesource_Click(sender As Object, e As EventArgs)
        pressPlayButton(Common.ToLivewireAddress(CInt(livewiresourcenumber.Value), tosource.Checked).ToString, server_ip.Text, 0)
    End Sub
    Private Sub PresetButton1_Click(sender As Object, e As EventArgs) Handles PresetButton1.Click
        pressPlayButton(Common.ToLivewireAddress(CInt(livewiresourcenumber.Value), tosource.Checked).ToString, server_ip.Text, 0)
    End Sub
    Private Sub LaunchBrowserToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LaunchBrowserToolStripMenuItem.Click
        Try
            ' Same as the TreeView1 browser item, but reads the node recorded on CCMulti.
            If TryCast(CCMulti.Devicenode, DeviceNode).deviceaddress <> "" Then
                System.Diagnostics.Process.Start("http://" & TryCast(CCMulti.Devicenode, DeviceNode).deviceaddress)
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' The final outcome: the separator and browser item are shown only when a node is recorded,
    ''' the saved mode is Advanced (basicmode False), and that node has a non-empty device address;
    ''' in every other case both are hidden.
    ''' </summary>
    Private Sub CCMulti_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CCMulti.Opening
        If CCMulti.Devicenode IsNot Nothing Then
            If My.Settings.basicmode = False Then
                ToolStripMenuItem5.Visible = True
                LaunchBrowserToolStripMenuItem.Visible = True
                If TryCast(CCMulti.Devicenode, DeviceNode).deviceaddress <> "" Then
                    ToolStripMenuItem5.Visible = True
                    LaunchBrowserToolStripMenuItem.Visible = True
                Else
                    ToolStripMenuItem5.Visible = False
                    LaunchBrowserToolStripMenuItem.Visible = False
                End If
            Else
                ' Basic mode offers no browser, whatever Advanced left shown.
                ToolStripMenuItem5.Visible = False
                LaunchBrowserToolStripMenuItem.Visible = False
            End If
        Else
            ToolStripMenuItem5.Visible = False
            LaunchBrowserToolStripMenuItem.Visible = False
        End If
    End Sub
    Private Sub ExportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportToolStripMenuItem.Click
        ' The filter limits the dialog to .xml files; only an OK result writes the tree.
        saveuserconfig.Filter = "User List Config (*.xml*)|*.xml"
        If saveuserconfig.ShowDialog = Windows.Forms.DialogResult.OK Then
            config.ExportNodes(TreeView2, Me, saveuserconfig.FileName)
        End If

    End Sub
    Private Sub ImportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportToolStripMenuItem.Click
        ' Both the confirmation and the file dialog must return OK; cancelling either leaves the
        ' tree untouched. The tree is emptied before ImportNodes runs so the file's nodes replace
        ' it rather than add to it.
        If MessageBox.Show("Are you sure you want to import another user list config", "Import User List?", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK Then
            If loaduserconfig.ShowDialog = Windows.Forms.DialogResult.OK Then
                TreeView2.Nodes.Clear()
                config.ImportNodes(TreeView2, Me, loaduserconfig.FileName)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Set by server_ip_KeyDown when the key was Enter and cleared by every server_ip_KeyUp.
    ''' </summary>
    Private serverIpEnterDown As Boolean
    ''' <summary>
    ''' Under Mono, Enter in the box comes by one of two routes. While the drop-down has the box's
    ''' item selected (that depends on how the pointer came onto it), the drop-down takes Enter as a
    ''' dialog key, clicks the item and closes, and only the KeyUp reaches the box. Otherwise KeyDown
    ''' comes, as on Windows. Each Enter connects once: a KeyUp after a KeyDown that did is passed over.
    ''' </summary>
    Private Sub server_ip_KeyDown(sender As Object, e As KeyEventArgs) Handles server_ip.KeyDown
        ' Trace: with a normal Enter, KeyDown sets this to True and connects, KeyUp sees True and
        ' skips. When the drop-down swallows the KeyDown, the flag is still False at KeyUp, which
        ' calls this method, connects once and then clears the flag.
        serverIpEnterDown = (e.KeyValue = Keys.Enter)
        If e.KeyValue = Keys.Enter Then
            pressPlayButton(Common.ToLivewireAddress(CInt(livewiresourcenumber.Value), tosource.Checked).ToString, server_ip.Text, 0)
            ' Closing the owner closes the connect dropdown with it once a connection is requested
            ' (under Mono, hiding the owner left the connect dropdown open, holding the keys).
            DirectCast(ConnectToServerToolStripMenuItem.Owner, ToolStripDropDown).Close()
        End If
    End Sub
    Private Sub server_ip_KeyUp(sender As Object, e As KeyEventArgs) Handles server_ip.KeyUp
        ' A KeyUp for any other key also comes through here, but KeyDown then only clears the
        ' flag.
        If Not serverIpEnterDown Then server_ip_KeyDown(sender, e)
        serverIpEnterDown = False
    End Sub
    Private Sub serverlist_Click(sender As Object, e As EventArgs) Handles _
            serverlist3.Click, serverlist2.Click, serverlist1.Click, serverlist4.Click, serverlist5.Click, serverlist6.Click
        ' The server is the clicked item's text; the number and direction come from the number box
        ' and tosource.
        pressPlayButton(Common.ToLivewireAddress(CInt(livewiresourcenumber.Value), tosource.Checked).ToString, TryCast(sender, ToolStripItem).Text, 0)
        ConnectToServerToolStripMenuItem.Owner.Hide()
    End Sub
    ''' <summary>
    ''' Basic and Advanced act like a radio pair: a click on the already checked item does nothing.
    ''' The choice is saved at once, and CCMulti_Opening reads it each time the menu opens.
    ''' </summary>
    Private Sub BasicToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BasicToolStripMenuItem.Click
        If BasicToolStripMenuItem.Checked = False Then
            BasicToolStripMenuItem.Checked = True
            AdvancedToolStripMenuItem.Checked = False
            My.Settings.basicmode = True
            My.Settings.Save()
        End If
    End Sub

    Private Sub AdvancedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AdvancedToolStripMenuItem.Click
        If AdvancedToolStripMenuItem.Checked = False Then
            BasicToolStripMenuItem.Checked = False
            AdvancedToolStripMenuItem.Checked = True
            My.Settings.basicmode = False
            My.Settings.Save()
        End If
    End Sub

    ''' <summary>
    ''' A non-right press first runs a drag of the button itself and then, once DoDragDrop has
    ''' returned, plays the preset.
    ''' </summary>
    Private Sub Button_MouseDown(sender As Object, e As MouseEventArgs) Handles _
     Button1.MouseDown, Button3.MouseDown, Button2.MouseDown, Button4.MouseDown, Button5.MouseDown, Button6.MouseDown, Button7.MouseDown, Button8.MouseDown, Button9.MouseDown, Button10.MouseDown
        Dim preset_button As PresetButton = TryCast(sender, PresetButton)

        ' (left-click should initiate a DragDrop and right-click opens the context-menu)
        If (e.Button <> MouseButtons.Right) Then

            ' Initiate the DragDrop
            ' DoDragDrop() is blocking! No code after DoDragDrop() will be executed until the DragDrop is
            ' completed (usually in a DragDrop event handler further below this procedure)!
            preset_button.DoDragDrop(preset_button, DragDropEffects.Copy Or DragDropEffects.Move)

            ' A plain click with no movement also ends DoDragDrop at once and plays. A cleared
            ' preset, whose mcast is empty, plays nothing.
            If Not String.IsNullOrEmpty(preset_button.mcast) And Not preset_button.SiteAddress Is Nothing Then
                pressPlayButton(preset_button.mcast, preset_button.SiteAddress, 0)
            End If

        End If
    End Sub
    Private Sub Button1_MouseMove(sender As Object, e As MouseEventArgs) Handles Button1.MouseMove

    End Sub

    ''' <summary>
    ''' Serves both DragEnter and DragOver for the number box and two waveform painters. A node list
    ''' is accepted when its first node has a source name, source address and site address; a preset
    ''' button or a NumericUpDown is always accepted. Any other data leaves Effect unchanged, and an
    ''' exception, such as from an empty list, is swallowed.
    ''' </summary>
    Private Sub livewiresourcenumber_DragOver(sender As Object, e As DragEventArgs) Handles _
            livewiresourcenumber.DragOver, WaveformPainter2.DragOver, WaveformPainter3.DragOver, livewiresourcenumber.DragEnter, WaveformPainter2.DragEnter, WaveformPainter3.DragEnter
        Try
            If e.Data.GetDataPresent(GetType(List(Of DeviceNode))) Then
                Dim moveNode As List(Of DeviceNode) = TryCast(e.Data.GetData(GetType(List(Of DeviceNode))), List(Of DeviceNode))
                If moveNode.Item(0) IsNot Nothing Then
                    If Not moveNode.Item(0).sourcename Is Nothing And Not moveNode.Item(0).sourceaddress Is Nothing And Not moveNode.Item(0).siteaddress Is Nothing Then e.Effect = DragDropEffects.Copy ' Draggged is a DeviceNode so allow the drop
                End If
            ElseIf e.Data.GetDataPresent(GetType(PresetButton)) Then
                e.Effect = DragDropEffects.Copy
            ElseIf e.Data.GetDataPresent(GetType(NumericUpDown)) Then
                e.Effect = DragDropEffects.Copy

            End If


        Catch ex As Exception
        End Try
    End Sub

    Private Sub livewiresourcenumber_DragDrop(sender As Object, e As DragEventArgs) Handles _
            livewiresourcenumber.DragDrop, WaveformPainter2.DragDrop, WaveformPainter3.DragDrop
        Try
            ' The dragged item (must be a node)
            If e.Data.GetDataPresent(GetType(List(Of DeviceNode))) Then
                Dim moveNode As List(Of DeviceNode) = TryCast(e.Data.GetData(GetType(List(Of DeviceNode))), List(Of DeviceNode))
                ' Only the first dragged node is used, and it must carry a source name, multicast
                ' address and site address.
                If moveNode(0).sourcename IsNot Nothing And moveNode(0).mcast IsNot Nothing And moveNode(0).siteaddress IsNot Nothing Then
                    ' Value is set before playing. mcast is the dotted multicast address, which CInt
                    ' alone cannot read, so its livewire number is taken.
                    livewiresourcenumber.Value = CInt(Common.get_livewirenumber(moveNode(0).mcast)) ' sets value
                    pressPlayButton(moveNode(0).mcast, moveNode(0).siteaddress, 0)
                End If
            ElseIf e.Data.GetDataPresent(GetType(PresetButton)) Then
                ' No fields are checked for a preset. A number outside the box's Minimum to
                ' Maximum range makes the Value setter throw, and the Catch swallows it, so
                ' nothing plays.
                Dim buttonpress As PresetButton = TryCast(e.Data.GetData(GetType(PresetButton)), PresetButton)
                livewiresourcenumber.Value = CInt(Common.get_livewirenumber(buttonpress.mcast)) ' sets value
                pressPlayButton(buttonpress.mcast, buttonpress.SiteAddress, 0)
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub ClearPresetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearPresetToolStripMenuItem.Click
        Try
            ' The button is found by the name ContextMenuStrip1_Opening stored in Tag, inside the
            ' form's fifth control, so it depends on that control order. Blanking mcast stops
            ' Button_MouseDown from playing the preset.
            With TryCast(Me.Controls.Item(4).Controls.Item(ContextMenuStrip1.Tag), PresetButton)

                .SiteAddress = ""
                .ButtonText = ""
                .sourceaddress = ""
                .sourcename = ""
                .mcast = ""
            End With
        Catch ex As Exception

        End Try


    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' Records which preset the menu was opened on so the Clear and Rename handlers can find it
        ' by name.
        Dim preset_control As PresetButton = TryCast(sender.SourceControl, PresetButton)
        ContextMenuStrip1.Tag = preset_control.Name
    End Sub

    Private Sub RenamePresetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RenamePresetToolStripMenuItem.Click
        Dim preset_control As PresetButton = TryCast(Me.Controls.Item(4).Controls.Item(ContextMenuStrip1.Tag), PresetButton)
        ' The dialog starts from the preset's current name and source number.
        Dim rename As New rename(preset_control.sourcename, preset_control.sourceaddress, "")

        If rename.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' What the preset plays is mcast: the new number keeps the preset's direction, which
            ' its old address tells, or the From/To Source buttons where it has none.
            Dim backfeed As Boolean = If(String.IsNullOrEmpty(preset_control.mcast), tosource.Checked, Utils.get_backfeed(preset_control.mcast) <> "")
            ' Example: a preset with no mcast yet and tosource checked gets an address built with
            ' backfeed True from the new number.
            preset_control.mcast = Common.ToLivewireAddress(CInt(rename.PresetSource), backfeed).ToString
            preset_control.sourceaddress = rename.PresetSource
            preset_control.sourcename = rename.PresetName
            preset_control.Text = rename.PresetName
        End If
    End Sub
    Private Sub livewiresourcenumber_MouseDown(sender As Object, e As MouseEventArgs) Handles livewiresourcenumber.MouseDown
        ' The box itself is the drag data; the DragOver handler accepts NumericUpDown data with a
        ' Copy effect.
        Dim livewirenumber As NumericUpDown = TryCast(sender, NumericUpDown)
        If e.Button <> MouseButtons.Right Then

            ' Initiate the DragDrop
            ' DoDragDrop() is blocking! No code after DoDragDrop() will be executed until the DragDrop is
            ' completed (usually in a DragDrop event handler further below this procedure)!
            livewirenumber.DoDragDrop(livewirenumber, DragDropEffects.Copy Or DragDropEffects.Move)
        End If
    End Sub

    Private Sub TrackBar1_ValueChanged(sender As Object, e As EventArgs) Handles TrackBar1.ValueChanged
        If Not (volumeProvider Is Nothing) Then
            ' The slider reads as decibels below its maximum and is turned into a linear gain: at
            ' MaxValue the gain is 1.0, 20 steps below it is 0.1, and 6 steps below it is about
            ' 0.5. In VB, "/" divides as floating point, so the gain changes at every step.
            volumeProvider.Volume = CSng(10 ^ (((TrackBar1.Value - TrackBar1.MaxValue) / 20)))
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' MyBase.Dispose sits in Finally so the base form is disposed even if disposing the
        ' address box or the components throws.
        Try
            ' Mono disposes no submenu items with the form, and the connect box's finalizer would
            ' then touch the closed display at exit.
            If disposing Then server_ip.Dispose()
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
End Namespace
