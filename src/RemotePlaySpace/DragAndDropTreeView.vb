Namespace RemotePlaySpace
''' <summary>
''' TreeView with Ctrl-click multi-selection. Dragging a node drags the selected nodes as a
''' List(Of DeviceNode); with AllowDrop set, such a list dropped on one of its nodes is copied there
''' from another tree, or moved there within this one.
''' </summary>
Public Class DragAndDropTreeView
    Inherits TreeView

    Private ReadOnly _selectedNodes As New List(Of TreeNode)
    ''' <summary>
    ''' A plain press on a node of the selection keeps the selection so that it can be dragged; the
    ''' release narrows it to that node when no drag started.
    ''' </summary>
    Private _pressedNode As TreeNode
    ''' <summary>
    ''' Mono begins a label edit at the press on the selected node, so the second click of a
    ''' double-click lands in the edit box and a drag leaves the box behind. As on Windows, a lone
    ''' click on the only selected node begins it once the double-click time passes with no press.
    ''' </summary>
    Private WithEvents _editTimer As New Timer With {.Interval = SystemInformation.DoubleClickTime}
    Private _editNode As TreeNode
    ''' <summary>
    ''' Mono raises ItemDrag for the node under the pointer once it has moved, and none when no node
    ''' lies there. As on Windows, a drag carries the node that was pressed, and it starts once the
    ''' pointer leaves the drag rectangle around the press.
    ''' </summary>
    Private _dragNode As TreeNode
    Private _dragBox As Rectangle

    ''' <summary>
    ''' The selected nodes in the order they were picked. Removing nodes from the tree does not
    ''' change this list, so callers may index it while removing its nodes.
    ''' </summary>
    Public ReadOnly Property SelectedNodes As List(Of TreeNode)
        Get
            Return _selectedNodes
        End Get
    End Property

    Public Sub New()
        ' The text of every node is painted in OnDrawNode, so the nodes of the list show as
        ' selected and the tree's own single selection adds no highlight of its own.
        DrawMode = TreeViewDrawMode.OwnerDrawText
    End Sub

    Private Sub SelectOnly(ByVal node As TreeNode)
        _selectedNodes.Clear()
        _selectedNodes.Add(node)
        Invalidate()
    End Sub

    Protected Overrides Sub OnDrawNode(ByVal e As DrawTreeNodeEventArgs)
        If e.Bounds.IsEmpty Then
            e.DrawDefault = True
        Else
            Dim back As Color = If(e.Node.BackColor.IsEmpty, BackColor, e.Node.BackColor)
            Dim fore As Color = If(e.Node.ForeColor.IsEmpty, ForeColor, e.Node.ForeColor)
            If _selectedNodes.Contains(e.Node) Then
                back = SystemColors.Highlight
                fore = SystemColors.HighlightText
            End If
            Using brush As New SolidBrush(back)
                e.Graphics.FillRectangle(brush, e.Bounds)
            End Using
            TextRenderer.DrawText(e.Graphics, e.Node.Text, If(e.Node.NodeFont, Font), e.Bounds, fore, TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix)
        End If
        MyBase.OnDrawNode(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        Dim info As TreeViewHitTestInfo = HitTest(e.X, e.Y)
        ' Mono's tree takes the keyboard on a right press only; on Windows any press gives it.
        Focus()
        _editTimer.Stop()
        _editNode = Nothing
        _dragNode = If(e.Button = MouseButtons.Left, info.Node, Nothing)
        _dragBox = New Rectangle(e.X - SystemInformation.DragSize.Width \ 2, e.Y - SystemInformation.DragSize.Height \ 2, SystemInformation.DragSize.Width, SystemInformation.DragSize.Height)
        ' A press on the plus/minus sign only expands or collapses.
        If info.Node IsNot Nothing AndAlso info.Location <> TreeViewHitTestLocations.PlusMinus Then
            If e.Button = MouseButtons.Left AndAlso (ModifierKeys And Keys.Control) = Keys.Control Then
                If _selectedNodes.Contains(info.Node) Then
                    _selectedNodes.Remove(info.Node)
                Else
                    _selectedNodes.Add(info.Node)
                End If
                Invalidate()
            ElseIf _selectedNodes.Contains(info.Node) Then
                ' A right press keeps the selection for the context menu.
                If e.Button = MouseButtons.Left Then _pressedNode = info.Node
                If e.Button = MouseButtons.Left AndAlso e.Clicks = 1 AndAlso _selectedNodes.Count = 1 Then _editNode = info.Node
            Else
                SelectOnly(info.Node)
            End If
        End If
        Dim edit As Boolean = LabelEdit
        LabelEdit = False
        MyBase.OnMouseDown(e)
        LabelEdit = edit
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If _dragNode IsNot Nothing AndAlso e.Button = MouseButtons.Left AndAlso Not _dragBox.Contains(e.Location) Then
            OnItemDrag(New ItemDragEventArgs(MouseButtons.Left, _dragNode))
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        _dragNode = Nothing
        If _editNode IsNot Nothing AndAlso LabelEdit Then _editTimer.Start()
        If _pressedNode IsNot Nothing Then
            SelectOnly(_pressedNode)
            _pressedNode = Nothing
        End If
        MyBase.OnMouseUp(e)
    End Sub

    Private Sub EditTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _editTimer.Tick
        _editTimer.Stop()
        If _editNode.TreeView Is Me Then _editNode.BeginEdit()
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        ' Moving with the keys selects the node moved to, as a plain click does.
        Select Case e.KeyCode
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown
                If SelectedNode IsNot Nothing AndAlso Not _selectedNodes.Contains(SelectedNode) Then SelectOnly(SelectedNode)
        End Select
        MyBase.OnKeyUp(e)
    End Sub

    Protected Overrides Sub OnItemDrag(ByVal e As ItemDragEventArgs)
        MyBase.OnItemDrag(e)
        Dim dragged As DeviceNode = TryCast(_dragNode, DeviceNode)
        If e.Button <> MouseButtons.Left OrElse dragged Is Nothing Then Return
        _pressedNode = Nothing
        _dragNode = Nothing
        If Not _selectedNodes.Contains(dragged) Then SelectOnly(dragged)
        ' The pressed node goes first: drop targets that take one source use the first.
        Dim list As New List(Of DeviceNode) From {dragged}
        For Each node As TreeNode In _selectedNodes
            Dim selected As DeviceNode = TryCast(node, DeviceNode)
            If selected IsNot Nothing AndAlso selected IsNot dragged AndAlso selected.TreeView Is Me Then list.Add(selected)
        Next
        DoDragDrop(list, DragDropEffects.Copy Or DragDropEffects.Move)
    End Sub

    Protected Overrides Sub OnDragEnter(ByVal e As DragEventArgs)
        e.Effect = DropEffect(e, DropTarget(e))
        MyBase.OnDragEnter(e)
    End Sub

    Protected Overrides Sub OnDragOver(ByVal e As DragEventArgs)
        e.Effect = DropEffect(e, DropTarget(e))
        MyBase.OnDragOver(e)
    End Sub

    Protected Overrides Sub OnDragDrop(ByVal e As DragEventArgs)
        Dim target As TreeNode = DropTarget(e)
        Dim effect As DragDropEffects = DropEffect(e, target)
        If effect <> DragDropEffects.None Then
            Dim list As List(Of DeviceNode) = DirectCast(e.Data.GetData(GetType(List(Of DeviceNode))), List(Of DeviceNode))
            For Each node As DeviceNode In list
                ' A node whose ancestor is dragged as well goes along with that ancestor.
                If Not list.Exists(Function(other) other IsNot node AndAlso IsWithin(node, other)) Then
                    If effect = DragDropEffects.Move Then
                        node.Remove()
                        target.Nodes.Add(node)
                    Else
                        target.Nodes.Add(DirectCast(node.Clone(), DeviceNode))
                    End If
                End If
            Next
            target.Expand()
        End If
        MyBase.OnDragDrop(e)
    End Sub

    Private Function DropTarget(ByVal e As DragEventArgs) As TreeNode
        Return GetNodeAt(PointToClient(New Point(e.X, e.Y)))
    End Function

    ''' <summary>
    ''' Copy for nodes of another tree, Move for nodes of this one; None when not over a node, when
    ''' the data is no node list, or when the target is one of the nodes or below one of them.
    ''' </summary>
    Private Function DropEffect(ByVal e As DragEventArgs, ByVal target As TreeNode) As DragDropEffects
        If target Is Nothing OrElse Not e.Data.GetDataPresent(GetType(List(Of DeviceNode))) Then Return DragDropEffects.None
        Dim list As List(Of DeviceNode) = TryCast(e.Data.GetData(GetType(List(Of DeviceNode))), List(Of DeviceNode))
        If list Is Nothing OrElse list.Count = 0 Then Return DragDropEffects.None
        If list(0).TreeView IsNot Me Then Return DragDropEffects.Copy
        If list.Exists(Function(node) IsWithin(target, node)) Then Return DragDropEffects.None
        Return DragDropEffects.Move
    End Function

    ''' <summary>
    ''' True when node is ancestor or lies below it.
    ''' </summary>
    Private Shared Function IsWithin(ByVal node As TreeNode, ByVal ancestor As TreeNode) As Boolean
        While node IsNot Nothing
            If node Is ancestor Then Return True
            node = node.Parent
        End While
        Return False
    End Function
End Class
End Namespace
