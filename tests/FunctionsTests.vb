' Exercises assorted library helpers: spotting another running process of the same name, and
' formatting measured values. It also covers random and digit-only strings, the user name,
' list-view column fitting, numeric-box guards, wheel suppression and the version strings of
' clsAppInfo. The constructor runs TestEnv.Init before each test, and the control tests build
' their controls in code without showing a form.
Imports WinControls.ListView

Public Class FunctionsTests
    Public Sub New()
        TestEnv.Init()
    End Sub

    <Fact>
    Public Sub SecondInstanceIsSeen()
        Dim Name As String = Process.GetCurrentProcess.ProcessName
        ' A copy of /bin/sleep named like this test process gives a second process with the same
        ' name. The argument 30 keeps it alive while PrevInstance is polled, and Kill in Finally
        ' ends it even when the assertion fails.
        Dim Twin As String = App.Path & TestEnv.DataDir & "twin/" & Name
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Twin))
        IO.File.Copy("/bin/sleep", Twin, True)
        Using p As Process = Process.Start(Twin, "30")
            Try
                Assert.True(WaitFor(Function() PrevInstance(), 3000))
            Finally
                p.Kill()
                p.WaitForExit()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub MeasuredValuesAndStrings()
        ' The raw value times the factor is scaled to a unit prefix: 100 × 0.005 = 0.5 gives 500
        ' mV, 1000 × 0.0125 = 12.5 stays in V with two decimals, and 5000 × 1 gives 5 kOhm.
        Assert.Equal("500 mV", CalcMesswert(100, 0.005, "V"))
        Assert.Equal(12.5.ToString("0.00") & " V", CalcMesswert(1000, 0.0125, "V"))
        Assert.Equal(5.ToString("0.00") & " kOhm", CalcMesswert(5000, 1, "Ohm"))
        Assert.Equal("1000 Ohm", CalcMesswert(9000, 1, "Ohm"))
        ' A unit the helper does not know, such as A, yields an empty string.
        Assert.Equal("", CalcMesswert(1, 1, "A"))
        Dim r As String = RandomString(40)
        ' Forty characters, all digits, and more than two distinct digits, so a constant string
        ' would fail.
        Assert.Matches("^[0-9]{40}$", r)
        Assert.True(r.Distinct().Count > 2)
        Assert.Equal("", RandomString(0))
        Assert.Equal("123", OnlyNumbersOfString("A1-2b3"))
        Assert.Equal("", OnlyNumbersOfString(Nothing))
        ' The name may carry a prefix before a backslash, so only the part after the last one is
        ' compared.
        Assert.Equal(Environment.UserName, GetUserName().Split("\"c).Last())
    End Sub

    <Fact>
    Public Sub LastColumnTakesTheRestAndControlsAreGuarded()
        Dim lv As New ListView With {.Width = 600}
        lv.Columns.Add("a", 150) : lv.Columns.Add("b", 200) : lv.Columns.Add("c", 10)
        ' The last column gets the list width less the other columns and 20 more: 600 − 150 − 200
        ' − 20 = 230. The third argument is a lower bound, so 250 wins over 230, and with the flag
        ' False the width is left as it is.
        ResizeLastColumn_ListView(lv, True, 100)
        Assert.Equal(230, lv.Columns(2).Width)
        ResizeLastColumn_ListView(lv, True, 250)
        Assert.Equal(250, lv.Columns(2).Width)
        ResizeLastColumn_ListView(lv, False, 100)
        Assert.Equal(250, lv.Columns(2).Width)
        Dim tl As New TreeListView With {.Width = 400}
        tl.Columns.Add(New ContainerColumnHeader With {.Width = 100}) : tl.Columns.Add(New ContainerColumnHeader With {.Width = 10})
        ResizeLastColumn_TreeView(tl, True, 50)
        ' The tree list follows the same rule: 400 − 100 − 20 = 280.
        Assert.Equal(280, tl.Columns(1).Width)

        Using n As New TypedBox With {.Maximum = 100}
            ' Type sets UserEdit so the box treats 500 as typed input. Validating clamps it to
            ' Maximum 100, and select-all then marks its three characters.
            n.Type("500")
            NumericBoxValidating(n, EventArgs.Empty)
            Assert.Equal("100", n.Text)
            NumericBoxSelectAll(n, EventArgs.Empty)
            Assert.Equal(3, n.Controls.OfType(Of TextBoxBase).Single.SelectionLength)
        End Using
        Dim e As New HandledMouseEventArgs(MouseButtons.None, 0, 0, 0, 120)
        ' The wheel event is swallowed by marking it handled.
        No_MouseWheel(Nothing, e)
        Assert.True(e.Handled)
    End Sub

    <Fact>
    Public Sub AppInfoNamesTheEntryProgramAndLibraryVersions()
        Dim Entry As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly()
        Assert.Equal(IO.Path.GetDirectoryName(Entry.Location), App.Path)
        Dim v As Version = Entry.GetName().Version, l As Version = GetType(clsAppInfo).Assembly.GetName().Version
        Assert.Equal($"{v.Major}.{v.Minor:00}.{v.Revision:000}", App.LongVerNumsPoint)
        Assert.Equal($"{v.Major}.{v.Minor:00} ({v.Revision:000})", App.LongVerNumsBrack)
        Assert.EndsWith($" v{v.Major}.{v.Minor:00}.{v.Revision:000}", App.LongVerWithTitle)
        Assert.Equal($"DralaNix.Lib v{l.Major}.{l.Minor:00}.{l.Revision:000}", App.LibLongVerWithTitle)
    End Sub

    ''' <summary>
    ''' Subclass that exposes the protected UserEdit flag, so a test can mimic typing into the box.
    ''' </summary>
    Private Class TypedBox
        Inherits NumericUpDown
        Public Sub Type(ByVal s As String)
            Text = s
            UserEdit = True
        End Sub
    End Class
End Class
