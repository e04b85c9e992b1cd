' Stand-in for the remote-play server, written from the client's side of the protocol (TcpAsyncvb
' and RemotePlay.StartDecoding). It serves devices and sources from a text file and sends an Opus
' encoded sine tone per selected channel to the client's UDP port.
Imports Concentus.Enums
Imports Concentus.Structs

''' <summary>
''' One source line of the sources file: termid|device name|device address|channel|source name|live.
''' </summary>
Public Class ServerSource
    Public TermId As String
    Public TermName As String
    Public TermAddr As String
    Public Channel As Integer
    Public Name As String
    Public Live As String

    ''' <summary>
    ''' Channel N from source is 239.192.(N\256).(N mod 256).
    ''' </summary>
    Public ReadOnly Property Address As String
        Get
            Return "239.192." & (Me.Channel \ 256) & "." & (Me.Channel Mod 256)
        End Get
    End Property
End Class

Public Module Program
    Public Sources As New List(Of ServerSource)

    Public Sub Log(text As String)
        Console.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff") & " " & text)
    End Sub

    Public Function LoadSources(path As String) As List(Of ServerSource)
        Dim list As New List(Of ServerSource)
        For Each line As String In File.ReadAllLines(path)
            line = line.Trim()
            If line = "" OrElse line.StartsWith("#") Then Continue For
            Dim f() As String = line.Split("|"c)
            If f.Length < 6 Then
                Log("skipped line (needs 6 fields): " & line)
                Continue For
            End If
            list.Add(New ServerSource With {.TermId = f(0).Trim(), .TermName = f(1).Trim(), .TermAddr = f(2).Trim(),
                     .Channel = CInt(f(3).Trim()), .Name = f(4).Trim(), .Live = If(f(5).Trim() = "1", "1", "0")})
        Next
        Return list
    End Function

    Public Function Main(args() As String) As Integer
        If args.Length < 2 Then
            Console.WriteLine("usage: mono RemotePlayServer.exe <port> <sources file>")
            Return 1
        End If
        Dim port As Integer = Integer.Parse(args(0))
        Sources = LoadSources(args(1))
        Log("loaded " & Sources.Count & " sources from " & args(1))

        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Log("listening on 127.0.0.1:" & port)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New ClientSession(client)
            Dim t As New Thread(AddressOf session.Run)
            t.IsBackground = True
            t.Start()
        Loop
    End Function
End Module

''' <summary>
''' One connected client: reads its command lines, answers them and streams audio on request.
''' </summary>
Public Class ClientSession
    Private Const SampleRate As Integer = 48000
    Private Const FrameSamples As Integer = 960 ' 20 ms

    Private client As TcpClient
    Private writer As StreamWriter
    Private peer As IPEndPoint
    Private encoder As OpusEncoder
    Private ReadOnly encoderLock As New Object
    Private sendThread As Thread
    Private sending As Boolean
    Private udpPort As Integer
    ' 0 means no channel selected yet: silence is sent until an LW command picks one.
    Private channel As Integer = 0

    Public Sub New(client As TcpClient)
        Me.client = client
        Me.peer = DirectCast(client.Client.RemoteEndPoint, IPEndPoint)
        Me.encoder = New OpusEncoder(SampleRate, 1, OpusApplication.OPUS_APPLICATION_AUDIO)
    End Sub

    Private Sub Send(line As String)
        SyncLock Me.writer
            Me.writer.Write(line & vbCrLf)
            Me.writer.Flush()
        End SyncLock
        Log(Me.peer.ToString & " < " & line)
    End Sub

    Public Sub Run()
        Log(Me.peer.ToString & " connected")
        Dim stream As NetworkStream = Me.client.GetStream()
        Me.writer = New StreamWriter(stream, New Text.UTF8Encoding(False))
        Dim reader As New StreamReader(stream, Text.Encoding.UTF8)
        Try
            Do
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Do
                line = line.Trim()
                If line = "" Then Continue Do
                Log(Me.peer.ToString & " > " & line)
                If Not Me.Handle(line) Then Exit Do
            Loop
        Catch ex As Exception
            Log(Me.peer.ToString & " error: " & ex.Message)
        End Try
        Me.StopSending()
        Me.client.Close()
        Log(Me.peer.ToString & " disconnected")
    End Sub

    ''' <summary>
    ''' Handles one command line; False ends the session.
    ''' </summary>
    Private Function Handle(line As String) As Boolean
        Dim doc As New XmlDocument()
        Try
            doc.LoadXml(line)
        Catch ex As XmlException
            Log(Me.peer.ToString & " not XML, ignored")
            Return True
        End Try
        Dim root As XmlElement = doc.DocumentElement
        If root.Name = "EXIT" Then Return False
        If root.Name <> "CMD" Then Return True

        For Each cmd As XmlNode In root.ChildNodes
            Select Case cmd.Name
                Case "ENCODER"
                    Dim mode As XmlNode = cmd.SelectSingleNode("MODE")
                    Dim portnode As XmlNode = cmd.SelectSingleNode("PORT")
                    If portnode IsNot Nothing Then Me.udpPort = CInt(portnode.InnerText)
                    If mode IsNot Nothing AndAlso mode.InnerText.Trim() = "1" Then
                        Me.StartSending()
                    Else
                        Me.StopSending()
                    End If
                Case "BITRATE"
                    Try
                        SyncLock Me.encoderLock
                            Me.encoder.Bitrate = CInt(Val(cmd.InnerText))
                        End SyncLock
                    Catch ex As ArgumentException
                        Log(Me.peer.ToString & " bitrate refused: " & ex.Message)
                    End Try
                    Log(Me.peer.ToString & " bitrate " & Me.encoder.Bitrate)
                Case "FEC"
                    SyncLock Me.encoderLock
                        Me.encoder.UseInbandFEC = (cmd.InnerText.Trim() = "1")
                        Me.encoder.PacketLossPercent = If(Me.encoder.UseInbandFEC, 10, 0)
                    End SyncLock
                Case "USER"
                    Log(Me.peer.ToString & " user " & cmd.InnerText)
                Case "LW"
                    Me.SelectChannel(cmd.InnerText.Trim())
                Case "ADVDUPDATE"
                    For Each src As ServerSource In Sources
                        Me.SendSource(src)
                    Next
                    Me.Send("<STATE><SRCCOUNT>" & Sources.Count & "</SRCCOUNT></STATE>")
                Case "ADVDUPDATETERM"
                    Dim termid As String = cmd.InnerText.Trim()
                    For Each src As ServerSource In Sources.Where(Function(s) s.TermId = termid)
                        Me.SendSource(src)
                    Next
            End Select
        Next
        Return True
    End Function

    Private Sub SendSource(src As ServerSource)
        Me.Send("<STATE><CREATE><TERMID>" & Esc(src.TermId) & "</TERMID><TERMNAME>" & Esc(src.TermName) &
                "</TERMNAME><TERMADDR>" & Esc(src.TermAddr) & "</TERMADDR><SRCNAME>" & Esc(src.Name) &
                "</SRCNAME><SRCADDR>" & src.Address & "</SRCADDR><RTPP>" & src.Live & "</RTPP></CREATE></STATE>")
    End Sub

    Private Shared Function Esc(text As String) As String
        Return Security.SecurityElement.Escape(text)
    End Function

    ''' <summary>
    ''' 239.192.x.y is channel x*256+y from source, 239.193.x.y the same channel to source, and
    ''' 255.255.255.255 channel 0. Only a from-source channel listed in the file has a name.
    ''' </summary>
    Private Sub SelectChannel(address As String)
        Dim octets() As String = address.Split("."c)
        Dim number As Integer = 0
        If octets.Length = 4 AndAlso octets(0) <> "255" Then
            number = CInt(Val(octets(2))) * 256 + CInt(Val(octets(3)))
        End If
        Me.channel = number
        Dim src As ServerSource = Nothing
        If octets.Length = 4 AndAlso octets(1) = "192" Then
            src = Sources.FirstOrDefault(Function(s) s.Channel = number)
        End If
        If src IsNot Nothing Then
            Me.Send("<STATE><LW><NAME>" & Esc(src.Name) & "</NAME></LW></STATE>")
        Else
            Me.Send("<STATE><LW><SOURCE>" & number & "</SOURCE></LW></STATE>")
        End If
        Log(Me.peer.ToString & " channel " & number & If(number = 0, " (silence)", " tone " & ToneFrequency(number) & " Hz"))
    End Sub

    Public Shared Function ToneFrequency(number As Integer) As Integer
        Return 220 + 10 * (number Mod 50)
    End Function

    Private Sub StartSending()
        If Me.sending Then
            Log(Me.peer.ToString & " already sending, now to port " & Me.udpPort)
            Return
        End If
        Me.sending = True
        Me.sendThread = New Thread(AddressOf Me.SendLoop)
        Me.sendThread.IsBackground = True
        Me.sendThread.Start()
    End Sub

    Private Sub StopSending()
        If Not Me.sending Then Return
        Me.sending = False
        Me.sendThread.Join()
        Log(Me.peer.ToString & " stopped sending")
    End Sub

    ''' <summary>
    ''' Encodes one 20 ms frame at a time and sends each packet as one datagram, paced to real
    ''' time by a Stopwatch.
    ''' </summary>
    Private Sub SendLoop()
        Dim udp As New UdpClient(AddressFamily.InterNetwork)
        Dim pcm(FrameSamples - 1) As Short
        Dim packet(3999) As Byte
        Dim phase As Double = 0
        Dim frames As Long = 0
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Log(Me.peer.ToString & " sending Opus to " & Me.peer.Address.ToString & ":" & Me.udpPort)
        Try
            Do While Me.sending
                Dim number As Integer = Me.channel
                Dim stepsize As Double = If(number = 0, 0, 2 * Math.PI * ToneFrequency(number) / SampleRate)
                For i As Integer = 0 To FrameSamples - 1
                    pcm(i) = CShort(If(number = 0, 0, Math.Sin(phase) * 10000))
                    phase += stepsize
                Next
                phase = phase Mod (2 * Math.PI)
                Dim length As Integer
                SyncLock Me.encoderLock
                    length = Me.encoder.Encode(pcm, 0, FrameSamples, packet, 0, packet.Length)
                End SyncLock
                udp.Send(packet, length, New IPEndPoint(Me.peer.Address, Me.udpPort))
                frames += 1

                ' Frame k is due at k * 20 ms; after a long stall start the clock afresh.
                Dim wait As Long = frames * 20 - watch.ElapsedMilliseconds
                If wait > 0 Then
                    Thread.Sleep(CInt(wait))
                ElseIf wait < -500 Then
                    frames = 0
                    watch.Restart()
                End If
            Loop
        Catch ex As Exception
            Log(Me.peer.ToString & " send error: " & ex.Message)
            Me.sending = False
        Finally
            udp.Close()
        End Try
    End Sub
End Class
