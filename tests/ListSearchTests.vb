' Checks clsListViewSearch, whose hide rules and search terms decide which "type|text" history
' lines stay visible. It also checks clsListviewSorter, which orders list-view rows by one column
' as numbers, dates, dotted sections or text. Rule builds a rule of a type with optional text.
' Sorted loads texts into column 1 of a details list view and returns them in sorted order.
Imports S = DralaNix.Lib.clsListViewSearch.eSearch

Public Class ListSearchTests
    Private Shared Function Rule(ByVal Typ As S, Optional ByVal Text As String = "") As clsListViewSearch.tSearch
        Return New clsListViewSearch.tSearch With {.Typ = Typ, .SearchString = Text}
    End Function

    Private Shared Function Sorted(ByVal Sorter As clsListviewSorter, ParamArray Texts() As String) As String()
        Using lv As New ListView With {.View = View.Details}
            lv.CreateControl()
            For Each t As String In Texts
                lv.Items.Add(New ListViewItem({"", t}))
            Next
            lv.ListViewItemSorter = Sorter
            lv.Sort()
            Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub FiltersAndSortsLines()
        Dim f As New clsListViewSearch
        ' Status hides the ST line and TextHide hides the line containing noise, while a blank
        ' line stays visible. The search keeps only lines holding one of the ;-separated terms.
        f.HideString_Set = Rule(S.Status)
        f.HideString_Set = Rule(S.TextHide, "noise")
        f.SearchString_Set = Rule(S.Search, "door;fan")
        Dim Lines As String() = {"ST|booted", "IN|door  open", "IN|noise", "   "}
        Assert.Equal({"IN|door  open", "   "}, Lines.Where(AddressOf f.Compare_History))
        Assert.Equal({"IN|door  open"}, Lines.Where(AddressOf f.Search))
        ' Numbers sort by value with text after them: 9, 10, 100, x.
        Assert.Equal({"9", "10", "100", "x"}, Sorted(New clsListviewSorter(1, SortOrder.Ascending), "100", "x", "9", "10"))
    End Sub

    <Fact>
    Public Sub TraceRulesReadTheFifthField()
        Dim f As New clsListViewSearch
        f.HideString_Set = Rule(S.Acknowledge)
        f.HideString_Set = Rule(S.CardCheck)
        ' The cases trace what the two rules hide, going by the code and the hex bytes of the
        ' fifth field. Code 10 ending 0F is hidden but ending 01 is shown, and code 12 ending 0F
        ' is shown. Code 15 is hidden for 00-00-00-00-00-20-00-00 and for …-00-01-21, but shown
        ' for …-20-01-00.
        Assert.False(f.Compare_History("TR|10|a|b|00-00-0F"))
        Assert.True(f.Compare_History("TR|10|a|b|00-00-01"))
        Assert.True(f.Compare_History("TR|12|a|b|00-00-0F"))
        Assert.False(f.Compare_History("TR|15|a|b|00-00-00-00-00-20-00-00"))
        Assert.False(f.Compare_History("TR|15|a|b|00-00-00-00-00-00-01-21"))
        Assert.True(f.Compare_History("TR|15|a|b|00-00-00-00-00-20-01-00"))
        ' A line without a fifth field, or with one that is not hex, stays visible.
        Assert.True(f.Compare_History("TR|10|a|b"))
        Assert.True(f.Compare_History("TR|15|a|b|none"))
    End Sub

    <Fact>
    Public Sub TextRulesMatchTermsAndOverwriteInOrder()
        Dim f As New clsListViewSearch
        f.HideString_Set = Rule(S.TCPInfos)
        ' Terms are split on ; with empty ones skipped, and matched regardless of case and of runs
        ' of spaces, so "Fire Alarm" matches "fire   alarm"; IN|fan has no term and is hidden.
        f.HideString_Set = Rule(S.TextShow, "Fire Alarm;;door")
        Assert.True(f.Compare_History("IN|fire   alarm"))
        Assert.False(f.Compare_History("IN|fan"))
        ' After the same rule is set again and then deleted, IN|fire alarm is hidden while ST|fan
        ' shows.
        f.HideString_Set = Rule(S.TextShow, "Fire Alarm;;door")
        f.HideString_Del = Rule(S.TextShow, "Fire Alarm;;door")
        Assert.False(f.Compare_History("IN|fire alarm"))
        Assert.True(f.Compare_History("ST|fan"))
        ' A search term given with type TextShow does not match ST|fan.
        f.SearchString_Set = Rule(S.TextShow, "fan")
        Assert.False(f.Search("ST|fan"))
    End Sub

    <Fact>
    Public Sub SorterOrdersByValueDateAndSection()
        ' Descending reverses the numeric order.
        Assert.Equal({"100", "10", "9"}, Sorted(New clsListviewSorter(1, SortOrder.Descending), "10", "9", "100"))
        Dim Big As String = 1500.ToString("N0")
        ' A number with the current culture's group separator is read as a value, so 200 comes
        ' before 1,500.
        Assert.Equal({"200", Big}, Sorted(New clsListviewSorter(1, SortOrder.Ascending), Big, "200"))
        Dim d1 As String = New Date(2020, 12, 1).ToString(), d2 As String = New Date(2021, 1, 31).ToString()
        ' Dates in the current culture's format sort by date rather than as text: 1 Dec 2020
        ' before 31 Jan 2021.
        Assert.Equal({d1, d2}, Sorted(New clsListviewSorter(1, SortOrder.Ascending), d2, d1))
        ' With the third argument True, dotted values compare section by section as numbers: 1.2,
        ' then 1.99, then 1.100, with text last.
        Assert.Equal({"1.2", "1.99", "1.100", "a"}, Sorted(New clsListviewSorter(1, SortOrder.Ascending, True), "1.100", "a", "1.99", "1.2"))
    End Sub
End Class
