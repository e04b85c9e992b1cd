' Shared helpers that convert between IPv4 addresses and integers, map channel numbers to and from
' 239.192/239.193 multicast addresses, and move strings in and out of fixed-size byte buffers.
' EncodeIp/GetIp and ToLivewireAddress/get_livewirenumber are inverse pairs.
Imports System.Net
Imports System.Text


Public Class Common
    Public Shared Function GetUserName() As String
        If TypeOf My.User.CurrentPrincipal Is System.Security.Principal.WindowsPrincipal Then
            Return Split(My.User.Name, "\")(1)
        Else
            Return My.User.Name
        End If
    End Function

    Public Shared Function GetString(ByVal msg() As Byte) As String
        ' Strips the NUL padding that EncodeString appends.
        Return System.Text.Encoding.ASCII.GetString(msg).Replace(vbNullChar, "")
    End Function

    Public Shared Function GetIp(ByVal address As Integer) As IPAddress
        ' Reversing the bytes puts the integer's most significant byte first on a little-endian
        ' machine, so 0x0A000001 becomes 10.0.0.1.
        Return New IPAddress(BitConverter.GetBytes(address).Reverse.ToArray)
    End Function

    Public Shared Function get_livewirenumber(ip As String) As String
        If ip = Nothing Then Return ""
        ip = ip.Replace("""", "")
        If ip <> "" Then
            Dim octets() As String = Split(ip, ".")
            If octets(0) = "255" Then
                Return "0"
            Else
                Return (CInt(octets(2)) * 256 + CInt(octets(3))).ToString.Trim
            End If
        End If
        Return ""
    End Function

    Public Shared Function ToLivewireAddress(axianum As Integer, Optional backfeed As Boolean = False) As IPAddress
        Dim div, remainder As Integer
        remainder = axianum Mod 256
        div = axianum \ 256
        If backfeed Then
            Return IPAddress.Parse("239.193." & div & "." & remainder)
        End If
        Return IPAddress.Parse("239.192." & div & "." & remainder)
    End Function

    Public Shared Function EncodeIp(ByVal ip As IPAddress) As Integer
        Return BitConverter.ToInt32(ip.GetAddressBytes.Reverse.ToArray, 0)
    End Function

    Public Shared Function EncodeString(ByVal msg As String, ByVal count As Integer) As Byte()
        ' The padding length comes from the character count, so the result is count bytes long
        ' only when each character encodes as one UTF-8 byte.
        Dim postfix(count - msg.Length - 1) As Byte
        Dim prefix = System.Text.Encoding.UTF8.GetBytes(msg)
        Dim str(prefix.Length + postfix.Length - 1) As Byte
        prefix.CopyTo(str, 0)
        postfix.CopyTo(str, prefix.Length)

        Return str
    End Function

End Class
