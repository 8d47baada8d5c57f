' Builds the language menu from the language files and serves translated strings from the active
' file. Init loads the switches, picks the active language ID from the General section, and reads
' each file's ID and name through GetAll. Finding at least one file sets bLanguageOK, and only
' then do reads use a file. TransactionBegin loads the active file's $-keys into TransactionMap,
' TransactionRead looks up one key with a fallback, and TransactionEnd writes the debug log and
' empties the map.
Option Strict On
Option Explicit On
Option Infer Off

Imports DralaNix.Lib.INI
Imports DralaNix.Lib.LOGGING
Imports DralaNix.Lib.FILES
Imports DralaNix.Lib.LibProp
Imports DralaNix.Lib.Debuging
Imports DralaNix.Lib.Intern

Namespace LANG

Public Module modLanguage
    ''' <summary>
    ''' ID and display name of one language file, filled by GetAll from its id= and name= lines.
    ''' </summary>
    Public Structure tLang
        Public ID As String
        Public Name As String
        Public Datum As String
    End Structure
    Private bLanguageOK As Boolean
    Private SBuilder As System.Text.StringBuilder
    ''' <summary>
    ''' Maps $-keys to their text during a transaction; as a Visual Basic Collection its keys
    ''' compare without regard to case.
    ''' </summary>
    Private TransactionMap As New Collection

    ''' <summary>
    ''' Menu items are matched to languages by position, so oItem needs at least as many drop-down
    ''' items as there are language files. With files for de and en but "fr" configured, nothing
    ''' matches, item 0 is checked and the language falls back to "de".
    ''' </summary>
    Public Sub Init(ByRef oItem As ToolStripMenuItem)
        Try
            Dim alang() As tLang
            Dim b_ok As Boolean
            Dim lKeys As List(Of modINI.tKeys)
            Dim A As Integer

            TimeStart("")

            LoadConstants()

            b_ok = False
            'Language
            lKeys = MakeListOfIni(modINI.GetAllKeysFromSection("General", ""))
            LangActiveID = GetString(lKeys, "Language", "de")
            If LangActiveID = "" Then LangActiveID = "de"
            lKeys = Nothing

            ReDim alang(0)
            With oItem
                If GetAll(alang) Then
                    With CType(.DropDownItems(0), ToolStripMenuItem)
                        .Enabled = True
                        .Tag = alang(0).ID
                        .Text = alang(0).Name
                    End With
                    For A = 0 To UBound(alang)
                        With CType(.DropDownItems(A), ToolStripMenuItem)
                            .Visible = True
                            .Tag = alang(A).ID
                            .Text = alang(A).Name
                            If alang(A).ID = LangActiveID Then
                                b_ok = True
                                .Checked = True
                            End If
                        End With
                    Next

                Else
                    CType(.DropDownItems(0), ToolStripMenuItem).Enabled = False
                    b_ok = False
                End If

                If Not b_ok Then
                    CType(.DropDownItems(0), ToolStripMenuItem).Checked = True
                    LangActiveID = "de"
                End If
            End With

            TimeSave("")
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub

    ''' <summary>
    ''' Stays False when no file is found or any step raises; otherwise the array holds one entry
    ''' per file in listing order. Only the text between the first and second "=" is taken, and a
    ''' file's scan stops once ID and Name are both found. A matching line without "=" makes the
    ''' index raise, which the Catch logs.
    ''' </summary>
    Private Function GetAll(ByRef aLangActiveID() As tLang) As Boolean
        Try
            Dim alFiles As List(Of String)
            Dim AI As Integer

            alFiles = FILES.modPaths.GetAllFilesOfPath(App.Path & PathLanguage, "*" & FileLanguage)
            If alFiles.Count = 0 Then Exit Function

            ReDim aLangActiveID(alFiles.Count - 1)

            TimeStart("")

            For AI = 0 To alFiles.Count - 1
                ' Set for every file, so it ends True whenever at least one language file exists.
                bLanguageOK = True
                Dim Texte As List(Of String)
                Dim A As Integer

                Texte = System.IO.File.ReadAllLines(alFiles(AI), System.Text.Encoding.UTF8).ToList
                For A = 0 To Texte.Count - 1
                    If InStr(Texte(A).ToLower.Trim, "id", CompareMethod.Binary) = 1 Then
                        Dim BlockSegment As String()
                        BlockSegment = Split(Texte(A), "=", , CompareMethod.Binary)
                        aLangActiveID(AI).ID = BlockSegment(1).Trim
                    End If
                    If InStr(Texte(A).ToLower.Trim, "name", CompareMethod.Binary) = 1 Then
                        Dim BlockSegment As String()
                        BlockSegment = Split(Texte(A), "=", , CompareMethod.Binary)
                        aLangActiveID(AI).Name = BlockSegment(1).Trim
                    End If
                    If aLangActiveID(AI).ID <> "" And aLangActiveID(AI).Name <> "" Then Exit For
                Next
                Texte = Nothing
            Next

            TimeSave("")

            alFiles = Nothing

            GetAll = True
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Function

    ''' <summary>
    ''' Each line starting with "$" becomes one entry: "$StringStatus = Zustand" gives key
    ''' "$StringStatus" and text "Zustand". The first occurrence of a key wins, and later ones are
    ''' only logged, as text=key, when language debugging is on. The buffer created here is used by
    ''' TransactionRead and TransactionEnd, so they must follow this call.
    ''' </summary>
    Public Function TransactionBegin() As Boolean
        Dim Texte As List(Of String)
        Dim A As Integer

        Try
            SBuilder = New System.Text.StringBuilder

            If bLanguageOK Then
                TransactionMap.Clear()
                Texte = System.IO.File.ReadAllLines(App.Path & PathLanguage & LangActiveID & FileLanguage, System.Text.Encoding.UTF8).ToList


                TimeStart("")

                For A = 0 To Texte.Count - 1
                    ' A key line without "=" carries no text and is passed over.
                    If InStr(Texte(A).Trim, "$", CompareMethod.Binary) = 1 AndAlso Texte(A).Contains("=") Then
                        Dim BlockSegment As String()
                        BlockSegment = Split(Texte(A), "=", , CompareMethod.Binary)
                        If Not TransactionMap.Contains(BlockSegment(0).Trim) Then
                            TransactionMap.Add(BlockSegment(1).Trim, BlockSegment(0).Trim)
                        Else
                            If b_LanguageDebug Then
                                SBuilder.Append(LangActiveID)
                                SBuilder.Append(" Language double: ")
                                SBuilder.Append(BlockSegment(1).Trim)
                                SBuilder.Append("=")
                                SBuilder.AppendLine(BlockSegment(0).Trim)
                            End If
                        End If
                    End If
                Next

                TimeSave("")
            End If

            TransactionBegin = True
        Catch ex As Exception
            WriteError(ex, "", True)
            ' A language file that cannot be read leaves the map empty, so every read gives its
            ' default text.
            TransactionBegin = True
        End Try
    End Function

    ''' <summary>
    ''' An empty Defaults makes the control's current text the fallback, and the result is also
    ''' written back through ControlTextOrString. With marking on, a found "Zustand" becomes
    ''' "[Zustand]" and a missing key with default "Status" becomes "[? Status ?]". An empty text,
    ''' whether the key is missing or mapped to nothing, counts as a failure.
    ''' </summary>
    Public Function TransactionRead(ByRef Key As String, ByRef ControlTextOrString As String, Optional ByVal Defaults As String = "") As String
        'Langstring
        Try
            TransactionRead = ""
            If Defaults = "" Then Defaults = ControlTextOrString

            If bLanguageOK Then
                If IsOpenSplashScreen Then SplashScreen.RefreshSplash(Nothing)
                If TransactionMap.Contains(Key) Then
                    TransactionRead = CStr(TransactionMap.Item(Key))
                End If
            Else
                ' Without any language file the default is used as is; it only counts as a failure
                ' when the default itself is empty.
                TransactionRead = Defaults
            End If

            If TransactionRead = "" Then
                If b_LanguageDebug Then
                    SBuilder.Append(App.LongVerWithTitle)
                    SBuilder.Append(" ")
                    SBuilder.Append(LangActiveID)
                    SBuilder.Append(" Language fail: ")
                    SBuilder.Append(Key)
                    SBuilder.Append("=")
                    SBuilder.AppendLine(Defaults)
                End If

                If b_LanguageMarkComplete Then
                    TransactionRead = "? " & Defaults & " ?"
                Else
                    TransactionRead = Defaults
                End If
            End If

            If b_LanguageMarkComplete Then TransactionRead = "[" & TransactionRead & "]"
            ControlTextOrString = TransactionRead
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Function

    ''' <summary>
    ''' Appends the collected log lines to the language log in one write and drops the buffer, so
    ''' further reads need a new TransactionBegin.
    ''' </summary>
    Public Sub TransactionEnd()
        'Langstring
        Try
            If SBuilder.Length > 0 Then
                System.IO.File.AppendAllText(App.Path & FileLangLog, SBuilder.ToString, System.Text.Encoding.UTF8)
            End If
            SBuilder = Nothing

            If Not bLanguageOK Then Exit Sub
            ' Translations therefore exist only between TransactionBegin and TransactionEnd.
            TransactionMap.Clear()
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub

    ''' <summary>
    ''' Expects at least ten drop-down entries of type ToolStripMenuItem; fewer raise, since this
    ''' method has no handler.
    ''' </summary>
    Public Sub UnCheckedAllMenuItems(ByRef oItem As ToolStripMenuItem)
        Dim A As Integer
        For A = 0 To 9
            CType(oItem.DropDownItems(A), ToolStripMenuItem).Checked = False
        Next
    End Sub
End Module
End Namespace
