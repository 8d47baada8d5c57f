' Tests the library's error and status logging against files below testdata/. The constructor
' deletes both error logs so each test reads only the rows it wrote. MsgBoxCloser closes every box
' the logger opens and keeps its text, so checks on box texts run inside its Using block and file
' checks run after it.
Imports System.Threading
Imports DralaNix.Lib.LOGGING
Imports DralaNix.Lib.LibProp

Public Class LogTests
    Public Sub New()
        TestEnv.Init()
        ' File.Delete does not throw when the file is absent, so a first run needs no setup.
        IO.File.Delete(App.Path & FileLogError)
        IO.File.Delete(App.Path & FileLogErrorFull)
    End Sub

    ''' <summary>
    ''' Throwing and catching gives the exception a real stack trace; the handler test expects
    ''' "Module: Thrown", the method where it was raised.
    ''' </summary>
    Private Shared Function Thrown(ByVal Message As String) As Exception
        Try
            Throw New InvalidOperationException(Message)
        Catch ex As Exception
            Return ex
        End Try
    End Function

    Private Shared Function ShortLog() As String()
        Return IO.File.ReadAllLines(App.Path & FileLogError)
    End Function

    <Fact>
    Public Sub WriteErrorLogsBothFilesAndAsksOnlyWhenTold()
        Using c As New MsgBoxCloser
            ' The CRLF in the message is expected as " - " in both logs, and the "|" in the values
            ' as two spaces. Only this call passes True, so exactly one box is expected.
            WriteError(Thrown("boom" & vbCrLf & "two"), "X=1|y=2", True)
            WriteError(Thrown("quiet"), "", False)
            Assert.StartsWith("Error in: DralaNix.Lib.Tests.LogTests.WriteErrorLogsBothFilesAndAsksOnlyWhenTold", c.Texts.Single())
        End Using
        Assert.EndsWith("Module: DralaNix.Lib.Tests.LogTests.WriteErrorLogsBothFilesAndAsksOnlyWhenTold + boom - two", ShortLog()(0))
        Assert.EndsWith(" + quiet", ShortLog()(1))
        Dim Full As String = IO.File.ReadAllText(App.Path & FileLogErrorFull)
        Assert.Contains("[MESSAGE   ] boom - two", Full)
        Assert.Contains("[VALUES    ] X=1  y=2", Full)
    End Sub

    <Fact>
    Public Sub GeneralErrorHandlerLogsTheUnhandledException()
        Using c As New MsgBoxCloser
            GeneralErrorHandler(Nothing, New ThreadExceptionEventArgs(Thrown("lost")))
            Assert.StartsWith("Not handled!", c.Texts.Single())
        End Using
        Assert.EndsWith("Module: Thrown + lost", ShortLog().Single())
        Assert.Contains("[MESSAGE   ] lost", IO.File.ReadAllText(App.Path & FileLogErrorFull))
    End Sub

    <Fact>
    Public Sub StatusLinesAreTrimmedToTheNewestRows()
        Dim f As String = App.Path & DataDir & "rows.log"
        IO.File.Delete(f)
        Dim w As New Files.clsFiles
        ' With a limit of 2 the test expects the newest row on top and the empty string not
        ' stored: 1, then 2 1, then 3 2, and still 3 2.
        For Each s As String In {"1", "2", "3", ""}
            w.Write(f, s, True, False, 2)
        Next
        Assert.Equal({"3", "2"}, IO.File.ReadAllLines(f))
        For Each s As String In {"4", "5"}
            ' With False and a limit of 3 the rows are expected at the end, with the oldest
            ' dropped: 3 2 4, then 2 4 5.
            WriteStatus(DataDir & "rows.log", s, False, 3)
        Next
        Assert.Equal({"2", "4", "5"}, IO.File.ReadAllLines(f))
        WriteStatus(DataDir & "rows.log", "6")
        ' The default call is expected to put a prefix ending in a digit and two spaces before the
        ' text.
        Assert.Matches("^\S.*\d  6$", IO.File.ReadAllLines(f).Last())
    End Sub
End Class
