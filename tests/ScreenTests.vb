''' <summary>
''' Tests that clsScreen restores saved bounds, pulls stray or oversized forms into the primary
''' working area, and recentres them. xUnit builds a new instance for each test, so the constructor
''' clears modScreen.FormList and Screen_AllToPrimary sees only this test's form.
''' </summary>
Public Class ScreenTests
    Private ReadOnly wa As Rectangle = Screen.PrimaryScreen.WorkingArea

    Public Sub New()
        TestEnv.Init()
        modScreen.FormList.Clear()
    End Sub

    Private Shared Function NewForm() As Form
        ' Manual placement stops Show from choosing a location, so the asserted positions come
        ' from clsScreen alone.
        Dim f As New Form With {.StartPosition = FormStartPosition.Manual}
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub SavedDimensionsComeBack()
        Using f As Form = NewForm()
            Dim s As New clsScreen(f)
            s.SetDimensions(New clsScreen.tDimensions With {.Left = 20, .Top = 30, .Width = 300, .Height = 200})
            Dim r As clsScreen.tDimensions = s.GetDimensions()
            Assert.Equal({20, 30, 300, 200}, {r.Left, r.Top, r.Width, r.Height})
            Assert.Equal(FormWindowState.Normal, r.WinState)
        End Using
    End Sub

    <Fact>
    Public Sub OutsideOrOversizedFormsArePulledIn()
        Using f As Form = NewForm()
            Dim s As New clsScreen(f)
            ' Top lies one row below the working area, so the 300x200 form is expected centred; on
            ' a 1920x1040 area that is (810, 420).
            s.SetDimensions(New clsScreen.tDimensions With {.Left = -5, .Top = wa.Height + 1, .Width = 300, .Height = 200})
            Assert.Equal(New Point(wa.Width \ 2 - 150, wa.Height \ 2 - 100), f.Location)

            ' A form wider than the area is expected at left 10 with width wa.Width - 10, keeping
            ' top and height.
            s.SetDimensions(New clsScreen.tDimensions With {.Left = -5, .Top = 5, .Width = wa.Width + 100, .Height = 200})
            Assert.Equal(New Rectangle(10, 5, wa.Width - 10, 200), f.Bounds)
        End Using
        ' The name is expected to be cut at the first Chr(0).
        Assert.Equal("AB", GetDeviceNameClean("AB" & Chr(0) & "x"))
    End Sub

    <Fact>
    Public Sub MovesToPrimaryKeepTheFormOnIt()
        Using f As Form = NewForm()
            Dim s As New clsScreen(f)
            ' The form sticks out 200 pixels on the right. It is expected to shift left until its
            ' right edge meets the area's edge, with its top kept.
            f.Bounds = New Rectangle(wa.Left + wa.Width - 100, wa.Top + 10, 300, 200)
            modScreen.Screen_AllToPrimary()
            Assert.Equal(New Point(wa.Left + wa.Width - 300, wa.Top + 10), f.Location)
            f.Bounds = New Rectangle(wa.Left + 10, wa.Top + wa.Height - 100, 300, 200)
            modScreen.Screen_AllToPrimary()
            Assert.Equal(New Rectangle(wa.Left + 10, wa.Top + wa.Height - 200, 300, 200), f.Bounds)

            s.NewScreen_Center(s.PrimaryName)
            Assert.Equal(New Point(wa.Left + (wa.Width - 300) \ 2, wa.Top + (wa.Height - 200) \ 2), f.Location)
        End Using
    End Sub
End Class
