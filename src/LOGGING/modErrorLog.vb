Imports System.IO
Imports System.Threading
Imports System.Reflection
Imports DralaNix.Lib.LibProp
Imports DralaNix.Lib.Intern

Namespace LOGGING
''' <summary>
''' Every path here writes to the short error log. Only the handled path also writes the full log.
''' </summary>
Public Module modErrorLog

  ''' <summary>
  ''' When True, the full log gets a "[DEBUG MODE] ON" line, and the user message also names
  ''' FileLogErrorSteps.
  ''' </summary>
  Public bDebugByCommandPara As Boolean = False

  ''' -------------------------------------------------------------------------------
  ''' <summary>
  '''   &lt;System.Reflection.MethodBase&gt; Retrieves information about the currently
  '''   executing method.
  ''' </summary>
  ''' 
  ''' <remarks>
  '''   Utility class for retrieving information regarding the current
  '''   / calling method.  For example, a Debug.Print() at the start
  '''   of each method with the MethodInfo.GetCurrentMethod() provides
  '''   consistant function entry traces.
  ''' </remarks>
  ''' 
  ''' <example>
  '''   Simply create a reference to the method you wish to have information
  '''   returned on.  Only the 'Name', 'DeclaringType', 'ReflectedType' and
  '''   Module.ToString() properties have been tested and can be relied 
  '''   on as returning valid data.
  ''' <code>
  '''   Dim blah As MethodBase = ErrorLog.GetCallingMethod
  '''   Debug.Print( blah.DeclaringType.FullName & "." & blah.Name )
  ''' </code>
  ''' </example>
  ''' -------------------------------------------------------------------------------
  Public Function GetCallingMethod(Optional ByVal index As Integer = 0) As MethodBase
    ' get call stack
    Dim sf As New StackTrace()
    If index < 0 Then
      Throw New ArgumentException("Index must not be a negative number.", "index")
    End If
    ' GetFrame past the end would give Nothing rather than fail here.
    If sf.GetFrames.Count() <= 2 + index Then
      Throw New Exception("There aren't that much method calls.")
    End If
    Return sf.GetFrame(2 + index).GetMethod()
  End Function

  ''' -------------------------------------------------------------------------------
  ''' <summary>
  '''   Retrieves calling information in form of a StringBuilder containing the call method list.
  ''' </summary>
  ''' 
  ''' <example>
  ''' <code>
  '''   Dim strLog  As String    ErrorLog.GetCallingMethodsAsString( [iStart, iEnd] )
  '''  Debug.Print( strLog )
  ''' </code>
  ''' </example>
  ''' -------------------------------------------------------------------------------
  Public Function GetCallingMethodsAsString(Optional ByVal iStart As Integer = 1, Optional ByVal iEnd As Integer = 3) As String
    Dim sb As New System.Text.StringBuilder
    Dim mb As MethodBase

    For i As Integer = iStart To iEnd
      mb = GetCallingMethod(i)
      sb.Append(" <-- ")
      sb.Append(mb.DeclaringType.FullName)
      sb.Append(".")
      sb.Append(mb.Name)
    Next

    Return sb.ToString
  End Function

  ''' -------------------------------------------------------------------------------
  ''' <summary>
  ''' Global error handler for unhandled exceptions.
  ''' </summary>
  ''' 
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' 
  ''' <remarks>  
  ''' ThreadException event handler.  Adds a handler in Main() using
  ''' 
  ''' <code>
  '''  AddHandler Application.ThreadException, AddressOf ErrorLog.GeneralErrorHandler
  '''  Application.Run( ... )
  ''' </code>
  ''' </remarks>
  ''' -------------------------------------------------------------------------------
  Public Sub GeneralErrorHandler(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)

    'Two message: One for the user and one for the logfile 
    Dim TraceUser As System.Text.StringBuilder, TraceLong As System.Text.StringBuilder, TraceShort As System.Text.StringBuilder

    Dim oErrLog As DralaNix.Lib.Files.clsFiles
    Dim sValues As String

    Dim NewException As System.Exception

    Try
      'A short version that come out on the screen 
      TraceShort = New System.Text.StringBuilder
      TraceShort.Append(App.LongVerWithTitle)
      TraceShort.Append(", ")
      TraceShort.Append(App.LibLongVerWithTitle)
      TraceShort.Append(" ")
      TraceUser = New System.Text.StringBuilder
      TraceUser.AppendLine("Not handled!")
      TraceLong = New System.Text.StringBuilder
      TraceLong.AppendLine(StrDup(54, "-"))
      TraceLong.Append("[VERSION   ] ")
      TraceLong.Append(App.LongVerWithTitle)
      TraceLong.Append(", ")
      TraceLong.AppendLine(App.LibLongVerWithTitle)
      If e.Exception.TargetSite IsNot Nothing Then
        TraceLong.Append("[FUNCTION  ] ")
        TraceLong.AppendLine(e.Exception.TargetSite.ToString)
        TraceUser.Append("Error in Module: ")
        TraceUser.AppendLine(e.Exception.TargetSite.Name)
        TraceShort.Append("Module: ")
        TraceShort.Append(e.Exception.TargetSite.Name)
        TraceShort.Append(" + ")
      End If
      TraceLong.Append("[MESSAGE   ] ")
      TraceLong.AppendLine(e.Exception.Message)
      TraceLong.AppendLine("[STACKTRACE]")
      TraceLong.AppendLine(e.Exception.StackTrace)

      TraceUser.Append(e.Exception.Message)
      TraceUser.AppendLine()
      TraceUser.AppendLine()
      TraceShort.Append(e.Exception.Message)

      NewException = e.Exception.InnerException
      If Not NewException Is Nothing Then
        TraceLong.Append("[INNEREXCEP] ")
        TraceLong.AppendLine(NewException.TargetSite?.ToString)
        TraceLong.AppendLine("[INNERSTACK]")
        TraceLong.Append(NewException.StackTrace)
      End If

      'Write to File
      '-------------
      oErrLog = New DralaNix.Lib.Files.clsFiles
      oErrLog.Write(App.Path & FileLogError,
                     TraceShort.ToString,
                     False,
                     True, MaxErrorLines, False)

      'Long files order to add at the top of the file
      oErrLog.Write(App.Path & FileLogErrorFull,
                     TraceLong.ToString,
                     False,
                     True, MaxErrorLines, False)
      oErrLog = Nothing

      'Build Info for User
      TraceUser.AppendLine(sLangMsg_ErrorInfoStored)       ' {0} contained error information
      TraceUser.Append("   ")
      TraceUser.AppendLine(FileLogError)
      TraceUser.Append("   ")
      TraceUser.AppendLine(FileLogErrorFull)
      If bDebugByCommandPara = True Then
        TraceUser.Append("   ")
        TraceUser.AppendLine(FileLogErrorSteps)
        TraceUser.AppendLine()
      End If

      TraceUser.AppendLine(sLangMsg_ErrorPleaseSend)

      'Display Error Message to User
      SplashScreenClose()
      MsgBox(TraceUser.ToString, MsgBoxStyle.Critical, sLangMsg_ErrorHandling)
    Catch ex1 As Exception
      SplashScreenClose()
      MsgBox("Error in exception handler: " & ex1.Message, MsgBoxStyle.Critical, sLangMsg_ErrorHandling)
      ' This fallback line has no stack trace. It only keeps the versions and the message of the
      ' handler's own failure.
      sValues = App.LongVerWithTitle & ", " & App.LibLongVerWithTitle & " ExceptionMessages + " & ex1.Message
      oErrLog = New DralaNix.Lib.Files.clsFiles
      oErrLog.Write(App.Path & FileLogError,
                     sValues,
                     False,
                     True, MaxErrorLines, False)
      oErrLog = Nothing
    End Try
  End Sub

  ''' -------------------------------------------------------------------------------
  ''' <param name="e"> error</param>
  ''' <param name="Values">optional: Values of varibles (e.g.: X=2.2|y=3.1)</param>
  ''' <param name="bMsgBox">optional, default Yes (Show Messagebox to User)</param>
  ''' 
  ''' <remarks>
  '''   Utility routine to log textual messages to the ./Error.log file.
  ''' <list type="bullet">
  '''   <item>Traces are a development tool, not a full log management system
  '''         Thus: We make no attempt to safeguard calls to this method with either On/Off class check 
  '''               variables or trace levels.
  '''   </item>
  ''' </list>
  ''' </remarks>
  ''' <example>
  ''' Log any thrown exception encountered but do allow the application to continue.
  ''' <code>
  ''' Try
  '''     ..  ..    Your Code Here   .. ..
  ''' Catch eX As Exception
  '''     ErrorLog.WriteError( ex, "X=2.2|y=3.1", True )
  ''' End Try
  ''' </code>
  ''' </example>
  ''' -------------------------------------------------------------------------------
  Public Sub WriteError(ByVal e As Exception,
                Optional ByVal Values As String = "",
                Optional ByVal bMsgBox As Boolean = True)

    'One line: Current App->Module->Procedure (only dot separators) (one line) 
    Dim sCallingMethod As String
    'One line: Call application-> module -> ... (with arrow separators)
    Dim sMsg As String, sLine As String, e1 As Exception
    'Two message: One for the user and one for the logfile 
    Dim TraceError As System.Text.StringBuilder, TraceUser As System.Text.StringBuilder, ErrorShort As System.Text.StringBuilder
    'the detailed logfile 
    Dim oErrLog As DralaNix.Lib.Files.clsFiles
    Dim cf As System.Reflection.MethodBase, sType As String, sProcedureName As String
    Dim sTemp As String, sStackFirst As String
    Dim sValues As String
    ' Records the stage reached, so the fallback message can say where the handler failed. "Start"
    ' means the caller lookup itself threw.
    Dim sStep As String = "Start"

    Try

      ' -- extract & decode data from passed exception object --
      cf = GetCallingMethod()
      sType = cf.DeclaringType.FullName 'Namespace of Modul/Form/Class
      sProcedureName = cf.Name
      sCallingMethod = sType & "." & sProcedureName
      sTemp = GetCallingMethodsAsString(1, 3)

      ' use first non .net Method for line number retrieval
      sStep = "Extract e Init"
      ' Line breaks in the message become " - ", so the short log entry stays on one line.
      sMsg = Replace(e.Message, vbCrLf, " - ").Trim
      Dim words() As String = Split(e.StackTrace, vbCrLf)
      sStackFirst = words(UBound(words))
      sStep = "Extract e Replace"
      sStackFirst = Replace(sStackFirst, ".", "")
      sStep = "Extract e Split"
      words = Split(sStackFirst, " ")
      sStackFirst = words(UBound(words))
      If IsNumeric(sStackFirst) Then
        sLine = "Line: " + sStackFirst
      Else
        sLine = "?"
      End If

      ' -- build long message for storage --
      TraceError = New System.Text.StringBuilder

      sStep = "MessageFull"
      TraceError.AppendLine(StrDup(54, "-"))
      If bDebugByCommandPara = True Then
        TraceError.Append("[DEBUG MODE] ")
        TraceError.AppendLine("ON")
      End If
      TraceError.Append("[VERSION   ] ")
      TraceError.Append(App.LongVerWithTitle)
      TraceError.Append(", ")
      TraceError.AppendLine(App.LibLongVerWithTitle)
      TraceError.Append("[FUNCTION  ] ") 'Namespace of Modul/Form/Class
      TraceError.Append(sCallingMethod)
      TraceError.AppendLine(sTemp)
      TraceError.Append("[MESSAGE   ] ")
      TraceError.AppendLine(sMsg)
      TraceError.Append("[IN LINE   ] ")
      TraceError.AppendLine(sLine)
      ' Values separated by "|" are logged with two spaces between them, so "X=2.2|y=3.1" becomes
      ' "X=2.2  y=3.1".
      If Values <> "" Then
        If Values.Contains("|") = True Then
          Values = Replace(Values, "|", "  ")
        End If
        TraceError.Append("[VALUES    ] ")
        TraceError.AppendLine(Values)
      End If
      TraceError.AppendLine("[STACKTRACE]")
      TraceError.Append(e.StackTrace)

      e1 = e.InnerException
      If Not e1 Is Nothing Then
        TraceError.AppendLine()
        TraceError.Append("[INNEREXCEP] ")
        TraceError.AppendLine(e1.TargetSite?.ToString)
        TraceError.AppendLine("[INNERSTACK]")
        TraceError.Append(e1.StackTrace)
      End If
      TraceError.AppendLine()

      sStep = "MessageShort"
      'A short version that come out on the screen
      ErrorShort = New System.Text.StringBuilder
      ErrorShort.Append(App.LongVerWithTitle)
      ErrorShort.Append(", ")
      ErrorShort.Append(App.LibLongVerWithTitle)
      ErrorShort.Append(" ")
      ErrorShort.Append("Module: ")
      ErrorShort.Append(sCallingMethod)
      ErrorShort.Append(" + ")
      ErrorShort.Append(sMsg)

      sStep = "MessageWin"
      TraceUser = New System.Text.StringBuilder
      TraceUser.Append("Error in: ")
      TraceUser.AppendLine(sCallingMethod)
      TraceUser.Append("Line: ")
      TraceUser.AppendLine(sLine)
      TraceUser.AppendLine()
      TraceUser.AppendLine(sMsg)
      TraceUser.AppendLine()
      TraceUser.Append("Call from: ")
      TraceUser.AppendLine(sTemp)
      TraceUser.AppendLine()

      sStep = "Write files"
      oErrLog = New DralaNix.Lib.Files.clsFiles

      'Short files order to write at the END of the file
      oErrLog.Write(App.Path & FileLogError,
                    ErrorShort.ToString, False, True, MaxErrorLines, False)

      'Long files order to add at the top of the file
      oErrLog.Write(App.Path & FileLogErrorFull,
                    TraceError.ToString, False, True, MaxErrorLines, False)
      oErrLog = Nothing

      ' Both logs are already written at this point. bMsgBox only decides whether the user sees
      ' the dialog.
      If bMsgBox = True Then
        TraceUser.AppendLine(sLangMsg_ErrorInfoStored)       ' {0} contained error information
        TraceUser.Append("   ")
        TraceUser.AppendLine(FileLogError)
        TraceUser.Append("   ")
        TraceUser.AppendLine(FileLogErrorFull)
        If bDebugByCommandPara = True Then
          TraceUser.Append("   ")
          TraceUser.AppendLine(FileLogErrorSteps)
          TraceUser.AppendLine()
        End If

        TraceUser.AppendLine(sLangMsg_ErrorPleaseSend)

        'Display Error Message to User
        SplashScreenClose()
        MsgBox(TraceUser.ToString, MsgBoxStyle.Critical, sLangMsg_ErrorHandling)
      End If
    Catch ex As Exception
      ' The short log still gets the failing step, so a failure inside the handler leaves a trace.
      SplashScreenClose()
      MsgBox("Error in exception handler: " + vbCrLf + "Internal step: " & sStep & vbCrLf & ex.Message, MsgBoxStyle.Critical, sLangMsg_ErrorHandling)
      sValues = App.LongVerWithTitle & ", " & App.LibLongVerWithTitle & " ExceptionHandlerInternal step: " & sStep & " + " & ex.Message
      oErrLog = New DralaNix.Lib.Files.clsFiles
      oErrLog.Write(App.Path & FileLogError,
                    sValues,
                    False,
                    True, MaxErrorLines, False)
      oErrLog = Nothing
    End Try
  End Sub

  ''' <summary>
  ''' Unlike WriteError, this has no Try. A failed write reaches the caller. By default each line is
  ''' timestamped and the file is limited to 10000 rows.
  ''' </summary>
  Public Sub WriteStatus(ByVal sFile As String, ByVal sLogMsg As String, Optional ByVal bTimeStamp As Boolean = True, Optional ByVal maxRows As Integer = 10000)

    Dim oErrLog As New DralaNix.Lib.Files.clsFiles
    oErrLog.Write(App.Path & sFile, sLogMsg, False, bTimeStamp, maxRows, False)
    oErrLog = Nothing

  End Sub
End Module
End Namespace
