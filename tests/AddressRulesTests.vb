' Fixes the results expected from the client's address helpers in Common and Utils: from-source
' channel numbers map to 239.192 addresses, to-source numbers to 239.193, the broadcast address is
' channel 0, and the stream-type and direction labels come from a flag and an address prefix.
Imports RemotePlayClient

''' <summary>The Livewire number and address rules that playing, the server tree and the presets rest on.</summary>
Public Class AddressRulesTests

    <Fact>
    Public Sub LivewireNumbersMapToMulticastAddressesAndBack()
        ' 1234 is 4*256+210, so the address ends in 4.210.
        Assert.Equal("239.192.4.210", Common.ToLivewireAddress(1234).ToString)
        Assert.Equal("239.193.4.210", Common.ToLivewireAddress(1234, True).ToString)
        Assert.Equal("1234", Common.get_livewirenumber("239.192.4.210"))
        ' The surrounding double quotes must be tolerated.
        Assert.Equal("1234", Utils.get_livewirenumber("""239.193.4.210"""))
        Assert.Equal("0", Utils.get_livewirenumber("255.255.255.255"))
        Assert.Equal("", Utils.get_livewirenumber(""))
    End Sub

    <Fact>
    Public Sub TypedChannelsBecomeAddressesByDirection()
        Assert.Equal("239.192.4.210", Utils.livewire_to_multicast("1234", "From Source"))
        ' Non-digit text around the number is ignored.
        Assert.Equal("239.193.0.7", Utils.livewire_to_multicast("ch 7", "To Source"))
        Assert.Equal("255.255.255.255", Utils.livewire_to_multicast("0", "From Source"))
        ' Input with no number, or an unknown direction, gives an empty string.
        Assert.Equal("", Utils.livewire_to_multicast("none", "From Source"))
        Assert.Equal("", Utils.livewire_to_multicast("12", "Sideways"))
    End Sub

    <Fact>
    Public Sub AServerGivenAsAnAddressKeepsIt()
        Assert.Equal("127.0.0.1", Utils.GetIp("127.0.0.1"))
    End Sub

    <Fact>
    Public Sub StreamTypeAndDirectionLabels()
        Assert.Equal("Live", Utils.getStreamType("1"))
        Assert.Equal("Standard", Utils.getStreamType("0"))
        Assert.Equal("TO :", Utils.get_backfeed("239.193.0.1"))
        Assert.Equal("", Utils.get_backfeed("239.192.0.1"))
    End Sub

End Class
