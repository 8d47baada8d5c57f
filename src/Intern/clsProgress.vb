' Draws a progress bar and caption inside a status-strip label. Init stores the label and its
' strip and attaches PaintEvent to the label's Paint event. Count and Clear only update the stored
' bar width and caption and refresh the strip, so all drawing happens in PaintEvent. Init must run
' before Count, because Count reads the label's width.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Intern
Public Class clsProgress

    Private _ProgressContainer As StatusStrip
    Private _ProgressControl As ToolStripStatusLabel
    ''' <summary>
    ''' Bar width in pixels, already scaled by Count to the label width.
    ''' </summary>
    Private _ProgressValue As Long
    Private _ProgressText As String
    ''' <summary>
    ''' Set once by Init; Count appends the value/max counter only when both this and its own
    ''' bShowCount argument are True.
    ''' </summary>
    Private _ShowCount As Boolean

    Public Sub Init(ByRef BarLabel As ToolStripStatusLabel, ByVal BarContainer As StatusStrip, Optional ByVal bShowCount As Boolean = True)
        _ProgressValue = 0
        _ProgressText = ""
        _ProgressControl = BarLabel
        _ProgressContainer = BarContainer
        _ShowCount = bShowCount

        AddHandler _ProgressControl.Paint, AddressOf PaintEvent

    End Sub

    Public Sub PaintEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim objBrush As SolidBrush


        ' Alpha 100 of 255 draws the bar translucent over the label's background.
        Dim ProgressColor As Color = Color.FromArgb(100, 255, 128, 0)
        Dim objPen As New Pen(ProgressColor, 1)
        objBrush = New SolidBrush(ProgressColor)

        Dim Progress As Rectangle
        Dim iW As Integer = CInt(_ProgressValue - 1)
        ' Height follows the clip rectangle rather than the label, so a partial repaint draws a
        ' shorter bar.
        Dim iH As Integer = e.ClipRectangle.Height - 5
        Progress = New Rectangle(2, 2, iW, iH)

        e.Graphics.DrawRectangle(objPen, Progress)
        e.Graphics.FillRectangle(objBrush, Progress)
        objPen.Dispose()
        objBrush.Dispose()


        objBrush = New SolidBrush(Color.Black)
        ' The caption is drawn after the bar, so it lies on top of it.
        e.Graphics.DrawString(_ProgressText, _ProgressControl.Font, objBrush, 1, 3)
        objBrush.Dispose()

    End Sub


    ''' <summary>
    ''' Without bModulo this is always True. With bModulo a step passes only when Value is a
    ''' multiple of a step size chosen by iMax, or lies within 5 of iMax. The step size is 100 for
    ''' iMax of 1000 and more, 50 for 500–999, 25 for 100–499 and 10 for 50–99; below 50 the result
    ''' is always False. Example: with iMax 800, the values 150 and 796 pass but 151 does not.
    ''' </summary>
    Private Function Progress_CanStep(ByVal bModulo As Boolean, Optional ByVal Value As Long = -1, Optional ByVal iMax As Long = -1) As Boolean
        Progress_CanStep = True
        If bModulo Then

            If iMax >= 5000 And ((Value Mod 100 = 0) Or (iMax - Value < 5)) Then
                Exit Function

            ElseIf iMax >= 1000 And iMax < 5000 And ((Value Mod 100 = 0) Or (iMax - Value < 5)) Then
                Exit Function

            ElseIf iMax >= 500 And iMax < 1000 And ((Value Mod 50 = 0) Or (iMax - Value < 5)) Then
                Exit Function

            ElseIf iMax >= 100 And iMax < 500 And ((Value Mod 25 = 0) Or (iMax - Value < 5)) Then
                Exit Function

            ElseIf iMax >= 50 And iMax < 100 And ((Value Mod 10 = 0) Or (iMax - Value < 5)) Then
                Exit Function

            Else
                Return False
            End If
        End If
    End Function
    Public Sub Count(Optional ByVal Value As Long = -1, Optional ByVal iMax As Long = -1, Optional ByVal bModulo As Boolean = False, Optional ByVal Message As String = "-", Optional ByVal bShowCount As Boolean = True)
        Try

            If Progress_CanStep(bModulo, Value, iMax) Then

                ' Only 0 < Value <= iMax rescales, to a width 5 pixels narrower than the label:
                ' width 205, Value 50 and iMax 200 give 50*200\200 = 50. Any other Value keeps the
                ' previous width, except -1, which resets it.
                If Value > 0 And iMax > 0 And Value <= iMax Then
                    _ProgressValue = ((Value * (_ProgressControl.Width - 5)) \ iMax)
                End If

                If Value = -1 Then
                    _ProgressValue = 0
                End If

                ' The default "-" means no message and clears the caption.
                If Message <> "-" Then
                    If bShowCount = True And _ShowCount = True Then
                        _ProgressText = Message & " " & Value.ToString & "/" & iMax.ToString
                    Else
                        _ProgressText = Message
                    End If
                Else
                    _ProgressText = ""
                End If

                ' Refresh forces the strip to repaint now, so PaintEvent draws the new width and
                ' caption.
                If _ProgressContainer IsNot Nothing Then _ProgressContainer.Refresh()
            End If

            ' Pending window messages are processed on every call, also when the step was skipped.
            Application.DoEvents()

        Catch ex As Exception
            ' Errors are logged together with Value and iMax rather than thrown.
            LOGGING.modErrorLog.WriteError(ex, "1=" & Value.ToString & " 2=" & iMax.ToString, True)
        End Try
    End Sub
    Public Sub Clear()
        _ProgressValue = 0
        _ProgressText = ""
        If _ProgressContainer IsNot Nothing Then _ProgressContainer.Refresh()
        Application.DoEvents()
    End Sub

End Class
End Namespace
