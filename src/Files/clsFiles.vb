' Appends a line to a UTF-8 text file or inserts it at the top, and optionally stamps it with the
' current time. It can also trim the file to a maximum row count and replace the previous copy of
' a line it has just written. The whole file is read into a list, changed in memory and written
' back in one call. The last line written is kept per instance, so suppression of repeated lines
' only works across calls on the same object.
Imports System.IO
Imports DralaNix.Lib.Intern.modMain


Namespace Files
Public Class clsFiles
    Private sLastMsg As String
    Private bMsgBoxOpen As Boolean = False

    Public Sub Write(ByRef sFile As String, ByRef sLineIn As String, Optional ByRef bNewFirst As Boolean = False, Optional ByRef bTimeFirst As Boolean = False, Optional iMaxRows As Integer = 0, Optional ByRef bNotDouble As Boolean = False)

        Dim sLine As String
        Dim allLines As List(Of String)
        Dim iCtr As Integer

        If sLineIn = "" Then Exit Sub

        sLine = sLineIn
        allLines = New List(Of String)


        ' The time prefix is the current date and time as text with dots turned into slashes.
        ' Because bNotDouble is ByRef, clearing it here also clears the caller's variable, so
        ' repeat suppression only works together with a timestamp.
        If bTimeFirst Then
            sLine = Replace(Now, ".", "/") & "  " & sLineIn
        Else
            bNotDouble = False
        End If

        Try
            If System.IO.File.Exists(sFile) Then

                allLines = File.ReadAllLines(sFile, System.Text.Encoding.UTF8).ToList()

                If bNewFirst Then
                    ' The comparison includes the time prefix, so a repeat only matches when it
                    ' lands on the same stamp. The older copy at the top is dropped so the new one
                    ' takes its place.
                    If bNotDouble = True And sLastMsg = sLine Then
                        allLines.RemoveAt(0)
                    End If

                    ' Shifts every line down by one to open slot 0. For example, ["a","b"] plus
                    ' "c" becomes ["a","b",Nothing], then ["c","a","b"].
                    allLines.Add(Nothing)

                    For iCtr = allLines.Count - 1 To 0 Step -1
                        If iCtr = 0 Then
                            allLines.Item(iCtr) = sLine
                        Else
                            allLines.Item(iCtr) = allLines.Item(iCtr - 1)
                        End If
                    Next iCtr

                    ' In newest-first mode the oldest lines are at the end, so the cut keeps the
                    ' first iMaxRows lines. Zero means no limit, and a new file is never trimmed.
                    If iMaxRows <> 0 Then
                        If allLines.Count > iMaxRows Then
                            allLines.RemoveRange(iMaxRows, allLines.Count - iMaxRows)
                        End If
                    End If
                Else
                    If bNotDouble = True And sLastMsg = sLine Then
                        allLines.RemoveAt(allLines.Count - 1)
                    End If

                    allLines.Add(sLine)

                    If iMaxRows <> 0 Then
                        If allLines.Count > iMaxRows Then
                            allLines.RemoveRange(0, allLines.Count - iMaxRows)
                        End If
                    End If
                End If
            Else
                allLines.Add(sLine)
            End If

            DralaNix.Lib.LibProp.modProperties.SplashScreenClose()

            File.WriteAllLines(sFile, allLines.ToArray(), System.Text.Encoding.UTF8)
            ' Only updated after a successful write, so a failed write does not count as the last
            ' message.
            sLastMsg = sLine
        Catch ex As Exception
            DralaNix.Lib.LibProp.modProperties.SplashScreenClose()
            MsgBox(sLangMsg_ErrorFileOperation & vbCrLf & ex.Message, MsgBoxStyle.Critical)

        End Try

    End Sub


End Class



End Namespace
