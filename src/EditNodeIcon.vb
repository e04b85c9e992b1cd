' Borderless dialog that lists every image of a supplied ImageList and returns the picked image's
' index through node. The caller passes the ImageList to the constructor; Load then fills the list
' view with one item per image. Clicking the show-source button or label, or double-clicking an
' item, stores the selected item's ImageIndex and sets DialogResult to OK, which closes a modal
' dialog. Dragging the form, Label1 or RectangleShape1 with the left button moves the window, and
' the mouse handlers recolour the button and label together so they act as one control.
Imports System.Runtime.InteropServices

Public Class EditNodeIcon
    Inherits Form

    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    <DllImportAttribute("user32.dll")>
    Public Shared Function ReleaseCapture() As Boolean
    End Function

    Public Const WM_NCLBUTTONDOWN As Integer = &HA1
    Public Const HT_CAPTION As Integer = &H2
    Public imglist As ImageList


    ''' <summary>
    ''' Index into imglist of the chosen image; only meaningful after the dialog returns OK.
    ''' </summary>
    Public Property node As Integer
        Get
            Return _node
        End Get
        Set(ByVal value As Integer)
            _node = value
        End Set
    End Property
    Private _node As Integer


    Public Property nodepoint As Point
        Get
            Return _nodepoint
        End Get
        Set(ByVal value As Point)
            _nodepoint = value
        End Set
    End Property
    Private _nodepoint As Point


    ''' <summary>
    ''' imglist must be non-null here, because the Load handler reads it when the form is first
    ''' shown.
    ''' </summary>
    Sub New(ByVal msg As String, ByVal imglist As ImageList, Optional ByVal nodepoint As Point = Nothing)
        Me.imglist = imglist
        Me.nodepoint = nodepoint
        InitializeComponent()
        Label1.Text = msg
        showsourcelabel.Text = msg
    End Sub

    Private Sub showsourcebutton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles showsourcebutton.Click, showsourcelabel.Click
        ' With nothing selected the dialog stays open instead of returning a stale node.
        If ListView1.SelectedItems.Count = 0 Then Return
        node = ListView1.SelectedItems(0).ImageIndex
        DialogResult = DialogResult.OK
    End Sub

    Private Sub showsource_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles showsourcebutton.MouseDown, showsourcelabel.MouseDown
        ' Pressed shade, the darkest of the three; hover and mouse-up use the middle shade and
        ' leave restores the lightest.
        showsourcebutton.BackColor = Color.FromArgb(38, 154, 188)
        showsourcelabel.BackColor = Color.FromArgb(38, 154, 188)
    End Sub

    Private Sub showsource_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles showsourcebutton.MouseHover, showsourcelabel.MouseHover
        showsourcebutton.BackColor = Color.FromArgb(49, 176, 213)
        showsourcelabel.BackColor = Color.FromArgb(49, 176, 213)
    End Sub

    Private Sub showsource_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles showsourcebutton.MouseLeave, showsourcelabel.MouseLeave
        showsourcebutton.BackColor = Color.FromArgb(91, 192, 222)
        showsourcelabel.BackColor = Color.FromArgb(91, 192, 222)
    End Sub

    Private Sub showsource_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles showsourcebutton.MouseUp, showsourcelabel.MouseUp
        showsourcebutton.BackColor = Color.FromArgb(49, 176, 213)
        showsourcelabel.BackColor = Color.FromArgb(49, 176, 213)
    End Sub

    Private Sub closebox_Click(sender As Object, e As EventArgs) Handles closebox.Click
        Me.Close()
    End Sub

    Private Sub EditNodeIcon_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown, Label1.MouseDown, RectangleShape1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Releasing mouse capture and posting a non-client left-button-down on the caption
            ' makes Windows start a normal title-bar drag, which is how this window without a
            ' title bar gets moved.
            ReleaseCapture()
            SendMessage(Handle, WM_NCLBUTTONDOWN, HT_CAPTION, 0)
        End If
    End Sub

    Private Sub EditNodeIcon_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ListView1.SmallImageList = imglist
        For i = 0 To imglist.Images.Count - 1
            ' Items carry no text; each shows its image and the ImageIndex doubles as the returned
            ' value.
            Dim item As New ListViewItem With {.ImageIndex = i}

            ListView1.Items.Add(item)
        Next
    End Sub

    Private Sub ListView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick
        node = ListView1.SelectedItems(0).ImageIndex
        DialogResult = DialogResult.OK
    End Sub
End Class
