' Declares shared types for the RemotePlay client: the form's control fields and nested helpers, a
' record pairing an IP string with a form, a tree node carrying source, device and site addresses,
' a play-state holder that broadcasts changes, and a button storing a preset's source and site
' details. DeviceNode and PresetButton keep their extra data in public fields beside the base
' control's own Text and image state, so copying or displaying them depends on those fields
' staying in step.
Imports System.Net.Sockets
Imports System.Net
Imports System.Net.Security
Imports NAudio.Dsp
Imports System.Runtime.InteropServices
Imports System.Threading
Imports NAudio
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Namespace RemotePlaySpace
Partial Public Class RemotePlay
    Inherits System.Windows.Forms.Form

    Friend WithEvents SaveUserSourcesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoSave As System.Windows.Forms.Timer
    Friend WithEvents connect_status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents source_name As System.Windows.Forms.Label
    Friend WithEvents PresetButton1 As RemotePlayClient.RemotePlaySpace.PresetButton
    Friend WithEvents serverlist1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents serverlist2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents serverlist3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents serverlist4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents serverlist5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents serverlist6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ClearPresetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenamePresetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fromsource As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Wraps one endpoint in a class so it can be passed as a single reference object; the setter
    ''' lets the endpoint be replaced after construction.
    ''' </summary>
    Private Class ListenerThreadState
        Private m_EndPoint As System.Net.IPEndPoint


        Public Sub New(ByVal endpoint As System.Net.IPEndPoint)
            Me.m_EndPoint = endpoint
        End Sub

        Public Property EndPoint() As System.Net.IPEndPoint
            Get
                Return Me.m_EndPoint
            End Get

            Set(ByVal value As System.Net.IPEndPoint)
                Me.m_EndPoint = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Each signature names the target control first, then the value to apply and, for menu and
    ''' status strips, the index or label that picks which entry changes.
    ''' </summary>
    Private Delegate Sub ChangeVisibilityDelegate(ByVal ctrl As System.Windows.Forms.Control, ByVal bool As Boolean)
    Private Delegate Sub DUpdateTreeView(ByVal tree As System.Windows.Forms.TreeView, ByVal term As LWTerminal)
    Private Delegate Sub UpdateColor_delegate(ByVal control As Object, ByVal color As System.Drawing.Color, ByVal text_ As String)
    Private Delegate Sub UpdateIconDelegate(ByVal ctrl As System.Windows.Forms.PictureBox, ByVal icon As System.Drawing.Image)
    Private Delegate Sub UpdateMenuTextDelegate(ByVal ctrl As System.Windows.Forms.MenuStrip, ByVal text As String, ByVal label As Integer)
    Private Delegate Sub UpdateMenuVisibilityDelegate(ByVal ctrl As System.Windows.Forms.MenuStrip, ByVal bool As Boolean, ByVal index As Integer)
    Private Delegate Sub UpdateStatusIconDelegate(ByVal ctrl As System.Windows.Forms.StatusStrip, ByVal icon As System.Drawing.Image, ByVal label As String)
    Private Delegate Sub UpdateStatusTextDelegate(ByVal ctrl As System.Windows.Forms.StatusStrip, ByVal text As String, ByVal label As String)
    Private Delegate Sub UpdateTextDelegate(ByVal ctrl As System.Windows.Forms.Control, ByVal text As String)

End Class
''' <summary>
''' Bundles an IP string with its form; mode starts at 0 and nothing in this type changes it.
''' </summary>
Public Class ClientServerObject
    Public form As Form
    Public ip As String
    Public mode As Integer = 0
    Public Sub New(ByVal ip As String, ByVal form As Form)
        Me.ip = ip
        Me.form = form
    End Sub
End Class


<Serializable> _
Class DeviceNode
    Inherits TreeNode
    Public sourcename As String
    Public sourceaddress As String
    Public devicename As String
    Public deviceaddress As String
    Public siteaddress As String
    Public termid As String
    Public mcast As String
    ''' <summary>
    ''' TreeNode.Clone makes the copy through a constructor without parameters.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' When text is Nothing, Text keeps the TreeNode default rather than being assigned.
    ''' </summary>
    Public Sub New(Optional ByVal text As String = "")
        If (text IsNot Nothing) Then
            Me.Text = text
        End If
    End Sub

    ''' <summary>
    ''' The base Clone builds the new DeviceNode, then each custom field is copied by hand; NodeImg
    ''' is taken from the current ImageIndex rather than _image, so a node whose ImageIndex was set
    ''' directly clones with that index.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim d As DeviceNode = DirectCast(MyBase.Clone(), DeviceNode)
        d.siteaddress = Me.siteaddress
        d.sourceaddress = Me.sourceaddress
        d.sourcename = Me.sourcename
        d.deviceaddress = Me.deviceaddress
        d.devicename = Me.devicename
        d.NodeImg = Me.ImageIndex
        d.termid = Me.termid
        d.mcast = Me.mcast
        Return d
    End Function

    Private _image As Integer
    ''' <summary>
    ''' Writes the same index to both ImageIndex and SelectedImageIndex, so the icon stays the same
    ''' when the node is selected; for example NodeImg = 3 makes both indexes 3.
    ''' </summary>
    Public Property NodeImg() As Integer
        Get
            Return _image
        End Get
        Set(value As Integer)
            _image = value
            ImageIndex = value
            SelectedImageIndex = value
        End Set
    End Property
End Class

Public Class StreamingPlayBackState

    Public Enum PlayState
        Stopped
        Playing
        Buffering
        Paused
    End Enum
    Private _state As PlayState
    ''' <summary>
    ''' Every assignment raises playStateChanged, even when the new value equals the current one.
    ''' </summary>
    Public Property State() As PlayState
        Get
            Return _state
        End Get
        Set(ByVal value As PlayState)
            _state = value
            RaiseEvent playStateChanged(value)
        End Set
    End Property
    ''' <summary>
    ''' The event is Shared, so a handler hears changes from every instance and gets only the new
    ''' state, with no reference to which instance changed.
    ''' </summary>
    Public Shared Event playStateChanged(ByVal value As PlayState)
End Class

Public Class PresetButton
    Inherits System.Windows.Forms.Button

    Public sourcename As String
    Public sourceaddress As String
    Public _siteaddress As String
    Public siteport As String
    Public sitedns As String
    Public mcast As String
    ''' <summary>
    ''' The getter returns sourcename, not Text, so a later direct change to Text is not seen here;
    ''' only the setter keeps the two equal.
    ''' </summary>
    Public Overloads Property ButtonText() As String
        Get
            Return sourcename
        End Get
        Set(ByVal value As String)
            sourcename = value
            Me.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by the public _siteaddress field, so writes through the field or this property change
    ''' the same value.
    ''' </summary>
    Public Property SiteAddress() As String
        Get
            Return _siteaddress
        End Get
        Set(ByVal value As String)
            _siteaddress = value
        End Set
    End Property

End Class
End Namespace
