''' <summary>
''' Decides which text lines are shown: Compare_History filters a line against the hide list, and
''' Search matches it against the search list. Both lists are filled and emptied through the
''' write-only _Set and _Del properties, which ignore a duplicate add or a missing removal. Because
''' tSearch is a structure, two entries count as the same when both Typ and SearchString match.
''' Prefix checks use CompareMethod, while text terms are matched case-insensitively through ToLower
''' whatever CompareMethod is set to.
''' </summary>
Public Class clsListViewSearch

    Private mHide As New List(Of tSearch)
    Private mSearch As New List(Of tSearch)

    ''' <summary>
    ''' Used only by the StartsWith prefix checks in Compare_History.
    ''' </summary>
    Private mCompareMethod As StringComparison = StringComparison.CurrentCultureIgnoreCase
    Public Property CompareMethod() As StringComparison
        Get
            Return mCompareMethod
        End Get
        Set(ByVal Value As StringComparison)
            mCompareMethod = Value
        End Set
    End Property

    Public WriteOnly Property SearchString_Set() As tSearch
        Set(ByVal Value As tSearch)
            If Not mSearch.Contains(Value) Then
                mSearch.Add(Value)
            End If
        End Set
    End Property
    Public WriteOnly Property SearchString_Del() As tSearch
        Set(ByVal Value As tSearch)
            If mSearch.Contains(Value) Then
                mSearch.Remove(Value)
            End If
        End Set
    End Property

    Public WriteOnly Property HideString_Set() As tSearch
        Set(ByVal Value As tSearch)
            If Not mHide.Contains(Value) Then
                mHide.Add(Value)
            End If
        End Set
    End Property
    Public WriteOnly Property HideString_Del() As tSearch
        Set(ByVal Value As tSearch)
            If mHide.Contains(Value) Then
                mHide.Remove(Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns True to show the line. Every hide rule runs in list order and each match overwrites
    ''' the result, so the last rule that writes decides. For example, a TextShow entry with ";" can
    ''' set True again after an earlier rule set False. Blank input returns True without checking
    ''' any rule.
    ''' </summary>
    Public Function Compare_History(ByVal oP As String) As Boolean
        Compare_History = True

        Dim sP As String = oP.Trim
        If sP = "" Then Exit Function
        ' Runs of spaces collapse to one, so the line "a   b" matches the term "a b".
        While sP.Contains("  ") : sP = Replace(sP, "  ", " ") : End While


        For i = 0 To mHide.Count - 1
            Dim T As tSearch = mHide(i)
            Select Case T.Typ

                Case eSearch.Acknowledge
                    ' Acknowledge only looks at lines with the prefix TR|10| or TR|15|; all other
                    ' lines pass this rule unchanged.
                    If Not (sP.StartsWith("TR|10|", mCompareMethod) Or sP.StartsWith("TR|15|", mCompareMethod)) Then Continue For
                    Dim sT() As String = Split(sP, "|")
                    ' A line without a fifth field, or without bytes in it, is not checked.
                    If UBound(sT) < 4 Then Continue For
                    Dim bP() As Byte = CONVRT.modConverts.GetStringAsByteArray(sT(4).Trim)
                    ' The field is read as bytes, and the line is hidden when the third byte is
                    ' &HF; fewer than three bytes leave it shown.
                    If bP IsNot Nothing AndAlso UBound(bP) >= 2 AndAlso bP(2) = &HF Then
                        Compare_History = False
                    End If

                Case eSearch.CardCheck

                    If Not (sP.StartsWith("TR|10|", mCompareMethod) Or sP.StartsWith("TR|15|", mCompareMethod)) Then Continue For
                    Dim sT() As String = Split(sP, "|")
                    If UBound(sT) < 4 Then Continue For
                    Dim bP() As Byte = CONVRT.modConverts.GetStringAsByteArray(sT(4).Trim)
                    ' And binds tighter than Or here. The line is hidden when bytes 5 and 6 are
                    ' &H20 and &H0, or when byte 7 is &H21. The test needs at least eight bytes.
                    If bP IsNot Nothing AndAlso UBound(bP) >= 7 AndAlso (bP(5) = &H20 And bP(6) = &H0 Or bP(7) = &H21) Then
                        Compare_History = False
                    End If

                Case eSearch.CPUIntern

                    ' CPUIntern, TCPInfos and Status each hide every line that starts with their
                    ' fixed prefix, with no further test.
                    If Not sP.StartsWith("TR|11|", mCompareMethod) Then Continue For
                    Compare_History = False

                Case eSearch.TCPInfos

                    If Not sP.StartsWith("IN|", mCompareMethod) Then Continue For
                    Compare_History = False

                Case eSearch.Status

                    If Not sP.StartsWith("ST|", mCompareMethod) Then Continue For
                    Compare_History = False

                Case eSearch.TextShow

                    ' TextShow keeps only matching lines. With ";" the result is first set False
                    ' and turns True when any non-empty term occurs, so "err;;warn" shows lines
                    ' containing "err" or "warn". Without ";" a line missing the term is hidden.
                    If T.SearchString.Contains(";") Then
                        Dim sT() As String = Split(T.SearchString, ";")
                        Compare_History = False
                        For n = 0 To UBound(sT)
                            If sT(n) <> "" And sP.ToLower.Contains(sT(n).ToLower) Then
                                Compare_History = True
                            End If
                        Next

                    Else
                        If Not sP.ToLower.Contains(T.SearchString.ToLower) Then
                            Compare_History = False
                        End If
                    End If


                Case eSearch.TextHide

                    ' TextHide hides a line that contains any non-empty ";" term, or that contains
                    ' the whole string when there is no ";".
                    If T.SearchString.Contains(";") Then
                        Dim sT() As String = Split(T.SearchString, ";")
                        For n = 0 To UBound(sT)
                            If sT(n) <> "" And sP.ToLower.Contains(sT(n).ToLower) Then
                                Compare_History = False
                            End If
                        Next

                    ElseIf sP.ToLower.Contains(T.SearchString.ToLower) Then
                        Compare_History = False
                    End If

            End Select

        Next i

    End Function

    ''' <summary>
    ''' Returns True when the text of any eSearch.Search entry, or one of its ";" terms, occurs in
    ''' P, ignoring case. Other entry types are skipped, and an empty list or a blank P gives False.
    ''' </summary>
    Public Function Search(ByVal P As String) As Boolean

        Search = False

        If P.Trim = "" Then Exit Function
        While P.Contains("  ") : P = Replace(P, "  ", " ") : End While

        For i = 0 To mSearch.Count - 1
            Dim T As tSearch = mSearch(i)

            Select Case T.Typ

                Case eSearch.Search
                    If T.SearchString.Contains(";") Then
                        Dim sT() As String = Split(T.SearchString, ";")
                        For n = 0 To UBound(sT)
                            If sT(n) <> "" And P.ToLower.Contains(sT(n).ToLower) Then
                                Search = True
                            End If
                        Next
                    ElseIf P.ToLower.Contains(T.SearchString.ToLower) Then
                        Search = True
                    End If

            End Select

        Next i

    End Function

    ''' <summary>
    ''' ShowAll is tested by neither method; Search is used only by Search, and the other values
    ''' only by Compare_History.
    ''' </summary>
    Public Enum eSearch
        ShowAll
        Acknowledge
        CardCheck
        CPUIntern
        TCPInfos
        Status
        TextHide
        TextShow
        Search
    End Enum

    Public Structure tSearch
        Public Typ As eSearch
        Public SearchString As String
    End Structure



End Class
