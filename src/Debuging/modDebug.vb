' Times code sections per calling method. TimeStart stores a start stamp in colTiming under the
' caller's method name plus an optional suffix. TimeSave finds that entry and records the
' milliseconds elapsed since the start. GetListAsCSV and GetListAsHTML render every stored entry
' as pipe-separated lines or as an HTML table. TimeSave only acts on a key that TimeStart created
' first.
Imports DralaNix.Lib.LOGGING
Imports DralaNix.Lib.LibProp

Namespace Debuging
Public Module modDebug

  Private Structure tStamp
    Dim Caller As String
    Dim Start As DateTime
    Dim Stamp As Double
    Dim Count As Integer
  End Structure
  ''' <summary>
  ''' Keys are caller name plus suffix; values are boxed tStamp structures, so reading one gives a
  ''' copy and updates must remove and re-add the entry.
  ''' </summary>
  Private colTiming As New Collection
  Private bTimingActive As Boolean = True

  ''' -------------------------------------------------------------------------------
  ''' <example>
  ''' TimeStart
  ''' </example>
  ''' -------------------------------------------------------------------------------
  Public Sub TimeStart(Optional ByVal sKeyAdditional As String = "")
    Try
      If bTimingActive = True Then
        Dim sKey As String
        Dim tNew As New tStamp
        tNew.Count = 1
        sKey = modErrorLog.GetCallingMethod.Name & sKeyAdditional
        If colTiming.Contains(sKey) = True Then
          Dim tS As tStamp = colTiming(sKey)
          colTiming.Remove(sKey)
          tNew.Stamp = 0.0
          ' Restarting an existing key keeps its call total but clears the duration, so a third
          ' TimeStart on the same key gives Count 3 and Stamp 0 until TimeSave runs.
          tNew.Count += tS.Count
        End If
        tNew.Caller = sKey
        tNew.Start = Date.Now
        colTiming.Add(tNew, sKey)
        If TimingShowInStatusBar = True Then
          TimingLabel.Text = ""
        End If
      End If
    Catch ex As Exception
      modErrorLog.WriteError(ex, , True)
    End Try
  End Sub

  ''' -------------------------------------------------------------------------------
  ''' <example>
  ''' TimeSave
  ''' </example>
  ''' -------------------------------------------------------------------------------
  Public Sub TimeSave(Optional ByVal sKeyAdditional As String = "")
    Dim sKey As String, tS As tStamp
    Try
      If bTimingActive = True Then
        sKey = modErrorLog.GetCallingMethod.Name & sKeyAdditional
        If colTiming.Contains(sKey) = True Then
          tS = colTiming(sKey)
          colTiming.Remove(sKey)
          ' Overwrites rather than adds, so only the latest measured duration is kept.
          tS.Stamp = Date.Now.Subtract(tS.Start).TotalMilliseconds
          colTiming.Add(tS, sKey)
          If TimingShowInStatusBar = True Then
            TimingLabel.Text = tS.Stamp.ToString & "ms " & sKey
          End If
        End If
      End If
    Catch ex As Exception
      modErrorLog.WriteError(ex, , True)
    End Try
  End Sub

  Public Function GetListAsCSV() As String
    Dim s As String = ""
    Dim tS As tStamp

    Try
      For Each tS In colTiming
        s &= tS.Caller & "|" & tS.Stamp & "|" & tS.Count & vbCrLf
      Next
    Catch ex As Exception
      modErrorLog.WriteError(ex, , True)
    End Try
    Return s
  End Function

  Public Function GetListAsHTML() As String

    Dim sht As New System.Collections.Generic.List(Of String)
    Dim oHtml As HTML.clsHTML = Nothing

    Try
      'Header
      sht.AddRange(HTML.modHTML.GetHeader("Timing"))

      'Szene-List-Table
      sht.Add(HTML.modHTML.GetTableHeader(840))
      oHtml = New HTML.clsHTML
      sht.Add(oHtml.GetTableLine_Cols3("Function", "Time (sec)", "Calls", True, "000000"))
      For Each tS As tStamp In colTiming
        ' Converts milliseconds to seconds, for example 1234 ms becomes "1.234".
        sht.Add(oHtml.GetTableLine_Cols3(tS.Caller, Format(tS.Stamp / 1000, "###0.000"), tS.Count.ToString, False, "000000"))
      Next
      oHtml = Nothing
      sht.Add("</table>")

      Return String.Join(vbCrLf, sht.ToArray)
    Catch ex As Exception
      modErrorLog.WriteError(ex, , True)
    End Try
    Return ""
  End Function
End Module
End Namespace
