' Shows either an existing file or an HTML page built from a markup fragment in a WebBrowser. The
' toolbar offers print preview, saving the document HTML under a timestamped name, and copying a
' tag-stripped plain text. Callers use one of the two SetValue methods, which fill _PathName,
' _FileName and _Text before showing the form; Save and Copy read those fields later. The window
' position is restored from PosBrowser on load and written back on close.
Imports DralaNix.Lib.LibProp.modProperties
Imports DralaNix.Lib.LOGGING.modErrorLog
Imports DralaNix.Lib.LANG

Public Class fBrowser
    Private Enum execOpt
        OLECMDEXECOPT_DODEFAULT = 0
        OLECMDEXECOPT_PROMPTUSER = 1
        OLECMDEXECOPT_DONTPROMPTUSER = 2
        OLECMDEXECOPT_SHOWHELP = 3
    End Enum
    Private Enum Exec
        OLECMDID_OPTICAL_ZOOM = 63
    End Enum

    Private cScreen As New clsScreen(Me)
    Private _PathName As String
    Private _FileName As String
    Private _Text As String
    ''' <summary>
    ''' Read when the document finishes loading; only SetValue_Vars assigns it, so file mode keeps
    ''' its current value.
    ''' </summary>
    Private _ScrollToEnd As Boolean

    Private Sub Language()
        ' Labels are updated and TransactionEnd is called only when TransactionBegin returns True.
        If TransactionBegin() Then
            Call TransactionRead("$MenuSave", ToolbarButton_Save.Text, "")
            Call TransactionRead("$MenuPrint", ToolbarButton_Print.Text, "")
            Call TransactionRead("$MenuCopy", ToolbarButton_Copy.Text, "")
            Call TransactionEnd()
        End If
    End Sub
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = MainIcon
        Text = ""

        Call cScreen.SetDimensions(PosBrowser)
        Call Language()
    End Sub
    Private Sub fInfoBrowser_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The dimensions are stored before Dispose so the next instance opens at the same place.
        PosBrowser = cScreen.GetDimensions
        Me.Dispose()
    End Sub
    Public Sub SetValue_AsFile(ByVal sFile As String, ByVal bOpenAsDialog As Boolean)
        Try
            _PathName = IO.Path.GetDirectoryName(sFile)
            ' Example: "run.html" becomes "run_" plus a yyyyMMdd_HHmmss stamp plus ".html", saved
            ' by default in the source file's folder.
            _FileName = IO.Path.GetFileNameWithoutExtension(sFile) & "_" & Format(Now, "yyyyMMdd_HHmmss") & IO.Path.GetExtension(sFile)

            ' The Uri constructor rejects a relative path, so the error is logged and the form is
            ' never shown.
            WebBrowser1.Url = New System.Uri(sFile)
            ' The page loads later, so Copy takes its text from the file itself.
            _Text = IO.File.ReadAllText(sFile)

            ' ShowDialog blocks until the form closes, while Show returns at once.
            If bOpenAsDialog Then
                Me.ShowDialog()
            Else
                Me.Show()
            End If
        Catch ex As Exception
            Call WriteError(ex, "", True)
        End Try
    End Sub
    Public Sub SetValue_Vars(ByVal sInfo As String, ByVal SysName As String, ByVal FilePrefix As String, ByVal bOpenAsDialog As Boolean, Optional ByVal Size As Integer = 8, Optional ByVal ScrollToEnd As Boolean = False)
        Try
            _ScrollToEnd = ScrollToEnd


            _PathName = IO.Path.GetDirectoryName(SysName)
            ' The extension is always ".html". Example: prefix "Log_" and SysName "C:\x\sys.cfg"
            ' give "Log_sys_" plus the stamp plus ".html", suggested in C:\x.
            _FileName = FilePrefix & IO.Path.GetFileNameWithoutExtension(SysName) & "_" & Format(Now, "yyyyMMdd_HHmmss") & ".html"
            ' The unwrapped fragment is kept so Copy strips only the caller's own markup.
            _Text = sInfo

            Dim strInfo As New System.Text.StringBuilder
            strInfo.AppendLine("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN""")
            strInfo.AppendLine("""http://www.w3.org/TR/html4/loose.dtd"">")
            strInfo.AppendLine("<meta http-equiv=""content-type"" content=""text/html; charset=utf-8"" />")
            strInfo.AppendLine("<meta http-equiv=""cache-control"" content=""no-cache"">")

            strInfo.AppendLine("<html>")

            strInfo.AppendLine("<title>" & SysName & "</title>")

            strInfo.AppendLine("</head>")
            strInfo.AppendLine("<body style=""font-family:Courier New,Arial; font-size:" & Size & "pt;"">")

            ' Inserted without escaping, so sInfo is treated as HTML.
            strInfo.Append(sInfo)

            strInfo.AppendLine("</body>")
            strInfo.Append("</html>")

            ' Loading is asynchronous, and the scroll-to-end step runs later in DocumentCompleted.
            WebBrowser1.DocumentText = strInfo.ToString

            If bOpenAsDialog Then
                Me.ShowDialog()
            Else
                Me.Show()
            End If
        Catch ex As Exception
            Call WriteError(ex, "", True)
        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    Private Sub ToolbarButton_Print_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolbarButton_Print.Click
        Me.WebBrowser1.ShowPrintPreviewDialog()
    End Sub
    Private Sub ToolbarButton_Save_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolbarButton_Save.Click
        Try

            FolderBrowserDialog1.SelectedPath = _PathName
            FolderBrowserDialog1.Description = "Save protocol file:" & vbCrLf & _FileName
            If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Saves the browser's current HTML, which in file mode is the loaded page source.
                IO.File.WriteAllText(FolderBrowserDialog1.SelectedPath & "\" & _FileName, WebBrowser1.DocumentText)
            End If
        Catch ex As Exception
            Call WriteError(ex, "", True)
        End Try
    End Sub
    Private Sub ToolbarButton_Copy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolbarButton_Copy.Click
        Windows.Forms.Clipboard.Clear()
        Windows.Forms.Clipboard.SetText(RemoveHTML(_Text))
    End Sub
    ''' <summary>
    ''' Each &lt;hr&gt; becomes 60 dashes and every other tag becomes "|". Runs of pipes are then
    ''' collapsed and pipes at line edges removed. The order matters: "&lt;b&gt;A&lt;/b&gt;
    ''' &lt;i&gt;B&lt;/i&gt;" becomes "|A| |B|", then "|A||B|" after the " |" pass, and finally
    ''' "A||B|", because the "||" pass has already run.
    ''' </summary>
    Private Function RemoveHTML(ByVal Text As String) As String
        RemoveHTML = Text
        Try
            Do While RemoveHTML.Contains("<hr>")
                RemoveHTML = Replace(RemoveHTML, "<hr>", StrDup(60, "-"))
            Loop
            ' The lazy pattern matches one tag at a time, and "." does not match a newline, so a
            ' tag split across lines stays.
            RemoveHTML = System.Text.RegularExpressions.Regex.Replace(RemoveHTML, "<.*?>", "|")
            Do While RemoveHTML.Contains("&nbsp;")
                RemoveHTML = Replace(RemoveHTML, "&nbsp;", "")
            Loop

            Do While RemoveHTML.Contains("||")
                RemoveHTML = Replace(RemoveHTML, "||", "|")
            Loop
            Do While RemoveHTML.Contains(" |")
                RemoveHTML = Replace(RemoveHTML, " |", "|")
            Loop
            Do While RemoveHTML.Contains(vbCrLf & "|")
                RemoveHTML = Replace(RemoveHTML, vbCrLf & "|", vbCrLf)
            Loop
            Do While RemoveHTML.Contains("|" & vbCrLf)
                RemoveHTML = Replace(RemoveHTML, "|" & vbCrLf, vbCrLf)
            Loop
            If Strings.Left(RemoveHTML, 1) = "|" Then RemoveHTML = Mid(RemoveHTML, 2)
        Catch ex As Exception
            ' On error the text processed so far is returned, because the function name holds the
            ' running result.
            Call WriteError(ex, "", True)
        End Try
    End Function
    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        Try
            Dim App As Object = WebBrowser1.ActiveXInstance
            ' A late-bound ExecWB call on the ActiveX control passes the trackbar value as the
            ' zoom argument. Failures are shown in a message box, not logged.
            App.ExecWB(Exec.OLECMDID_OPTICAL_ZOOM, execOpt.OLECMDEXECOPT_PROMPTUSER, TrackBar1.Value, IntPtr.Zero)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        If _ScrollToEnd Then
            ' ScrollIntoView(False) aligns the body's bottom with the view, which shows the end of
            ' the text.
            Me.WebBrowser1.Document.Body.ScrollIntoView(False)
        End If
    End Sub
End Class
