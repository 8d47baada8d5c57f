' Checks the HTML pieces the library builds for reports: a dated header, a table opening with an
' optional width, and table rows from clsHTML whose background colours alternate.
Imports DralaNix.Lib.HTML

Public Class HtmlTests
    <Fact>
    Public Sub ReportPiecesBuildAStripedTable()
        Assert.Equal({"<big><b>Log - " & Today & "</b></big><br>", "<hr>"}, GetHeader("Log"))
        Assert.Equal("<table border=""0"" cellpadding=""0"" cellspacing=""0"" width=""500"">", GetTableHeader(500))
        Assert.DoesNotContain("width", GetTableHeader(0))
        Dim h As New clsHTML
        ' Rows(0) and Rows(4) are header rows. The rest are data rows whose background colour is
        ' checked below.
        Dim Rows As String() = {h.GetTableLine_Cols3("A", "B", "C", True, "FF0000"), h.GetTableLine_Cols3("a", "1", "x"),
                                h.GetTableLine_Colored(""), h.GetTableLine_Colored("c"), h.GetTableLine_Cols3("H", "", "", True), h.GetTableLine_Colored("z")}
        Assert.Equal("<tr style=""background-color:#BBBBBB; color:#FF0000;""><td width=""120px""><b>A</b>&nbsp;&nbsp;</td>" &
                     "<td width=""80px""><b>B</b></td><td width=""60%""><b>C</b></td></tr>", Rows(0))
        ' The seven characters after the first colon are the background colour. Rows(5), after the
        ' header Rows(4), is white.
        Assert.Equal({"#FFFFFF", "#EEEEEE", "#FFFFFF", "#FFFFFF"}, {Rows(1), Rows(2), Rows(3), Rows(5)}.Select(Function(r) r.Split(":"c)(1).Substring(0, 7)))
        ' An empty cell text is written as a non-breaking space.
        Assert.Contains("<td>&nbsp;</td>", Rows(2))
    End Sub
End Class
