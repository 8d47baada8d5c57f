' Checks the library's input parsers against fixed inputs and their expected results. These cover
' host and port taken apart from "host:port" text, the IP-address check, and the two-way map
' between module names and their numeric codes.
Imports DralaNix.Lib.CHECK
Imports DralaNix.Lib.HW

Public Class FormatTests
    <Fact>
    Public Sub HostPortAndAddressInputs()
        Assert.Equal("dev1", GetFromInput_Host("dev1:2222"))
        Assert.Equal(2222, GetFromInput_Port("dev1:2222"))
        Assert.Equal("dev1", GetFromInput_Host("dev1"))
        ' Without a port, or with a port that is not a number, the port falls back to 22.
        Assert.Equal(22, GetFromInput_Port("dev1"))
        Assert.Equal(22, GetFromInput_Port("dev1:ssh"))
        Assert.True(IP("127.0.0.1"))
        Assert.True(IP("127.0.0.1:80"))
        Assert.True(IP("LocalHost:80"))
        Assert.False(IP("127.0.0.1:x"))
        ' A missing octet, a four-digit octet or a letter fails, while a numeric port after the
        ' address and the name LocalHost pass.
        Assert.False(IP("127.0.0"))
        Assert.False(IP("127.0.0.1000"))
        Assert.False(IP("127.0.a.1"))
        Assert.False(IP("dev1"))
        Assert.False(IP(Nothing))
    End Sub

    <Fact>
    Public Sub ModuleNamesAndCodesMap()
        ' A name gives its code as a string. With the name left out, the second argument is read
        ' as a code and its name comes back.
        Assert.Equal("3", GetIndexOrName_Modules("4ftr"))
        Assert.Equal("19", GetIndexOrName_Modules("LCPU"))
        Assert.Equal("LCPU", GetIndexOrName_Modules(, 19))
        Assert.Equal("OB01", GetIndexOrName_Modules(, modHardware.eModulTyp.OB01))
        ' Code 0 and the unknown code 99 both give NONE, and no arguments at all give an empty
        ' string.
        Assert.Equal("NONE", GetIndexOrName_Modules(, 0))
        Assert.Equal("0", GetIndexOrName_Modules("CPU"))
        Assert.Equal("NONE", GetIndexOrName_Modules(, 99))
        Assert.Equal("", GetIndexOrName_Modules())
    End Sub
End Class
