' Reads and writes INI-style settings files as flat lists. GetAll parses a file into tSections
' entries, one per key or comment line, optionally keeping only the part between template tags;
' SetAllSections writes such a list back under bracketed headers with aligned keys. For single
' lookups, GetAllKeysFromSection collects one section's lines as "Section=key=value" strings,
' MakeListOfIni turns them into tKeys, and GetString, GetInt, GetSng and GetBool search that list.
' Comment lines travel as entries whose Pairs.Key is ";". Errors are logged through WriteError,
' and the methods then return their defaults or Nothing.
Option Explicit On
Imports DralaNix.[Lib].Intern

Namespace INI
Public Module modINI

#Region "Declaration of types and constants"
    ''' <summary>
    ''' MaskMultilineText swaps these placeholders with real line breaks and tabs, so that a
    ''' multiline value fits on one INI line.
    ''' </summary>
    Public Const c_CR As String = "<CR>"
    Public Const c_TAB As String = "<TAB>"
    Public Const c_Char As String = "k"

    Public Structure tKeys
        Dim Section As String
        Dim Key As String
        Dim Value As String
        Dim NewValue As String
    End Structure
    ''' <summary>
    ''' One entry per written line: either a key/value pair in Pairs or, when Pairs.Key is ";", a
    ''' comment line held whole in Pairs.Value.
    ''' </summary>
    Public Structure tSections
        Dim SysIdx As Integer
        Dim FileID As Integer
        Dim SortIndex As Integer
        Dim Section As String
        Dim Pairs As tKeys
        Dim Tag As String
    End Structure
    ''' <summary>
    ''' Selects the tag pair GetAll cuts the file to: "&lt;---&gt;", "&lt;MAIN&gt;" or
    ''' "&lt;MODULE&gt;", each closed by "&lt;/...&gt;" or "&lt;\...&gt;".
    ''' </summary>
    Public Enum eTemplate
        tmpDefault
        tmpMain
        tmpModule
    End Enum

#End Region

#Region "Declaration of global variables"
    Private aAllKeys() As tKeys
    Private LastSection As String
    Private LastSortIndex As Integer
    ''' <summary>
    ''' When True, GetString deletes the matched entry from the caller's list, so a second read of
    ''' the same key yields an earlier duplicate or the default.
    ''' </summary>
    Public bRemoveAfterRead As Boolean = False
