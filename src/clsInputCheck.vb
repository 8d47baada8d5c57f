' Filters what a user types into a TextBox, ToolStripTextBox or ComboBox according to a chosen
' check mode. Each public overload copies the control's text, color and caret position into a
' tBox, lets Work strip or replace characters, and writes the result back. Work turns the color
' red when it changes anything. The overload then starts the shared timer, whose TimeEnd handler
' sets every remembered control back to the window text color, giving a short red flash.
#Region " Imports "

Imports System.Windows.Forms

#End Region

Public Class clsInputCheck

#Region " Public enums "

    ''' <summary>
    ''' kpTextNoLimitterWatch, kpTextNoLimitter, kpHostNameRepl and kpFileName replace characters
    ''' from a table; every other value keeps only the characters in a fixed list.
    ''' </summary>
    Public Enum eInputCheck
        kpBits
        kpFilter
        kpAdress
        kpHostNameRepl
        kpHostNameInp
        kpNum
        kpHex
        kpFileName
        kpPhone
        kpIP
        kpSQL
        kpTextNoLimitter
        kpTextNoLimitterWatch
    End Enum

#End Region

#Region " Privat Member "

    ''' <summary>
    ''' Handed to tmrStart as the first argument whenever a check turns the text red.
    ''' </summary>
    Private Const _FlashTime As Integer = 300

    ''' <summary>
    ''' One field per control kind holds the last control checked, so the timer can reset its color.
    ''' A later call with another control of the same kind replaces it, and the earlier control is
    ''' then no longer reset.
    ''' </summary>
    Private _InputChecked_TextBox As TextBox
    Private _InputChecked_ToolStripTextBox As ToolStripTextBox
    Private _InputChecked_ComboBox As ComboBox

    Private WithEvents cCheckTextBoxInputTimer As New clsTimer()

#End Region

