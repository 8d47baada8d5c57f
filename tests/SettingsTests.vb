' Tests modINI against files written by WriteData. Keys of one section are read into a list that
' typed getters look up by name. A template block is read into section records and written back by
' SetAllSections. MaskMultilineText is checked in both directions. bRemoveAfterRead is shared
' module state, so the test that sets it restores it in Finally.
Imports DralaNix.Lib.INI

Public Class SettingsTests
    Public Sub New()
        TestEnv.Init()
    End Sub

    <Fact>
    Public Sub ReadsTypedValuesFromASection()
        ' The section name matches regardless of case, and an indented "[Next]" still starts a
        ' section. Six keys are expected: ";" lines are skipped, "#" tails and spaces around "="
        ' are dropped, and the later "name" wins over "Name".
        Dim f As String = WriteData("s.ini", "[Main]", "Name = main", "[General]", "  Name = one", "Count = 7 # note",
                                    "Ratio = 5", "On = 1", "Url = a = b", "; Off = 1", "name = last", "  [Next]", "On = 0")
        Dim Keys As List(Of modINI.tKeys) = MakeListOfIni(GetAllKeysFromSection("GENERAL", f))
        Assert.Equal("last", GetString(Keys, "Name", "-"))
        Assert.Equal("a=b", GetString(Keys, "url", "-"))
        Assert.Equal(7, GetInt(Keys, "Count", 0))
        ' Ratio 5 lies above the range 1 to 2.5 and is expected to be clamped to 2.5.
        Assert.Equal(2.5F, GetSng(Keys, "Ratio", 0, 1, 2.5F))
        Assert.True(GetBool(Keys, "On", False))
        Assert.Equal(6, Keys.Count)
        Assert.Equal({"[Main]", "[General]", "[Next]"}, GetAllSections(f, False))
        Assert.Equal({"Main", "General", "Next"}, GetAllSections(f, True))
        ' A section without keys is expected to give an empty list, and an absent one Nothing.
        Assert.Empty(GetAllKeysFromSection("Next", WriteData("e.ini", "[Next]", "[Other]", "a = 1")))
        Assert.Null(GetAllKeysFromSection("Absent", f))
    End Sub

    <Fact>
    Public Sub ValueRulesOfTheGetters()
        Dim Keys As New List(Of modINI.tKeys)
        For Each kv As String In {"n=15", "n=3", "t=True", "x=abc", "neg=-5"}
            AddKeyToListOfKeys(Keys, kv.Split("="c)(0), kv.Split("="c)(1))
        Next
        ' n holds 15 and then 3; 3 is expected, so the later entry wins.
        Assert.Equal(3, GetInt(Keys, "n", 0, 1, 10))
        Assert.Equal(9, GetInt(Keys, "x", 9, 1, 10))
        Assert.Equal(4, GetInt(Keys, "neg", 0, 4, 10))
        ' With True an out-of-range value is expected to give the default, 8, instead of the
        ' bound, 4.
        Assert.Equal(8, GetInt(Keys, "neg", 8, 4, 10, True))
        Assert.Equal(-5, GetInt(Keys, "neg", 0))
        Assert.True(GetBool(Keys, "t", True))
        ' The text True is expected to fall back to the default, unlike "On = 1" above.
        Assert.False(GetBool(Keys, "t", False))
        ' Only "S=k=v" is expected to give a key; an entry without a second "=" or with an empty
        ' key gives none.
        Assert.Equal({"k"}, MakeListOfIni(New List(Of String) From {"S=k=v", "S=kv", "S==v"}).Select(Function(k) k.Key))
        bRemoveAfterRead = True
        Try
            ' Each read is expected to remove the entry it returns: 3 first, then the remaining 15
            ' clamped to 10, then nothing, so the default 0.
            Assert.Equal(3, GetInt(Keys, "n", 0))
            Assert.Equal(10, GetInt(Keys, "n", 0, 1, 10))
            Assert.Equal(0, GetInt(Keys, "n", 0))
        Finally
            bRemoveAfterRead = False
        End Try
    End Sub

    <Fact>
    Public Sub TemplateBlockRoundTripsThroughSetAllSections()
        Dim f As String = WriteData("t.ini", "junk = 1", "<MAIN>", "# head", "[Info]", "Name = x = y", "[General]",
                                    vbTab & "Width = 5", "  ; inner", "# between", "[Last]", "Key =", "# end", "</MAIN>", "tail = 2")
        Dim Data As List(Of modINI.tSections) = Nothing
        ' Only the lines inside <MAIN> are read. Comments become "#" records, and each pair gets
        ' its own record, so General appears twice.
        GetAll("3", f, Data, eTemplate.tmpMain)
        Assert.Equal({"#", "Info", "General", "General", "#", "Last", "#"}, Data.Select(Function(d) d.Section))
        Assert.Equal("x=y", Data(1).Pairs.Value)
        Assert.Equal(3, Data(2).FileID)
        ' The keys are padded to width 6, for example "Name" plus two spaces. A blank line is
        ' expected before "[Info]", "[General]" and "# between", but none before "[Last]", which
        ' follows a comment.
        SetAllSections(Data, 6, f)
        Assert.Equal("# head" & vbLf & vbLf & "[Info]" & vbLf & "  Name  = x=y" & vbLf & vbLf & "[General]" & vbLf & "  Width = 5" & vbLf &
                     "  ; inner" & vbLf & vbLf & "# between" & vbLf & "[Last]" & vbLf & "  Key   = " & vbLf & "# end" & vbLf, IO.File.ReadAllText(f))
        Dim Again As List(Of modINI.tSections) = Nothing
        GetAll("3", f, Again, eTemplate.tmpDefault)
        Assert.Equal(Data, Again)
        SetAllSections(Data.Skip(1).ToList(), 6, f)
        Assert.Contains("  Width = 5" & vbLf & "  ; inner" & vbLf & vbLf & "# between" & vbLf & "[Last]", IO.File.ReadAllText(f))
    End Sub

    <Fact>
    Public Sub MaskMultilineTextConvertsBothWays()
        ' "<CR>" maps to vbNewLine and "<TAB>" to vbTab, and the same call converts in either
        ' direction.
        Dim Masked As String = "a<CR>b<TAB>c"
        Dim Plain As String = MaskMultilineText(Masked)
        Assert.Equal("a" & vbNewLine & "b" & vbTab & "c", Plain)
        Assert.Equal(Masked, MaskMultilineText(Plain))
    End Sub
End Class
