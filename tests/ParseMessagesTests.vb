Imports System.Xml
Imports RemotePlayClient

''' <summary>TcpAsyncvb.parseMessages: the server's STATE lines as the client reads them.</summary>
Public Class ParseMessagesTests

    ''' <summary>
    ''' Builds one CREATE state line for terminal termid with a single source. The terminal name is
    ''' fixed as "Studio", so each source event in these tests reads "Studio/&lt;source&gt;".
    ''' </summary>
    Private Shared Function CreateLine(termid As String, source As String, address As String) As String
        Return "<STATE><CREATE><TERMID>" & termid & "</TERMID><TERMNAME>Studio</TERMNAME><TERMADDR>localhost</TERMADDR>" &
            "<SRCNAME>" & source & "</SRCNAME><SRCADDR>" & address & "</SRCADDR><RTPP>1</RTPP></CREATE></STATE>"
    End Function

    <Fact>
    Public Sub CreateLinesBuildTerminalsAndRaiseTheirEvents()
        ' The client is never connected here, because each test hands its text straight to
        ' parseMessages.
        Dim client As New TcpAsyncvb("127.0.0.1", Nothing)
        Dim terms As New List(Of String), sources As New List(Of String)
        Dim onTerm As TcpAsyncvb.UpdateTermListEventHandler = Sub(t) terms.Add(t.HardwareID)
        Dim onSource As TcpAsyncvb.UpdateSourceListEventHandler = Sub(s, t) sources.Add(t.Name & "/" & s.Name)
        ' UpdateTermList and UpdateSourceList are shared events, so the handlers are removed in
        ' Finally; left attached, they would keep filling these lists from later tests.
        AddHandler TcpAsyncvb.UpdateTermList, onTerm
        AddHandler TcpAsyncvb.UpdateSourceList, onSource
        Try
            Assert.True(client.parseMessages(CreateLine("7", "PGM", "239.192.0.101"), New XmlDocument))
            Assert.True(client.parseMessages(CreateLine("7", "Mic", "239.192.0.102"), New XmlDocument))
            Assert.True(client.parseMessages(CreateLine("8", "News", "239.192.7.209"), New XmlDocument))
        Finally
            RemoveHandler TcpAsyncvb.UpdateTermList, onTerm
            RemoveHandler TcpAsyncvb.UpdateSourceList, onSource
        End Try
        ' Two lines create terminal 7, but it is announced only once. Its second source joins the
        ' existing terminal, as the count of two terminals and the two addresses under the first
        ' one show.
        Assert.Equal({"7", "8"}, terms)
        Assert.Equal({"Studio/PGM", "Studio/Mic", "Studio/News"}, sources)
        Assert.Equal(2, client.terminallist.Count)
        Assert.Equal({"239.192.0.101", "239.192.0.102"}, client.terminallist(0).sources.Select(Function(s) s.Address))
    End Sub

    <Fact>
    Public Sub ALineSplitAcrossTwoReceivesIsJoined()
        Dim client As New TcpAsyncvb("127.0.0.1", Nothing)
        Dim line = CreateLine("9", "Phone", "239.192.0.103")
        ' The first 40 characters are not a whole line, so parseMessages returns False, adds no
        ' terminal and keeps the fragment waiting.
        Assert.False(client.parseMessages(line.Substring(0, 40), New XmlDocument))
        Assert.Empty(client.terminallist)
        ' The empty piece after a trailing CRLF leaves the waiting fragment alone.
        Assert.False(client.parseMessages("", New XmlDocument))
        ' The remainder is joined to the waiting fragment and parsed as one line, after which
        ' bufferedData(0) is left empty again.
        client.parseMessages(line.Substring(40), New XmlDocument)
        Assert.Equal("Phone", client.terminallist.Single().sources.Single().Name)
        Assert.Null(client.bufferedData(0))
    End Sub

    <Fact>
    Public Sub SourceNameAndCountLinesRaiseTheirEvents()
        Dim client As New TcpAsyncvb("127.0.0.1", Nothing)
        Dim current As New List(Of String), counts As New List(Of String)
        ' The second argument tells the kind of text: 1 for a NAME line and 0 for a SOURCE number,
        ' as the expected "1:Studio A PGM" and "0:4353" show.
        Dim onCurrent As TcpAsyncvb.UpdateCurrentSourceEventHandler = Sub(text, type) current.Add(type & ":" & text)
        Dim onCount As TcpAsyncvb.SourceCountEventHandler = Sub(n) counts.Add(n)
        AddHandler TcpAsyncvb.UpdateCurrentSource, onCurrent
        AddHandler TcpAsyncvb.SourceCount, onCount
        Try
            client.parseMessages("<STATE><LW><NAME>Studio A PGM</NAME></LW></STATE>", New XmlDocument)
            client.parseMessages("<STATE><LW><SOURCE>4353</SOURCE></LW></STATE>", New XmlDocument)
            client.parseMessages("<STATE><SRCCOUNT>8</SRCCOUNT></STATE>", New XmlDocument)
        Finally
            RemoveHandler TcpAsyncvb.UpdateCurrentSource, onCurrent
            RemoveHandler TcpAsyncvb.SourceCount, onCount
        End Try
        Assert.Equal({"1:Studio A PGM", "0:4353"}, current)
        Assert.Equal({"8"}, counts)
    End Sub

End Class
