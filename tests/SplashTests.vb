Imports DralaNix.Lib.INI
Imports DralaNix.Lib.LibProp

Public Class SplashTests
    Public Sub New()
        ' TestEnv.Init runs once per process and sets MainNameForSplash to "Tests", which the
        ' module label check expects.
        TestEnv.Init()
    End Sub

    Private Shared Sub Tick(ByVal f As fSplash)
        ' Invokes the timer's protected OnTick by reflection, so tmClose's Tick handler runs now
        ' on this thread and not after its interval.
        GetType(Timer).GetMethod("OnTick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.tmClose, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub SplashCountsStepsAndCloses()
        Dim s As fSplash = SplashScreen
        s.Show()
        Assert.True(IsOpenSplashScreen)
        Assert.Equal("Tests", FindControl(Of Label)(s, "labModuleName").Text)
        Call New clsLib().Init_ProgressBar(s.StatusBar_ProgressBar, s.StatusBar)
        s.RefreshSplash("Step one")
        Dim Action As String = Nothing
        ' A variable holding Nothing reads the last step back: RefreshSplash fills it with "Step
        ' one" rather than showing a new step.
        s.RefreshSplash(Action)
        Assert.Equal("Step one", Action)
        SplashScreenClose()
        Assert.False(IsOpenSplashScreen)
        Assert.True(s.IsDisposed)
        Dim Saved As New List(Of modINI.tSections)
        AddKeyToListOfSection(Saved, "General", "SplashEvents", "")
        Assert.Equal("2", Saved(0).Pairs.Value)
    End Sub

    <Fact>
    Public Sub AboutBoxClosesOnTickButNotWhileLoading()
        Dim f As New fSplash
        Call New clsLib().Init_ProgressBar(f.StatusBar_ProgressBar, f.StatusBar)
        f.ShowAsAbout()
        f.RefreshSplash("Loading")
        ' A tick right after a RefreshSplash step keeps the box open; after a fresh ShowAsAbout,
        ' the next tick disposes it.
        Tick(f)
        Assert.True(f.Visible)
        f.ShowAsAbout()
        Tick(f)
        Assert.True(f.IsDisposed)
    End Sub
End Class
