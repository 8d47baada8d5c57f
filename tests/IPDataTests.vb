' Checks clsIPData records in their "IP|host|user|password" line form, and the comparers that sort
' them by IP or by host. It also checks IPMatcher, which matches a record against given field
' values joined by a logic and a mode. Rec parses a line and asserts that SetAll accepted it.
Imports L = DralaNix.Lib.IPMatcher.eLogic
Imports M = DralaNix.Lib.IPMatcher.eMode

Public Class IPDataTests
    Private Shared Function Rec(ByVal Line As String) As clsIPData
        Dim d As New clsIPData
        Assert.True(d.SetAll(Line))
        Return d
    End Function

    <Fact>
    Public Sub RecordsRoundTripAndSort()
        ' A Nothing entry sorts first under both comparers. IPs sort by numeric value (9 before 10
        ' before 100), not as text.
        Dim List As New List(Of clsIPData) From {Rec("127.0.0.10|b|u|p"), Rec("127.0.0.9:8080|c||"), Nothing, Rec("127.0.0.100|a|u|")}
        Assert.Equal("127.0.0.9:8080|c||", List(1).GetAll)
        List.Sort(New IPComparer)
        Assert.Equal({Nothing, "127.0.0.9:8080", "127.0.0.10", "127.0.0.100"}, List.Select(Function(d) d?.IP))
        List.Sort(New HostComparer)
        Assert.Equal({Nothing, "a", "b", "c"}, List.Select(Function(d) d?.Host))
        Assert.Equal("127.0.0.10", List.Skip(1).First(AddressOf New IPMatcher(L.L_OR, , , "b").Match).IP)
    End Sub

    <Fact>
    Public Sub SetAllNeedsFourPartsAndKeysArePadded()
        ' Parts beyond the fourth stay in the password, pipes included.
        Dim d As clsIPData = Rec("1.2.3.4:80|h|u|p|q")
        Assert.Equal("p|q", d.Pwd)
        ' The sort keys pad each octet to three digits and the port to five, so text order equals
        ' numeric order.
        Assert.Equal("001.002.003.004:00080|h|u", d.SortStringIP)
        Assert.Equal("h|001.002.003.004:00080|u", d.SortStringHost)
        ' Fewer than four parts is refused, and the record keeps its earlier content.
        Assert.False(d.SetAll("5.6.7.8|x|y"))
        Assert.False(d.SetAll("5.6.7.8"))
        Assert.Equal("1.2.3.4:80|h|u|p|q", d.GetAll)
    End Sub

    <Fact>
    Public Sub MatcherModesPickTheirFields()
        Dim d As clsIPData = Rec("127.0.0.1|h|u|p")
        ' Values are compared by position: IP, host, user, password. Under OR one equal field is
        ' enough, so user u matches while u given as password does not, and no values match
        ' nothing.
        Assert.False(New IPMatcher(L.L_OR, , "", "x", "u").Match(d))
        Assert.True(New IPMatcher(L.L_OR, , , , "u", "zz").Match(d))
        Assert.False(New IPMatcher(L.L_OR).Match(d))
        ' Under AND the mode picks the fields compared. IH needs IP and host, and IHU adds the
        ' user, which is missing here. UP ignores the IP and host values, and L_Empty never
        ' matches.
        Assert.True(New IPMatcher(L.L_AND, M.IH, "127.0.0.1", "h").Match(d))
        Assert.False(New IPMatcher(L.L_AND, M.IHU, "127.0.0.1", "h").Match(d))
        Assert.True(New IPMatcher(L.L_AND, M.IHUP, "127.0.0.1", "h", "u", "p").Match(d))
        Assert.True(New IPMatcher(L.L_AND, M.UP, "x", "x", "u", "p").Match(d))
        Assert.False(New IPMatcher(L.L_AND, M.UP, , , "u", "x").Match(d))
        Assert.False(New IPMatcher(L.L_Empty, M.UP, "x", "x", "u", "p").Match(d))
    End Sub
End Class
