Imports DralaNix.Lib.Files
Imports St = DralaNix.Lib.CopyReport.FileStatus

Public Class FilesTests
    Private ReadOnly Root As String = App.Path & TestEnv.DataDir & "xcopy/"

    ''' <summary>
    ''' Each test starts from a fresh tree: src holds a.txt and sub/b.txt, and dst is empty.
    ''' </summary>
    Public Sub New()
        TestEnv.Init()
        If IO.Directory.Exists(Root) Then IO.Directory.Delete(Root, True)
        IO.Directory.CreateDirectory(Root & "src/sub")
        IO.Directory.CreateDirectory(Root & "dst")
        IO.File.WriteAllText(Root & "src/a.txt", "new a")
        IO.File.WriteAllText(Root & "src/sub/b.txt", "new b")
    End Sub

    ''' <summary>
    ''' Copies src into dst in the given mode. Each report becomes its status and its path with the
    ''' Root prefix cut off, for example "Copy dst/a.txt".
    ''' </summary>
    Private Function Report(ByVal Mode As clsXCopy.CopyMode) As String()
        Return New clsXCopy().CopyRecursive(Root & "src", Root & "dst", Mode).Select(Function(r) r.Status.ToString & " " & r.Message.Substring(Root.Length)).ToArray()
    End Function

    <Fact>
    Public Sub CopiesTheTreeAndReportsEachStep()
        Dim c As New clsXCopy, Seen As New List(Of CopyReport)
        AddHandler c.Update, AddressOf Seen.Add
        Dim r As List(Of CopyReport) = c.CopyRecursive(Root & "src", Root & "dst")
        ' A folder's files are reported before its subfolders, and a missing subfolder is reported
        ' as CreateDir before its files. The Update event sees the same reports in the same order.
        Assert.Equal({"Copy dst/a.txt", "CreateDir dst/sub", "Copy dst/sub/b.txt"}, r.Select(Function(x) x.Status.ToString & " " & x.Message.Substring(Root.Length)))
        Assert.Equal(r, Seen)
        Assert.Equal("new b", IO.File.ReadAllText(Root & "dst/sub/b.txt"))
    End Sub

    <Fact>
    Public Sub ModesDecideWhichFilesAreReplaced()
        IO.Directory.CreateDirectory(Root & "dst/sub")
        IO.File.WriteAllText(Root & "dst/a.txt", "old a")
        IO.File.WriteAllText(Root & "dst/sub/b.txt", "old b")
        ' a.txt gets the same time in src and dst, and dst's b.txt is set back an hour and a
        ' minute. src's b.txt keeps its newer time. So OnlyNewFiles replaces nothing,
        ' OverwriteNewDate updates only b.txt and keeps "old a", and OverwritesAll copies both,
        ' reported as Copy.
        Dim t As Date = Now.AddHours(-1)
        IO.File.SetLastWriteTime(Root & "src/a.txt", t)
        IO.File.SetLastWriteTime(Root & "dst/a.txt", t)
        IO.File.SetLastWriteTime(Root & "dst/sub/b.txt", t.AddMinutes(-1))

        Assert.Empty(Report(clsXCopy.CopyMode.OnlyNewFiles))
        Assert.Equal({"Update dst/sub/b.txt"}, Report(clsXCopy.CopyMode.OverwriteNewDate))
        Assert.Equal("old a", IO.File.ReadAllText(Root & "dst/a.txt"))
        Assert.Equal({"Copy dst/a.txt", "Copy dst/sub/b.txt"}, Report(clsXCopy.CopyMode.OverwritesAll))
        Assert.Equal("new a", IO.File.ReadAllText(Root & "dst/a.txt"))
    End Sub

    <Fact>
    Public Sub PathHelpersSplitCreateAndDelete()
        Dim p As String = "C:\\data\log.txt"
        ' Separate changes the string it is given: the doubled backslash in p is collapsed. The
        ' drive is returned without its colon.
        Dim s As modPaths.tFileSep = Separate(p)
        Assert.Equal({"C", "C:\data", "log.txt", "log", "txt"}, {s.Drive, s.Path, s.FileName, s.FileNameWithoutExt, s.FileExt})
        Assert.Equal("C:\data\log.txt", p)
        ' A name without a dot gives Nothing for both the bare name and the extension. A name with
        ' several dots splits at the last one.
        For Each Case1 As String() In {New String() {"C:\logs\logs", "C:\logs", "logs", Nothing, Nothing}, New String() {"/srv/app.v2.log", "/srv", "app.v2.log", "app.v2", "log"}}
            s = Separate(Case1(0))
            Assert.Equal(Case1.Skip(1), {s.Path, s.FileName, s.FileNameWithoutExt, s.FileExt})
        Next

        Assert.True(MakeDirectoryFromFilePath(Root & "new/deep/x.txt"))
        Assert.True(IO.Directory.Exists(Root & "new/deep"))
        IO.File.WriteAllText(Root & "new/deep/x.txt", "x")
        Assert.Equal({Root & "new/deep/x.txt"}, GetAllFilesOfPath(Root & "new/deep", "*.txt"))
        Assert.True(FileRename(Root & "new/deep/x.txt", Root & "new/deep/y.txt"))
        Assert.True(IO.File.Exists(Root & "new/deep/y.txt"))
        ' The folder still holds y.txt, so DirDelete fails with one message. Deleting an already
        ' deleted file still returns True.
        Using c As New MsgBoxCloser
            Assert.False(DirDelete(Root & "new/deep"))
            Assert.Single(c.Texts)
        End Using
        Assert.True(FileDelete(Root & "new/deep/y.txt"))
        Assert.True(FileDelete(Root & "new/deep/y.txt"))
        Assert.True(DirDelete(Root & "new/deep"))
        Assert.False(IO.Directory.Exists(Root & "new/deep"))
    End Sub
End Class
