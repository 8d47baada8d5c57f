''' <summary>
''' Checks how Progress_Count fills a 205-pixel status label by measuring the painted bar in a
''' bitmap of the strip. A call without arguments is expected to clear the bar.
''' </summary>
Public Class ProgressTests
    ''' <summary>Width in pixels of the orange bar the library painted into the label.</summary>
    Private Shared Function Bar(ByVal s As StatusStrip, ByVal l As ToolStripStatusLabel) As Integer
        Dim b As New Bitmap(s.Width, s.Height)
        s.DrawToBitmap(b, New Rectangle(Point.Empty, s.Size))
        Dim x As Integer = l.Bounds.X + 2
        ' The width is the run of pixels, four pixels above the label's bottom, whose red exceeds
        ' blue by more than 60.
        Do While b.GetPixel(x, l.Bounds.Bottom - 4).R - b.GetPixel(x, l.Bounds.Bottom - 4).B > 60
            x += 1
        Loop
        Return x - l.Bounds.X - 2
    End Function

    <Fact>
    Public Sub ProgressCountFillsTheBarByItsModuloRules()
        Using f As New Form, s As New StatusStrip
            Dim l As New ToolStripStatusLabel With {.AutoSize = False, .Width = 205}
            s.Items.Add(l)
            f.Controls.Add(s)
            f.Show()
            Dim p As New clsLib
            p.Init_ProgressBar(l, s)
            p.Progress_Count(100, 200, False, "Load")
            Assert.Equal(100, Bar(s, l))
            p.Progress_Count()
            Assert.Equal(0, Bar(s, l))
            ' Each row is count, total and expected width, and the bar carries over between rows.
            ' With True it is expected to move only at some counts. After 150 of 300 gives 100,
            ' the 160 and 295 rows keep it at 100, while 296 gives 197 (296/300 of 200). The last
            ' row, 56 of 60, gives 186.
            Dim Steps As Integer()() = {({150, 300, 100}), ({160, 300, 100}), ({295, 300, 100}), ({296, 300, 197}), ({40, 40, 197}),
                                        ({600, 1000, 120}), ({650, 1000, 120}), ({55, 60, 120}), ({56, 60, 186})}
            For Each st As Integer() In Steps
                p.Progress_Count(st(0), st(1), True)
                Assert.Equal(st(2), Bar(s, l))
            Next
        End Using
    End Sub
End Class
