' Checks that HelpRun writes the requested anchor into inclink.js and looks for the help index of
' the active language. It falls back to English and then German, reporting each step in a message
' box. Each test starts from an empty help folder under the test data directory. Run collects the
' box texts and restores PATH and the active language afterwards.
Imports DralaNix.Lib.HTMLHELP
Imports DralaNix.Lib.LibProp

Public Class HelpTests
    Private ReadOnly Help As String = App.Path & TestEnv.DataDir & "help/"

    Public Sub New()
        TestEnv.Init()
        If IO.Directory.Exists(Help) Then IO.Directory.Delete(Help, True)
        IO.Directory.CreateDirectory(Help)
    End Sub

    ' Runs HelpRun with no opener (xdg-open, ...) on PATH, so no browser starts, and returns the boxes.
    Private Shared Function Run(ByVal Lang As String, ByVal Link As String) As List(Of String)
        ' Both values are saved before they change and put back in Finally, so a failing HelpRun
        ' leaves later tests with the real PATH and language.
        Dim OldPath As String = Environment.GetEnvironmentVariable("PATH"), OldLang As String = LangActiveID
        LangActiveID = Lang
        Using c As New MsgBoxCloser
            ' PATH is changed inside the Using, so the box closer is already active when HelpRun
            ' shows its boxes.
            Environment.SetEnvironmentVariable("PATH", App.Path & TestEnv.DataDir)
            Try
                HelpRun(Link)
            Finally
                Environment.SetEnvironmentVariable("PATH", OldPath)
                LangActiveID = OldLang
            End Try
            Return c.Texts
        End Using
    End Function

    <Fact>
    Public Sub HelpSetsTheLinkAndOpensTheActiveLanguage()
        WriteData("help/fr/icsindex.html", "<html></html>")
        Assert.Equal({"Error! No browser found!"}, Run("fr", "ipmanager"))
        ' The link is stored with a leading # as a JavaScript variable in the help folder.
        Assert.Equal("var IncludeLink = ""#ipmanager"";", IO.File.ReadAllText(Help & "inclink.js"))
    End Sub

    <Fact>
    Public Sub MissingLanguagesFallBackToEnglishThenGerman()
        WriteData("help/en/icsindex.html", "<html></html>")
        Assert.Equal({"Helpfile not found! Load English-Helpfile!", "Error! No browser found!"}, Run("fr", "a"))
        IO.Directory.Delete(Help & "en", True)
        WriteData("help/de/icsindex.html", "<html></html>")
        Assert.Equal({"Helpfile not found! Load English-Helpfile!", "Helpfile not found! Load German-Helpfile!", "Error! No browser found!"}, Run("fr", "b"))
        IO.Directory.Delete(Help & "de", True)
        ' With no language folder left, the run ends with "No Helpfiles found!" instead of the
        ' browser message.
        Assert.Equal({"Helpfile not found! Load English-Helpfile!", "Helpfile not found! Load German-Helpfile!", "No Helpfiles found!"}, Run("fr", "c"))

        ' The log is deleted first so only this run's text is checked. With bHelpDebug on, the
        ' requested link is written to FileHelpLog.
        IO.File.Delete(App.Path & FileHelpLog)
        modHelp.bHelpDebug = True
        Run("fr", "logged")
        modHelp.bHelpDebug = False
        Assert.Contains("logged", IO.File.ReadAllText(App.Path & FileHelpLog))
    End Sub
End Class
