Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' A loopback control-port listener of the tests' own: it records the client's lines, sends
''' server lines, and sends Opus packets (Concentus) to the client's UDP port.
''' </summary>
Public Class FakeServer
    Implements IDisposable

    Private ReadOnly listener As TcpListener
    Private client As TcpClient
    Private ReadOnly received As New List(Of String)
    Public Closed As Boolean

    Public Sub New(Optional address As String = "127.0.0.1", Optional port As Integer = 0)
        listener = New TcpListener(IPAddress.Parse(address), port)
        listener.Start()
        Dim reader As New Thread(
            Sub()
                Try
                    client = listener.AcceptTcpClient()
                    Dim lines As New StreamReader(client.GetStream())
                    Do
                        Dim line = lines.ReadLine()
                        If line Is Nothing Then Exit Do
                        SyncLock received
                            received.Add(line)
                        End SyncLock
                    Loop
                Catch ex As Exception
                End Try
                Closed = True
            End Sub) With {.IsBackground = True}
        reader.Start()
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public ReadOnly Property Lines As List(Of String)
        Get
            SyncLock received
                Return received.ToList()
            End SyncLock
        End Get
    End Property

    Public Sub Send(line As String)
        Dim bytes = Text.Encoding.ASCII.GetBytes(line & vbCrLf)
        client.GetStream().Write(bytes, 0, bytes.Length)
    End Sub

    ''' <summary>Drops the connection with a reset, as a server that fails does.</summary>
    Public Sub Reset()
        client.Client.LingerState = New LingerOption(True, 0)
        client.Client.Close()
    End Sub

    ''' <summary>One 20 ms Opus frame of a 440 Hz tone, 48 kHz mono, as one datagram.</summary>
    Public Shared Sub SendTone(udpPort As Integer)
#Disable Warning BC40000
        Dim encoder As New Concentus.Structs.OpusEncoder(48000, 1, Concentus.Enums.OpusApplication.OPUS_APPLICATION_AUDIO)
        Dim pcm(959) As Short
        For i = 0 To 959
            pcm(i) = CShort(8000 * Math.Sin(2 * Math.PI * 440 * i / 48000))
        Next
        Dim packet(1274) As Byte
        Dim length = encoder.Encode(pcm, 0, 960, packet, 0, packet.Length)
#Enable Warning BC40000
        Using udp As New UdpClient()
            udp.Send(packet, length, "127.0.0.1", udpPort)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If client IsNot Nothing Then client.Close()
        listener.Stop()
    End Sub

End Class
