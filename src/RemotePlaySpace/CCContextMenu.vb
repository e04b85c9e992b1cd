' A context menu strip that carries a DeviceNode, exposed as Object through the Devicenode
' property.
Imports RemotePlayClient.RemotePlaySpace

Namespace RemotePlaySpace
Public Class CCContextMenu

    Inherits ContextMenuStrip

    Private _devicenode As DeviceNode

    Public Sub New()
    End Sub

    Public Sub New(ByVal node)
    End Sub

    Public Property Devicenode As Object
        Get
            Return _devicenode
        End Get
        Set(value As Object)
            ' Values that are not a DeviceNode are stored as Nothing.
            _devicenode = TryCast(value, DeviceNode)
        End Set
    End Property
End Class
End Namespace
