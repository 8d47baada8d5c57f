' Wraps common file and directory operations so they report failures instead of throwing. Deletes
' and directory creation log the error, close the splash screen and show a message box; a rename
' only logs. Each returns True when the target is already in the wanted state. Separate splits a
' path string into drive, folder, file name, bare name and extension.
Imports DralaNix.Lib.Intern.modMain


Namespace Files
Public Module modPaths

#Region "-- File/Path --"

#Region "Declaration"
    ''' <summary>
    ''' Result of Separate. Fields stay Nothing when the input is Nothing or the part does not
    ''' occur, for example FileExt for a name without a dot.
    ''' </summary>
    Public Structure tFileSep
        Public Drive As String
        Public Path As String
        Public FileName As String
        Public FileNameWithoutExt As String
        Public FileExt As String
    End Structure
#End Region

#Region "Functions-Files"

    Public Function GetAllFilesOfPath(Path As String, Optional sPattern As String = "*.*") As List(Of String)
        ' Errors inside the loop are swallowed, so a bad path or pattern gives back whatever was
        ' collected instead of an exception.
        On Error Resume Next
        Dim list As New List(Of String)
        Dim sFile As String
        For Each sFile In IO.Directory.GetFiles(Path, sPattern)
            ' Lets the UI process messages between entries while a large folder is listed.
            Application.DoEvents()
            If Not sFile Is Nothing Then
                list.Add(sFile)
            End If
        Next sFile
        On Error GoTo 0
        Return list
    End Function

    Public Function FileRename(ByRef OldName As String, NewName As String) As Boolean

        Try
            ' A missing source file is not an error: nothing is renamed and the result is still
            ' True. Failures are only logged, with no message box.
            If System.IO.File.Exists(OldName) Then
                FileSystem.Rename(OldName, NewName)
            End If
            Return True
        Catch ex As Exception
            DralaNix.Lib.LOGGING.modErrorLog.WriteError(ex, "NewName=" & NewName, False)
            Return False
        End Try

    End Function

    Public Function DirDelete(ByRef sPath As String) As Boolean

        Try
            If System.IO.Directory.Exists(sPath) Then
                ' This overload is not recursive, so a folder that still holds files or subfolders
                ' throws and ends up in the error branch with a False result.
                System.IO.Directory.Delete(sPath)
            End If
            Return True
        Catch ex As Exception
            DralaNix.Lib.LOGGING.modErrorLog.WriteError(ex, "Path=" & sPath, False)
            DralaNix.Lib.LibProp.modProperties.SplashScreenClose()
            MsgBox(sLangMsg_ErrorDeleteDirectory & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try

    End Function

    Public Function FileDelete(ByRef sFile As String) As Boolean

        Try
            If System.IO.File.Exists(sFile) Then
                System.IO.File.Delete(sFile)
            End If
            Return True
        Catch ex As Exception
            DralaNix.Lib.LOGGING.modErrorLog.WriteError(ex, "Path=" & sFile, False)
            DralaNix.Lib.LibProp.modProperties.SplashScreenClose()
            MsgBox(sLangMsg_ErrorDeleteFile & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try

    End Function

#End Region

#Region "Functions-Directory"

    Public Function MakeDirectoryFromFilePath(ByRef sFilePath As String) As Boolean

        ' The trailing backslash makes the value a folder path. For "C:\Data\log.txt" it becomes
        ' "C:\Data\".
        Dim Dir As String = System.IO.Path.GetDirectoryName(sFilePath) & "\"
        Return MakeDirectoryIfNotExist(Dir)

    End Function

    Public Function MakeDirectoryIfNotExist(ByRef sPath As String) As Boolean

        Try
            If System.IO.Directory.Exists(sPath) = False Then
                ' CreateDirectory also creates any missing parent folders.
                System.IO.Directory.CreateDirectory(sPath)
            End If
            Return True
        Catch ex As Exception
            DralaNix.Lib.LOGGING.modErrorLog.WriteError(ex, "Path=" & sPath, False)
            DralaNix.Lib.LibProp.modProperties.SplashScreenClose()

            MsgBox(sLangMsg_ErrorCreateDirectory & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try


    End Function

#End Region

#Region "Functions Path Separatet"

    Public Function Separate(ByRef sIn As String) As tFileSep

        Dim Sep As New tFileSep
        Dim sTemp() As String
        Dim sFile As String

        If sIn Is Nothing Then
        Else
            ' sFile uses only backslashes, so forward and back slashes both split the name off.
            ' sIn is ByRef, so collapsing doubled backslashes on the next line also changes the
            ' caller's variable.
            sFile = Replace(sIn, "/", "\")

            ' Sonderfälle entfernen
            sIn = Replace(sIn, "\\", "\")

            ' Dateiname und Pfad separieren
            Do Until InStr(1, sFile, "\") = 0
                ' Strips one character at a time from the left until no backslash remains, which
                ' leaves the text after the last separator.
                sFile = Microsoft.VisualBasic.Right(sFile, Len(sFile) - 1)
            Loop

            Sep.FileName = sFile

            ' Dateityp und Dateiname trennen
            If Sep.FileName.Contains(".") Then
                ' Only the text after the last dot is the extension. For "file.tar.gz" this gives
                ' FileExt "gz" and FileNameWithoutExt "file.tar".
                sTemp = Split(Sep.FileName, ".")
                Sep.FileExt = sTemp(UBound(sTemp))
                Sep.FileNameWithoutExt = Microsoft.VisualBasic.Left(Sep.FileName, Len(Sep.FileName) - Len(Sep.FileExt) - 1)

            End If

            ' The path is what stands before the last separator, in sIn's own separators.
            If sFile <> "" And Len(sIn) > Len(sFile) Then
                ' For "C:\Data\file.txt" this is Left(sIn, 16 - 8 - 1), which gives "C:\Data".
                Sep.Path = Microsoft.VisualBasic.Left(sIn, Len(sIn) - Len(sFile) - 1)
            Else
                Sep.Path = sIn
            End If


            If Microsoft.VisualBasic.Right(Sep.Path, 1) = "\" Then
                Sep.Path = Microsoft.VisualBasic.Left(Sep.Path, Sep.Path.Length - 1)
            End If

            If Sep.Path <> "" Then
                ' The drive is just the first character of the input, for example "C" for
                ' "C:\Data\file.txt".
                Sep.Drive = Microsoft.VisualBasic.Left(sIn, 1)
            Else
                Sep.Drive = ""
            End If

        End If

        Return Sep

    End Function

#End Region

#End Region


End Module
End Namespace
