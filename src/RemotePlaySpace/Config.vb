' Saves and restores a TreeView of DeviceNode entries and ten preset buttons as XML, by default in
' config.xml beside the application. ImportNodes loads each /nodes/node element, building its
' subtree recursively through ImportChildNodes. It then copies each /nodes/buttons/button
' element's attributes onto a button found by name in the form's fifth control. ExportNodes writes
' the same layout: a nodes root with one node element per top-level tree node, nested through
' ExportChildNodes, followed by the buttons element from SavePresetButtons. Both directions expect
' PresetButton controls named Button1 to Button10 inside form.Controls(4).
Imports System.Xml


Namespace RemotePlaySpace
Public Class config

    Public Shared Sub ImportNodes(ByVal tv As TreeView, ByVal form As Windows.Forms.Form, Optional ByVal openlocation As String = "")
        Try
            ' An empty path falls back to the default file. Any load or parse failure, or a
            ' missing attribute, is swallowed by the empty Catch, which keeps whatever nodes and
            ' buttons were already filled in.
            If openlocation = "" Then
                openlocation = My.Application.Info.DirectoryPath & "\config.xml"
            End If
            Dim xd As New XmlDocument()
            ' With no resolver, the loader does not fetch external entities or DTDs.
            xd.XmlResolver = Nothing
            xd.Load(openlocation)
            Dim nl As XmlNodeList = xd.SelectNodes("/nodes/node")
            For Each node As XmlNode In nl
                ' Each top-level node element becomes a root tree node, and its descendants are
                ' attached inside ImportChildNodes.
                tv.Nodes.Add(TryCast(ImportChildNodes(tv, node), DeviceNode))
            Next
            nl = xd.SelectNodes("/nodes/buttons/button")
            For a As Integer = 0 To nl.Count - 1
                ' Because + binds tighter than &, a.ToString + 1 is added as a number, so a = 0
                ' names Button1 and a = 9 names Button10, matching the names SavePresetButtons
                ' uses.
                Dim pb As PresetButton = form.Controls(4).Controls("Button" & a.ToString + 1)
                ' If an attribute is absent, ItemOf returns Nothing and .Value throws, which ends
                ' the whole import at this button.
                pb.Text = nl(a).Attributes.ItemOf("text").Value
                pb.sourcename = nl(a).Attributes.ItemOf("sourcename").Value
                pb.sourceaddress = nl(a).Attributes.ItemOf("sourceaddress").Value
                pb.mcast = nl(a).Attributes.ItemOf("mcast").Value
                pb.SiteAddress = nl(a).Attributes.ItemOf("site").Value
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds one DeviceNode from an element and recurses into its children, so nesting in the file
    ''' becomes nesting in the tree. The result is returned as Object.
    ''' </summary>
    Public Shared Function ImportChildNodes(ByVal tv As TreeView, ByVal childnode As XmlNode)
        ' The text and iconindex attributes are required. The icon string is converted implicitly
        ' to the integer index for both the normal and the selected image. A missing one throws
        ' outside the inner Try and reaches the handler in ImportNodes.
        Dim chd As New DeviceNode With {.Text = childnode.Attributes.ItemOf("text").Value, .ImageIndex = childnode.Attributes.ItemOf("iconindex").Value, .SelectedImageIndex = childnode.Attributes.ItemOf("iconindex").Value}
        ' The source fields are read only from elements with more than the two required
        ' attributes. A failure part way through skips the remaining fields but keeps the node.
        If childnode.Attributes.Count > 2 Then
            Try
                chd.sourceaddress = childnode.Attributes.ItemOf("sourceaddress").Value
                chd.sourcename = childnode.Attributes.ItemOf("sourcename").Value
                chd.siteaddress = childnode.Attributes.ItemOf("site").Value
                chd.termid = childnode.Attributes.ItemOf("termid").Value
                ' The multicast address is set only when both the source address and the source
                ' name are non-empty.
                If chd.sourceaddress <> "" And chd.sourcename <> "" Then
                    ' Without an mcast attribute, the value is derived from sourceaddress by
                    ' Common.ToLivewireAddress, with True passed when the source name contains
                    ' "To:".
                    If childnode.Attributes.ItemOf("mcast") Is Nothing Then
                        If chd.sourcename.Contains("To:") Then
                            chd.mcast = Common.ToLivewireAddress(chd.sourceaddress, True).ToString
                        Else
                            chd.mcast = Common.ToLivewireAddress(chd.sourceaddress, False).ToString
                        End If
                    Else
                        chd.mcast = childnode.Attributes.ItemOf("mcast").Value
                    End If
                End If

            Catch ex As Exception
            End Try

        End If
        ' Recursion ends at elements that have no child nodes.
        For Each node As XmlNode In childnode.ChildNodes
            chd.Nodes.Add(TryCast(ImportChildNodes(tv, node), DeviceNode))
        Next
        Return chd
    End Function

    ''' <summary>
    ''' Overwrites the target file. A failure part way through closes the file and is told to the
    ''' user.
    ''' </summary>
    Public Shared Sub ExportNodes(ByVal tv As TreeView, ByVal form As Form, Optional ByVal savelocation As String = "")
        ' Declared outside the Try so that the Catch can close a writer opened before the failure.
        Dim xr As XmlTextWriter = Nothing
        Try
            If savelocation = "" Then
                savelocation = My.Application.Info.DirectoryPath & "\config.xml"
            End If
            xr = New XmlTextWriter(savelocation, System.Text.Encoding.UTF8)
            xr.WriteStartDocument()

            xr.WriteStartElement("nodes")
            ' Each node writes seven attributes in a fixed order. Import reads them by name, so
            ' their order does not matter on load, and ImageIndex is turned into text implicitly.
            For Each n As DeviceNode In tv.Nodes
                xr.WriteStartElement("node")
                xr.WriteStartAttribute("iconindex")
                xr.WriteString(n.ImageIndex)
                xr.WriteEndAttribute()
                xr.WriteStartAttribute("text")
                xr.WriteString(n.Text)
                xr.WriteEndAttribute()
                xr.WriteStartAttribute("sourcename")
                xr.WriteString(n.sourcename)
                xr.WriteEndAttribute()
                xr.WriteStartAttribute("sourceaddress")
                xr.WriteString(n.sourceaddress)
                xr.WriteEndAttribute()
                xr.WriteStartAttribute("site")
                xr.WriteString(n.siteaddress)
                xr.WriteEndAttribute()
                xr.WriteStartAttribute("termid")
                xr.WriteString(n.termid)
                xr.WriteEndAttribute()
                xr.WriteStartAttribute("mcast")
                xr.WriteString(n.mcast)
                xr.WriteEndAttribute()
                ' Child subtrees are written before this element is closed, which keeps them
                ' nested inside it.
                For Each o As DeviceNode In n.Nodes
                    ExportChildNodes(o, xr)
                Next
                xr.WriteEndElement()
            Next
            ' The buttons element goes inside the nodes root, after all node elements, matching
            ' the /nodes/buttons/button path that import reads.
            SavePresetButtons(xr, form)
            xr.WriteEndElement()
            xr.Close()
        Catch ex As Exception
            If xr IsNot Nothing Then xr.Close()
            MessageBox.Show(ex.Message, "Failed to save user sources", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one button element for each of Button1 to Button10. Unlike import, it also writes a
    ''' name attribute, which ImportNodes ignores.
    ''' </summary>
    Public Shared Sub SavePresetButtons(ByVal xr As XmlTextWriter, ByVal form As Windows.Forms.Form)
        xr.WriteStartElement("buttons")
        Dim pb As PresetButton = Nothing
        For a As Integer = 1 To 10
            pb = form.Controls(4).Controls("Button" & a.ToString)
            xr.WriteStartElement("button")
            xr.WriteStartAttribute("name")
            xr.WriteString(pb.Name)
            xr.WriteEndAttribute()
            xr.WriteStartAttribute("text")
            xr.WriteString(pb.Text)
            xr.WriteEndAttribute()
            xr.WriteStartAttribute("sourcename")
            xr.WriteString(pb.sourcename)
            xr.WriteEndAttribute()
            xr.WriteStartAttribute("sourceaddress")
            xr.WriteString(pb.sourceaddress)
            xr.WriteEndAttribute()
            xr.WriteStartAttribute("site")
            xr.WriteString(pb.SiteAddress)
            xr.WriteEndAttribute()
            xr.WriteStartAttribute("mcast")
            xr.WriteString(pb.mcast)
            xr.WriteEndAttribute()
            xr.WriteEndElement()
        Next
        xr.WriteEndElement()
    End Sub
    ''' <summary>
    ''' The node parameter is typed Object and cast to DeviceNode at each use.
    ''' </summary>
    Public Shared Sub ExportChildNodes(ByVal tv As Object, ByVal xr As XmlTextWriter)
        xr.WriteStartElement("node")
        xr.WriteStartAttribute("iconindex")
        xr.WriteString(TryCast(tv, DeviceNode).ImageIndex)
        xr.WriteEndAttribute()
        xr.WriteStartAttribute("text")
        xr.WriteString(TryCast(tv, DeviceNode).Text)
        xr.WriteEndAttribute()
        xr.WriteStartAttribute("sourcename")
        xr.WriteString(TryCast(tv, DeviceNode).sourcename)
        xr.WriteEndAttribute()
        xr.WriteStartAttribute("sourceaddress")
        xr.WriteString(TryCast(tv, DeviceNode).sourceaddress)
        xr.WriteEndAttribute()
        xr.WriteStartAttribute("site")
        xr.WriteString(TryCast(tv, DeviceNode).siteaddress)
        xr.WriteEndAttribute()
        xr.WriteStartAttribute("termid")
        xr.WriteString(TryCast(tv, DeviceNode).termid)
        xr.WriteEndAttribute()
        xr.WriteStartAttribute("mcast")
        xr.WriteString(TryCast(tv, DeviceNode).mcast)
        xr.WriteEndAttribute()
        ' Each direct child is written inline here, and that child's own children go to a
        ' recursive call. For A with child B and grandchild C, this call writes A and B, and the
        ' nested call writes C inside B.
        For Each i As DeviceNode In TryCast(tv, DeviceNode).Nodes
            xr.WriteStartElement("node")
            xr.WriteStartAttribute("iconindex")
            xr.WriteString(i.ImageIndex)
            xr.WriteEndAttribute()
            xr.WriteStartAttribute("text")
            xr.WriteString(i.Text)
            xr.WriteEndAttribute()
            xr.WriteStartAttribute("sourcename")
            xr.WriteString(i.sourcename)
            xr.WriteEndAttribute()
            xr.WriteStartAttribute("sourceaddress")
            xr.WriteString(i.sourceaddress)
            xr.WriteEndAttribute()
            xr.WriteStartAttribute("site")
            xr.WriteString(i.siteaddress)
            xr.WriteEndAttribute()
            xr.WriteStartAttribute("termid")
            xr.WriteString(i.termid)
            xr.WriteEndAttribute()
            xr.WriteStartAttribute("mcast")
            xr.WriteString(i.mcast)
            xr.WriteEndAttribute()
            For Each o As DeviceNode In i.Nodes
                ExportChildNodes(o, xr)
            Next
            xr.WriteEndElement()
        Next
        ' Closes the element for tv after all of its children, balancing the WriteStartElement at
        ' the top.
        xr.WriteEndElement()

    End Sub
End Class
End Namespace
