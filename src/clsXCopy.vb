' Copies a directory tree file by file under one of three overwrite modes and records what
' happened. CopyRecursive starts a fresh Report and hands off to CopyRecursiveMethode. That method
' copies one folder's files, then creates each missing subfolder and recurses into it. Every level
' appends to the same Report and raises Update for each entry as it is added; skipped files leave
' no entry.
Imports System
Imports System.IO

Public Class clsXCopy
    Public Enum CopyMode
        OverwritesAll
        OverwriteNewDate
        OnlyNewFiles
    End Enum

    ''' <summary>
    ''' Started anew by each CopyRecursive call, so a call returns only its own entries.
    ''' </summary>
    Private Report As New List(Of CopyReport)
    Public Event Update(ByVal Report As CopyReport)

    Public Function CopyRecursive(ByVal SourcePath As String, ByVal DestinationPath As String) As List(Of CopyReport)
        Report = New List(Of CopyReport)
        Return CopyRecursiveMethode(SourcePath, DestinationPath, CopyMode.OverwritesAll)
    End Function

    Public Function CopyRecursive(ByVal SourcePath As String, ByVal DestinationPath As String, ByVal Mode As CopyMode) As List(Of CopyReport)
        Report = New List(Of CopyReport)
        Return CopyRecursiveMethode(SourcePath, DestinationPath, Mode)
    End Function

    ''' <summary>
    ''' Only subfolders are created here, not DestinationPath itself; if it is missing, each file
    ''' fails with CopyError. Errors while listing folders or creating subfolders are not caught and
    ''' end the whole copy.
    ''' </summary>
    Private Function CopyRecursiveMethode(ByVal SourcePath As String, ByVal DestinationPath As String, ByVal CopyMode As CopyMode) As List(Of CopyReport)
        Dim dirInfo As DirectoryInfo = New DirectoryInfo(SourcePath)
        Dim arrDir As List(Of DirectoryInfo) = dirInfo.GetDirectories().ToList()
        Dim listInfo As List(Of FileInfo) = dirInfo.GetFiles().ToList()

        For Each _fInfo As FileInfo In listInfo
            Dim _report As New CopyReport
            'anlegen der diese Datei für den Kopiervorgang
            Dim newPath As String = System.IO.Path.Combine(DestinationPath, _fInfo.Name)
            Dim bOk As Boolean = False
            Dim bOverwrite As Boolean = False

            ' OnlyNewFiles never overwrites. OverwriteNewDate replaces an existing file only when
            ' the source was written later: source at 10:05 over destination at 10:00 gives
            ' Update, while equal times are skipped.
            Select Case CopyMode
                Case CopyMode.OverwritesAll
                    bOverwrite = True
                    bOk = True
                    _report.Status = CopyReport.FileStatus.Copy
                Case CopyMode.OnlyNewFiles
                    If Not File.Exists(newPath) Then
                        bOk = True
                        _report.Status = CopyReport.FileStatus.Copy
                    End If
                Case CopyMode.OverwriteNewDate
                    If File.Exists(newPath) Then
                        If FileDateTime(_fInfo.FullName) > FileDateTime(newPath) Then
                            bOverwrite = True
                            bOk = True
                            _report.Status = CopyReport.FileStatus.Update
                        End If
                    Else
                        bOverwrite = True
                        bOk = True
                        _report.Status = CopyReport.FileStatus.Copy
                    End If
            End Select

            Try
                If bOk Then
                    File.Copy(_fInfo.FullName, newPath, bOverwrite)
                    _report.Message = newPath
                End If
            Catch ex As Exception
                _report.Status = CopyReport.FileStatus.CopyError
                _report.Message = ex.Message() & "[" & newPath & "]"
            End Try

            ' Message is Nothing for skipped files, and Nothing equals "" in VB string comparison,
            ' so they produce no entry.
            If _report.Message <> "" Then
                Report.Add(_report)
                RaiseEvent Update(_report)
            End If
        Next

        For Each _dirInfo As DirectoryInfo In arrDir
            Dim newPath As String = System.IO.Path.Combine(DestinationPath, _dirInfo.Name)
            Dim _report As New CopyReport

            If Not Directory.Exists(newPath) Then
                System.IO.Directory.CreateDirectory(newPath)
                _report.Status = CopyReport.FileStatus.CreateDir
                _report.Message = newPath

                Report.Add(_report)
                RaiseEvent Update(_report)
            End If

            ' The result is ignored because the nested call appends to the same Report.
            CopyRecursiveMethode(_dirInfo.FullName, newPath, CopyMode)
        Next

        Return Report
    End Function
End Class

Public Class CopyReport
    Public Enum FileStatus
        Copy
        Update
        CreateDir
        CopyError
    End Enum

    Public Status As FileStatus
    ''' <summary>
    ''' Destination path for Copy, Update and CreateDir; for CopyError, the exception text followed
    ''' by the path in brackets.
    ''' </summary>
    Public Message As String
End Class