#Region " private timer event "

    ''' <summary>
    ''' Resets every remembered control, not only the one whose check started the timer.
    ''' </summary>
    Private Sub cCheckTextBoxInputTimer_TimeEnd() Handles cCheckTextBoxInputTimer.TimeEnd
        If _InputChecked_TextBox IsNot Nothing Then
            _InputChecked_TextBox.ForeColor = SystemColors.WindowText
        End If
        If _InputChecked_ToolStripTextBox IsNot Nothing Then
            _InputChecked_ToolStripTextBox.ForeColor = SystemColors.WindowText
        End If
        If _InputChecked_ComboBox IsNot Nothing Then
            _InputChecked_ComboBox.ForeColor = SystemColors.WindowText
        End If
    End Sub

#End Region

#Region " Public methods "

    ''' <summary>
    ''' The color is read back from the control after the write-back, so the flash starts whenever
    ''' that color equals Color.Red, which Work sets on any change.
    ''' </summary>
    Public Sub CheckTextBoxInput(ByVal Typ As eInputCheck, ByRef TB As TextBox)
        _InputChecked_TextBox = TB

        With _InputChecked_TextBox
            Dim tbx As tBox

            ' tBox is a structure, so tbx is a copy; Work receives it ByRef, and its changes reach
            ' the control only through the three assignments after the call.
            tbx.Text = .Text
            tbx.ForeColor = .ForeColor
            tbx.SelectionStart = .SelectionStart

            Work(Typ, tbx)

            .Text = tbx.Text
            .ForeColor = tbx.ForeColor
            .SelectionStart = tbx.SelectionStart

            If .ForeColor = Color.Red Then
                cCheckTextBoxInputTimer.tmrStart(_FlashTime, clsTimer.eTimerMode.One, 0)
            End If
        End With
    End Sub

    Public Sub CheckTextBoxInput(ByVal Typ As eInputCheck, ByRef TB As ToolStripTextBox)
        _InputChecked_ToolStripTextBox = TB

        With _InputChecked_ToolStripTextBox
            Dim tbx As tBox

            tbx.Text = .Text
            tbx.ForeColor = .ForeColor
            tbx.SelectionStart = .SelectionStart

            Work(Typ, tbx)

            .Text = tbx.Text
            .ForeColor = tbx.ForeColor
            .SelectionStart = tbx.SelectionStart

            If .ForeColor = Color.Red Then
                cCheckTextBoxInputTimer.tmrStart(_FlashTime, clsTimer.eTimerMode.One, 0)
            End If
        End With
    End Sub

    Public Sub CheckTextBoxInput(ByVal Typ As eInputCheck, ByRef TB As ComboBox)
        _InputChecked_ComboBox = TB

        With _InputChecked_ComboBox
            Dim tbx As tBox

            tbx.Text = .Text
            tbx.ForeColor = .ForeColor
            tbx.SelectionStart = .SelectionStart

            Work(Typ, tbx)

            .Text = tbx.Text
            .ForeColor = tbx.ForeColor
            .SelectionStart = tbx.SelectionStart

            If .ForeColor = Color.Red Then
                cCheckTextBoxInputTimer.tmrStart(_FlashTime, clsTimer.eTimerMode.One, 0)
            End If
        End With
    End Sub

#End Region

#Region " Private Work Methode "

    ''' <summary>
    ''' Carries the three control values Work needs, so one Work serves all three control kinds.
    ''' </summary>
    Private Structure tBox
        Public Text As String
        Public ForeColor As Color
        Public SelectionStart As Integer
    End Structure

    ''' <summary>
    ''' Either keeps only the listed characters (APush True) or swaps each SearchString entry for
    ''' the ChangeString entry at the same index. On any change it turns the color red and moves the
    ''' caret back by KeyP.
    ''' </summary>
    Private Sub Work(ByVal Typ As eInputCheck, ByRef Data As tBox)
        Dim SearchString() As String
        Dim ChangeString() As String

        Dim KeyP As Integer
        Dim APush As Boolean
        Dim Pos As Integer

        Try
            SearchString = Nothing
            ChangeString = Nothing

            APush = False
            Pos = Data.SelectionStart
            KeyP = 0

            Select Case Typ
                Case eInputCheck.kpTextNoLimitterWatch
                    SearchString = {"|", "%"}
                    ChangeString = {"", ""}

                    APush = False

                Case eInputCheck.kpTextNoLimitter
                    SearchString = {".", "|"}
                    ChangeString = {"", ""}

                    APush = False
                Case eInputCheck.kpHostNameInp
                    SearchString = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9",
                                    "a", "b", "c", "d", "e", "f", "g", "h", "i", "j", "k", "l", "m", "n", "o", "p", "q", "r", "s", "t", "u", "v", "w", "x", "y", "z",
                                    "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z",
                                    "_"}
                    APush = True

                Case eInputCheck.kpHostNameRepl
                    SearchString = {
                        " ", "€", "@", ">", "<", "|", "µ", ",", ";", ".", ":", "-", "#", "'",
                        "~", "+", "*", "`", "´", "}", "{", "\", "³", "²", "?", "=", "]", "[", ")", "(", "/", "&", "%", "$", "§", """", "!", "^", "°", "ß", "ä", "ö", "ü", "Ä", "Ö", "Ü"}
                    ' Must match SearchString in length and order, because entry n replaces entry n.
                    ' The space becomes "_", umlauts and ß are spelled out, and everything else is
                    ' deleted.
                    ChangeString = {
                        "_",
                        "", "", "", "", "", "", "", "", "", "",
                        "", "", "", "", "", "", "", "", "", "",
                        "", "", "", "", "", "", "", "", "", "",
                        "", "", "", "", "", "", "", "",
                        "ss", "ae", "oe", "ue", "AE", "OE", "UE"}

                    APush = False
                Case eInputCheck.kpFileName
                    SearchString = {
                        "#", ";", "\", "/", ":", "*",
                        "?", """", "<", ">", "|", "ä",
                        "ö", "ü", "Ä", "Ö", "Ü", "_", "%"}

                    ' Paired by index with SearchString. "_" and "%" become spaces, umlauts are
                    ' spelled out, and the rest is deleted.
                    ChangeString = {
                        "", "", "", "", "", "",
                        "", "", "", "", "", "ae",
                        "oe", "ue", "AE", "OE", "UE", " ", " "}

                    APush = False

                Case eInputCheck.kpFilter
                    SearchString = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", ".", " "}
                    APush = True
                Case eInputCheck.kpBits
                    SearchString = {"0", "1"}
                    APush = True
                Case eInputCheck.kpAdress
                    SearchString = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", ".", ":"}
                    APush = True
                Case eInputCheck.kpNum
                    SearchString = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}
                    APush = True
                Case eInputCheck.kpHex
                    ' Uppercasing happens first and never turns the text red, so lowercase input
                    ' is never removed in this mode.
                    Data.Text = Data.Text.ToUpper
                    SearchString = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "a", "b", "c", "d", "e", "f", "A", "B", "C", "D", "E", "F"}
                    APush = True
                Case eInputCheck.kpPhone
                    SearchString = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "#", "*"}
                    APush = True
                Case eInputCheck.kpIP
                    SearchString = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", ".", ":"}
                    APush = True
                Case eInputCheck.kpSQL
                    SearchString = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", ".", "(", ")", "a", "n", "d", "o", "r",
                                    "A", "N", "D", "O", "R",
                                    "|", "&", " "}
                    APush = True
                Case Else

            End Select
            If APush = True Then
                ' Loops over a snapshot of the original text, so a character removed earlier in
                ' the loop is still visited; visiting it again changes no text but sets red once
                ' more.
                For Each Code As Char In Data.Text.ToArray
                    If SearchString.Contains(Code) = False Then
                        ' The caret moves back only one place, however many characters go. In
                        ' "12a3" with the caret after "a" (Pos 3), the result is "123" with the
                        ' caret at 2. Pos is compared with the text as shortened so far, so a
                        ' caret at the end does not move.
                        If Pos < Len(Data.Text) Then
                            KeyP = 1
                        End If

                        While InStr(Data.Text, Code) <> 0
                            Data.Text = Replace(Data.Text, Code, "", 1, -1, CompareMethod.Binary)
                        End While

                        Data.ForeColor = Color.Red
                    End If
                Next
            Else
                For n As Integer = 0 To UBound(SearchString)
                    If Data.Text.Contains(SearchString(n)) = True Then
                        If Pos < Len(Data.Text) Then
                            KeyP = 1
                        End If

                        ' Longer replacements pull KeyP down by their extra length. In "Mä" with
                        ' the caret at the end (Pos 2, Len 2), KeyP stays 0 and then drops by 1,
                        ' so the caret lands at 3, after "Mae". With the caret before the end,
                        ' KeyP becomes 1 - 1 = 0 and the caret stays where it was.
                        If ChangeString(n).Length > 1 Then
                            KeyP = KeyP - (ChangeString(n).Length - 1)
                        End If

                        While Data.Text.Contains(SearchString(n)) = True
                            Data.Text = Replace(Data.Text, SearchString(n), ChangeString(n), 1, -1, CompareMethod.Binary)
                        End While

                        Data.ForeColor = Color.Red
                    End If
                Next
            End If
            ' A result below zero leaves Data.SelectionStart at the original Pos.
            If Pos - KeyP >= 0 Then
                Data.SelectionStart = Pos - KeyP
            End If

        Catch ex As Exception
            ' Changes made to Data before the exception stay, and the caller still writes them
            ' back to the control.
            [Lib].LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try
    End Sub

#End Region

End Class
