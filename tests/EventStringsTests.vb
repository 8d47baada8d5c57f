Imports DralaNix.Lib.LANG
Imports DralaNix.Lib.LibProp

Public Class EventStringsTests
    ''' <summary>
    ''' Each test gets an English language file, where $EvFire is a key, and a ten-item language
    ''' menu for modLanguage.Init. English is then made the active language.
    ''' </summary>
    Public Sub New()
        TestEnv.Init()
        WriteData("lang/en.lng", "ID = en", "Name = English", "$EvFire = Fire alarm")
        Dim Menu As New ToolStripMenuItem
        For i As Integer = 0 To 9
            Menu.DropDownItems.Add(New ToolStripMenuItem)
        Next
        modLanguage.Init(Menu)
        LangActiveID = "en"
    End Sub

    <Fact>
    Public Sub CardTextsAreTranslatedAndFoundById()
        ' A text starting with $ is replaced through the language file. Lookup ignores case and
        ' returns "|" plus the text; "0.1" matches no id, so part of an id is not enough.
        WriteData("card.txt", "id.0.1|$EvFire", "id.0.2|Door open", "id.0.4|", "header")
        Dim ev As New clsEventStrings
        ev.LoadCardFromFile()
        Assert.Equal({"id.0.1|Fire alarm", "id.0.2|Door open", "id.0.4|", "header"}, ev.EventsCardList)
        Assert.Equal("|Fire alarm", ev.GetCardMessage("id.0.1"))
        Assert.Equal("|Door open", ev.GetCardMessage("ID.0.2"))
        Assert.Equal("", ev.GetCardMessage("0.1"))
    End Sub

    <Fact>
    Public Sub UserTextsComeFromTheFileForTheIp()
        WriteData("user_127.0.0.5.txt", "u.1|Pump on")
        Dim ev As New clsEventStrings
        ev.LoadUserFromFile("127.0.0.5")
        Assert.Equal("|Pump on", ev.GetUserMessage("u.1"))
        ev.LoadUserFromFile("127.0.0.6")
        Assert.Equal("|Pump on", ev.GetUserMessage("u.1"))
        ev.LoadUserFromFile("", True)
        Assert.Equal("|Fire alarm", ev.GetUserMessage("id.0.2"))
        Assert.Equal("", ev.GetUserMessage("u.1"))

        ' With the card file gone, loading shows one message box ending in the card file's full
        ' path and leaves the list empty.
        IO.File.Delete(App.Path & TestEnv.DataDir & "card.txt")
        Using c As New MsgBoxCloser
            ev.LoadCardFromFile()
            Assert.EndsWith(App.Path & FileEventsCard, Assert.Single(c.Texts))
        End Using
        Assert.Empty(ev.EventsCardList)
    End Sub
End Class
