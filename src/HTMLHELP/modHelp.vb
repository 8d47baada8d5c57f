Namespace HTMLHELP
Public Module modHelp

    Public bHelpDebug As Boolean
    Public GlobLinkName As String
    Public GlobLinkNameLast As String

    Public Sub HelpRun(LinkName As String)
        Try
            Dim File As String = "", Lang As String = ""

            ' The script is overwritten on each call, and Chr(34) supplies the quotes, so LinkName
            ' "Start" yields: var IncludeLink = "#Start";
            System.IO.File.WriteAllText(modAppInfo.App.Path & DralaNix.Lib.LibProp.modProperties.PathHelp & "inclink.js", "var IncludeLink = " & Chr(34) & "#" & LinkName & Chr(34) & ";")

            If bHelpDebug Then WriteLinks(LinkName)

            Lang = DralaNix.Lib.LibProp.modProperties.LangActiveID

            File = modAppInfo.App.Path & DralaNix.Lib.LibProp.modProperties.PathHelp & Lang & "\" & "icsindex.html"

            If System.IO.File.Exists(File) = False Then
                MsgBox("Helpfile not found! Load English-Helpfile!", MsgBoxStyle.Information)
                Lang = "en"
                File = modAppInfo.App.Path & DralaNix.Lib.LibProp.modProperties.PathHelp & Lang & "\" & "icsindex.html"
            End If

            ' This check runs after the English fallback, so German is tried only when both the
            ' active language and English are missing, and a message box appears at each step.
            If System.IO.File.Exists(File) = False Then
                MsgBox("Helpfile not found! Load German-Helpfile!", MsgBoxStyle.Information)
                Lang = "de"
                File = modAppInfo.App.Path & DralaNix.Lib.LibProp.modProperties.PathHelp & Lang & "\" & "icsindex.html"
            End If

            If System.IO.File.Exists(File) = False Then
                MsgBox("No Helpfiles found!", MsgBoxStyle.Information)
                Exit Sub
            End If

            Try
                ' A launch failure shows its own message instead of reaching the outer handler's
                ' error log.
                System.Diagnostics.Process.Start("file://" & File)
            Catch Excep As Exception
                MsgBox("Error! No browser found!", MsgBoxStyle.Exclamation)
            End Try
        Catch ex As Exception
            ' Reached if, for example, writing inclink.js fails; in that case no help page is
            ' opened.
            DralaNix.Lib.LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try

    End Sub

    Public Sub WriteLinks(ByVal sMsg As String)
        Try
            Dim clsFiles As New DralaNix.Lib.Files.clsFiles
            clsFiles.Write(modAppInfo.App.Path & DralaNix.Lib.LibProp.modProperties.FileHelpLog, sMsg, False, False, 0, False)
            clsFiles = Nothing
        Catch ex As Exception
            DralaNix.Lib.LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try

    End Sub

End Module
End Namespace
