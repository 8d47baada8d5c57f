' Checks the language module against two language files written per test. Init fills a menu from
' the .lng files and checks the saved language. The Transaction calls read strings with fallback,
' marking and logging as set in constants.ini, and LibProp.Language pushes the strings onto the
' library's forms. InitMenu rewrites settings.ini and constants.ini and reruns Init on a fresh
' ten-item menu, so each step runs with its own settings.
Imports DralaNix.Lib.LANG
Imports DralaNix.Lib.LibProp

Public Class LanguageTests
    Public Sub New()
        TestEnv.Init()
        PathLanguage = DataDir & "lang/"
        FileLanguage = ".lng"
        WriteData("lang/fr.lng", "ID = fr", "Name = Francais", "$StringStatus = Etat")
        ' The second $Dup line shows below that the first occurrence of a key wins.
        WriteData("lang/en.lng", "ID = en", "Name = English", "$StringObservSystems = Watched", "$Dup = first", "$Dup = second")
    End Sub

    Private Shared Function InitMenu(ByVal ID As String, ParamArray Constants() As String) As ToolStripMenuItem
        WriteData("settings.ini", "[General]", "Language = " & ID)
        WriteData("constants.ini", {"[Constants]"}.Concat(Constants).ToArray())
        Dim m As New ToolStripMenuItem
        For i As Integer = 0 To 9
            m.DropDownItems.Add(New ToolStripMenuItem)
        Next
        modLanguage.Init(m)
        Return m
    End Function

    <Fact>
    Public Sub InitListsTheFilesAndChecksTheSavedLanguage()
        For Each ID As String In {"fr", "en"}
            ' The filled items carry the language ID as Tag and the file's Name line as text. The
            ' checked item matches the saved language, which also becomes LangActiveID.
            Dim Items As List(Of ToolStripItem) = InitMenu(ID).DropDownItems.Cast(Of ToolStripItem).Where(Function(i) i.Tag IsNot Nothing).ToList()
            Assert.Subset(New HashSet(Of String)(Items.Select(Function(i) i.Text)), New HashSet(Of String) From {"Francais", "English"})
            Assert.Equal(ID, Items.Cast(Of ToolStripMenuItem).Single(Function(i) i.Checked).Tag)
            Assert.Equal(ID, LangActiveID)
        Next
    End Sub

    <Fact>
    Public Sub TransactionReadFallsBackMarksAndLogs()
        WriteData("lang/en.lng", "ID = en", "Name = English", "$NoText", "$Dup = first", "$Dup = second")
        InitMenu("en")
        Dim Caption As String = "Caption"
        Using c As New MsgBoxCloser
            ' With a loadable language file, TransactionBegin succeeds without any message box.
            Assert.True(TransactionBegin())
            Assert.Empty(c.Texts)
        End Using
        ' An unknown key returns the caption unchanged. A known key, found regardless of case,
        ' returns its first value and also writes it into the caption.
        Assert.Equal("Caption", TransactionRead("$Nope", Caption))
        Assert.Equal("first", TransactionRead("$DUP", Caption, "x"))
        Assert.Equal("first", Caption)
        TransactionEnd()

        ' LanguageMarkCompl wraps found texts in brackets and missing ones in "[? … ?]" around the
        ' default. LanguageLogFail writes each missing key with its default to FileLangLog, where
        ' it is found after TransactionEnd.
        InitMenu("en", "LanguageLogFail = 1", "LanguageMarkCompl = 1")
        IO.File.Delete(App.Path & FileLangLog)
        Try
            TransactionBegin()
            Assert.Equal("[first]", TransactionRead("$Dup", Caption))
            Assert.Equal("[? Def ?]", TransactionRead("$Nope", Caption, "Def"))
            TransactionEnd()
            Assert.Contains("Language fail: $Nope=Def", IO.File.ReadAllText(App.Path & FileLangLog))
        Finally
            ' Plain settings are restored so marking and logging do not reach other tests.
            InitMenu("en")
        End Try
    End Sub

    <Fact>
    Public Sub LibraryStringsComeFromTheActiveLanguage()
        InitMenu("en")
        LibProp.Language()
        Dim f As New fSplash
        f.Show()
        Try
            Assert.Equal("Watched", FindControl(Of Label)(f, "labWatchedSys").Text)
            ' A label with no entry in the file keeps its German default.
            Assert.Equal("Protokolldruck", FindControl(Of Label)(f, "labPrinting").Text)
            f.Close()
            ' The saved language has no file and the fallback "de" none either: the defaults stand.
            InitMenu("xx")
            Using c As New MsgBoxCloser
                LibProp.Language()
                ' The missing language file yields exactly one message box.
                Assert.Single(c.Texts)
            End Using
            f = New fSplash
            f.Show()
            Assert.Equal("Überwachbare Systeme", FindControl(Of Label)(f, "labWatchedSys").Text)
        Finally
            f.Close()
            InitMenu("en")
        End Try
    End Sub
End Class
