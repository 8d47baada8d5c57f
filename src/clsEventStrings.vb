' Holds two lists of "id|text" event lines. Card events come from one file with each text run
' through the language translation. User events come from a per-IP file or from a built-in sample
' list. Both lookups store the wanted ID in a shared field that the FindID predicate reads, then
' return the first line that starts with that ID, with the ID text removed.
Imports System.IO
Imports DralaNix.Lib.Intern.modMain


Public Class clsEventStrings
    Public EventsUserList As List(Of String) = New List(Of String)
    Public EventsCardList As List(Of String) = New List(Of String)
    Private sFindID As String

    Public Sub LoadCardFromFile()
        Dim FileName As String = App.Path & DralaNix.Lib.LibProp.modProperties.FileEventsCard
        Try
            Dim allLines As List(Of String) = File.ReadAllLines(FileName, System.Text.Encoding.UTF8).ToList()
            Dim sWork As String = ""
            ' Nothing is loaded when the translation transaction cannot begin. The list is
            ' appended to and never cleared, so loading twice duplicates entries.
            If DralaNix.Lib.LANG.modLanguage.TransactionBegin Then
                For Each sLine In allLines
                    ' Only lines with text after a pipe are translated: the second field is passed
                    ' as the key and as the default, and an empty result drops the line. Fields
                    ' after a second pipe are not kept. Other lines are copied unchanged.
                    If sLine.Contains("|") And Not sLine.EndsWith("|") Then

                        Dim sElement() As String = Split(sLine, "|")

                        DralaNix.Lib.LANG.modLanguage.TransactionRead(sElement(1), sWork, sElement(1))

                        If sWork <> "" Then
                            sLine = sElement(0) & "|" & sWork
                            EventsCardList.Add(sLine)
                        End If
                    Else
                        EventsCardList.Add(sLine)
                    End If
                Next

                DralaNix.Lib.LANG.modLanguage.TransactionEnd()
            End If
        Catch ex As Exception
            DralaNix.Lib.LibProp.modProperties.SplashScreenClose()
            MsgBox(sLangMsg_FileNotFound & vbCrLf & FileName, MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub LoadUserFromFile(sIP As String, Optional bSimulation As Boolean = False)
        ' The "#" in the configured file name is replaced by the IP, giving one user file per
        ' device.
        Dim FileName As String = App.Path & Replace(DralaNix.Lib.LibProp.modProperties.FileEventsUser, "#", sIP)

        Try
            If Not bSimulation Then
                ' The list is replaced, not extended. Read errors are ignored and leave the
                ' previous list in place.
                EventsUserList = File.ReadAllLines(FileName, System.Text.Encoding.UTF8).ToList()
            Else
                Dim allLines() As String = {"id.0.1|Failure power supply", "id.0.2|Fire alarm", "id.0.3|", "id.0.4|", _
                                            "id.1.1|Temperature too high", "id.1.2|Temperature too low", "id.1.3|", "id.1.4|", _
                                            "id.2.1|Door control", "id.2.2|External fan active", "id.2.3|", "id.2.4|", _
                                            "id.3.1|-", "id.3.2|-", "id.3.3|-", "id.3.4|-", _
                                            "id.4.1|-", "id.4.2|-", "id.4.3|-", "id.4.4|-"}

                EventsUserList = allLines.ToList()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Function GetCardMessage(sID As String) As String
        Try
            sFindID = sID
            If Not EventsCardList Is Nothing Then
                Dim sTemp As String
                sTemp = EventsCardList.Find(AddressOf FindID)
                If sTemp <> "" Then
                    ' Every occurrence of the ID is removed, ignoring case. With sID "id.0.1|" the
                    ' line "id.0.1|Failure power supply" gives "Failure power supply". When
                    ' nothing matches, Find returns Nothing and the method returns "".
                    Return Replace(sTemp, sFindID, "", Compare:=CompareMethod.Text)
                End If
            End If
        Catch ex As Exception
            DralaNix.Lib.LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try
        Return ""
    End Function

    Public Function GetUserMessage(sID As String) As String
        Try
            sFindID = sID
            If Not EventsUserList Is Nothing Then
                Dim sTemp As String
                sTemp = EventsUserList.Find(AddressOf FindID)
                If sTemp <> "" Then
                    Return Replace(sTemp, sFindID, "", Compare:=CompareMethod.Text)
                End If
            End If
        Catch ex As Exception
            DralaNix.Lib.LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try
        Return ""
    End Function

    Private Function FindID(s As String) As Boolean
        Try

            ' A prefix match that ignores case, so "id.0.1" also matches a line starting
            ' "id.0.10". Any other case returns the function's default of False.
            If InStr(s.ToLower, sFindID.ToLower) = 1 Then
                Return True
            End If
        Catch ex As Exception
            DralaNix.Lib.LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try
    End Function
End Class
