' Checks clsInputCheck.CheckTextBoxInput on text boxes, tool-strip boxes and combo boxes.
' Characters a check type rejects are removed or replaced, and the caret moves with the change. A
' changed text turns red for a while before going back to the window text colour.
Imports E = DralaNix.Lib.clsInputCheck.eInputCheck

Public Class InputCheckTests
    Private ReadOnly Check As New clsInputCheck

    Public Sub New()
        TestEnv.Init()
    End Sub

    <Fact>
    Public Sub RejectedCharactersFlashRedForTheFlashTime()
        Dim tb As New TextBox With {.Text = "12a3", .SelectionStart = 3}
        ' The stopwatch bounds how long the red lasts: at least 280 ms and at most 3 s.
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Check.CheckTextBoxInput(E.kpNum, tb)
        Assert.Equal("123", tb.Text)
        ' Removing the a before the caret at 3 moves the caret back to 2.
        Assert.Equal(2, tb.SelectionStart)
        Assert.Equal(Color.Red, tb.ForeColor)
        Assert.True(WaitFor(Function() tb.ForeColor = SystemColors.WindowText, 3000))
        Assert.InRange(sw.ElapsedMilliseconds, 280, 3000)
    End Sub

    <Fact>
    Public Sub ReplacementsFollowTheirRules()
        ' kpHostNameRepl spells out umlauts (ä to ae, ß to ss), turns spaces into underscores, and
        ' drops dots, # and €. The text grows by one here, which moves the caret from 2 to 3.
        Dim tb As New TextBox With {.Text = "Mä", .SelectionStart = 2}
        Check.CheckTextBoxInput(E.kpHostNameRepl, tb)
        Assert.Equal("Mae", tb.Text)
        Assert.Equal(3, tb.SelectionStart)

        Dim ts As New ToolStripTextBox With {.Text = "a b.c#ß€"}
        Check.CheckTextBoxInput(E.kpHostNameRepl, ts)
        Assert.Equal("a_bcss", ts.Text)
        Assert.Equal(Color.Red, ts.ForeColor)

        ' kpFileName turns _, % and ? into spaces and Ö into OE, and keeps the dot.
        Dim cb As New ComboBox With {.Text = "x_y%z?Ö.txt"}
        Check.CheckTextBoxInput(E.kpFileName, cb)
        Assert.Equal("x y zOE.txt", cb.Text)

        Assert.True(WaitFor(Function() tb.ForeColor = SystemColors.WindowText AndAlso ts.ForeColor = SystemColors.WindowText AndAlso cb.ForeColor = SystemColors.WindowText))

        ' kpHex upper-cases valid digits without flagging them red.
        Dim hex As New TextBox With {.Text = "0af"}
        Check.CheckTextBoxInput(E.kpHex, hex)
        Assert.Equal("0AF", hex.Text)
        Assert.NotEqual(Color.Red, hex.ForeColor)
    End Sub
End Class
