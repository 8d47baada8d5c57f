Imports System.Windows.Forms
Imports DralaNix.[Lib].Intern.modMain

''' <summary>
''' Declares no fields; both methods reach cProgress through the imported module, so every instance
''' drives the same progress display.
''' </summary>
Public Class clsLib

#Region " consturctor "

#End Region

#Region " public methods "

    ''' <summary>
    ''' Both methods pass their arguments unchanged to cProgress. The defaults -1 and "-" take their
    ''' meaning there.
    ''' </summary>
    Public Sub Init_ProgressBar(ByRef BarLabel As ToolStripStatusLabel, ByVal BarContainer As StatusStrip, Optional ByVal bShowCount As Boolean = True)
        cProgress.Init(BarLabel, BarContainer, bShowCount)
    End Sub

    ''' <summary>
    ''' Every parameter is optional, so a bare Progress_Count() forwards -1, -1, False, "-" and
    ''' True.
    ''' </summary>
    Public Sub Progress_Count(Optional ByVal Value As Integer = -1,
                              Optional ByVal iMax As Integer = -1,
                              Optional ByVal bModulo As Boolean = False,
                              Optional ByVal Message As String = "-",
                              Optional ByVal bShowCount As Boolean = True)
        ' This call's bShowCount goes to Count on its own, apart from the value given to
        ' Init_ProgressBar.
        cProgress.Count(Value, iMax, bModulo, Message, bShowCount)
    End Sub

#End Region

End Class
