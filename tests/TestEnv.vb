Imports DralaNix.Lib.LibProp

''' <summary>
''' Does the host's part before a test: every LibProp path points into testdata/ below App.Path
''' (the tests' output folder), so no getter reaches its blocking message box.
''' </summary>
Public Module TestEnv
    Public Const DataDir As String = "/testdata/"
    Private bDone As Boolean

    Public Sub Init()
        If bDone Then Exit Sub
        bDone = True
        IO.Directory.CreateDirectory(App.Path & DataDir & "lang")
        FileSettings = DataDir & "settings.ini"
        FileConstant = DataDir & "constants.ini"
        PathLanguage = DataDir & "lang/"
        FileLanguage = ".lng"
        FileLangLog = DataDir & "lang.log"
        FileLogError = DataDir & "error.log"
        FileLogErrorFull = DataDir & "errorfull.log"
        FileLogErrorSteps = DataDir & "steps.log"
        FileIPList = DataDir & "iplist.txt"
        PathHelp = DataDir & "help/"
        FileHelpLog = DataDir & "help.log"
        FileEventsCard = DataDir & "card.txt"
        FileEventsUser = DataDir & "user_#.txt"
        MainNameForSplash = "Tests"
        List_IPDataColumn = CType(List_IPDataColumnDefaults.Clone, Integer())
        List_IPUDPColumn = CType(List_IPUDPColumnDefaults.Clone, Integer())
        IPSplitterPos = 150
        WriteData("settings.ini", "[General]", "Language = en")
        WriteData("constants.ini", "[Constants]", "LanguageLogFail = 0")
    End Sub

    ''' <summary>
    ''' Writes lines to a file below testdata/ and returns its full path.
    ''' </summary>
    Public Function WriteData(ByVal Name As String, ParamArray Lines() As String) As String
        Dim sFile As String = App.Path & DataDir & Name
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sFile))
        IO.File.WriteAllLines(sFile, Lines, Text.Encoding.UTF8)
        Return sFile
    End Function

    ''' <summary>
    ''' Processes window messages until Done returns True or the time runs out.
    ''' </summary>
    Public Function WaitFor(ByVal Done As Func(Of Boolean), Optional ByVal Milliseconds As Integer = 5000) As Boolean
        Dim Until As Date = Now.AddMilliseconds(Milliseconds)
        Do Until Done()
            If Now > Until Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function
End Module

''' <summary>
''' Closes every message box that opens while it lives (its timer ticks inside the box's own
''' message loop) and keeps the texts the boxes showed.
''' </summary>
Public Class MsgBoxCloser
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Private WithEvents Tmr As New Timer With {.Interval = 50}

    Public Sub New()
        Tmr.Start()
    End Sub

    Private Sub Tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Tmr.Tick
        For Each f As Form In Application.OpenForms
            If f.GetType.Name = "MessageBoxForm" Then
                Texts.Add(CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                f.Close()
                Exit For
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tmr.Dispose()
    End Sub
End Class

''' <summary>
''' Drives a form as its user would: a script runs inside the form's own message loop.
''' </summary>
Public Module FormDriver
    ''' <summary>
    ''' Shows the form with ShowDialog and runs Script once its loop runs. A failing script closes
    ''' the form, and its exception is thrown here.
    ''' </summary>
    Public Function ShowModal(ByVal f As Form, ByVal Script As Action(Of Form)) As DialogResult
        Dim Failure As Exception = Nothing
        Dim Tmr As New Timer With {.Interval = 50}
        AddHandler Tmr.Tick, Sub()
                                 Tmr.Stop()
                                 Try
                                     Script(f)
                                 Catch ex As Exception
                                     Failure = ex
                                     f.Close()
                                 End Try
                             End Sub
        Tmr.Start()
        Dim Result As DialogResult = f.ShowDialog()
        Tmr.Dispose()
        If Failure IsNot Nothing Then Throw New Exception("The form's script failed", Failure)
        Return Result
    End Function

    Public Function FindControl(Of T As Control)(ByVal f As Form, ByVal Name As String) As T
        Return CType(f.Controls.Find(Name, True)(0), T)
    End Function

    Public Function FindItem(ByVal f As Form, ByVal Name As String) As ToolStripItem
        Return AllStrips(f).SelectMany(Function(s) s.Items.Find(Name, True)).First()
    End Function

    Private Function AllStrips(ByVal c As Control) As IEnumerable(Of ToolStrip)
        Dim Found As New List(Of ToolStrip)
        For Each Child As Control In c.Controls
            If TypeOf Child Is ToolStrip Then Found.Add(CType(Child, ToolStrip))
            Found.AddRange(AllStrips(Child))
        Next
        Return Found
    End Function
End Module
