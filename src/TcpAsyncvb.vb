' Keeps a TCP control connection to a server that exchanges one XML message per CRLF-terminated
' line, and turns the server's replies into a list of terminals and their sources. connect starts
' an asynchronous connect; OnConnect arms the first receive and sends the encoder, bitrate, FEC
' and user commands. Each OnReceivedData splits its bytes into lines, hands each to parseMessages
' and then re-arms the receive. The socket, byteData and the fragment slot in bufferedData are
' shared by these callbacks, and _connectmode carries the socket and the connect mode as async
' state. parseMessages updates terminallist and reports each change through shared events.
Option Strict On
Imports System.Net
Imports System.Net.Sockets
Imports System.Xml

Public Class TcpAsyncvb
    Public clientSocket As Sockets.Socket
    Public ip As String
    Public strName As String
    ''' <summary>
    ''' The upper bound is 8096, so the array holds 8097 bytes; every receive fills it from index 0,
    ''' so one read is at most that size and a line can arrive split across two reads.
    ''' </summary>
    Public byteData() As Byte = New Byte(8096) {}
    ''' <summary>
    ''' Only slot 0 is used here: it holds an unparsed line fragment until the next line arrives to
    ''' be joined with it.
    ''' </summary>
    Public bufferedData() As String = New String(6) {}
    Public form As Form
    Public _livewiresource As String
    ''' <summary>
    ''' Passed as the async state to connect, receive and disconnect so the callbacks reach the
    ''' socket and the mode chosen in connect.
    ''' </summary>
    Public _connectmode As ConnectMode = New ConnectMode

    ''' <summary>
    ''' parseMessages adds a terminal only when no entry has the TERMID it sees, so this code never
    ''' adds two with the same HardwareID.
    ''' </summary>
    Public terminallist As New List(Of LWTerminal)

    Public Enum Command As Integer
        Login   'Log into the chat server
        Logout  'Logout of the chat server
        Message 'Send a chat message
        List    'Get a list of users
        Null    'No command
    End Enum

    Sub New(ip As String, form As Form)
        Me.ip = ip
        Me.clientSocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        Me._connectmode.sock = Me.clientSocket
        Me.form = form


    End Sub

    Public Event Connected As EventHandler
    Public Event Disconnected As EventHandler

    ''' <summary>
    ''' Shared events: a handler attached once hears every instance, and they are raised from
    ''' parseMessages inside the socket receive callback.
    ''' </summary>
    Public Shared Event UpdateTermList(term As LWTerminal)
    Public Shared Event UpdateSourceList(src As LWSource, term As LWTerminal)
    Public Shared Event RemoveSourceList(src As LWSource, term As LWTerminal)
    Public Shared Event UpdateCurrentSource(str As String, type As Integer)
    Public Shared Event SourceCount(count As String)

    Public Event FailedConnect As EventHandler


    Public Property LivewireSource() As String
        Get
            Return Me._livewiresource
        End Get
        Set(value As String)
            Me._livewiresource = value
            ' Commands go out only while connected; before that the value is just stored, and
            ' OnConnect sends no LW command, so an earlier value is not sent when the connection
            ' comes up.
            If Me.clientSocket.Connected Then
                Me.SendMessage("<CMD><LW>" + value + "</LW></CMD>" + vbCrLf)
                ' The setting is multiplied by 1000 before sending, e.g. a bitrate of 128 goes out
                ' as 128000.
                Me.SendMessage("<CMD><BITRATE>" + (CDbl(My.Settings.bitrate) * 1000).ToString + "</BITRATE></CMD>" + vbCrLf)
                Me.SendMessage("<CMD><FEC>" + If(My.Settings.fec, "1", "0") + "</FEC></CMD>" + vbCrLf)
                Me.SendMessage("<CMD><USER>" + Common.GetUserName() + "</USER></CMD>" + vbCrLf)

                ' The form's number box is found by name under ClientPanel and set to the number
                ' Common.get_livewirenumber takes from the new value.
                TryCast(Me.form.Controls("ClientPanel").Controls("livewiresourcenumber"), NumericUpDown).Value = CInt(Common.get_livewirenumber(value))
                TryCast(Me.form, RemotePlaySpace.RemotePlay).resetmeters()
            End If
        End Set
    End Property

    Public Sub ClearTerminals()
        Me.terminallist.Clear()
    End Sub

    Public Sub disconnect()
        If Me.clientSocket.Connected() Then
            ' True asks for the socket to be reusable; OnDisconnect ends the operation, closes the
            ' socket and raises Disconnected.
            Me.clientSocket.BeginDisconnect(True, New AsyncCallback(AddressOf OnDisconnect), Me._connectmode)
        End If
    End Sub

    Public Function connect(Optional mode As Integer = 0) As Boolean
        Me._connectmode.mode = mode
        'Address of the server
        Dim IpAddress As Net.IPAddress = Nothing

        'Connect to the server
        Try
            Try
                ' A literal address is used as is; otherwise the name is resolved and the first
                ' DNS address is taken. A failed lookup is swallowed and leaves IpAddress as
                ' Nothing.
                If Net.IPAddress.TryParse(ip, IpAddress) = False Then
                    IpAddress = Dns.GetHostEntry(ip).AddressList(0)
                End If
            Catch ex As Exception

            End Try

            'Create the end point 
            Dim callBack As New AsyncCallback(AddressOf OnConnect)
            ' True means only that the connect was started; the outcome arrives later as Connected
            ' or FailedConnect from OnConnect.
            Me.clientSocket.BeginConnect(IpAddress, My.Settings.controlserverport, callBack, Me._connectmode)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "RemotePlayClient", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function

    Public Sub SendMessage(msg As String)
        Try
            Dim byteMsg As Byte() = Text.Encoding.UTF8.GetBytes(msg)
            ' The send completes in OnSend, and a failure to start it is swallowed, so callers get
            ' no sign that a message was not queued.
            Me.clientSocket.BeginSend(byteMsg, 0, byteMsg.Length, SocketFlags.None, New AsyncCallback(AddressOf OnSend), Nothing)

        Catch ex As Exception
        End Try
    End Sub

    Public Sub OnReceivedData(ar As IAsyncResult)
        Dim cm As ConnectMode = TryCast(ar.AsyncState, ConnectMode)

        Try


            ' Zero bytes means the server closed its side.
            Dim iReceivedCount As Integer = cm.sock.EndReceive(ar)

            If (iReceivedCount > 0) Then
                ' A trailing CRLF leaves an empty last entry, which parseMessages skips; a partial
                ' last line is kept by parseMessages for joining with the next one.
                Dim strmsgs() As String = Split(Text.Encoding.UTF8.GetString(Me.byteData, 0, iReceivedCount), vbCrLf)

                ' One document is reused for every line of this read; parseMessages reloads it
                ' only after a trial parse succeeds.
                Dim m_xmld As New XmlDocument()

                'Load in the received string into an xml document
                ' A line that fails to parse is passed over; the lines after it are still read.
                Dim i As Integer = 0
                Do While i <= strmsgs.Count - 1
                    Try
                        Me.parseMessages(strmsgs(i), m_xmld)
                    Catch ex As Exception
                    End Try
                    i += 1
                Loop

                ' Re-arming only after all lines are handled keeps one receive outstanding, so
                ' byteData is not refilled while being decoded. Exceptions other than a reset end
                ' in the empty catch below, and then no new receive is started.
                SetupReceiveCallback(cm)
            Else
                cm.sock.Shutdown(SocketShutdown.Both)
                cm.sock.Close()
                RaiseEvent Disconnected(Me, New EventArgs())
            End If
        Catch ex As SocketException When ex.SocketErrorCode = SocketError.ConnectionReset
            ' A connection reset by the server ends as a close by it does.
            cm.sock.Close()
            RaiseEvent Disconnected(Me, New EventArgs())
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when str parsed as XML and was dispatched. count starts at -1 for a fresh line
    ''' and rises by one each time a stored fragment is joined on.
    ''' </summary>
    Public Function parseMessages(str As String, m_xmld As XmlDocument, Optional count As Integer = -1) As Boolean

        'cut down offendingcharacters
        str = str.Replace("<empty_name>", "")


        ' Both checks run, as And does not short-circuit; TryLoad parses into a separate document
        ' so a failing line leaves m_xmld untouched.
        If IsValidXmlString(str) And TryLoad(str) Then
            m_xmld.LoadXml(str)


            For Each m_nodechild As XmlNode In m_xmld.ChildNodes

                'Determine what command type was sent from the server
                Select Case m_nodechild.Name.ToLower()

                    Case "state"
                        For Each trmstates As XmlNode In m_nodechild.ChildNodes

                            Select Case trmstates.Name.ToLower()

                                Case "create", "update"

                                    ' A known TERMID only gains a source; an unknown one creates
                                    ' the terminal from TERMNAME, TERMADDR and TERMID with this as
                                    ' its first source.
                                    If terminallist.Exists(Function(x) x.HardwareID = trmstates.SelectSingleNode("TERMID").InnerText) Then
                                        Dim src As New LWSource(trmstates.SelectSingleNode("SRCNAME").InnerText, trmstates.SelectSingleNode("SRCADDR").InnerText, trmstates.SelectSingleNode("RTPP").InnerText)
                                        terminallist.Find(Function(x) x.HardwareID = trmstates.SelectSingleNode("TERMID").InnerText).sources.Add(src)

                                        RaiseEvent UpdateSourceList(src, terminallist.Find(Function(x) x.HardwareID = trmstates.SelectSingleNode("TERMID").InnerText))

                                    Else
                                        Dim trm As New LWTerminal(trmstates.SelectSingleNode("TERMNAME").InnerText, trmstates.SelectSingleNode("TERMADDR").InnerText, trmstates.SelectSingleNode("TERMID").InnerText)
                                        Dim src As New LWSource(trmstates.SelectSingleNode("SRCNAME").InnerText, trmstates.SelectSingleNode("SRCADDR").InnerText, trmstates.SelectSingleNode("RTPP").InnerText)
                                        trm.sources.Add(src)

                                        ' These events fire before the terminal is added to
                                        ' terminallist, so a handler that looks it up there will
                                        ' not find it yet.
                                        RaiseEvent UpdateTermList(trm)
                                        RaiseEvent UpdateSourceList(src, trm)

                                        terminallist.Add(trm)
                                    End If

                                Case "encoder"


                                Case "remove"
                                    ' Unlike create and update, TERMID and REMOVE are read from
                                    ' the STATE element itself, not from the remove element.
                                    If terminallist.Exists(Function(x) x.HardwareID = m_nodechild.SelectSingleNode("TERMID").InnerText) Then

                                        ' This source carries only the address derived from the
                                        ' REMOVE text; it is used to match by Address and is what
                                        ' RemoveSourceList reports, not the stored entry.
                                        Dim src As New LWSource("REMOVE", Utils.get_livewirenumber(m_nodechild.SelectSingleNode("REMOVE").InnerText), "")

                                        Dim term As LWTerminal = terminallist.Find(Function(x) x.HardwareID = m_nodechild.SelectSingleNode("TERMID").InnerText)
                                        Dim thesrc As LWSource = term.sources.Find(Function(x) x.Address = src.Address)

                                        ' If no source has that address, thesrc is Nothing, Remove
                                        ' finds nothing, and the event still fires.
                                        term.sources.Remove(thesrc)
                                        RaiseEvent RemoveSourceList(src, terminallist.Find(Function(x) x.HardwareID = m_nodechild.SelectSingleNode("TERMID").InnerText))



                                    End If


                                ' The name of the first grandchild of STATE picks the kind passed
                                ' to UpdateCurrentSource: SOURCE is 0, NAME is 1, TERM is 2; other
                                ' names are ignored.
                                Case "lw"

                                    'LWSOURCE
                                    Select Case m_nodechild.ChildNodes(0).ChildNodes(0).Name

                                        Case "SOURCE"
                                            RaiseEvent UpdateCurrentSource(m_nodechild.ChildNodes(0).ChildNodes(0).InnerText, 0)
                                        Case "NAME"
                                            RaiseEvent UpdateCurrentSource(m_nodechild.ChildNodes(0).ChildNodes(0).InnerText, 1)
                                        Case "TERM"
                                            RaiseEvent UpdateCurrentSource(m_nodechild.ChildNodes(0).ChildNodes(0).InnerText, 2)

                                    End Select

                                Case "srccount"
                                    ' SRCCOUNT is read from the STATE element and passed on as
                                    ' text.
                                    RaiseEvent SourceCount(m_nodechild.SelectSingleNode("SRCCOUNT").InnerText)


                            End Select

                            Application.DoEvents()
                        Next
                    Case Else

                End Select
                Application.DoEvents()
            Next
            Return True

        Else
            If str <> "" Then

                ' A fragment is joined only while count is under 4 and stored only while count is
                ' at most 3, which bounds the recursion. E.g. a line cut across two reads: the
                ' first call (count -1) stores the head, the next call joins head and tail and
                ' retries with count 0, and the slot is cleared once that retry returns.
                If Me.bufferedData(0) IsNot Nothing And count < 4 Then
                    str = Me.bufferedData(0) + str
                    Me.parseMessages(str, m_xmld, count + 1)
                    Me.bufferedData(0) = Nothing
                ElseIf count <= 3 Then
                    Me.bufferedData(0) = str
                End If
            Else
                ' Empty lines, such as the one after a trailing CRLF, only pump messages.
                Application.DoEvents()
            End If

            Return False
        End If

    End Function

    Public Sub SetupReceiveCallback(cm As ConnectMode)
        Try
            ' Receives into byteData from offset 0 with this instance's _connectmode as state,
            ' whatever cm was passed.
            cm.sock.BeginReceive(Me.byteData, 0, Me.byteData.Length, SocketFlags.None, New AsyncCallback(AddressOf OnReceivedData), Me._connectmode)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub OnConnect(ar As IAsyncResult)

        ' Connected is read instead of calling EndConnect, so a failed attempt shows up here as
        ' FailedConnect and a message box.
        Dim cm As ConnectMode = TryCast(ar.AsyncState, ConnectMode)

        Try

            'We are connected so start asynchronously receiving data

            If cm.sock.Connected Then

                Me.SetupReceiveCallback(cm)

                Me.SendMessage("<CMD><ENCODER><MODE>1</MODE><PORT>" + CStr(My.Settings.udpportrx) + "</PORT></ENCODER></CMD>" + vbCrLf)
                Me.SendMessage("<CMD><BITRATE>" + (CDbl(My.Settings.bitrate) * 1000).ToString + "</BITRATE></CMD>" + vbCrLf)
                Me.SendMessage("<CMD><FEC>" + If(My.Settings.fec, "1", "0") + "</FEC></CMD>" + vbCrLf)
                Me.SendMessage("<CMD><USER>" + Common.GetUserName() + "</USER></CMD>" + vbCrLf)
                ' Mode 1, passed to connect, adds an ADVDUPDATE request after the setup commands.
                If cm.mode = 1 Then
                    Me.SendMessage("<CMD><ADVDUPDATE></ADVDUPDATE></CMD>" + vbCrLf)
                End If

                RaiseEvent Connected(Me, New EventArgs())

            Else
                RaiseEvent FailedConnect(Me, New EventArgs())
                MessageBox.Show("Unable to connect to remote machine", "Connect Failed!")
            End If
        Catch ex As Exception
        End Try

    End Sub

    Public Sub OnDisconnect(ar As IAsyncResult)
        ' The socket comes from the async state, the one created in the constructor.
        Dim sock As Socket = TryCast(ar.AsyncState, ConnectMode).sock

        Try
            sock.EndDisconnect(ar)
            sock.Close()
            RaiseEvent Disconnected(Me, New EventArgs())
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Unusual error during Disconnect!")

        End Try
    End Sub

    Private Sub OnSend(ar As IAsyncResult)
        Try
            ' An ObjectDisposedException means the socket was closed while a send was pending and
            ' is ignored; other errors are shown to the user.
            Me.clientSocket.EndSend(ar)
        Catch ex As ObjectDisposedException
        Catch ex As Exception
            MessageBox.Show(ex.Message, "RemotePlayClient: " + strName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Shared Function IsValidXmlString(text As String) As Boolean
        If text = "" Then
            Return False
        End If
        Try
            ' Throws on the first character not allowed in XML, which turns into False.
            XmlConvert.VerifyXmlChars(text)
            Return True
        Catch
            Return False
        End Try
    End Function
    Private Shared Function TryLoad(text As String) As Boolean
        Dim doc = New XmlDocument()
        If text = "" Then
            Return False
        End If
        Try
            doc.LoadXml(text)
            Return True
        Catch
            Return False
        End Try
    End Function


End Class
