Imports System.IO
Imports RemotePlayClient.RemotePlaySpace

''' <summary>
''' The user tree, the presets and config.xml, through the main form and its own handlers.
''' </summary>
Public Class UserSourcesTests

    ''' <summary>
    ''' The form reads config.xml beside the exe when it loads, and these tests overwrite that file.
    ''' </summary>
    Private Shared ReadOnly ConfigPath As String = Path.Combine(ExeFolder, "config.xml")

    ''' <summary>
    ''' The saved tree is a Sites root holding the device Studio with two sources; Talkback has no
    ''' mcast attribute. One preset, Button1, is filled.
    ''' </summary>
    Private Const SavedConfig As String =
        "<nodes><node iconindex=""0"" text=""Sites"">" &
        "<node iconindex=""1"" text=""Studio"" sourcename="""" sourceaddress="""" site="""" termid="""">" &
        "<node iconindex=""4"" text=""PGM"" sourcename=""PGM"" sourceaddress=""101"" site=""127.0.0.1"" termid=""1001"" mcast=""239.192.0.101"" />" &
        "<node iconindex=""4"" text=""Talkback"" sourcename=""To: Talkback"" sourceaddress=""300"" site=""127.0.0.1"" termid=""1001"" />" &
        "</node></node>" &
        "<buttons><button name=""Button1"" text=""PGM"" sourcename=""PGM"" sourceaddress=""101"" site=""127.0.0.1"" mcast=""239.192.0.101"" /></buttons></nodes>"

    Private Shared Function OpenWith(config As String) As RemotePlay
        ' The file is written before the form is made, because loading happens when the form is
        ' shown.
        File.WriteAllText(ConfigPath, config)
        Dim form = OpenMainForm()
        ' Expanding the tree gives each node real Bounds for the mouse positions the tests use.
        form.TreeView2.ExpandAll()
        Return form
    End Function

    Private Shared Function Preset(form As RemotePlay, number As Integer) As PresetButton
        Return CType(form.ClientPanel.Controls("Button" & number), PresetButton)
    End Function

    ''' <summary>A press on a node, as the mouse gives it, then a key on the tree.</summary>
    Private Shared Sub KeyOn(form As RemotePlay, node As TreeNode, key As Keys)
        ' Two pixels inside the node's bounds lands on its text, so the press makes it the node at
        ' hand for the key.
        Raise(form.TreeView2, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, node.Bounds.X + 2, node.Bounds.Y + 2, 0))
        Raise(form.TreeView2, "OnKeyDown", New KeyEventArgs(key))
    End Sub

    Private Shared Sub SelectOnly(form As RemotePlay, node As TreeNode)
        ' SelectedNodes is the tree's own multi-selection, cleared so that only this node acts.
        form.TreeView2.SelectedNodes.Clear()
        form.TreeView2.SelectedNodes.Add(node)
    End Sub

    <Fact>
    Public Sub ConfigBesideTheExeFillsTheTreeAndPresets()
        Dim form = OpenWith(SavedConfig)
        Try
            Dim studio = CType(form.TreeView2.Nodes(0).Nodes(0), DeviceNode)
            Assert.Equal(1, form.TreeView2.Nodes.Count)
            Assert.Equal({"PGM", "Talkback"}, studio.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal("239.192.0.101", CType(studio.Nodes(0), DeviceNode).mcast)
            ' Without a stored address, a "To:" source is worked out as one to the source.
            Assert.Equal("239.193.1.44", CType(studio.Nodes(1), DeviceNode).mcast)
            ' The image index comes from the node's iconindex attribute.
            Assert.Equal(4, studio.Nodes(0).ImageIndex)
            Assert.Equal("PGM", Preset(form, 1).Text)
            Assert.Equal("127.0.0.1", Preset(form, 1).SiteAddress)
            Assert.Equal("239.192.0.101", Preset(form, 1).mcast)
            Assert.Equal("101", Preset(form, 1).sourceaddress)
        Finally
            CloseMainForm(form)
        End Try
    End Sub

    <Fact>
    Public Sub ExportThenImportGivesBackTheTreeAndPresets()
        Dim form = OpenWith(SavedConfig)
        Dim exported = Path.Combine(ExeFolder, "exported.xml")
        Try
            ' A second preset is filled so the round trip covers more than what was loaded.
            Preset(form, 2).ButtonText = "Mic"
            Preset(form, 2).mcast = "239.192.0.102"
            config.ExportNodes(form.TreeView2, form, exported)
            Dim before = Describe(form)
            form.TreeView2.Nodes.Clear()
            ' The tree and both presets are emptied, so the comparison shows that everything came
            ' back from the file.
            Preset(form, 1).ButtonText = ""
            Preset(form, 2).ButtonText = ""
            config.ImportNodes(form.TreeView2, form, exported)
            Assert.Equal(before, Describe(form))
            ' A file that can't be written is told, not passed over.
            Dim told = ""
            ' The directory named "missing" does not exist, and the box's text must name the path
            ' that failed.
            AnswerDialog("Failed to save user sources", "OK", Sub(box) told = CStr(GetField(box, "msgbox_text")))
            config.ExportNodes(form.TreeView2, form, Path.Combine(ExeFolder, "missing", "exported.xml"))
            Assert.Contains("missing", told)
        Finally
            CloseMainForm(form)
            File.Delete(exported)
        End Try
    End Sub

    ''' <summary>
    ''' Flattens each node's fields, with brackets for nesting, followed by all ten presets. One
    ''' string comparison then checks both structure and values.
    ''' </summary>
    Private Shared Function Describe(form As RemotePlay) As String
        Dim text As New Text.StringBuilder
        Dim walk As Action(Of TreeNodeCollection) = Nothing
        walk = Sub(nodes)
                   ' For Each As DeviceNode casts each node, so a plain TreeNode anywhere in the
                   ' tree would throw.
                   For Each n As DeviceNode In nodes
                       text.Append($"[{n.Text}|{n.ImageIndex}|{n.sourcename}|{n.sourceaddress}|{n.siteaddress}|{n.termid}|{n.mcast}")
                       walk(n.Nodes)
                       text.Append("]")
                   Next
               End Sub
        walk(form.TreeView2.Nodes)
        For i = 1 To 10
            text.Append($"({Preset(form, i).Text}|{Preset(form, i).mcast}|{Preset(form, i).SiteAddress})")
        Next
        Return text.ToString
    End Function

    <Fact>
    Public Sub AddGroupCopyCutAndPasteWorkFromTheKeys()
        Dim form = OpenWith(SavedConfig)
        Try
            Dim root = form.TreeView2.Nodes(0)
            Dim studio = root.Nodes(0)
            ' Ctrl+N on the root adds "New Node" as its last child, after Studio.
            KeyOn(form, root, Keys.Control Or Keys.N)
            Dim group = root.Nodes(1)
            Assert.Equal("New Node", group.Text)

            SelectOnly(form, studio.Nodes(0))
            KeyOn(form, studio.Nodes(0), Keys.Control Or Keys.C)
            ' After a press on empty space no node is at hand: the keys do nothing, and the copy
            ' waits for the next paste.
            Dim empty As New Point(5, form.TreeView2.Height - 5)
            ' IsClickOnText is False for a point in blank space near the bottom of the tree and
            ' True just inside the node's text.
            Assert.False(Utils.IsClickOnText(form.TreeView2, studio, empty))
            Assert.True(Utils.IsClickOnText(form.TreeView2, studio, New Point(studio.Bounds.X + 2, studio.Bounds.Y + 2)))
            Raise(form.TreeView2, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, empty.X, empty.Y, 0))
            ' After the press on empty space, paste, minus and plus must change nothing. Studio
            ' keeps two sources and the copy is still waiting for the paste into the group.
            For Each key In {Keys.Control Or Keys.V, Keys.OemMinus, Keys.Oemplus}
                Raise(form.TreeView2, "OnKeyDown", New KeyEventArgs(key))
            Next
            KeyOn(form, group, Keys.Control Or Keys.V)
            ' The pasted copy keeps its address, and the original stays in Studio.
            Assert.Equal("239.192.0.101", CType(group.Nodes(0), DeviceNode).mcast)
            Assert.Equal(2, studio.Nodes.Count)

            SelectOnly(form, studio.Nodes(1))
            ' Ctrl+X removes Talkback from Studio, and the later paste appends it after the
            ' earlier copy in the group.
            KeyOn(form, studio.Nodes(1), Keys.Control Or Keys.X)
            Assert.Equal(1, studio.Nodes.Count)
            KeyOn(form, group, Keys.Control Or Keys.V)
            Assert.Equal({"PGM", "Talkback"}, group.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Finally
            CloseMainForm(form)
        End Try
    End Sub

    <Fact>
    Public Sub DeleteAsksAndOnlyYesRemoves()
        Dim form = OpenWith(SavedConfig)
        Try
            Dim studio = form.TreeView2.Nodes(0).Nodes(0)
            ' A left press gives the tree the keys, wherever they were.
            form.livewiresourcenumber.Focus()
            Raise(form.TreeView2, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, studio.Bounds.X + 2, studio.Bounds.Y + 2, 0))
            Assert.True(form.TreeView2.Focused)
            SelectOnly(form, studio.Nodes(0))
            ' Cancel in the confirm box leaves both sources in place.
            AnswerDialog("Are You Sure?", "Cancel")
            KeyOn(form, studio.Nodes(0), Keys.Delete)
            Assert.Equal(2, studio.Nodes.Count)
            AnswerDialog("Are You Sure?", "Yes")
            KeyOn(form, studio.Nodes(0), Keys.Delete)
            Assert.Equal("Talkback", studio.Nodes.Cast(Of TreeNode).Single().Text)
            ' The root is never deleted.
            SelectOnly(form, form.TreeView2.Nodes(0))
            AnswerDialog("Are You Sure?", "Yes")
            KeyOn(form, form.TreeView2.Nodes(0), Keys.Delete)
            ' Even after Yes, the root remains the tree's only top node.
            Assert.Equal(1, form.TreeView2.Nodes.Count)
        Finally
            CloseMainForm(form)
        End Try
    End Sub

    <Fact>
    Public Sub LabelEditRefusesBlankAndForbiddenCharacters()
        Dim form = OpenWith(SavedConfig)
        Try
            Dim node = form.TreeView2.Nodes(0).Nodes(0)
            ' Three labels: an empty one, one with a dot and one with an exclamation mark. Each
            ' brings up a warning box, answered with OK, and must set CancelEdit.
            For Each label In {"", "Studio.1", "Hi!"}
                Dim edit As New NodeLabelEditEventArgs(node, label)
                AnswerDialog("Node Label Edit", "OK")
                node.BeginEdit()
                Raise(form.TreeView2, "OnAfterLabelEdit", edit)
                Assert.True(edit.CancelEdit, label)
            Next
            Dim good As New NodeLabelEditEventArgs(node, "Studio B")
            node.BeginEdit()
            Raise(form.TreeView2, "OnAfterLabelEdit", good)
            Assert.False(good.CancelEdit)
        Finally
            CloseMainForm(form)
        End Try
    End Sub

    <Fact>
    Public Sub DroppedNodeOrNumberFillsAPreset()
        Dim form = OpenWith(SavedConfig)
        Try
            Dim pgm = CType(form.TreeView2.Nodes(0).Nodes(0).Nodes(0), DeviceNode)
            Dim nodes As New List(Of DeviceNode) From {pgm}
            ' A node dropped on a preset gives that preset its text, address and site.
            Raise(Preset(form, 3), "OnDragDrop", New DragEventArgs(New DataObject(nodes), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
            Assert.Equal("PGM", Preset(form, 3).Text)
            Assert.Equal("239.192.0.101", Preset(form, 3).mcast)
            Assert.Equal("127.0.0.1", Preset(form, 3).SiteAddress)

            form.server_ip.Text = "127.0.0.1"
            ' With To Source checked, number 300 maps to 239.193.1.44. Dropping the number box
            ' itself on preset 4 asks for a name in the Preset dialog.
            form.tosource.Checked = True
            form.livewiresourcenumber.Value = 300
            AnswerDialog("Preset", "OK", Sub(dialog) CType(dialog, rename).nametext.Text = "Talkback")
            Raise(Preset(form, 4), "OnDragDrop", New DragEventArgs(New DataObject(form.livewiresourcenumber), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
            Assert.Equal("Talkback", Preset(form, 4).Text)
            Assert.Equal("300", Preset(form, 4).sourceaddress)
            Assert.Equal("239.193.1.44", Preset(form, 4).mcast)
            Assert.Equal("127.0.0.1", Preset(form, 4).SiteAddress)
        Finally
            CloseMainForm(form)
        End Try
    End Sub

    <Fact>
    Public Sub AdvancedModeIsSavedAndOffersTheBrowserForDevices()
        ' The setting is changed directly and set before the form opens, so the form starts in
        ' basic mode.
        Dim saved = RemotePlayClient.My.MySettings.Default
        saved.basicmode = True
        Dim form = OpenWith(SavedConfig)
        Try
            Dim device As New DeviceNode("Console") With {.deviceaddress = "localhost"}
            form.TreeView2.Nodes(0).Nodes.Add(device)
            Dim browserOffered = Function(node As TreeNode)
                                     ' The node is handed to the menu as the right-clicked one,
                                     ' and its Opening handler decides whether the browser item is
                                     ' offered.
                                     form.CCMulti.Devicenode = node
                                     Raise(form.CCMulti, "OnOpening", New ComponentModel.CancelEventArgs())
                                     Return form.LaunchBrowserToolStripMenuItem.Available
                                 End Function
            Assert.True(form.BasicToolStripMenuItem.Checked)
            Assert.False(browserOffered(device))

            form.AdvancedToolStripMenuItem.PerformClick()
            Assert.False(saved.basicmode)
            Assert.False(form.BasicToolStripMenuItem.Checked)
            ' In advanced mode the browser is offered for the device with an address but not for
            ' the root.
            Assert.False(browserOffered(form.TreeView2.Nodes(0)))
            Assert.True(browserOffered(device))

            form.BasicToolStripMenuItem.PerformClick()
            Assert.True(saved.basicmode)
            Assert.False(form.AdvancedToolStripMenuItem.Checked)
            Assert.False(browserOffered(device))
        Finally
            CloseMainForm(form)
        End Try
    End Sub

    <Fact>
    Public Sub DroppedServerSourcesAreCopiedAndOwnNodesMoved()
        Dim form = OpenWith(SavedConfig)
        Try
            Dim root = form.TreeView2.Nodes(0)
            Dim studio = root.Nodes(0)
            Dim drop = Sub(nodes As List(Of DeviceNode), target As TreeNode)
                           ' DragEventArgs carries screen coordinates, so the point inside the
                           ' target's text is converted with PointToScreen.
                           Dim p = form.TreeView2.PointToScreen(New Point(target.Bounds.X + 2, target.Bounds.Y + 2))
                           Raise(form.TreeView2, "OnDragDrop", New DragEventArgs(New DataObject(nodes), 0, p.X, p.Y, DragDropEffects.All, DragDropEffects.None))
                       End Sub
            Dim channel As New DeviceNode("Mic") With {.mcast = "239.192.0.102", .siteaddress = "127.0.0.1", .termid = "1001"}
            form.TreeView1.Nodes.Add(channel)
            drop(New List(Of DeviceNode) From {channel}, root)
            ' A source dragged from the server tree stays there, and a copy is added under the
            ' root as its second child.
            Assert.Same(channel, form.TreeView1.Nodes(0))
            Dim copy = CType(root.Nodes(1), DeviceNode)
            Assert.Equal("239.192.0.102", copy.mcast)

            Dim pgm = CType(studio.Nodes(0), DeviceNode)
            ' A node from the user tree is moved, not copied: its parent changes and Studio loses
            ' it.
            drop(New List(Of DeviceNode) From {pgm}, copy)
            Assert.Same(copy, pgm.Parent)
            Assert.Equal(1, studio.Nodes.Count)
            ' A node is not dropped into itself.
            drop(New List(Of DeviceNode) From {copy}, pgm)
            Assert.Same(root, copy.Parent)
        Finally
            CloseMainForm(form)
        End Try
    End Sub

End Class
