''' <summary>
''' Checks fBrowser's Copy and Save toolbar buttons. Copy puts the report on the clipboard as text:
''' the bold head and each cell end in "|", the rule becomes 60 dashes, and rows are split by CrLf.
''' Save writes one file into the folder of the given path, named from the prefix, the base name and
''' an eight-digit and six-digit stamp, with an .html extension. Copy is then checked again on a
''' page loaded from a file.
''' </summary>
Public Class BrowserTests
    <Fact>
    Public Sub CopyGivesTheReportAsTextAndSaveNamesTheFile()
        TestEnv.Init()
        Dim Dir As String = App.Path & DataDir & "report"
        If IO.Directory.Exists(Dir) Then IO.Directory.Delete(Dir, True)
        IO.Directory.CreateDirectory(Dir)
        Dim b As New fBrowser
        b.SetValue_Vars("<b>Head</b><hr>" & vbCrLf & "<tr><td>a&nbsp;</td><td>b</td></tr>" & vbCrLf & "<tr><td>c</td></tr>", Dir & "/sys.txt", "P_", False)
        ' Save opens a modal file dialog. This timer, started just before that click, finds the
        ' open form whose type is nested in CommonDialog and closes it with OK, so the click
        ' returns.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim d As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.DeclaringType Is GetType(CommonDialog))
                               If d IsNot Nothing Then d.DialogResult = DialogResult.OK
                           End Sub
        Try
            FindItem(b, "ToolbarButton_Copy").PerformClick()
            Assert.Equal("Head|" & StrDup(60, "-") & vbCrLf & "a|b" & vbCrLf & "c|", Clipboard.GetText())
            t.Start()
            FindItem(b, "ToolbarButton_Save").PerformClick()
            Assert.Matches("/P_sys_\d{8}_\d{6}\.html$", IO.Directory.GetFiles(Dir).Single())
        Finally
            t.Dispose()
            b.Close()
        End Try

        Dim Page As String = App.Path & DataDir & "page.html"
        IO.File.WriteAllText(Page, "<html><body><b>File</b><hr>" & vbCrLf & "<tr><td>x</td><td>y</td></tr></body></html>")
        Dim p As New fBrowser
        p.SetValue_AsFile(Page, False)
        FindItem(p, "ToolbarButton_Copy").PerformClick()
        p.Close()
        Assert.Equal("File|" & StrDup(60, "-") & vbCrLf & "x|y|", Clipboard.GetText())
    End Sub
End Class
