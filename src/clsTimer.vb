''' <summary>
''' A one-shot timer on the UI thread: TimeEnd is raised once when the interval has run out.
''' </summary>
Public Class clsTimer
    Public Enum eTimerMode
        One
    End Enum

    Public Event TimeEnd()

    Private WithEvents _Timer As New Timer

    ''' <summary>
    ''' Starts the interval anew, so a call while the timer runs postpones TimeEnd. Tag is taken in
    ''' the callers' form and not used.
    ''' </summary>
    Public Sub tmrStart(ByVal Interval As Integer, ByVal Mode As eTimerMode, ByVal Tag As Integer)
        _Timer.Stop()
        _Timer.Interval = Interval
        _Timer.Start()
    End Sub

    Private Sub _Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _Timer.Tick
        _Timer.Stop()
        RaiseEvent TimeEnd()
    End Sub
End Class