#End Region

    Public cINIFile As Integer() = New Integer() {107, 101, 121, 102, 105, 108, 101, 46} 'key file

    ''' <summary>
    ''' Returns each line that starts with "[" once tabs are removed and it is trimmed, in file
    ''' order; with bPlainName every bracket is stripped, so "  [Main]" gives "Main". Returns
    ''' Nothing if the file is missing or reading fails.
    ''' </summary>
    Public Function GetAllSections(ByVal sFile As String, ByVal bPlainName As Boolean) As System.Collections.Generic.List(Of String)
        Try
            If System.IO.File.Exists(sFile) Then
                Dim data As System.Collections.Generic.List(Of String) = Linq.Enumerable.ToList(Of String)(System.IO.File.ReadAllLines(sFile, System.Text.Encoding.UTF8))
                Dim lsSec As New System.Collections.Generic.List(Of String)
                For i As Integer = 0 To data.Count - 1
                    data(i) = Trim(Replace(data(i), vbTab, ""))
                    If Left(data(i), 1) = "[" Then
                        If bPlainName Then
                            data(i) = Replace(data(i), "[", "")
                            data(i) = Replace(data(i), "]", "")
                        End If
                        lsSec.Add(data(i))
                    End If
                Next
                Return lsSec
            End If

        Catch ex As Exception
            LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Matches keys without regard to case and returns the value up to its first "#", trimmed, so
    ''' "5 # five" gives "5". Returns Defaults when the list is Nothing or has no match.
    ''' </summary>
    Public Function GetString(ByRef KeyList As System.Collections.Generic.List(Of tKeys), ByVal Key As String, ByVal Defaults As String) As String
        Try
            Dim tmp As String = ""
            If KeyList IsNot Nothing Then
                ' Walking backwards makes the last duplicate of a key win, and RemoveAt(idx)
                ' shifts only entries that were already visited.
                For idx As Integer = KeyList.Count - 1 To 0 Step -1
                    If LCase(KeyList(idx).Key) = LCase(Key) Then
                        If KeyList(idx).Value.Contains("#") Then
                            'Trenne im Fehlerfall den Kommentar
                            tmp = Left(KeyList(idx).Value, InStr(KeyList(idx).Value, "#") - 1).Trim
                        Else
                            tmp = KeyList(idx).Value
                        End If
                        If bRemoveAfterRead Then
                            KeyList.RemoveAt(idx)
                        End If
                        Return tmp
                    End If
                Next
            End If
        Catch ex As Exception
            LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try
        Return Defaults
    End Function
    ''' <summary>
    ''' The value is converted only if IsNumeric accepts it; otherwise Defaults stands. Min and Max
    ''' both 0 means no range check. Example: "250" with Min 1 and Max 100 gives 100, or Defaults
    ''' when bByRangeSetDefault is True.
    ''' </summary>
    Public Function GetInt(ByRef KeyList As System.Collections.Generic.List(Of tKeys), ByVal Key As String, ByVal Defaults As Integer, Optional ByVal Min As Integer = 0, Optional ByVal Max As Integer = 0, Optional ByRef bByRangeSetDefault As Boolean = False) As Integer
        Dim s As String = GetString(KeyList, Key, "")
        Dim tmp As Integer = Defaults
        Try
            If IsNumeric(s) Then
                ' A numeric string beyond the Integer range makes CInt throw; the Catch then
                ' returns Defaults. CInt rounds fractions, so "2.5" gives 2.
                tmp = CInt(s)
            End If
            If Min <> 0 Or Max <> 0 Then
                ' The Integer is widened to Single for Range and rounded back by CInt.
                Return CInt(Range(Min, Max, tmp, bByRangeSetDefault, Defaults))
            Else
                Return tmp
            End If
        Catch ex As Exception
            LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try
        Return Defaults
    End Function
    ''' <summary>
    ''' Same flow as GetInt, but the result from Range is returned as Single without rounding.
    ''' </summary>
    Public Function GetSng(ByRef KeyList As System.Collections.Generic.List(Of tKeys), ByVal Key As String, ByVal Defaults As Single, Optional ByVal Min As Single = 0, Optional ByVal Max As Single = 0, Optional ByRef bByRangeSetDefault As Boolean = False) As Single
        Dim s As String = GetString(KeyList, Key, "")
        Dim tmp As Single = Defaults
        Try
            If IsNumeric(s) Then
                tmp = CSng(s)
            End If
            If Min <> 0 Or Max <> 0 Then
                Return Range(Min, Max, tmp, bByRangeSetDefault, Defaults)
            Else
                Return tmp
            End If
        Catch ex As Exception
            LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try
        Return Defaults
    End Function
    ''' <summary>
    ''' Only "1" (True) and "0" (False) are accepted; "true", "yes" or an empty string give
    ''' Defaults.
    ''' </summary>
    Public Function GetBool(ByRef KeyList As System.Collections.Generic.List(Of tKeys), ByVal Key As String, ByVal Defaults As Boolean) As Boolean
        Dim s As String = GetString(KeyList, Key, "")
        Try
            If s = "1" Or s = "0" Then
                Return CBool(s)
            Else
                Return Defaults
            End If
        Catch ex As Exception
            LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try
    End Function
    ''' <summary>
    ''' A bound of 0 counts as absent, so Min 0 with Max 10 applies only the upper limit. Example:
    ''' iVal -3 with Min 1 and Max 10 gives 1 when clamping, or Defaults when bByRangeSetDefault is
    ''' True. The ByRef flag is only read.
    ''' </summary>
    Private Function Range(ByVal iMin As Single, ByVal iMax As Single, ByVal iVal As Single, Optional ByRef bByRangeSetDefault As Boolean = False, Optional ByVal Defaults As Single = 0) As Single
        Try
            Dim tmp As Single = iVal
            If Not bByRangeSetDefault Then
                'begrenze auf Min und Max, wenn Min und Max <> 0
                If iVal < iMin And iMin <> 0 Then tmp = iMin
                If iVal > iMax And iMax <> 0 Then tmp = iMax
            Else
                'setze auf default, wenn überschritten
                If iVal < iMin And iMin <> 0 Then tmp = Defaults
                If iVal > iMax And iMax <> 0 Then tmp = Defaults
            End If
            Return tmp
        Catch ex As Exception
            LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try
        Return Defaults
    End Function
    ''' <summary>
    ''' Section names containing "#" or ";" get 0. Names containing "info" in any case get 1, then
    ''' "main" 2, and everything else 3. "info" is tested first, so "MainInfo" gets 1.
    ''' AddKeyToListOfSection stores this value as SortIndex.
    ''' </summary>
    Public Function GetSectionSortIndex(ByVal Section As String) As Integer
        'ist für Sortierung da, Sektionen werden nicht sortiert wenn sie als 0 zurückgeben
        Try
            If Section.Contains("#") Or Section.Contains(";") Then Return 0
            'alle Sektionen die Info oder Main im Namen haben kriegen nummeriert, damit sie ganz vorne stehen
            If InStr(LCase(Section), "info") <> 0 Then Return 1
            If InStr(LCase(Section), "main") <> 0 Then Return 2
            Return 3
        Catch ex As Exception
            LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try
    End Function
    ''' <summary>
    ''' Works in both directions. Text that already holds placeholders is unmasked to real line
    ''' breaks and tabs; otherwise real line breaks and tabs are masked to placeholders. Text with
    ''' both kinds is only unmasked. sText itself is left unchanged.
    ''' </summary>
    Public Function MaskMultilineText(ByRef sText As String) As String
        MaskMultilineText = sText
        Try
            If sText.Contains(c_CR) Or sText.Contains(c_TAB) Then
                MaskMultilineText = Replace(MaskMultilineText, c_CR, vbNewLine)
                MaskMultilineText = Replace(MaskMultilineText, c_TAB, vbTab)
            ElseIf sText.Contains(vbNewLine) Or sText.Contains(vbTab) Then
                MaskMultilineText = Replace(MaskMultilineText, vbNewLine, c_CR)
                MaskMultilineText = Replace(MaskMultilineText, vbTab, c_TAB)
            End If
        Catch ex As Exception
            LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try
    End Function
    ''' <summary>
    ''' Appends one entry. If the caller passes LenOfKeys as 0 or more, it gets back the longest key
    ''' length seen so far, which suits SetAllSections' FormatSpaces.
    ''' </summary>
    Public Sub AddKeyToListOfSection(ByRef List As System.Collections.Generic.List(Of tSections), ByVal Section As String, ByVal Key As String, ByVal Value As String, Optional ByVal SysIdx As Integer = 0, Optional ByVal FileID As Integer = 0, Optional ByVal Tag As String = "", Optional ByRef LenOfKeys As Integer = -1)
        Try
            Dim tmp As New tSections
            If LenOfKeys > -1 Then
                ' Static keeps its value across every call and every list for the process
                ' lifetime, so the reported length never shrinks.
                Static lenKeys As Integer = 0
                If lenKeys < Key.Length Then lenKeys = Key.Length
                LenOfKeys = lenKeys
            End If

            ' Exact, case-sensitive match; the key name and value are then replaced by the values
            ' shown, whatever the caller passed.
            If Key = "SplashEvents" Then
                Key &= LibProp.MainNameForSplash
                Value = CStr(i_SplashEventCount)
            End If
            tmp.SysIdx = SysIdx
            tmp.FileID = FileID
            tmp.SortIndex = GetSectionSortIndex(Section)
            tmp.Section = Section
            tmp.Pairs.Key = Key
            tmp.Pairs.Value = Value
            tmp.Tag = Tag
            List.Add(tmp)
        Catch ex As Exception
            LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try
    End Sub
    ''' <summary>
    ''' Section and NewValue are left Nothing; GetString reads only Key and Value.
    ''' </summary>
    Public Sub AddKeyToListOfKeys(ByRef List As System.Collections.Generic.List(Of tKeys), ByVal Key As String, ByVal Value As String)
        Try
            Dim tmp As tKeys
            tmp.Key = Key
            tmp.Value = Value
            List.Add(tmp)
        Catch ex As Exception
            LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try
    End Sub
    ''' <summary>
    ''' Writes Data in list order, using LF-only line ends, to the given file or to the default
    ''' settings path, replacing any existing file. A header is written whenever an entry's section
    ''' differs from the last non-comment section, so a section split across the list appears twice.
    ''' FormatSpaces must be at least the length of every key.
    ''' </summary>
    Public Sub SetAllSections(ByVal Data As System.Collections.Generic.List(Of tSections), ByVal FormatSpaces As Integer, Optional ByVal sFile As String = "", Optional ByVal sHeader As String = "")
        If sFile = "" Then sFile = App.Path & LibProp.FileSettings
        Dim LastSec As String = ""
        Dim sSection As String = ""
        Dim bNewLine As Boolean = True
        Dim tmp As String = ""
        Dim sb As New System.Text.StringBuilder
        Try
            If sHeader <> "" Then
                'Kopfdaten einsetzen
                sb.Append(StrDup(70, "#"))
                sb.Append(vbLf)
                ' Each "#" directly before a line feed in the header grows into a 70-character
                ' rule. The header should end with a line feed, because the closing rule is
                ' appended right after it.
                sb.Append(Replace(sHeader, "#" & vbLf, StrDup(70, "#") & vbLf))
                sb.Append(StrDup(70, "#"))
                sb.Append(vbLf)
                sb.Append(vbLf)
            End If
            For c As Integer = 0 To Data.Count - 1
                sSection = Data(c).Section
                ' Free-standing comments are held in tmp instead of being written at once, so that
                ' the last one before a header can be placed directly above that header. A comment
                ' already held is flushed first.
                If sSection = ";" Or sSection = "#" Then
                    If tmp <> "" Then
                        sb.Append(tmp)
                        tmp = ""
                        bNewLine = True
                    End If
                    tmp = Data(c).Pairs.Value & vbLf
                ElseIf sSection <> LastSec Then
                    ' While bNewLine is True (at the start, or after a held comment was flushed),
                    ' the comment is followed by a blank line. Otherwise a blank line comes first,
                    ' so the comment stays attached to the header below it.
                    If bNewLine And tmp <> "" Then
                        sb.Append(tmp)
                        sb.Append(vbLf)
                        tmp = ""
                        bNewLine = False
                    ElseIf tmp <> "" Then
                        sb.Append(vbLf)
                        sb.Append(tmp)
                        tmp = ""
                    Else
                        sb.Append(vbLf)
                    End If
                    bNewLine = False
                    sb.Append("[")
                    sb.Append(Data(c).Section)
                    sb.Append("]")
                    sb.Append(vbLf)
                    ' Entries with Key ";" are in-section comments, written indented and trimmed,
                    ' without "=".
                    If Data(c).Pairs.Key <> ";" Then
                        sb.Append("  ")
                        sb.Append(Data(c).Pairs.Key)
                        ' Pads the key to FormatSpaces columns: with 10, "Width" and "800" give "
                        ' Width     = 800".
                        sb.Append(StrDup(FormatSpaces - Data(c).Pairs.Key.Length, " "))
                        sb.Append("= ")
                        sb.Append(Data(c).Pairs.Value)
                        sb.Append(vbLf)
                    Else
                        sb.Append("  ")
                        sb.Append(Data(c).Pairs.Value.Trim)
                        sb.Append(vbLf)
                    End If
                Else
                    If tmp <> "" Then
                        sb.Append(tmp)
                        tmp = ""
                        bNewLine = False
                    End If
                    If Data(c).Pairs.Key <> ";" Then
                        sb.Append("  ")
                        sb.Append(Data(c).Pairs.Key)
                        sb.Append(StrDup(FormatSpaces - Data(c).Pairs.Key.Length, " "))
                        sb.Append("= ")
                        sb.Append(Data(c).Pairs.Value)
                        sb.Append(vbLf)
                    Else
                        sb.Append("  ")
                        sb.Append(Data(c).Pairs.Value.Trim)
                        sb.Append(vbLf)
                    End If
                End If
                ' Comment entries leave LastSec alone, so a key after a comment continues the
                ' current section without a repeated header.
                If sSection <> ";" And sSection <> "#" Then LastSec = sSection
                ' Reports progress per entry; the call after the loop resets the display.
                cProgress.Count(c + 1, Data.Count, True, "Write sections", True)
            Next
            ' A comment still held after the last entry ends the file.
            If tmp <> "" Then sb.Append(tmp)
            cProgress.Count(-1, -1, False, "-", True)
            ' Encoding.UTF8 makes WriteAllText emit a byte-order mark.
            System.IO.File.WriteAllText(sFile, sb.ToString, System.Text.Encoding.UTF8)
        Catch ex As Exception
            LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try
    End Sub
    ''' <summary>
    ''' Data is replaced only when parsing completes; on any exception it keeps its previous
    ''' content. FileID must convert with CInt, because each entry stores it as an Integer.
    ''' </summary>
    Public Sub GetAll(ByVal FileID As String, ByVal sFile As String, ByRef Data As System.Collections.Generic.List(Of tSections), ByVal Sec As eTemplate)
        'EXEC READING
        Dim tmpData As New System.Collections.Generic.List(Of tSections)
        Dim ListOfStrings As New System.Collections.Generic.List(Of String)
        Dim sTmpToWorkOn As String
        Try
            'Lade Liste mit allen Keys in eine temporäre Liste
            ListOfStrings = Linq.Enumerable.ToList(Of String)(System.IO.File.ReadAllLines(sFile, System.Text.Encoding.UTF8))

            'Suche unsere Tags und entferne den Anfang bis zum Start-Tag
            Dim sTagToFind As String = ""
            Select Case Sec
                Case eTemplate.tmpDefault
                    sTagToFind = "---"
                Case eTemplate.tmpModule
                    sTagToFind = "MODULE"
                Case eTemplate.tmpMain
                    sTagToFind = "MAIN"
            End Select
            ' Contains needs an exact, untrimmed "<TAG>" line, while the loop below matches on
            ' trimmed lines. Lines up to and including the first start tag are removed.
            If ListOfStrings.Contains("<" & sTagToFind & ">") Then
                For i As Integer = 0 To ListOfStrings.Count - 1
                    If Trim(ListOfStrings(i)) = "<" & sTagToFind & ">" Then
                        'Entferne überzählige Zeilen am Anfang bis unser erstes Start-Tag erscheint
                        ListOfStrings.RemoveRange(0, i + 1)
                        Exit For
                    End If
                Next
                ' Searches from the end for the last end tag and removes it along with everything
                ' after it: with 10 lines and the tag at index 7, RemoveRange(7, 3). With no end
                ' tag, the rest of the file is kept.
                For i As Integer = ListOfStrings.Count - 1 To 0 Step -1
                    If Trim(ListOfStrings(i)) = "</" & sTagToFind & ">" Or Trim(ListOfStrings(i)) = "<\" & sTagToFind & ">" Then
                        'Entferne überzählige Zeilen am Ende ab unserem letzten End-Tag
                        If i < ListOfStrings.Count - 1 Then
                            ListOfStrings.RemoveRange(i, ListOfStrings.Count - i)
                        Else
                            'Beim letzten eintrag muss nur dieser gelöscht werden
                            ListOfStrings.RemoveAt(i)
                        End If
                        Exit For
                    End If
                Next
            End If
            'Lese jetzt unsere Liste schnell durch und befülle die endgültige Liste
            Dim sSection As String = ""
            For i As Integer = 0 To ListOfStrings.Count - 1
                ' Tabs are removed anywhere in the line before it is classified.
                ListOfStrings(i) = Replace(ListOfStrings(i), vbTab, "")
                If Trim(ListOfStrings(i)) <> String.Empty Then
                    ' The trimmed line decides whether it is a comment, but the untrimmed line
                    ' sets the section: ";" or "#" in column one marks a free-standing comment,
                    ' while an indented comment takes the current section. SetAllSections relies
                    ' on this split. The raw line is kept as the value.
                    If InStr(Trim(ListOfStrings(i)), ";") = 1 Or InStr(Trim(ListOfStrings(i)), "#") = 1 Then
                        Dim tmp As New tSections
                        If sSection = "" Then
                            tmp.Section = "#"
                        End If
                        If InStr(ListOfStrings(i), ";") = 1 Then
                            tmp.Section = ";"
                        ElseIf InStr(ListOfStrings(i), "#") = 1 Then
                            tmp.Section = "#"
                        Else
                            tmp.Section = sSection
                        End If
                        tmp.FileID = CInt(FileID)
                        tmp.Pairs.Key = ";"
                        tmp.Pairs.Value = ListOfStrings(i)
                        tmpData.Add(tmp)
                    ElseIf InStr(Trim(ListOfStrings(i)), "[") = 1 Then
                        sTmpToWorkOn = Trim(ListOfStrings(i))
                        sTmpToWorkOn = Replace(sTmpToWorkOn, "[", "")
                        sTmpToWorkOn = Replace(sTmpToWorkOn, "]", "")
                        sSection = sTmpToWorkOn
                    Else
                        Dim tmp As New tSections
                        tmp.Section = sSection
                        ' The key is the part before the first "="; the other parts are trimmed
                        ' and joined again with "=", so "Url = a = b" gives key "Url" and value
                        ' "a=b". A non-blank line without "=" makes sParts(1) throw, which ends
                        ' parsing.
                        Dim sParts() As String = Split(ListOfStrings(i), "=")
                        tmp.FileID = CInt(FileID)
                        tmp.Pairs.Key = Trim(sParts(0))
                        tmp.Pairs.Value = Trim(sParts(1))
                        For x As Integer = 2 To UBound(sParts)
                            tmp.Pairs.Value &= "=" & Trim(sParts(x))
                        Next
                        tmpData.Add(tmp)
                    End If
                End If
            Next
            Data = tmpData
        Catch ex As Exception
            LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try
        ListOfStrings = Nothing
        tmpData = Nothing
    End Sub
    ''' <summary>
    ''' Returns the section's key lines, each prefixed with "Section=", which is the format
    ''' MakeListOfIni expects: "Width = 800" under [Main] gives "Main=Width = 800". Returns Nothing
    ''' when the file or header is missing, and an empty list for a section with no keys. The
    ''' default path is written back through the ByRef sFile.
    ''' </summary>
    Public Function GetAllKeysFromSection(ByVal Section As String, Optional ByRef sFile As String = "") As System.Collections.Generic.List(Of String)
        Try
            If sFile = "" Then
                sFile = App.Path & LibProp.FileSettings
            End If
            If System.IO.File.Exists(sFile) Then

                'Lade Liste mit allen Keys in eine temporäre Liste
                Dim data As System.Collections.Generic.List(Of String) = Linq.Enumerable.ToList(Of String)(System.IO.File.ReadAllLines(sFile, System.Text.Encoding.UTF8))
                Dim startTag As Integer = -1
                Section = Replace(Section, "[", "")
                Section = Replace(Section, "]", "")
                ' IndexOf compares whole lines, so the header must stand unindented with no
                ' trailing spaces. The given, lower, upper and proper case spellings are tried in
                ' turn. With the header at index 4, scanning starts at 5.
                startTag = data.IndexOf("[" & Section & "]")
                If startTag = -1 Then startTag = data.IndexOf("[" & LCase(Section) & "]")
                If startTag = -1 Then startTag = data.IndexOf("[" & UCase(Section) & "]")
                If startTag = -1 Then startTag = data.IndexOf("[" & StrConv(Section, VbStrConv.ProperCase) & "]")
                If startTag >= 0 Then
                    startTag += 1
                End If


                If startTag <> -1 Then
                    Dim nextTag As Integer = -1
                    ' The section ends before the next line whose trimmed text starts with "[", or
                    ' at the file's last line.
                    For i As Integer = startTag To data.Count - 1
                        If InStr(Trim(data(i)), "[") = 1 Then
                            nextTag = i - 1
                            Exit For
                        End If
                    Next
                    If startTag > 0 And nextTag = -1 Then nextTag = data.Count - 1
                    Dim cnt As Integer = -1
                    Dim aKeys() As String
                    ' The array is sized for every line of the section, then cut back to the cnt
                    ' matching lines by ReDim Preserve. Blank lines, comment lines and lines
                    ' without "=" are skipped.
                    ReDim aKeys(nextTag - startTag)
                    For x As Integer = startTag To nextTag
                        If data(x) <> String.Empty And data(x).Contains("=") And Not data(x).TrimStart.StartsWith(";") And Not data(x).TrimStart.StartsWith("#") Then
                            cnt += 1
                            aKeys(cnt) = Section & "=" & data(x)
                        End If
                    Next
                    ReDim Preserve aKeys(cnt)
                    Return Linq.Enumerable.ToList(aKeys)
                End If
            End If
        Catch ex As Exception
            LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Each string must split into at least three parts at "=", and the key part must not be empty.
    ''' Section, key and value are trimmed, and further parts are joined back into the value:
    ''' "Main=Width = 800" gives Main, Width, 800. Tabs become spaces in the caller's list itself.
    ''' </summary>
    Public Function MakeListOfIni(ByVal ListString As System.Collections.Generic.List(Of String)) As System.Collections.Generic.List(Of tKeys)
        Try
            If Not ListString Is Nothing Then
                Dim Idx As Integer = -1
                Dim KeysFound As tKeys()
                ' Sized to the input count, then cut back to the Idx entries actually filled.
                ReDim KeysFound(0 To ListString.Count - 1)
                For i As Integer = 0 To ListString.Count - 1
                    ListString(i) = Replace(ListString(i), vbTab, " ")
                    Dim Str() As String = Split(ListString(i), "=")
                    If Str.Count > 2 Then
                        If Str(1) <> String.Empty Then
                            Idx += 1
                            KeysFound(Idx).Section = Str(0).Trim
                            KeysFound(Idx).Key = Str(1).Trim
                            KeysFound(Idx).Value = Str(2).Trim
                            For x As Integer = 3 To UBound(Str)
                                KeysFound(Idx).Value &= "=" & Trim(Str(x))
                            Next
                        End If
                    End If
                Next
                ReDim Preserve KeysFound(0 To Idx)
                Return Linq.Enumerable.ToList(KeysFound)
            End If
        Catch ex As Exception
            LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try
        Return Nothing
    End Function

End Module
End Namespace
