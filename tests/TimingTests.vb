Imports DralaNix.Lib.Debuging
Imports DralaNix.Lib.LibProp

Public Class TimingTests
    <Fact>
    Public Sub TimedCallsAppearInBothReports()
        For i As Integer = 1 To 2
            TimeStart("#t")
            Threading.Thread.Sleep(20)
            TimeSave("#t")
        Next
        Const Key As String = "TimedCallsAppearInBothReports#t"
        ' Rows split on CRLF and fields on "|": the key joins the calling method's name with the
        ' suffix, followed by the time in milliseconds and the call count, here 2.
        Dim Row As String() = GetListAsCSV().Split({vbCrLf}, StringSplitOptions.None).Single(Function(l) l.StartsWith(Key & "|")).Split("|"c)
        Assert.InRange(CDbl(Row(1)), 15, 2000)
        Assert.Equal("2", Row(2))
        Dim Html As String = GetListAsHTML()
        Assert.Contains("<b>Function</b>", Html)
        ' The HTML cell shows the same time divided by 1000 with three decimals, e.g. 41.2 ms as
        ' 0.041.
        Assert.Contains(Key & "&nbsp;&nbsp;</td><td width=""80px"">" & Format(CDbl(Row(1)) / 1000, "###0.000") & "</td><td width=""60%"">2</td>", Html)
    End Sub

    <Fact>
    Public Sub TimeSaveShowsTheTimingInTheStatusLabel()
        Dim l As New ToolStripStatusLabel
        SetTimingLabel(l)
        TimingShowInStatusBar = True
        Try
            TimeStart()
            TimeSave()
            Assert.Matches("^[\d.,]+ms TimeSaveShowsTheTimingInTheStatusLabel$", l.Text)
            ' For a key that was never started, the label text must still end like this method's
            ' name.
            TimeSave("never started")
            Assert.EndsWith("Label", l.Text)
        Finally
            ' Resets the shared flag so later tests don't write to the label.
            TimingShowInStatusBar = False
        End Try
    End Sub
End Class
