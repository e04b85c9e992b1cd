' Shared, stateless helpers for converting between Livewire channel numbers and multicast
' addresses, resolving host names and IP strings, and filling WinForms controls.
' livewire_to_multicast and get_livewirenumber invert each other. A channel number n becomes the
' third and fourth octets as n \ 256 and n Mod 256 under 239.192 or 239.193, and those two octets
' multiply back to n.
Imports System
Imports Microsoft.VisualBasic
Imports System.Net.Sockets
Imports System.Net
Imports System.Net.IPAddress
Imports System.Text.RegularExpressions

Public Class Utils

    '#################################################################
    'Livewire
    Public Shared Function get_backfeed(ip As String) As String

        Dim sp() As String = Split(ip, ".")
        If sp.Count > 1 Then
            If sp(1) = "192" Then
                Return ""
            ElseIf sp(1) = "193" Then
                Return "TO :"
            Else
                Return ""
            End If
        Else
            Return ""
        End If

    End Function

    Public Shared Function GetIp(address As Integer) As String
        ' BitConverter uses the machine's byte order, so on little-endian hardware the lowest byte
        ' becomes the first octet: &H0100007F gives 127.0.0.1.
        Return New IPAddress(BitConverter.GetBytes(address)).ToString()
    End Function

    'Form
    Public Shared Sub setImageIndex(ByRef node1 As Object, index As Integer)

        ' Recurses through the tree so each level gets one higher image index than its parent, and
        ' a node at depth d below the start gets index + d.
        Dim node = TryCast(node1, RemotePlayClient.RemotePlaySpace.DeviceNode)
        node.NodeImg = index
        For Each child As RemotePlayClient.RemotePlaySpace.DeviceNode In node.Nodes
            setImageIndex(child, index + 1)
        Next
    End Sub

    '#################################################################
    ' public method to test if a click occurred on a node's text
    Public Shared Function IsClickOnText(treeView As TreeView, node As TreeNode, location As Point) As Boolean
        ' HitTest always gives an answer; it tells which node and which part of it lies there.
        Dim info As TreeViewHitTestInfo = treeView.HitTest(location)
        ' True only when the point lands on this exact node and on its label, not its icon, indent
        ' or blank row space.
        If info.Node IsNot node OrElse info.Location <> TreeViewHitTestLocations.Label Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Shared Sub populate_wave_out(combo As ComboBox)
        ' Items are appended without clearing, so combo index i matches WaveOut device i only when
        ' the combo starts empty.
        For i As Integer = 0 To NAudio.Wave.WaveOut.DeviceCount - 1
            Dim devicepartcapabilities As NAudio.Wave.WaveOutCapabilities = NAudio.Wave.WaveOut.GetCapabilities(i)
            combo.Items.Add(devicepartcapabilities.ProductName)
        Next

    End Sub

    '#################################################################
    '#################################################################
    'Livewire
    Public Shared Function livewire_to_multicast(address As String, backfeed As String) As String
        Dim num As Integer, first_byte As [String], second_byte As [String]
        If address.Contains("<") Or address.Contains(">") Then
            ' A label such as "1234 <Studio>" keeps only the text before its first space.
            address = address.Split(" "c)(0)
        End If

        ' Removes every non-digit, so "ch 12.34" becomes "1234".
        address = Regex.Replace(address, "[^\d]", "")

        If address = "" Then
            Return ""
        End If

        If address = " " Then
            Return ""
        End If

        ' Channel 0 maps to the broadcast address, which get_livewirenumber turns back into "0".
        If address = "0" Then
            Return "255.255.255.255"
        End If

        num = CInt(address)
        second_byte = CStr(num Mod 256)
        first_byte = CStr(num \ 256)


        ' The direction text must match exactly; any other value yields "".
        If backfeed = "To Source" Then
            Return "239.193" & "." & first_byte & "." & second_byte
        ElseIf backfeed = "From Source" Then
            Return "239.192" & "." & first_byte & "." & second_byte
        Else
            Return ""
        End If

    End Function

    Public Shared Sub populate_ip_address(combo As ComboBox)
        ' Lists every local address except IPv6 link-local ones and preselects the first.
        Dim arrIP As IPAddress() = Dns.GetHostAddresses(Dns.GetHostName())
        For Each value As IPAddress In arrIP
            If Not value.IsIPv6LinkLocal Then
                combo.Items.Add(value.ToString())
            End If
        Next
        If combo.Items.Count > 0 Then combo.SelectedIndex = 0
    End Sub

    Public Shared Function get_livewirenumber(ip As String) As String
        ' In VB a string equals Nothing when it is empty too, so both return "".
        If ip = Nothing Then Return ""

        ip = ip.Replace("""", "")
        If ip <> "" Then

            Dim addr() As String = Split(ip, ".")
            If addr(0) = "255" Then
                Return "0"
            End If
            Return ((CInt(addr(2)) * 256) + CInt(addr(3))).ToString().Trim()

        Else
            Return ""
        End If

    End Function


    Public Shared Function getStreamType(str As String) As String
        ' Only the exact text "1" counts as Live.
        If str = "1" Then
            Return "Live"
        Else
            Return "Standard"
        End If


    End Function
    '#################################################################
    '#################################################################
    'Livewire - Sapphire
    Public Shared Function isValidIP(ip As String) As Boolean

        Dim ipv As System.Net.IPAddress = Nothing
        Try
            ' ipv stays Nothing when parsing fails, so the result says whether the text is a
            ' literal IPv4 or IPv6 address.
            System.Net.IPAddress.TryParse(ip, ipv)
            If ipv IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    '#################################################################

    Public Shared Function getHostname(ip As String) As String
        Try
            ' Any lookup failure returns "" instead of throwing.
            Dim hostentry = Dns.GetHostEntry(ip)
            Return hostentry.HostName
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Shared Function GetIp(ip As String) As String
        'check if we work with ip or hostname
        Dim ipv As System.Net.IPAddress = Nothing
        Try
            ' A literal IP is returned in normalized form; otherwise DNS is queried and the first
            ' returned address is used, with any failure giving "".
            If Not System.Net.IPAddress.TryParse(ip, ipv) Then
                Dim hostentries = Dns.GetHostEntry(ip)
                ipv = hostentries.AddressList(0)
                Return ipv.ToString()
            End If
        Catch ex As Exception
            Return ""
        End Try
        Return ipv.ToString()
    End Function


End Class
