Imports System.Diagnostics, System.ComponentModel
Imports System.Text
Imports System.Security.Principal
Imports System.Windows.Forms
Imports WinControls.ListView
Imports DralaNix.Lib.LOGGING

Public Module modFunctions

#Region " Enhancement"
  ''' <summary>
  ''' Returns True when another process has the same name as this one. The current process is in the
  ''' list too, so more than one entry means a second instance. Any process with that name counts,
  ''' whatever program it belongs to.
  ''' </summary>
  Public Function PrevInstance() As Boolean

    ' Holen der Prozesse mit gleichem Namen (wie diese Anwendung)
    ' http://msdn.microsoft.com/en-us/library/cey618saS
    Dim oProcessCollection As Process() = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)

    '-------------------------------------------------------------------------
    ' Steht der Windows-Gruppenrichtlinie die Mehrfachanmeldung dieses
    ' Programms zu?
    '
    ' Anzahl der Prozesse mit gleichem Namen (wie diese Anwendung)
    If UBound(oProcessCollection) > 0 Then
      '-------------------------------------------------------------------------
      ' Die Mehrfachanmeldung ist nicht erlaubt.
      ' Somit haben wir uns bereits angemeldet und die Anwendung laeuft schon.
      Return True
    End If
    ' Only this process has the name, so no other instance is running.
    Return False
  End Function

#Region "Basics like NumericBox"
  ''' <example>
  '''  Private Sub NumericDays_Nothing_SelectAll(sender As Object, e As EventArgs) Handles NumericDaysOrQA_T1.GotFocus
  '''    modFunctions.NumericBoxSelectAll(sender, e)
  '''  End Sub
  ''' 
  '''  Private Sub NumericDays_Nothing_Validating(sender As Object, e As EventArgs) Handles NumericDaysOrQA_T1.Validating
  '''    modFunctions.NumericBoxValidating(sender, e)
  '''  End Sub
  '''  . . .
  ''' </example>
  Public Sub NumericBoxSelectAll(sender As Object, e As System.EventArgs)

    ' Selecting the whole text means the next typed digits replace the value. The cast throws if
    ' the sender is not a NumericUpDown.
    With DirectCast(sender, NumericUpDown)
      .Select(0, .Text.Length)
    End With
  End Sub
  Public Sub NumericBoxValidating(sender As Object, e As System.EventArgs)

    Dim fOldValue As Decimal

    With DirectCast(sender, NumericUpDown)
      fOldValue = .Value
      If .Value > .Maximum Then
        .Value = .Maximum
      ElseIf .Value < .Minimum Then
        .Value = .Minimum
      End If
      .Value = fOldValue
    End With
  End Sub
#End Region

  ''' <summary>
  ''' Attach to a MouseWheel event. Setting Handled stops the control from acting on the wheel, so
  ''' scrolling cannot change the value by accident. The cast throws if the event args are not
  ''' HandledMouseEventArgs.
  ''' </summary>
  Public Sub No_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs)
    DirectCast(e, HandledMouseEventArgs).Handled = True
  End Sub

  'Faktor = Bitwert * Multiplikator der Band Adresse und Auswahlsegments (Widerstand, Spannung 4:1, Spannung 1:1)
  Public Function CalcMesswert(ByVal bDigits As Integer, ByVal Faktor As Single, ByVal sEinheit As String) As String
    Dim sTemp As Single
    Try
      'U_ADC: result^.U_ADC = VAL * 5000 / 2^16
      sTemp = bDigits * Faktor 'Faktor=5000/2^16=0.076295 !!!!
      ' The sub-volt test must come before the plain "V" branch, or small voltages would show as
      ' "0.00 V".
      If sTemp < 1 And sEinheit = "V" Then
        sTemp = sTemp * 1000    '3.3 V = 3300 mV!
        Return Format$(sTemp, "0") & " m" & sEinheit
      ElseIf sEinheit = "Ohm" Then
        sTemp = 10000 - sTemp   'Zahlenwert berechnen - D0DD invers, UDP:10000!!!!!!
        ' Exactly 1000 stays in the Ohm branch and shows as "1000 Ohm".
        If sTemp > 1000 Then
          sTemp = sTemp / 1000    'Zahlenwert berechnen
          Return Format$(sTemp, "0.00") & " k" & sEinheit
        Else
          Return Format$(sTemp, "0") & " " & sEinheit
        End If
      ElseIf sEinheit = "V" Then
        Return Format$(sTemp, "0.00") & " " & sEinheit
      End If
    Catch ex As Exception
      modErrorLog.WriteError(ex, , True)
    End Try
    Return ""
  End Function

  ''' <summary>
  ''' Returns only the digits '0' to '9', because Next excludes its upper bound of 58. A length of
  ''' zero or less gives "". Each call creates a new clock-seeded Random, so calls made close
  ''' together can return the same string.
  ''' </summary>
  Public Function RandomString(ByVal Length As Long) As String
    Dim _Random As New Random()
    Dim Builder As New StringBuilder()

    Try
      For i As Long = 0 To Length - 1
        Builder.Append(Convert.ToChar(CByte(_Random.Next(48, 58))).ToString())
      Next
    Catch ex As Exception
      modErrorLog.WriteError(ex, , True)
    End Try
    Return Builder.ToString()
  End Function

#Region "ResizeColumn"
  Public Function GetUserName() As String
    ' Successfully retrieve the current Windows User
    Return WindowsIdentity.GetCurrent.Name
  End Function

  ''' <summary>
  ''' Gives the last column whatever width the other columns leave, minus 20 px for the vertical
  ''' scrollbar. It never goes below MinWidth. For example, a list 600 wide with columns of 150 and
  ''' 200 gives 600-350-20 = 230. With MinWidth 250 the column gets 250 and the list scrolls
  ''' sideways. A list with no columns is skipped.
  ''' </summary>
  Public Sub ResizeLastColumn_ListView(ByVal List As System.Windows.Forms.ListView, ByVal bWork As Boolean, ByVal MinWidth As Integer)
    Dim iWidth As Integer

    Try
      If bWork = True And List.Columns.Count <> Nothing Then
        iWidth = 0
        For i As Integer = 0 To List.Columns.Count - 2
          iWidth += List.Columns(i).Width
        Next
        'List.Columns(7).width=100%-Width-Column1.Width-Column2.Width-20 (scrollbar)
        If List.Width - iWidth - 20 >= MinWidth Then
          List.Columns(List.Columns.Count - 1).Width = List.Width - iWidth - 20
          List.Refresh()
        Else
          List.Columns(List.Columns.Count - 1).Width = MinWidth
        End If
      End If
    Catch ex As Exception
      modErrorLog.WriteError(ex, , True)
    End Try
  End Sub

  ''' <summary>
  ''' Same rules as ResizeLastColumn_ListView, for a TreeListView.
  ''' </summary>
  Public Sub ResizeLastColumn_TreeView(ByVal List As TreeListView, ByVal bWork As Boolean, ByVal MinWidth As Integer)
    'works for WinControl.TreeListview
    Dim iWidth As Integer

    Try
      If bWork = True And List.Columns.Count <> Nothing Then
        iWidth = 0
        For i As Integer = 0 To List.Columns.Count - 2
          iWidth += List.Columns(i).Width
        Next
        'List.Columns(7).width=100%-Width-Column1.Width-Column2.Width-20 (scrollbar)
        If List.Width - iWidth - 20 >= MinWidth Then
          List.Columns(List.Columns.Count - 1).Width = List.Width - iWidth - 20
          List.Refresh()
        Else
          List.Columns(List.Columns.Count - 1).Width = MinWidth
        End If
      End If
    Catch ex As Exception
      modErrorLog.WriteError(ex, , True)
    End Try
  End Sub
#End Region

  ''' <summary>
  ''' Keeps only the characters that Char.IsDigit accepts, so "A1-2b3" gives "123". IsDigit also
  ''' accepts non-ASCII decimal digits. Nothing and "" both return "".
  ''' </summary>
  Public Function OnlyNumbersOfString(ByVal Source As String) As String

    Dim Generate As StringBuilder
    Dim sValues As Char()

    Try
      If Source = "" Then Return String.Empty

      Generate = New StringBuilder
      sValues = Source.ToCharArray()
      For Each ch As Char In sValues
        If Char.IsDigit(ch) = True Then
          Generate.Append(ch)
        End If
      Next
      Return Generate.ToString
    Catch ex As Exception
      modErrorLog.WriteError(ex, , True)
    End Try
    Return ""
  End Function
#End Region

End Module
