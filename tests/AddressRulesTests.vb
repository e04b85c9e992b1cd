Imports RemotePlayClient

Public Class AddressRulesTests

    <Fact>
    Public Sub LivewireNumbersMapToMulticastAddressesAndBack()
        Assert.Equal("239.192.4.210", Common.ToLivewireAddress(1234).ToString)
        Assert.Equal("239.193.4.210", Common.ToLivewireAddress(1234, True).ToString)
        Assert.Equal("1234", Common.get_livewirenumber("239.192.4.210"))
        Assert.Equal("1234", Utils.get_livewirenumber("""239.193.4.210"""))
        Assert.Equal("0", Utils.get_livewirenumber("255.255.255.255"))
    End Sub

End Class
